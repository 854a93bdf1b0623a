''' <summary>
''' Reverses a sales order fulfillment. A scanned order number with a fulfillment record is listed
''' as one F line. Submit needs a reason and a confirmation, then deletes that transaction through
''' DeleteTransaction, deletes the local fulfillment, marks the order unfulfilled and returns each
''' configuration and its assemblies. soName and shipLoc carry the scan to Submit, and an empty
''' soName means there is nothing to undo.
''' </summary>
Public Class frmUnShip_SO

    ''' <summary>
    ''' Subitem indexes in LV1, in the order ScanItem adds them.
    ''' </summary>
    Public Enum col
        Type = 0
        Trans = 1
        nsid = 2
        Serial = 3
    End Enum

    Private soName As String = ""
    ''' <summary>
    ''' The plant the order was fulfilled from, kept in the fulfillment's location.
    ''' </summary>
    Private shipLoc As String = ""

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mDataSQL.Dev Then Me.BackColor = mDataSQL.DevColor
        If mDataSQL.Dev And nsServer = "devlogin" Then lblSB.Text = "SB1"
        If mDataSQL.Dev And nsServer = "dev2login" Then lblSB.Text = "SB2"
    End Sub

    Private Sub txtScan_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged
        If InStr(txtScan.Text, vbLf) > 0 Then
            ScanItem()
            txtScan.Text = ""
            txtNote.Focus()
        End If
    End Sub

    Private Sub ScanItem()
        Dim sc As String = txtScan.Text.Replace(vbCrLf, "").ToUpper.Trim
        If sc = "" Then Exit Sub

        LV1.Items.Clear()
        ' The previous scan is cleared before the lookup, so a failed scan leaves nothing to undo.
        soName = ""
        btnSubmit.Enabled = False
        ' The fulfillment row's item_code is the sales order number.
        Dim f As String() = dbGetFulFillment(sc)
        If f.Length = 0 OrElse f(0) Is Nothing Then
            MsgBox("No Fulfillment Found for : " & sc, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        Dim lvItem As New ListViewItem("F")
        lvItem.SubItems.Add(f(Trn.nsname))
        lvItem.SubItems.Add(f(Trn.nsid))
        lvItem.SubItems.Add(f(Trn.serial))
        LV1.Items.Add(lvItem)
        soName = sc
        ' Submit puts 00 in front of this value, the form frmShip_SO requires of a ready
        ' assembly's location.
        shipLoc = f(Trn.loc)
        lblProgress.Text = sc & " fulfilled at " & shipLoc
        btnSubmit.Enabled = True
    End Sub

    Private Sub btnUnShip_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If soName = "" Then Exit Sub
        If txtNote.Text.Trim = "" Then
            MsgBox("Enter the reason for the UnFulfill", MsgBoxStyle.Critical, "Reason")
            Exit Sub
        End If
        If MsgBox("UnFulfill " & soName & "?", MsgBoxStyle.YesNo, "UnFulfill!") <> MsgBoxResult.Yes Then Exit Sub

        ' LV1 holds only the F line, so item 0 is the fulfillment. A refused delete keeps soName
        ' and the line, so Submit can be retried.
        If Not DeleteTransaction(LV1.Items(0).SubItems(col.Serial).Text, LV1.Items(0).SubItems(col.nsid).Text, "F", txtNote.Text) Then Exit Sub

        dbDeleteFulFillment(soName)
        dbUpdateSalesOrderUnfullfilled(soName)
        ' Every configuration goes back to ordered, its assemblies back to ready at the plant.
        Dim configs(,) As String = dbGetSalesOrders(dbSoIdFromSoName(soName))
        For i As Integer = 0 To UBound(configs)
            dbUpdateConfigStatusOrdered(configs(i, 0))
            dbUpdateSOAssembliesLocation(configs(i, 0), "00" & shipLoc)
        Next

        ' Everything is reset only after all updates ran, ready for the next scan.
        LV1.Items.Clear()
        lblProgress.Text = soName & " UnFulfilled"
        soName = ""
        txtNote.Text = ""
        btnSubmit.Enabled = False
        txtScan.Focus()
    End Sub

End Class
