' Stands in for NetSuite's SOAP service: NetSuiteService does the server's work in-process, with no
' network. Records are kept in a folder on disk (NETSUITE_STORE, else NetSuiteStore beside the
' program), one XML file per record named type_internalId.xml, so they outlive the program.
Imports System.IO
Imports System.Net
Imports System.Xml.Serialization

Public Class NetSuiteService
    Public Url As String = "https://webservices.netsuite.com/services/NetSuitePort"
    ''' <summary>
    ''' Timeout and CookieContainer are stored but never applied here, whereas the generated SOAP
    ''' client uses them for each HTTP request.
    ''' </summary>
    Public Timeout As Integer
    Public CookieContainer As CookieContainer
    Public preferences As Preferences
    Public searchPreferences As SearchPreferences
    Public tokenPassport As TokenPassport

    Private Shared ReadOnly Serializer As New XmlSerializer(GetType(Record))

    Private Shared Function StoreFolder() As String
        Dim folder As String = Environment.GetEnvironmentVariable("NETSUITE_STORE")
        If String.IsNullOrEmpty(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NetSuiteStore")
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function FileOf(type As String, internalId As String) As String
        Return Path.Combine(StoreFolder(), type & "_" & internalId & ".xml")
    End Function

    ' The record's class name with a lower-case first letter is its RecordType name.
    Private Shared Function RecordTypeName(rec As Record) As String
        Dim n As String = rec.GetType().Name
        Return Char.ToLowerInvariant(n(0)) & n.Substring(1)
    End Function

    Private Shared Function Load(type As String, internalId As String) As Record
        Dim f As String = FileOf(type, internalId)
        If internalId = "" OrElse Not File.Exists(f) Then Return Nothing
        Using s As New FileStream(f, FileMode.Open, FileAccess.Read)
            Return CType(Serializer.Deserialize(s), Record)
        End Using
    End Function

    Private Shared Sub Save(type As String, rec As Record)
        Using s As New FileStream(FileOf(type, rec.internalId), FileMode.Create)
            Serializer.Serialize(s, rec)
        End Using
    End Sub

    Private Shared Function Failure(code As String, message As String) As Status
        Return New Status With {.isSuccess = False, .statusDetail = {New StatusDetail With {.type = StatusDetailType.ERROR, .code = code, .message = message}}}
    End Function

    Private Shared Function Success() As Status
        Return New Status With {.isSuccess = True}
    End Function

    Private Function LoginFailure() As Status
        ' Only a non-empty token is checked; NetSuite also verifies the passport's account,
        ' consumer key, nonce, timestamp and signature.
        If tokenPassport Is Nothing OrElse String.IsNullOrEmpty(tokenPassport.token) Then
            Return Failure("INVALID_LOGIN_CREDENTIALS", "You must log in before performing a web service operation.")
        End If
        Return Nothing
    End Function

    Private Shared Function Missing(type As String, internalId As String) As Status
        Return Failure("INVALID_KEY_OR_REF", "Invalid " & type & " reference key " & internalId & ".")
    End Function

    Public Function getDataCenterUrls(account As String) As GetDataCenterUrlsResult
        Return New GetDataCenterUrlsResult With {.status = Success(),
            .dataCenterUrls = New DataCenterUrls With {.webservicesDomain = "https://" & account.ToLowerInvariant() & ".webservices.netsuite.com"}}
    End Function

    Public Function [get](baseRef As RecordRef) As ReadResponse
        Dim err As Status = LoginFailure()
        If err IsNot Nothing Then Return New ReadResponse With {.status = err}
        Dim rec As Record = Load(baseRef.type.ToString(), baseRef.internalId)
        If rec Is Nothing Then Return New ReadResponse With {.status = Missing(baseRef.type.ToString(), baseRef.internalId)}
        Return New ReadResponse With {.status = Success(), .record = rec}
    End Function

    ' A transaction created from another record needs that record in the store.
    Public Function add(rec As Record) As WriteResponse
        Dim err As Status = LoginFailure()
        If err IsNot Nothing Then Return New WriteResponse With {.status = err}
        Dim source As RecordRef = CType(rec.GetType().GetField("createdFrom")?.GetValue(rec), RecordRef)
        If source IsNot Nothing AndAlso Load(source.type.ToString(), source.internalId) Is Nothing Then
            Return New WriteResponse With {.status = Missing(source.type.ToString(), source.internalId)}
        End If
        Dim counter As String = Path.Combine(StoreFolder(), "next-id")
        Dim id As Integer = If(File.Exists(counter), CInt(File.ReadAllText(counter)), 1000)
        File.WriteAllText(counter, (id + 1).ToString())
        Dim type As String = RecordTypeName(rec)
        rec.internalId = id.ToString()
        ' tranId is always the type and id here, such as workOrder-1000; NetSuite numbers
        ' transactions by the account's numbering settings.
        rec.tranId = type & "-" & id
        Save(type, rec)
        Return New WriteResponse With {.status = Success(), .baseRef = New RecordRef With {.internalId = rec.internalId, .name = rec.tranId}}
    End Function

    ' Only a work order's item list is updated: replaced when replaceAll is set, else appended to.
    ' Lines keep the name and description that the stored line for the same item had.
    Public Function update(rec As Record) As WriteResponse
        Dim err As Status = LoginFailure()
        If err IsNot Nothing Then Return New WriteResponse With {.status = err}
        Dim type As String = RecordTypeName(rec)
        Dim stored As Record = Load(type, rec.internalId)
        If stored Is Nothing Then Return New WriteResponse With {.status = Missing(type, rec.internalId)}
        Dim wo As WorkOrder = TryCast(rec, WorkOrder), storedWo As WorkOrder = TryCast(stored, WorkOrder)
        If wo IsNot Nothing AndAlso storedWo IsNot Nothing AndAlso wo.itemList IsNot Nothing Then
            Dim old As New List(Of WorkOrderItem)
            If storedWo.itemList IsNot Nothing AndAlso storedWo.itemList.item IsNot Nothing Then old.AddRange(storedWo.itemList.item)
            For Each line As WorkOrderItem In wo.itemList.item
                Dim match As WorkOrderItem = old.Find(Function(o) o.item.internalId = line.item.internalId)
                If match IsNot Nothing Then
                    line.item.name = match.item.name
                    line.description = match.description
                End If
            Next
            If Not wo.itemList.replaceAll Then old.AddRange(wo.itemList.item) Else old = New List(Of WorkOrderItem)(wo.itemList.item)
            storedWo.itemList = New WorkOrderItemList With {.item = old.ToArray()}
        End If
        Save(type, stored)
        Return New WriteResponse With {.status = Success(), .baseRef = New RecordRef With {.internalId = stored.internalId, .name = stored.tranId}}
    End Function

    Public Function delete(baseRef As RecordRef, deletionReason As DeletionReason) As WriteResponse
        Dim err As Status = LoginFailure()
        If err IsNot Nothing Then Return New WriteResponse With {.status = err}
        Dim type As String = baseRef.type.ToString()
        If Load(type, baseRef.internalId) Is Nothing Then Return New WriteResponse With {.status = Missing(type, baseRef.internalId)}
        File.Delete(FileOf(type, baseRef.internalId))
        Return New WriteResponse With {.status = Success(), .baseRef = baseRef}
    End Function
End Class
