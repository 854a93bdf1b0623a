' Wraps the NetSuite SOAP service for the shop-floor program: it opens a connection to the
' account's data center, signs each session with a token passport, and adds, reads, updates or
' deletes work orders, assembly builds, fulfillments and receipts. Settings come from AppSettings
' keys that start with nsServer, such as "prodlogin.acct". Every public operation calls
' LoginNetSuite itself, so each request gets a fresh service object and a new nonce and timestamp.
' After a successful write, the new record is read back for its document number, which is passed
' with the local ids to logTransaction and dbUpdateTransaction; on failure the NetSuite error
' details are shown in a message box and may be logged by serial.
Imports System.Text
Imports System.Security.Cryptography
Imports System.Configuration
Imports System.Collections.Specialized
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports ShopFloor.com.netsuite.webservices

Module mNetSuite

    ''' <summary>
    ''' Shows the status window and calls Refresh at once, so the text is drawn before the blocking
    ''' web service call that follows.
    ''' </summary>
    Private Sub showStatus(ByVal txt As String)

        frmStatus.Show()
        frmStatus.lblStatus.Text = txt
        frmStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Disposes the status window rather than hiding it; the next showStatus call shows frmStatus
    ''' again.
    ''' </summary>
    Private Sub closeStatus()

        frmStatus.Dispose()
    End Sub

    ''' <summary>
    ''' Replaced by a new service object on every OpenNetSuiteCommunication call, and shared by all
    ''' the operations below.
    ''' </summary>
    Public myService As NetSuiteService

    Private DataCollection As NameValueCollection

    ''' <summary>
    ''' Prefix for the AppSettings keys, so changing it switches the account and token set, e.g.
    ''' "prodlogin" reads "prodlogin.acct" and "prodlogin.tbaTokenId".
    ''' </summary>
    Public nsServer As String = "prodlogin"

    ''' <summary>
    ''' Number of records NetSuite returns per search page, sent through SearchPreferences in
    ''' LoginNetSuite.
    ''' </summary>
    Private PageSize As Integer = 5

    'always call this function before calling anything else
    Public Sub OpenNetSuiteCommunication()
        Try
            ' Errors are reported in a message box and not rethrown, so callers carry on with
            ' whatever myService holds afterwards.
            showStatus("Opening NetSuite Communications")
            Cursor.Current = Cursors.WaitCursor

            ' TLS 1.2 is forced process-wide before the first request is made.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            ' The callback accepts a server certificate only when the SSL policy check reports no
            ' errors.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(Function(sender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) policyErrors = SslPolicyErrors.None)

            ' get the data from the App.Config about what server to use ("sandbox", "production"...)
            DataCollection = ConfigurationManager.AppSettings

            '1 check for valid account
            myService = New DataCenterAwareNetSuiteService(DataCollection(nsServer & ".acct"))
            ' Timeout is in milliseconds.
            myService.Timeout = 7200000  ' 2 hours
            ' A cookie container lets the session cookies returned by NetSuite be sent back on
            ' later calls made through the same service object.
            myService.CookieContainer = New CookieContainer()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Opening NS communication")
        Finally
            closeStatus()
        End Try
    End Sub



    ' this module will call all functions necessary to get NetSuite communication established
    Public Sub LoginNetSuite()

        ' Builds a new service object, so preferences and passport must be set again on every
        ' login.
        OpenNetSuiteCommunication()

        ' The preference objects are attached first and filled in afterwards; the service holds
        ' these same instances, so the settings below are the ones sent.
        Dim myPref As New Preferences()
        myService.preferences = myPref

        Dim searchPref As New SearchPreferences()
        myService.searchPreferences = searchPref

        ' The Specified flags are needed because the XML serializer omits optional value-type
        ' elements whose Specified flag is False.
        myPref.warningAsErrorSpecified = True
        myPref.warningAsError = False      'set True to treat warnings as error in order to catch any issue
        myPref.ignoreReadOnlyFieldsSpecified = True
        myPref.ignoreReadOnlyFields = True
        searchPref.pageSize = PageSize
        searchPref.pageSizeSpecified = True
        searchPref.bodyFieldsOnly = True


        ' Must come after OpenNetSuiteCommunication, because the passport reads DataCollection,
        ' which that call loads.
        PrepareLoginPassport()

    End Sub

    Private Sub PrepareLoginPassport()


        ' A new passport is built for each login, so the nonce and timestamp change with every
        ' call.
        myService.tokenPassport = CreateTokenPassport()
    End Sub


    ' =============================================================================================
    ' this section of code is required for TokenBased Authentication Method
    ' it handles user 'login' as per NetSuite API

    Private Function CreateTokenPassport() As TokenPassport

        ' All five values come from AppSettings under the nsServer prefix; a missing key gives
        ' Nothing, which then goes into the signature as an empty string.
        Dim account As String = DataCollection(nsServer & ".acct")
        Dim consumerKey As String = DataCollection(nsServer & ".tbaConsumerKey")
        Dim consumerSecret As String = DataCollection(nsServer & ".tbaConsumerSecret")
        Dim tokenId As String = DataCollection(nsServer & ".tbaTokenId")
        Dim tokenSecret As String = DataCollection(nsServer & ".tbaTokenSecret")

        ' Nonce and timestamp are taken once and used both in the signed string and in the
        ' passport, so the server can rebuild the same signature.
        Dim nonce As String = ComputeNonce()
        Dim timestamp As Long = ComputeTimestamp()
        Dim signature As TokenPassportSignature = ComputeSignature(account, consumerKey, consumerSecret, tokenId, tokenSecret, nonce, timestamp)

        Return New TokenPassport() With {
            .account = account,
            .consumerKey = consumerKey,
            .token = tokenId,
            .nonce = nonce,
            .timestamp = timestamp,
            .signature = signature
        }
    End Function

    ''' <summary>
    ''' Fills 20 random bytes but reads only the first four as an Int32 and returns its absolute
    ''' value in decimal, e.g. an Int32 of -1234 gives "1234".
    ''' </summary>
    Private Function ComputeNonce() As String
        Dim nonce As Byte() = New Byte(19) {}
        Using rng As RNGCryptoServiceProvider = New RNGCryptoServiceProvider()
            rng.GetBytes(nonce)
        End Using
        Return Math.Abs(BitConverter.ToInt32(nonce, 0)).ToString()
    End Function

    Private Function ComputeTimestamp() As Long
        ' Seconds since the Unix epoch in UTC; CLng rounds the fractional seconds to the nearest
        ' whole number, e.g. 1000.7 seconds gives 1001.
        Return CLng(DateTime.UtcNow.Subtract(New DateTime(1970, 1, 1)).TotalSeconds)
    End Function


    ''' <summary>
    ''' Signs the joined login fields with HMAC-SHA256 and returns the Base64 digest. For example,
    ''' account "A", consumer key "ck", token "tk", nonce "42" and timestamp 100 give the base
    ''' string "A&amp;ck&amp;tk&amp;42&amp;100", and the key is consumerSecret &amp; "&amp;" &amp;
    ''' tokenSecret.
    ''' </summary>
    Private Function ComputeSignature(compId As String, consumerKey As String, consumerSecret As String, tokenId As String, tokenSecret As String, nonce As String, timestamp As Long) As TokenPassportSignature
        Dim baseString As String = compId & "&" & consumerKey & "&" & tokenId & "&" & nonce & "&" & timestamp
        Dim keyString As String = consumerSecret & "&" & tokenSecret
        Dim signature As String = ""

        ' Strings are turned into bytes as ASCII before hashing.
        Dim encoding As New ASCIIEncoding()
        Dim key As Byte() = encoding.GetBytes(keyString)
        Dim baseStringBytes As Byte() = encoding.GetBytes(baseString)
        Using hmacSha256 As New HMACSHA256(key)
            signature = Convert.ToBase64String(hmacSha256.ComputeHash(baseStringBytes))
        End Using

        ' The algorithm name tells the server which hash to use when it checks the Value.
        Return New TokenPassportSignature() With {
            .algorithm = "HMAC_SHA256",
            .Value = signature
        }
    End Function


    'helper functions to assist with field assignments
    Public Function refRecord(id As String) As RecordRef
        Return New RecordRef() With {
            .internalId = id
        }
    End Function

    ''' <summary>
    ''' Sets typeSpecified so the record type is serialized; without it, the server receives only
    ''' the internal id.
    ''' </summary>
    Public Function refRecord(id As String, typ As RecordType) As RecordRef
        Return New RecordRef() With {
            .internalId = id,
            .type = typ,
            .typeSpecified = True
        }
    End Function

    Public Function refStringCustomField(id As String, value As String) As StringCustomFieldRef
        Return New StringCustomFieldRef() With {
            .internalId = id,
            .value = value
        }
    End Function

    ''' <summary>
    ''' The string is converted with the current culture's date rules, and text that cannot be
    ''' parsed throws InvalidCastException.
    ''' </summary>
    Public Function refDateCustomField(id As String, value As String) As DateCustomFieldRef
        Return New DateCustomFieldRef() With {
            .internalId = id,
            .value = CType(value, Date)
        }
    End Function

    ''' <summary>
    ''' VB conversion accepts "True"/"False" and numeric strings, e.g. "1" gives True and "0" gives
    ''' False; other text throws.
    ''' </summary>
    Public Function refBooleanCustomField(id As String, value As String) As BooleanCustomFieldRef
        Return New BooleanCustomFieldRef() With {
            .internalId = id,
            .value = CType(value, Boolean)
        }
    End Function

    Public Function refListOrRecord(typeID As String, id As String, Optional name As String = "") As ListOrRecordRef
        Dim f As New ListOrRecordRef
        f.typeId = typeID
        f.internalId = id
        ' An empty or Nothing name leaves the name field unset, since Nothing compares equal to ""
        ' in VB.
        If Not name = "" Then
            f.name = name
        End If
        Return f
    End Function

    Public Function refSelectCustomField(id As String, value As ListOrRecordRef) As SelectCustomFieldRef
        Return New SelectCustomFieldRef() With {
            .internalId = id,
            .value = value
        }
    End Function

    ''' <summary>
    ''' Collects only ERROR entries, one "[Code=...] message" line each, and logs each one with
    ''' dbLogError when a serial is given. statusDetail must not be Nothing, or reading Length
    ''' throws.
    ''' </summary>
    Public Function GetStatusDetails(Response As Status, serial As String) As String

        Dim Ret As String = ""
        For ndx As Integer = 0 To Response.statusDetail.Length - 1
            If Response.statusDetail(ndx).type = StatusDetailType.ERROR Then
                Ret &= "[Code=" & Response.statusDetail(ndx).code & "] " & Response.statusDetail(ndx).message & vbCrLf
                If Not serial = "" Then dbLogError(serial, Response.statusDetail(ndx).code.ToString, Response.statusDetail(ndx).message)
            End If
        Next
        Return Ret
    End Function


    ''' <summary>
    ''' Returns the full work order record, or Nothing when NetSuite reports failure.
    ''' </summary>
    Public Function GetWorkOrder(nskey As String) As WorkOrder

        Dim nsID As RecordRef = refRecord(nskey, RecordType.workOrder)
        LoginNetSuite()
        showStatus("Getting Work Order ")
        Dim response As ReadResponse = myService.get(nsID)
        closeStatus()
        If response.status.isSuccess Then
            Return response.record
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the build's document number (tranId), or the literal text "nothing" on failure,
    ''' which callers pass on to logTransaction unchanged.
    ''' </summary>
    Private Function GetBuild(nskey As String) As String

        Dim nsID As RecordRef = refRecord(nskey, RecordType.assemblyBuild)
        LoginNetSuite()
        showStatus("Getting Assembly ")
        Dim response As ReadResponse = myService.get(nsID)
        closeStatus()
        If response.status.isSuccess Then
            Dim foundBuild As AssemblyBuild = response.record
            Return foundBuild.tranId
        Else
            Return "nothing"
        End If
    End Function

    Private Function GetFulfillment(nskey As String) As String

        Dim nsID As RecordRef = refRecord(nskey, RecordType.itemFulfillment)
        LoginNetSuite()
        showStatus("Getting Fulfillment ")
        Dim response As ReadResponse = myService.get(nsID)
        closeStatus()
        If response.status.isSuccess Then
            Dim foundFulfillment As ItemFulfillment = response.record
            Return foundFulfillment.tranId
        Else
            Return "nothing"
        End If
    End Function

    Private Function GetItemReceipt(nskey As String) As String

        Dim nsID As RecordRef = refRecord(nskey, RecordType.itemReceipt)
        LoginNetSuite()
        showStatus("Getting Receipt ")
        Dim response As ReadResponse = myService.get(nsID)
        closeStatus()
        If response.status.isSuccess Then
            Dim foundReceipt As ItemReceipt = response.record
            Return foundReceipt.tranId
        Else
            Return "nothing"
        End If
    End Function

    ''' <summary>
    ''' Each row of components holds an item internal id in column 0 and a quantity in column 1; the
    ''' quantity string is converted to a number when assigned. Because replaceAll is True, the rows
    ''' sent become the work order's whole component list, so rows left out are removed.
    ''' </summary>
    Public Sub UpdateWorkOrder(woNSID As String, woName As String, components As String(,))
        Dim myWO As New WorkOrder
        Dim myRec As RecordRef
        myWO.internalId = woNSID

        Dim lstItem As New List(Of WorkOrderItem)

        ' UBound gives the last row index, so an array with no rows skips the loop and sends an
        ' empty list.
        For i As Integer = 0 To UBound(components)
            Dim myItem As New WorkOrderItem
            myItem.item = refRecord(components(i, 0))
            myItem.quantity = components(i, 1)
            myItem.quantitySpecified = True
            lstItem.Add(myItem)
        Next
        Dim myList As New WorkOrderItemList
        myList.item = lstItem.ToArray
        myList.replaceAll = True

        myWO.itemList = myList

        LoginNetSuite()
        showStatus("Updating Work Order : " & woName)
        Dim response As WriteResponse = myService.update(myWO)
        closeStatus()
        If response.status.isSuccess Then
            myRec = response.baseRef
            ' The returned reference is not used further; success shows nothing to the user.
            Return
        Else
            MsgBox(GetStatusDetails(response.status, ""), MsgBoxStyle.Critical)
        End If
    End Sub

    'transaction 
    Public Sub BuildWorkOrder(assyName As String, assy_NsID As String, loc As String, WO_NsID As String, qty As String, wo As String(,))

        Dim myBuild As New AssemblyBuild
        Dim myRec As RecordRef

        Dim serial As String = wo(0, Trn.serial)
        Dim woNo As String = wo(0, Trn.nsname)
        Dim NsID As String

        ' assign information to build
        ' assign subsidiary
        Dim subsidiary(0) As RecordRef
        subsidiary(0) = New RecordRef
        subsidiary(0).internalId = "2"
        ' Only the first element of the one-item array is assigned as the build's subsidiary.
        myBuild.subsidiary = subsidiary(0)

        myBuild.item = refRecord(assy_NsID, RecordType.assemblyItem)
        myBuild.quantity = qty
        myBuild.quantitySpecified = True
        ' Linking createdFrom to the work order makes NetSuite build against that order.
        myBuild.createdFrom = refRecord(WO_NsID, RecordType.workOrder)

        LoginNetSuite()
        showStatus("Building Work Order : " & woNo)
        Dim response As WriteResponse = myService.add(myBuild)
        closeStatus()
        If response.status.isSuccess Then
            myRec = response.baseRef
            NsID = myRec.internalId
            ' Reads the new build back only to get its document number for the log; GetBuild logs
            ' in again with a new service object.
            Dim newBuild As String = GetBuild(NsID)
            logTransaction(serial, assyName, "B", wo(0, Trn.buildAt), wo(0, Trn.shipAt), NsID, newBuild, qty, wo(0, Trn.itmTyp))
            ' The assembly, the work order and the new build each get dbUpdateTransaction with the
            ' same location and quantity.
            dbUpdateTransaction(assy_NsID, loc, qty)
            dbUpdateTransaction(WO_NsID, loc, qty)
            dbUpdateTransaction(NsID, loc, qty)
        Else
            MsgBox(GetStatusDetails(response.status, serial), MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Creates a fulfillment from a transfer order; only createdFrom is set, so the lines come from
    ''' the order.
    ''' </summary>
    Public Sub FulFillTransfer(assyName As String, assy_NsID As String, loc As String, TO_NsID As String, qty As String, tr As String(,))

        Dim myFulfill As New ItemFulfillment
        Dim myRec As RecordRef

        Dim serial As String = tr(0, Trn.serial)
        Dim TO_No As String = tr(0, Trn.nsname)

        ' assign information to Fulfillment
        ' assign subsidiary
        Dim subsidiary(0) As RecordRef
        subsidiary(0) = New RecordRef
        subsidiary(0).internalId = "2"

        myFulfill.createdFrom = refRecord(TO_NsID, RecordType.transferOrder)

        LoginNetSuite()
        showStatus("Generating Fulfillment : " & TO_No)
        Dim response As WriteResponse = myService.add(myFulfill)
        closeStatus()
        If response.status.isSuccess Then
            myRec = response.baseRef
            Dim NsID As String = myRec.internalId
            Dim newFulfill As String = GetFulfillment(NsID)
            logTransaction(serial, assyName, "O", tr(0, Trn.buildAt), tr(0, Trn.shipAt), NsID, newFulfill, qty, tr(0, Trn.itmTyp))
            ' Passes 0 for the assembly but the full quantity for the transfer order and the new
            ' fulfillment, unlike BuildWorkOrder.
            dbUpdateTransaction(assy_NsID, loc, 0)
            dbUpdateTransaction(TO_NsID, loc, qty)
            dbUpdateTransaction(NsID, loc, qty)
        Else
            MsgBox(GetStatusDetails(response.status, serial), MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as FulFillTransfer, but it adds an item receipt and logs type "I".
    ''' </summary>
    Public Sub ReceiveTransfer(assyName As String, assy_NsID As String, loc As String, TO_NsID As String, qty As String, tr As String(,))

        Dim myReceipt As New ItemReceipt
        Dim myRec As RecordRef

        Dim serial As String = tr(0, Trn.serial)
        Dim TO_No As String = tr(0, Trn.nsname)

        ' assign information to Receipt
        ' assign subsidiary
        Dim subsidiary(0) As RecordRef
        subsidiary(0) = New RecordRef
        subsidiary(0).internalId = "2"

        myReceipt.createdFrom = refRecord(TO_NsID, RecordType.transferOrder)

        LoginNetSuite()
        showStatus("Generating Receipt : " & TO_No)
        Dim response As WriteResponse = myService.add(myReceipt)
        closeStatus()
        If response.status.isSuccess Then
            myRec = response.baseRef
            Dim NsID As String = myRec.internalId
            Dim newReceipt As String = GetItemReceipt(NsID)
            logTransaction(serial, assyName, "I", tr(0, Trn.buildAt), tr(0, Trn.shipAt), NsID, newReceipt, qty, tr(0, Trn.itmTyp))
            ' Only the new receipt gets the quantity; the assembly and the transfer order are
            ' passed 0.
            dbUpdateTransaction(assy_NsID, loc, 0)
            dbUpdateTransaction(TO_NsID, loc, 0)
            dbUpdateTransaction(NsID, loc, qty)
        Else
            MsgBox(GetStatusDetails(response.status, serial), MsgBoxStyle.Critical)
        End If
    End Sub


    ''' <summary>
    ''' The quantity comes from row 0 of SO rather than from a parameter, and the sales order name
    ''' is logged in the assembly-name position.
    ''' </summary>
    Public Sub FulFillSalesOrder(loc As String, so_NsID As String, SO As String(,))

        Dim myFulfill As New ItemFulfillment
        Dim myRec As RecordRef

        Dim soKey As String = SO(0, Trn.serial)
        Dim SO_No As String = SO(0, Trn.nsname)

        Dim qty As String = SO(0, Trn.qty)

        ' assign information to Fulfillment
        ' assign subsidiary
        Dim subsidiary(0) As RecordRef
        subsidiary(0) = New RecordRef
        subsidiary(0).internalId = "2"

        myFulfill.createdFrom = refRecord(so_NsID, RecordType.salesOrder)

        LoginNetSuite()
        showStatus("Generating Fulfillment : " & SO_No)
        Dim response As WriteResponse = myService.add(myFulfill)
        closeStatus()
        If response.status.isSuccess Then
            myRec = response.baseRef
            Dim NsID As String = myRec.internalId
            Dim newFulfill As String = GetFulfillment(NsID)
            ' Logged with type "F".
            logTransaction(soKey, SO_No, "F", SO(0, Trn.buildAt), SO(0, Trn.shipAt), NsID, newFulfill, qty, SO(0, Trn.itmTyp))
            dbUpdateTransaction(so_NsID, loc, qty)
            dbUpdateTransaction(NsID, loc, qty)
        Else
            MsgBox(GetStatusDetails(response.status, soKey), MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Maps the log type codes back to record types: "B" deletes a build, "I" a receipt, and any
    ''' other code, including "F" and "O", a fulfillment. Returns True only when NetSuite confirms
    ''' the delete.
    ''' </summary>
    Public Function DeleteTransaction(serial As String, NSID As String, TransType As String, Note As String) As Boolean
        Dim delRecType As RecordType = RecordType.itemFulfillment
        If TransType = "B" Then delRecType = RecordType.assemblyBuild
        If TransType = "I" Then delRecType = RecordType.itemReceipt
        Dim nsRec As RecordRef = refRecord(NSID, delRecType)

        Dim delReason As New DeletionReason
        ' The deletion reason is a record reference with internal id "0", and the Note goes in as
        ' its memo.
        delReason.deletionReasonCode = refRecord("0")
        delReason.deletionReasonMemo = Note
        LoginNetSuite()
        showStatus("Processing : " & Note)
        Dim response As WriteResponse = myService.delete(nsRec, delReason)
        closeStatus()
        If response.status.isSuccess Then
            Return True
        Else
            MsgBox(GetStatusDetails(response.status, serial), MsgBoxStyle.Critical)
            Return False
        End If

    End Function

End Module

''' <summary>
''' A NetSuite service whose Url is moved to the data center that serves the given account before
''' any other call is made.
''' </summary>
Friend Class DataCenterAwareNetSuiteService
    Inherits NetSuiteService


    ''' <summary>
    ''' Keeps the proxy's default address so its path and query can be moved onto the data center's
    ''' domain.
    ''' </summary>
    Private OriginalUri As Uri

    Public Sub New(account As String)
        Try

            OriginalUri = New Uri(Me.Url)

            ' A missing account is replaced with "empty" so the lookup below is sent with a
            ' non-empty value.
            If account Is Nothing OrElse account.Length = 0 Then
                account = "empty"
            End If

            Dim dataCenterUrls As DataCenterUrls = Me.getDataCenterUrls(account).dataCenterUrls
            ' Only the domain changes: the data center's webservicesDomain is joined with the
            ' original path and query.
            Dim dataCenterUri As Uri = New Uri(dataCenterUrls.webservicesDomain + OriginalUri.PathAndQuery)
            Me.Url = dataCenterUri.ToString()

        Catch ex As Exception
            ' On any error the Url keeps its default value and construction still finishes, so the
            ' object is still returned to OpenNetSuiteCommunication.
            MsgBox("Error Connecting to NetSuite API Service", MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
