''' <summary>
''' Builds assemblies from barcode scans. Each new scan names an assembly, which becomes a line with
''' its work order and quantity, and repeat scans of it count up toward that quantity. ScanItem
''' fills LV1 and allScanned decides whether Submit is enabled. btnBuild_Click then calls
''' BuildWorkOrder for each fully scanned line and re-reads the assembly to drop lines that now show
''' as built. LV1 is the only working state, read through the col indexes, so the list columns,
''' ScanItem and the build loop must stay in step, and the form won't close while lines remain.
''' </summary>
Public Class frmBuildAssy

    ''' <summary>
    ''' These are subitem indexes in LV1 and must follow the order in which ScanItem adds the
    ''' subitems.
    ''' </summary>
    Public Enum col
        Assy = 0
        AssyID = 1
        WO = 2
        woID = 3
        Qty = 4
        Scan = 5
    End Enum

    Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mDataSQL.Dev Then Me.BackColor = mDataSQL.DevColor
        ' And, not AndAlso, so nsServer is compared even outside Dev; a server matching neither
        ' name leaves lblSB unchanged.
        If mDataSQL.Dev And nsServer = "devlogin" Then lblSB.Text = "SB1"
        If mDataSQL.Dev And nsServer = "dev2login" Then lblSB.Text = "SB2"
    End Sub

    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtScan.Focus()
    End Sub

    Private Sub txtScan_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged
        ' The scanner ends each code with a line break; clearing the box raises TextChanged again without it.
        If InStr(txtScan.Text, vbLf) > 0 Then
            ScanItem()
            txtScan.Text = ""
            txtScan.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A scan is the assembly name, its NetSuite id (numeric) or its work order number.
    ''' </summary>
    Private Function assyName(sc As String) As String
        Dim name As String = ""
        ' A numeric scan is tried as an id first. If that finds nothing, or the scan isn't
        ' numeric, it is tried as a work order, and failing both the scan itself is the name. For
        ' example, 12345 with no id and no work order match gives the name 12345.
        If IsNumeric(sc) Then name = dbAssyNameFromID(sc)
        If name = "" Then name = dbAssyNameFromWO(sc)
        If name = "" Then name = sc
        Return name
    End Function

    Private Sub ScanItem()

        ' Only CRLF pairs are removed here; a lone LF is still removed by Trim, and upper-casing
        ' lets a scan match a listed name whatever case was scanned.
        Dim sc As String = txtScan.Text.Replace(vbCrLf, "").ToUpper.Trim
        If sc = "" Then Exit Sub
        Dim name As String = assyName(sc)

        ' A name already in the list counts one more scan on its line instead of adding a line,
        ' and stops at the line's quantity.
        For i As Integer = 0 To LV1.Items.Count - 1
            If LV1.Items(i).SubItems(col.Assy).Text = name Then
                If Val(LV1.Items(i).SubItems(col.Scan).Text) < Val(LV1.Items(i).SubItems(col.Qty).Text) Then
                    ' Text += 1 relies on VB's conversion: "2" plus 1 gives 3, stored back as the
                    ' text 3.
                    LV1.Items(i).SubItems(col.Scan).Text += 1
                    btnSubmit.Enabled = allScanned()
                Else
                    MsgBox("Assembly Scanned Complete", MsgBoxStyle.Critical, "Error")
                End If
                Exit Sub
            End If
        Next

        ' A new line needs both an assembly row and a work order row, and an assembly whose done
        ' quantity already reaches its quantity is refused.
        Dim assy(,) As String = dbGetAssembly(name)
        If UBound(assy) < 0 Then
            MsgBox("Assembly Not Found : " & sc, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        Dim wo(,) As String = dbGetWorkOrder(name)
        If UBound(wo) < 0 Then
            MsgBox("No Work Order for Assembly : " & name, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        ' For example, qtyDone 2 against qty 2 stops here, while 1 against 2 goes on.
        If Val(assy(0, Trn.qtyDone)) >= Val(assy(0, Trn.qty)) Then
            MsgBox("Assembly Already Built : " & name, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        Dim lvItem As New ListViewItem(name)
        lvItem.SubItems.Add(assy(0, Trn.nsid))
        lvItem.SubItems.Add(wo(0, Trn.nsname))
        lvItem.SubItems.Add(wo(0, Trn.nsid))
        lvItem.SubItems.Add(assy(0, Trn.qty))
        ' The first scan counts as 1, so a line with quantity 1 is complete at once.
        lvItem.SubItems.Add(1)
        LV1.Items.Add(lvItem)

        lblProgress.Text = LV1.Items.Count & " items"
        btnSubmit.Enabled = allScanned()

    End Sub

    ''' <summary>
    ''' For example, lines at 3 of 3 and 0 of 2 give True, a line at 1 of 2 gives False, and all
    ''' lines at 0 give False.
    ''' </summary>
    Private Function allScanned() As Boolean
        ' As in Transfer Out: every line is fully scanned or left at 0, and at least one is scanned.
        Dim total As Integer = 0
        For i As Integer = 0 To LV1.Items.Count - 1
            If Val(LV1.Items(i).SubItems(col.Scan).Text) > 0 AndAlso Val(LV1.Items(i).SubItems(col.Qty).Text) > Val(LV1.Items(i).SubItems(col.Scan).Text) Then
                Return False
            End If
            total += Val(LV1.Items(i).SubItems(col.Scan).Text)
        Next
        Return total > 0
    End Function

    Private Sub btnLV1_Clear_Click(sender As Object, e As EventArgs) Handles btnLV1_Clear.Click
        If LV1.Items.Count > 0 Then
            If MsgBox("Are you sure you want to remove all items from work list?", MsgBoxStyle.YesNo, "Clear List!") = MsgBoxResult.Yes Then
                LV1.Items.Clear()
                lblProgress.Text = "Ready"
                btnSubmit.Enabled = False
            End If
        End If
    End Sub

    Private Sub btnBuild_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If LV1.Items.Count = 0 Then Exit Sub

        Dim built As New List(Of ListViewItem)
        For i As Integer = 0 To LV1.Items.Count - 1
            ' Only complete lines are built; lines left at 0 are skipped.
            If LV1.Items(i).SubItems(col.Scan).Text = LV1.Items(i).SubItems(col.Qty).Text Then
                Dim assy As String = LV1.Items(i).SubItems(col.Assy).Text
                ' The assembly and work order are read again at submit time, and the assembly's
                ' buildAt is passed with 00 in front.
                Dim rows(,) As String = dbGetAssembly(assy)
                Dim wo(,) As String = dbGetWorkOrder(assy)

                lblProgress.Text = "Processing " & (i + 1) & " of " & (LV1.Items.Count)
                ' Refresh repaints the label at once, since the loop holds the UI thread until it
                ' ends.
                lblProgress.Refresh()

                BuildWorkOrder(assy, LV1.Items(i).SubItems(col.AssyID).Text, "00" & rows(0, Trn.buildAt),
                               LV1.Items(i).SubItems(col.woID).Text, LV1.Items(i).SubItems(col.Scan).Text, wo)

                ' A failed build leaves the assembly unbuilt and its line in the list.
                rows = dbGetAssembly(assy)
                If Val(rows(0, Trn.qtyDone)) >= Val(rows(0, Trn.qty)) Then built.Add(LV1.Items(i))
            End If
        Next i

        ' Lines are removed only after the loop, so the indexes it walks stay valid.
        For Each lvItem As ListViewItem In built
            LV1.Items.Remove(lvItem)
        Next
        lblProgress.Text = LV1.Items.Count & " items"
        btnSubmit.Enabled = allScanned()

    End Sub

    Private Sub LVT_MouseDown(sender As Object, e As MouseEventArgs) Handles LV1.MouseDown
        If e.Button = MouseButtons.Right Then
            Popup.Show(CType(sender, Control), e.Location)
        End If
    End Sub

    Private Sub mnuRemove_Click(sender As Object, e As EventArgs) Handles mnuRemove.Click
        If Me.LV1.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to remove scans for this Assembly?" & vbCrLf & vbCrLf &
                      LV1.SelectedItems(0).SubItems(col.Scan).Text & "  -  " & LV1.SelectedItems(0).SubItems(col.Assy).Text,
                      MsgBoxStyle.YesNo, "Remove!") = MsgBoxResult.Yes Then
                LV1.Items.Remove(LV1.SelectedItems(0))
            End If
        End If
        lblProgress.Text = LV1.Items.Count & " items"
        btnSubmit.Enabled = allScanned()
        txtScan.Focus()
    End Sub

    Private Sub mnuAllocations_Click(sender As Object, e As EventArgs) Handles mnuAllocations.Click
        If Me.LV1.SelectedItems.Count > 0 Then
            ' frmWOAllocations is used through its default instance. Its fields are set before
            ' ShowDialog to pass the selected line's work order, and disposing it afterwards makes
            ' the next use create a fresh form.
            frmWOAllocations.WO_Nsid = LV1.SelectedItems(0).SubItems(col.woID).Text
            frmWOAllocations.WO_Name = LV1.SelectedItems(0).SubItems(col.WO).Text
            frmWOAllocations.WO_Assy = LV1.SelectedItems(0).SubItems(col.Assy).Text
            frmWOAllocations.ShowDialog()
            frmWOAllocations.Dispose()
        End If
        txtScan.Focus()
    End Sub

    Private Sub frm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.LV1.Items.Count > 0 Then
            MsgBox("Clear items list to close." & vbCrLf & "Any work not complete will be lost", MsgBoxStyle.OkOnly, "Closing!")
            ' Cancelling keeps the form open; the list has to be cleared first.
            e.Cancel = True
        End If
    End Sub
End Class
