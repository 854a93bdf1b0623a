''' <summary>
''' A form for scanning built assemblies out of one production location toward a destination.
''' Choosing both combo boxes loads pending lines from dbReadyToTransfer into LV1 and locks the two
''' choices. Each scan ending in a line feed adds one unit to a row's Scan column. Submit is enabled
''' only when no row is partly scanned, and it calls FulFillTransfer (and, with ckBoth checked,
''' ReceiveTransfer) for each row scanned in full, then reloads the list. The form will not close
''' while the list holds items, and the chosen location is kept through writeReg and readReg.
''' </summary>
Public Class frmTransferOut

    ''' <summary>
    ''' These are the subitem indexes of LV1. Their order must match the order in which
    ''' loadDataInLV1 adds the subitems, with Scan last.
    ''' </summary>
    Public Enum col
        Assy = 0
        AssyID = 1
        TrO = 2
        trID = 3
        Qty = 4
        Scan = 5
    End Enum

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mDataSQL.Dev Then Me.BackColor = mDataSQL.DevColor
        If mDataSQL.Dev And nsServer = "devlogin" Then lblSB.Text = "SB1"
        If mDataSQL.Dev And nsServer = "dev2login" Then lblSB.Text = "SB2"

        ' Only admins see the option to receive the transfer in the same pass as shipping it.
        ckBoth.Visible = mDataSQL.RoleIsAdmin()

    End Sub

  
    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' This restores the location saved by frm_Closing, with an empty string when none was
        ' saved.
        cmbLocation.Text = readReg("QE_ShopFloor_Loc", "")

    End Sub
    Private Sub cmbLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLocation.SelectedIndexChanged
        loadDataInLV1()
    End Sub


    Private Sub cmbDestination_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDestination.SelectedIndexChanged
        ' ClearLV1 sets SelectedIndex to -1, which raises this event. The guard stops that reset
        ' from running a reload and showing the "Select production destination" message.
        If Not cmbDestination.SelectedIndex = -1 Then loadDataInLV1()
    End Sub

    Private Function loc() As String
        ' The plant code is the first two characters of the combo text. For example, "A1 Main"
        ' gives "A1".
        Return Strings.Left(cmbLocation.Text, 2)
    End Function

    Private Function dest() As String
        Return Strings.Left(cmbDestination.Text, 2)
    End Function
    Private Sub loadDataInLV1()
        If cmbLocation.Text = "" Then
            MsgBox("Select production location", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If cmbDestination.Text = "" Then
            MsgBox("Select production destination", MsgBoxStyle.Critical)
            Exit Sub
        End If
        

        ' a_nsid, assy, t_nsid, TO, Qty
        Dim assys(,) As String
        assys = dbReadyToTransfer(Me.loc(), Me.dest())

        LV1.Items.Clear()
        ' Each row's subitems follow the col order, and the Scan count starts at 0.
        For i As Integer = 0 To UBound(assys)
            Dim lvItem As New ListViewItem(assys(i, 0))
            lvItem.SubItems.Add(assys(i, 1))
            lvItem.SubItems.Add(assys(i, 2))
            lvItem.SubItems.Add(assys(i, 3))
            lvItem.SubItems.Add(assys(i, 4))
            lvItem.SubItems.Add(0)
            LV1.Items.Add(lvItem)
        Next


        ' Locking the combo boxes ties the loaded list to one location and destination pair until
        ' ClearLV1 runs.
        If LV1.Items.Count > 0 Then
            cmbLocation.Enabled = False
            cmbDestination.Enabled = False
            txtScan.Enabled = True
            txtScan.Focus()
            lblProgress.Text = LV1.Items.Count & " items"

        Else
            MsgBox("No Built Items Pending Transfer")
            lblProgress.Text = "Ready"
        End If
        ' In a freshly loaded list every Scan count is 0, so this returns False and Submit stays
        ' disabled.
        btnSubmit.Enabled = allScanned()

    End Sub

  
    Private Sub txtScanTO_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged
        ' TextChanged fires for every character, so a scan is handled only once its terminating
        ' line feed arrives.
        If InStr(txtScan.Text, vbLf) > 0 Then
            ScanItem()
            txtScan.Text = ""
            txtScan.Focus()

        End If

    End Sub
    Private Sub ScanItem()

        ' Trim also removes a lone line feed left after the CRLF replace.
        Dim sc As String = txtScan.Text.Replace(vbCrLf, "").ToUpper.Trim
        If sc = "" Then Exit Sub

        Dim f As Integer = 0
        ' The scan is tried against the first four columns in turn. One scan is one unit, so only
        ' the first unfinished row that matches gets a count, even when several rows share the code.
        For fld = 1 To 4
            For i As Integer = 0 To LV1.Items.Count - 1
                If (fld = 1 And LV1.Items(i).SubItems(col.Assy).Text = sc) Or
                    (fld = 2 And LV1.Items(i).SubItems(col.AssyID).Text = sc) Or
                    (fld = 3 And LV1.Items(i).SubItems(col.TrO).Text = sc) Or
                    (fld = 4 And LV1.Items(i).SubItems(col.trID).Text = sc) Then
                    ' A row never goes past its Qty, so f counts rows actually incremented; zero
                    ' means no match or every matching row is already full.
                    If f = 0 AndAlso Val(LV1.Items(i).SubItems(col.Scan).Text) < Val(LV1.Items(i).SubItems(col.Qty).Text) Then
                        ' The string is coerced to a number and back, so "2" becomes "3".
                        LV1.Items(i).SubItems(col.Scan).Text += 1
                        f += 1

                    End If

                End If
            Next
        Next fld

        ' Reached when nothing matched or every matching row was already at its Qty.
        If f = 0 Then
            MsgBox("Item Not Found in List", MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        btnSubmit.Enabled = allScanned()

    End Sub
    ''' <summary>
    ''' Returns False as soon as any row has 0 &lt; Scan &lt; Qty. Rows at 0 are skipped, so True
    ''' needs at least one unit scanned. For example, rows at 3/3 and 0/5 give a total of 3 and
    ''' True, while 2/3 gives False.
    ''' </summary>
    Private Function allScanned() As Boolean
        ' get total assigned qty

        Dim total As Integer = 0
        For i As Integer = 0 To LV1.Items.Count - 1
            If CDbl(LV1.Items(i).SubItems(col.Scan).Text) > 0 AndAlso Val(LV1.Items(i).SubItems(col.Qty).Text) > Val(LV1.Items(i).SubItems(col.Scan).Text) Then 'need to finish scanning all in this entry
                Return False
            Else
                total += CDbl(LV1.Items(i).SubItems(col.Scan).Text)
            End If
        Next i

        If total > 0 Then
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
    Private Sub btnTransferOut_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If LV1.Items.Count = 0 Then Exit Sub

        For i As Integer = 0 To LV1.Items.Count - 1

            ' Scan and Qty are compared as text. Rows left at 0 are not transferred.
            If LV1.Items(i).SubItems(col.Scan).Text = LV1.Items(i).SubItems(col.Qty).Text Then
                Dim recs(,) As String = dbGetTransferOrder(LV1.Items(i).SubItems(col.Assy).Text, Me.loc())
                Dim assy As String = LV1.Items(i).SubItems(col.Assy).Text
                Dim a_nsid As String = LV1.Items(i).SubItems(col.AssyID).Text
                Dim l As String = LV1.Items(i).SubItems(col.trID).Text
                Dim qty As String = LV1.Items(i).SubItems(col.Scan).Text
                ' The new location is the source code followed by the destination code. For
                ' example, "A1" and "B2" give "A1B2".
                Dim newloc As String = Me.loc() & Me.dest()

                lblProgress.Text = "Processing " & (i + 1) & " of " & (LV1.Items.Count)
                ' The label is repainted now because the loop keeps the UI thread busy.
                lblProgress.Refresh()

                FulFillTransfer(assy, a_nsid, newloc, l, qty, recs)

                If ckBoth.Checked Then
                    ' For the receive step, the location is "00" followed by the destination code.
                    newloc = "00" & Me.dest()
                    ReceiveTransfer(assy, a_nsid, newloc, l, qty, recs)

                End If

            End If

        Next i

        ' This rebuilds the list from the database, so every scan count restarts at 0. When no
        ' lines are left, the plant pair is freed for another one.
        loadDataInLV1()
        ' An empty reload has already shown its message box, and this call unlocks the combo
        ' boxes.
        If LV1.Items.Count = 0 Then ClearLV1()

    End Sub

    ''' <summary>
    ''' Returns the form to its unlocked state with no list loaded.
    ''' </summary>
    Private Sub ClearLV1()

        LV1.Items.Clear()
        cmbLocation.Enabled = True
        cmbDestination.Enabled = True
        cmbDestination.SelectedIndex = -1
        txtScan.Enabled = False
        lblProgress.Text = "Ready"
        btnSubmit.Enabled = False

    End Sub

    Private Sub LVT_MouseDown(sender As Object, e As MouseEventArgs) Handles LV1.MouseDown

        If e.Button = MouseButtons.Right Then
            ' The context menu opens at the point where the user clicked inside LV1.
            Popup.Show(CType(sender, Control), e.Location)

        End If

    End Sub

    Private Sub mnuRemove_Click(sender As Object, e As EventArgs) Handles mnuRemove.Click

        If Me.LV1.SelectedItems.Count > 0 Then
            ' Only the first selected row is affected, and a row that already has no scans is left
            ' alone.
            If CDbl(LV1.SelectedItems(0).SubItems(col.Scan).Text) > 0 Then
                If MsgBox("Are you sure you want to remove scans for this Assembly?" & vbCrLf & vbCrLf &
                          LV1.SelectedItems(0).SubItems(col.Scan).Text & "  -  " & LV1.SelectedItems(0).SubItems(col.Assy).Text & vbCrLf &
                          LV1.SelectedItems(0).SubItems(col.TrO).Text, MsgBoxStyle.YesNo, "Remove!") = MsgBoxResult.Yes Then
                    LV1.SelectedItems(0).SubItems(col.Scan).Text = "0"

                End If
            End If
        End If

        lblProgress.Text = LV1.Items.Count & " items"
        ' Resetting a partly scanned row to 0 can make allScanned True and enable Submit.
        btnSubmit.Enabled = allScanned()
        txtScan.Focus()

    End Sub

    Private Sub frm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.LV1.Items.Count > 0 Then
            MsgBox("Clear items list to close." & vbCrLf & "Any work not complete will be lost", MsgBoxStyle.OkOnly, "Closing!")
            ' Cancelling keeps the loaded work on screen, but the location below is saved on every
            ' close attempt, including cancelled ones.
            e.Cancel = True
        End If

        writeReg("QE_ShopFloor_Loc", cmbLocation.Text)

    End Sub
End Class
