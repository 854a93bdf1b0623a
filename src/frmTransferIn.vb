''' <summary>
''' Receives in-transit transfer orders at a site by scanning units against a list of pending items.
''' Choosing a location and destination loads pending rows from dbInTransit into LV1 and locks both
''' combos. Each scanned line then raises the Scan count of one matching row, up to its Qty. Submit
''' posts every fully scanned row through ReceiveTransfer and reloads the list. The list must be
''' emptied before the form closes, and the location is kept in the registry between sessions.
''' </summary>
Public Class frmTransferIn

    ''' <summary>
    ''' Indexes of LV1 subitems: columns 0-4 are filled from dbInTransit in this order, and Scan
    ''' counts the units scanned so far.
    ''' </summary>
    Public Enum col As Integer
        Assy = 0
        AssyID = 1
        TrO = 2
        trID = 3
        Qty = 4
        Scan = 5
    End Enum

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Dev Then Me.BackColor = DevColor

        If Dev And nsServer = "devlogin" Then lblSB.Text = "SB1"
        If Dev And nsServer = "dev2login" Then lblSB.Text = "SB2"
    End Sub

    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Restores the location that frm_Closing wrote to the registry.
        cmbLocation.Text = readReg("QE_ShopFloor_Loc", "")

    End Sub

    Private Sub cmbLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLocation.SelectedIndexChanged
        loadDataInLV1()
    End Sub

    Private Sub cmbDestination_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDestination.SelectedIndexChanged
        ' ClearLV1 sets SelectedIndex to -1, which raises this event; the guard keeps that reset
        ' from loading and from showing the destination message.
        If cmbDestination.SelectedIndex <> -1 Then loadDataInLV1()

    End Sub

    ''' <summary>
    ''' Both sites are keyed by the first two characters of the combo text, so an entry starting "12
    ''' " gives "12".
    ''' </summary>
    Private Function loc() As String
        Return Microsoft.VisualBasic.Left(cmbLocation.Text, 2)
    End Function

    Private Function dest() As String
        Return Microsoft.VisualBasic.Left(cmbDestination.Text, 2)
    End Function
    ''' <summary>
    ''' A location change also calls this, so picking a location before any destination ends at the
    ''' destination message.
    ''' </summary>
    Private Sub loadDataInLV1()

        If cmbLocation.Text = "" Then MsgBox("Select production location", MsgBoxStyle.Critical) : Exit Sub
        If cmbDestination.Text = "" Then MsgBox("Select production destination", MsgBoxStyle.Critical) : Exit Sub

        Dim ld(,) As String = dbInTransit(loc(), dest())

        LV1.Items.Clear()
        For i As Integer = 0 To UBound(ld)
            Dim item As New System.Windows.Forms.ListViewItem(ld(i, 0))

            item.SubItems.Add(ld(i, 1))
            item.SubItems.Add(ld(i, 2))
            item.SubItems.Add(ld(i, 3))
            item.SubItems.Add(ld(i, 4))
            ' New rows start at zero scans, so reloading drops any scans not yet submitted.
            item.SubItems.Add(0)
            LV1.Items.Add(item)

        Next

        ' The combos stay locked while rows are listed; only ClearLV1 unlocks them.
        If LV1.Items.Count > 0 Then
            cmbLocation.Enabled = False
            cmbDestination.Enabled = False
            txtScan.Enabled = True
            txtScan.Focus()

            lblProgress.Text = CStr(LV1.Items.Count) + " items"

        Else
            MsgBox("No Transfer Items Pending Receipt")
            lblProgress.Text = "Ready"

        End If
        btnSubmit.Enabled = allScanned()

    End Sub

    Private Sub txtScanTi_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged

        ' The scanner ends each code with a line break; clearing the box raises this event again
        ' without a line feed, so nothing runs twice.
        If InStr(txtScan.Text, vbLf) > 0 Then
            ScanItem()
            txtScan.Text = ""
            txtScan.Focus()
        End If
    End Sub
    Private Sub ScanItem()

        ' Trim also drops a lone line feed, and uppercasing means list values must be uppercase to
        ' match.
        Dim scan As String = txtScan.Text.Replace(vbCrLf, "").ToUpper.Trim

        If scan = "" Then Exit Sub

        Dim fndCnt As Integer = 0
        ' Pass w compares the scan with column w-1 (Assy, AssyID, TrO, trID). One scan is one unit,
        ' so only the first matching row that is not yet full gains a count.
        For w As Integer = 1 To 4

            For i As Integer = 0 To LV1.Items.Count - 1

                If (w = 1 And LV1.Items(i).SubItems(col.Assy).Text = scan) _
                    Or (w = 2 And LV1.Items(i).SubItems(col.AssyID).Text = scan) _
                    Or (w = 3 And LV1.Items(i).SubItems(col.TrO).Text = scan) _
                    Or (w = 4 And LV1.Items(i).SubItems(col.trID).Text = scan) Then

                    ' Once fndCnt is above zero nothing else is credited, so earlier passes win: a
                    ' scan matching row 2's Assy and row 0's trID credits row 2. Rows already at
                    ' Qty are skipped, so a code whose rows are all full ends at the error.
                    If fndCnt = 0 AndAlso Val(LV1.Items(i).SubItems(col.Scan).Text) < Val(LV1.Items(i).SubItems(col.Qty).Text) Then
                        LV1.Items(i).SubItems(col.Scan).Text += 1
                        fndCnt += 1
                    End If
                End If
            Next

        Next

        If fndCnt = 0 Then
            MsgBox("Item Not Found in List", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        btnSubmit.Enabled = allScanned()

    End Sub

    ''' <summary>
    ''' Rows with no scans don't block; any partly scanned row does. Qty 3/Scan 3 plus Qty 2/Scan 0
    ''' gives True, Qty 3/Scan 1 gives False, and a list with no scans gives False.
    ''' </summary>
    Private Function allScanned() As Boolean
        Dim qty As Integer = 0
        For i As Integer = 0 To LV1.Items.Count - 1
            If LV1.Items(i).SubItems(col.Scan).Text > 0 Then
                If Val(LV1.Items(i).SubItems(col.Qty).Text) > Val(LV1.Items(i).SubItems(col.Scan).Text) Then
                    Return False
                End If
            End If
            qty += LV1.Items(i).SubItems(col.Scan).Text
        Next

        If qty > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub btnLV1_Clear_Click(sender As Object, e As EventArgs) Handles btnLV1_Clear.Click
        If LV1.Items.Count > 0 Then
            If MsgBox("Are you sure you want to remove all items from work list?", MsgBoxStyle.YesNo, "Clear List!") = MsgBoxResult.Yes Then
                ClearLV1()

            End If
        End If

    End Sub
    Private Sub btnTransferIn_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click

        If LV1.Items.Count <> 0 Then
            For i As Integer = 0 To LV1.Items.Count - 1

                ' Only rows whose Scan text equals their Qty text are received; untouched rows
                ' stay pending.
                If LV1.Items(i).SubItems(col.Scan).Text = LV1.Items(i).SubItems(col.Qty).Text Then
                    'do transfer in

                    Dim ctOption(,) As String = dbReceiveTransferOrder(LV1.Items(i).SubItems(col.Assy).Text,
                        dest())

                    Dim assyName As String = LV1.Items(i).SubItems(col.Assy).Text
                    Dim assyID As String = LV1.Items(i).SubItems(col.AssyID).Text
                    ' The order passed on comes from the trID column, not TrO.
                    Dim trOrder As String = LV1.Items(i).SubItems(col.trID).Text
                    Dim qty As String = LV1.Items(i).SubItems(col.Scan).Text
                    ' The location id is the destination code prefixed with "00", so "12" becomes
                    ' "0012".
                    Dim trLocId As String = "00" & dest()

                    lblProgress.Text = "Processing " + CStr(i + 1) + " of " + CStr(LV1.Items.Count)
                    ' Refresh repaints the label while the loop holds the UI thread.
                    lblProgress.Refresh()

                    Call ReceiveTransfer(assyName, assyID, trLocId, trOrder, qty, ctOption)

                End If

            Next

            ' Reloading refreshes the list from the pending in-transit items for the same sites;
            ' when none are left, the sites are freed for another pair.
            loadDataInLV1()
            If LV1.Items.Count = 0 Then ClearLV1()

        End If


    End Sub
    Private Sub ClearLV1()

        LV1.Items.Clear()
        cmbLocation.Enabled = True
        cmbDestination.Enabled = True
        ' The location is kept, so the next destination pick reloads for the same location.
        cmbDestination.SelectedIndex = -1
        txtScan.Enabled = False
        lblProgress.Text = "Ready"
        btnSubmit.Enabled = False


    End Sub

    Private Sub LVT_MouseDown(sender As Object, e As MouseEventArgs) Handles LV1.MouseDown
        If e.Button = MouseButtons.Right Then
            Popup.Show(CType(sender, Control), e.Location)
        End If

    End Sub

    Private Sub mnuRemove_Click(sender As Object, e As EventArgs) Handles mnuRemove.Click

        If LV1.SelectedItems.Count > 0 Then
            ' Only the first selected row is affected, and a row without scans gets no prompt.
            If LV1.SelectedItems(0).SubItems(col.Scan).Text > 0 Then
                If MsgBox("Are you sure you want to remove scans for this Assembly?" + vbCrLf _
                        + vbCrLf _
                        + LV1.SelectedItems(0).SubItems(col.Scan).Text + "  -  " _
                        + LV1.SelectedItems(0).SubItems(col.Assy).Text + vbCrLf _
                        + LV1.SelectedItems(0).SubItems(col.TrO).Text,
                        MsgBoxStyle.YesNo, "Remove!") = MsgBoxResult.Yes Then

                    ' All scans for the row are dropped at once, and the row stays in the list.
                    LV1.SelectedItems(0).SubItems(col.Scan).Text = 0
                End If

            End If
        End If

        lblProgress.Text = CStr(LV1.Items.Count) + " items"
        btnSubmit.Enabled = allScanned()
        txtScan.Focus()
    End Sub

    Private Sub frm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is refused while rows are listed, so unsubmitted scans aren't lost; emptying the
        ' list through btnLV1_Clear or a final submit allows it.
        If LV1.Items.Count > 0 Then
            MsgBox("Clear items list to close." + vbCrLf + "Any work not complete will be lost", , "Closing!")
            e.Cancel = True
        End If

        ' The location is saved even when closing is cancelled.
        writeReg("QE_ShopFloor_Loc", cmbLocation.Text)
    End Sub


End Class
