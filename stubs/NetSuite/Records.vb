' Stands in for NetSuite's SOAP service: the web reference's record, reference, response, status
' and preference classes, with only the members that the program uses.
Imports System.Xml.Serialization

Public Enum RecordType
    assemblyBuild
    assemblyItem
    itemFulfillment
    itemReceipt
    salesOrder
    transferOrder
    workOrder
End Enum

Public Enum StatusDetailType
    [ERROR]
    WARN
    INFO
End Enum

Public Class BaseRef
    Public name As String
End Class

Public Class RecordRef
    Inherits BaseRef
    Public internalId As String
    Public type As RecordType
    Public typeSpecified As Boolean
End Class

Public Class ListOrRecordRef
    Public internalId As String
    Public typeId As String
    Public name As String
End Class

Public Class StringCustomFieldRef
    Public internalId As String
    Public value As String
End Class

Public Class DateCustomFieldRef
    Public internalId As String
    Public value As Date
End Class

Public Class BooleanCustomFieldRef
    Public internalId As String
    Public value As Boolean
End Class

Public Class SelectCustomFieldRef
    Public internalId As String
    Public value As ListOrRecordRef
End Class

<XmlInclude(GetType(WorkOrder)), XmlInclude(GetType(AssemblyBuild)), XmlInclude(GetType(ItemFulfillment)), XmlInclude(GetType(ItemReceipt))>
Public Class Record
    Public internalId As String
    Public tranId As String
End Class

Public Class WorkOrder
    Inherits Record
    Public itemList As WorkOrderItemList
End Class

Public Class WorkOrderItemList
    Public item As WorkOrderItem()
    Public replaceAll As Boolean
End Class

Public Class WorkOrderItem
    Public item As RecordRef
    Public description As String
    Public quantity As Double
    Public quantitySpecified As Boolean
End Class

Public Class AssemblyBuild
    Inherits Record
    Public subsidiary As RecordRef
    Public item As RecordRef
    Public quantity As Double
    Public quantitySpecified As Boolean
    Public createdFrom As RecordRef
End Class

Public Class ItemFulfillment
    Inherits Record
    Public createdFrom As RecordRef
End Class

Public Class ItemReceipt
    Inherits Record
    Public createdFrom As RecordRef
End Class

Public Class DeletionReason
    Public deletionReasonCode As RecordRef
    Public deletionReasonMemo As String
End Class

Public Class StatusDetail
    Public code As String
    Public message As String
    Public type As StatusDetailType
End Class

Public Class Status
    Public statusDetail As StatusDetail() = {}
    Public isSuccess As Boolean
End Class

Public Class ReadResponse
    Public status As Status
    Public record As Record
End Class

Public Class WriteResponse
    Public status As Status
    Public baseRef As BaseRef
End Class

Public Class DataCenterUrls
    Public webservicesDomain As String
End Class

Public Class GetDataCenterUrlsResult
    Public status As Status
    Public dataCenterUrls As DataCenterUrls
End Class

Public Class TokenPassportSignature
    Public algorithm As String
    Public Value As String
End Class

Public Class TokenPassport
    Public account As String
    Public consumerKey As String
    Public token As String
    Public nonce As String
    Public timestamp As Long
    Public signature As TokenPassportSignature
End Class

Public Class Preferences
    Public warningAsError As Boolean
    Public warningAsErrorSpecified As Boolean
    Public ignoreReadOnlyFields As Boolean
    Public ignoreReadOnlyFieldsSpecified As Boolean
End Class

Public Class SearchPreferences
    Public pageSize As Integer
    Public pageSizeSpecified As Boolean
    Public bodyFieldsOnly As Boolean
End Class
