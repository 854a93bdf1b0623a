''' <summary>
''' Loads sales orders onto a truck by scan and fulfills them. ScanItem accepts an order only when a
''' shipping location is chosen, the order exists and has no fulfillment yet, and every sub-assembly
''' of each configuration is fully built and at that location; otherwise frmNotReadyToShip is shown.
''' Accepted orders go into LV1 and soIDs together and lock the location. btnShip_Click calls
''' FulFillSalesOrder for each line and, where a fulfillment is then found, marks the configurations
''' shipped and moves their assemblies. ClearLV1 resets the list, soIDs, the location lock and
''' frmShip_Assy.
''' </summary>
Public Class frmShip_SO

    ''' <summary>
    ''' The NetSuite ids of the sales orders on the truck; frmShip_Assy lists their assemblies.
    ''' </summary>
    Public soIDs As New List(Of String)

    ''' <summary>
    ''' Subitem indexes in LV1, in the order ScanItem adds them.
    ''' </summary>
    Public Enum col
        SO = 0
        soID = 1
        Configs = 2
    End Enum

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mDataSQL.Dev Then Me.BackColor = mDataSQL.DevColor
        If mDataSQL.Dev And nsServer = "devlogin" Then lblSB.Text = "SB1"
        If mDataSQL.Dev And nsServer = "dev2login" Then lblSB.Text = "SB2"
    End Sub

    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The last location is read from the registry here and written back when the form closes.
        cmbLocation.Text = readReg("QE_ShopFloor_Loc", "")
        txtScan.Focus()
    End Sub

    Private Function loc() As String
        ' The location code is the first two characters of the combo text, so an entry beginning
        ' 12 gives "12", and an empty combo gives "" and blocks scanning.
        Return Strings.Left(cmbLocation.Text, 2)
    End Function

    Private Sub txtScan_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged
        If InStr(txtScan.Text, vbLf) > 0 Then
            ScanItem()
            txtScan.Text = ""
            txtScan.Focus()
        End If
    End Sub

    Private Sub ScanItem()
        Dim sc As String = txtScan.Text.Replace(vbCrLf, "").ToUpper.Trim
        If sc = "" Then Exit Sub
        If loc() = "" Then
            MsgBox("Select shipping location", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim nsid As String = dbSoIdFromSoName(sc)
        If nsid = "" Then
            MsgBox("Sales Order Not Found : " & sc, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        If UBound(dbGetFulFilled(nsid)) >= 0 Then
            MsgBox("Sales Order Already Fulfilled : " & sc, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        ' Every assembly of every configuration must be built and at this plant.
        Dim configs(,) As String = dbGetSalesOrders(nsid)
        Dim ready As Boolean = True
        For i As Integer = 0 To UBound(configs)
            Dim subs(,) As String = dbGetSubAssemblies(configs(i, 0))
            For z As Integer = 0 To UBound(subs)
                ' A sub-assembly is ready only when qtyDone equals qty and its loc is 00 plus the
                ' location code: for location 12 it must read 0012. Any one mismatch clears ready
                ' for the whole order.
                If Val(subs(z, Trn.qtyDone)) <> Val(subs(z, Trn.qty)) Or subs(z, Trn.loc) <> "00" & loc() Then ready = False
            Next
        Next
        If Not ready Then
            ' The default instance is given the order and location, shown, then disposed so its
            ' next use starts fresh.
            frmNotReadyToShip.soID = nsid
            frmNotReadyToShip.soNM = sc
            frmNotReadyToShip.loc = loc()
            frmNotReadyToShip.ShowDialog()
            frmNotReadyToShip.Dispose()
            Exit Sub
        End If

        Dim lvItem As New ListViewItem(sc)
        lvItem.SubItems.Add(nsid)
        ' Configs is the number of configuration rows, UBound plus one, so three rows show 3.
        lvItem.SubItems.Add(UBound(configs) + 1)
        LV1.Items.Add(lvItem)
        ' soIDs mirrors LV1, so every line added or removed must update both.
        soIDs.Add(nsid)

        ' The location is locked once an order is on the truck, so every order on it was checked
        ' against the same plant.
        cmbLocation.Enabled = False
        lblProgress.Text = LV1.Items.Count & " orders"
        btnSubmit.Enabled = True
    End Sub

    Private Sub btnLoadTruck_Click(sender As Object, e As EventArgs) Handles btnLoadTruck.Click
        frmShip_Assy.ShowDialog()
        txtScan.Focus()
    End Sub

    Private Sub btnShip_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If LV1.Items.Count = 0 Then Exit Sub

        Dim shipped As New List(Of ListViewItem)
        For i As Integer = 0 To LV1.Items.Count - 1
            Dim soName As String = LV1.Items(i).SubItems(col.SO).Text
            Dim nsid As String = LV1.Items(i).SubItems(col.soID).Text

            lblProgress.Text = "Processing " & (i + 1) & " of " & (LV1.Items.Count)
            lblProgress.Refresh()

            ' The result of the call isn't read; success is judged by looking the fulfillment up
            ' by order name afterwards.
            FulFillSalesOrder(loc(), nsid, dbGetSalesOrder(nsid))

            ' Where the fulfillment was logged, its configurations are shipped and their
            ' assemblies leave the plant's ready-to-ship location.
            Dim f As String() = dbGetFulFillment(soName)
            ' An order with no fulfillment found stays in LV1 and soIDs, so Ship can be pressed
            ' again for it.
            If f.Length > 0 AndAlso f(0) IsNot Nothing Then
                Dim configs(,) As String = dbGetSalesOrders(nsid)
                For c As Integer = 0 To UBound(configs)
                    dbUpdateConfigStatusShipped(configs(c, 0))
                    dbUpdateSOAssembliesLocation(configs(c, 0), loc())
                Next
                shipped.Add(LV1.Items(i))
            End If
        Next i

        For Each lvItem As ListViewItem In shipped
            soIDs.Remove(lvItem.SubItems(col.soID).Text)
            LV1.Items.Remove(lvItem)
        Next
        ' Shipping the last order resets the form as Clear does, without asking.
        If LV1.Items.Count = 0 Then ClearLV1()
    End Sub

    Private Sub ClearLV1()
        LV1.Items.Clear()
        soIDs.Clear()
        ' The truck starts over, so Load Truck lists afresh.
        frmShip_Assy.Dispose()
        cmbLocation.Enabled = True
        lblProgress.Text = "Ready"
        btnSubmit.Enabled = False
    End Sub

    Private Sub btnLV1_Clear_Click(sender As Object, e As EventArgs) Handles btnLV1_Clear.Click
        If LV1.Items.Count > 0 Then
            If MsgBox("Are you sure you want to remove all orders from the truck?", MsgBoxStyle.YesNo, "Clear List!") = MsgBoxResult.Yes Then
                ClearLV1()
            End If
        End If
    End Sub

    Private Sub LVT_MouseDown(sender As Object, e As MouseEventArgs) Handles LV1.MouseDown
        If e.Button = MouseButtons.Right Then
            Popup.Show(CType(sender, Control), e.Location)
        End If
    End Sub

    Private Sub mnuRemove_Click(sender As Object, e As EventArgs) Handles mnuRemove.Click
        If Me.LV1.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to remove this order from the truck?" & vbCrLf & vbCrLf &
                      LV1.SelectedItems(0).SubItems(col.SO).Text, MsgBoxStyle.YesNo, "Remove!") = MsgBoxResult.Yes Then
                soIDs.Remove(LV1.SelectedItems(0).SubItems(col.soID).Text)
                LV1.Items.Remove(LV1.SelectedItems(0))
            End If
        End If
        ' Removing the last order resets the form and unlocks the location.
        If LV1.Items.Count = 0 Then ClearLV1()
        txtScan.Focus()
    End Sub

    Private Sub frm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.LV1.Items.Count > 0 Then
            MsgBox("Clear orders list to close." & vbCrLf & "Any work not complete will be lost", MsgBoxStyle.OkOnly, "Closing!")
            e.Cancel = True
        End If
        ' The location is saved even when closing is cancelled.
        writeReg("QE_ShopFloor_Loc", cmbLocation.Text)
    End Sub
End Class
