''' <summary>
''' Shows the assemblies of the sales orders in frmShip_SO.soIDs and counts barcode scans against
''' each row's quantity. LoadList holds every row in its current sort order, and LV1 is rebuilt from
''' it through the scan-status filter, so sorting and filtering never lose rows. Both lists hold the
''' same ListViewItem objects, so a count written in LV1 is also seen in LoadList. The first Load
''' builds the rows, and later Loads add or drop rows to match the order list, keeping the quantity
''' and scanned totals in lblTot and lblScn.
''' </summary>
Public Class frmShip_Assy

    ''' <summary>
    ''' Set at the end of the first Load; until then applyFilters does nothing, so the first build
    ''' shows every row unfiltered.
    ''' </summary>
    Private frmLoaded As Boolean
    ''' <summary>
    ''' Rows read for one order; columns 0 to 6 are used as serial, qty, name, number, raw type
    ''' code, scanned count and route.
    ''' </summary>
    Private assys(,) As String
    ''' <summary>
    ''' Orders whose rows are in LoadList, compared with frmShip_SO.soIDs on each Load to find added
    ''' and removed orders.
    ''' </summary>
    Private soIDs As List(Of String)
    Public Shared LoadList As List(Of ListViewItem)
    Private lastCol As Integer = 0
    ''' <summary>
    ''' 1 sorts lowest text first, -1 highest first.
    ''' </summary>
    Private asc As Integer = 1
    Enum Col
        serial
        qty
        AssyName
        AssyNum
        AssyType
        AssyScan
        Route
    End Enum

    Private Sub frmLoadTruck_Assy_Load(sender As Object, e As EventArgs) Handles Me.Load
        If frmLoaded = False Then
            If Dev = True Then Me.BackColor = DevColor
            If Dev = True And nsServer = "devlogin" Then lblSB.Text = "SB1"
            If Dev = True And nsServer = "dev2login" Then lblSB.Text = "SB2"
            cmbScan.Text = "All"

            loadAssemblies()
        Else
            ' New orders are appended, and the rows of removed orders are dropped by rebuilding
            ' from LoadList, so a swapped order does both.
            If frmShip_SO.soIDs.Except(soIDs).Any() Then
                addAssemblies()
            End If
            If soIDs.Except(frmShip_SO.soIDs).Any() Then
                RefreshAssemblies()
            End If
        End If

        frmLoaded = True
    End Sub

    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        txtScan.Focus()
    End Sub

    ''' <summary>
    ''' "D" stays "D" unless the name starts with "S", so name "S100" with "D" gives "G"; "R" and
    ''' "G" give "G", "S" gives "S", and any other code gives an empty string.
    ''' </summary>
    Private Function aType(vName As String, vType As String) As String
        If Strings.Left(vName, 1) = "S" And vType = "D" Then
            aType = "G"
        ElseIf vType = "S" Then
            aType = "S"
        ElseIf vType = "G" Then
            aType = "G"
        ElseIf vType = "R" Then
            aType = "G"
        ElseIf vType = "D" Then
            aType = "D"
        Else
            aType = ""
        End If
    End Function

    Private Sub loadAssemblies()
        LV1.Items.Clear()
        LoadList = New List(Of ListViewItem)
        soIDs = New List(Of String)
        Dim aTot As Integer

        For i = 0 To frmShip_SO.soIDs.Count - 1
            assys = dbSOAssemblies(frmShip_SO.soIDs(i))
            For ai = 0 To UBound(assys)

                Dim row As New ListViewItem(assys(ai, 0))
                row.SubItems.Add(assys(ai, 1))                                      '1.qty
                row.SubItems.Add(assys(ai, 2))                                      '2.name
                row.SubItems.Add(assys(ai, 3))                                      '3.nsid
                row.SubItems.Add(aType(assys(ai, 2), assys(ai, 4)))                 '4.type  
                row.SubItems.Add(assys(ai, 5))                                      '5.Scanned
                row.SubItems.Add(assys(ai, 6))                                      '6.Route
                ' RefreshAssemblies later matches this tag against the order list to drop the row.
                row.Tag = frmShip_SO.soIDs(i)                                       'the row's order
                LV1.Items.Add(row)
                LoadList.Add(row)
                ' The quantity is read as a number but added to an Integer, so a fractional
                ' quantity is rounded into the total.
                aTot += CDbl(assys(ai, 1))
            Next

            soIDs.Add(frmShip_SO.soIDs(i))
        Next
        ' On the first load frmLoaded is still False, so neither this call nor the one inside
        ' sortColumn filters anything.
        applyFilters()
        ' Passing False keeps the current column and direction, so new rows take the existing
        ' sort.
        sortColumn(lastCol, False)
        lblTot.Text = aTot
    End Sub

    ''' <summary>
    ''' Queries only orders not yet in soIDs and appends their rows, leaving existing rows and their
    ''' scan counts untouched.
    ''' </summary>
    Private Sub addAssemblies()
        Dim aTot As Integer, i As Integer, ai As Integer
        For i = 0 To frmShip_SO.soIDs.Count - 1

            If Not soIDs.Contains(frmShip_SO.soIDs(i)) Then
                assys = dbSOAssemblies(frmShip_SO.soIDs(i))
                For ai = 0 To UBound(assys)

                    Dim row As New ListViewItem(assys(ai, 0))
                    row.SubItems.Add(assys(ai, 1))                                      '1.qty
                    row.SubItems.Add(assys(ai, 2))                                      '2.name
                    row.SubItems.Add(assys(ai, 3))                                      '3.nsid
                    row.SubItems.Add(aType(assys(ai, 2), assys(ai, 4)))                 '4.type  
                    row.SubItems.Add(assys(ai, 5))                                      '5.Scanned
                    row.SubItems.Add(assys(ai, 6))                                      '6.Route
                    row.Tag = frmShip_SO.soIDs(i)                                       'the row's order

                    LV1.Items.Add(row)
                    LoadList.Add(row)
                    aTot += CDbl(assys(ai, 1))
                Next

                soIDs.Add(frmShip_SO.soIDs(i))
            End If

        Next
        applyFilters()
        sortColumn(lastCol, False)
        ' The label text is converted to a number before adding, so "12" plus 5 shows 17.
        lblTot.Text += aTot
    End Sub

    ''' <summary>
    ''' Drops rows of orders no longer listed without querying the database, so counts on the
    ''' remaining rows survive; both totals are then summed again from those rows.
    ''' </summary>
    Private Sub RefreshAssemblies()
        Dim aTot As Integer, aScn As Integer
        LV1.Items.Clear()
        soIDs = New List(Of String)

        For i = 0 To frmShip_SO.soIDs.Count - 1
            soIDs.Add(frmShip_SO.soIDs(i))
        Next
        LoadList.RemoveAll(Function(r) Not soIDs.Contains(r.Tag))

        For i = 0 To LoadList.Count - 1
            LV1.Items.Add(LoadList(i))
            aTot += LoadList(i).SubItems(Col.qty).Text
            aScn += LoadList(i).SubItems(Col.AssyScan).Text
        Next
        applyFilters()
        sortColumn(lastCol, False)
        lblTot.Text = aTot
        lblScn.Text = aScn
    End Sub

    Private Sub txtScan_TextChanged(sender As Object, e As EventArgs) Handles txtScan.TextChanged
        ' A scan counts only once a line feed arrives; clearing the box fires this handler again,
        ' which then finds no line feed and does nothing.
        If InStr(txtScan.Text, vbLf) > 0 Then
            AddScan()
            txtScan.Text = ""
            txtScan.Focus()
        End If
    End Sub

    ''' <summary>
    ''' An all-numeric code is matched against the assembly number column, anything else against the
    ''' name column, after line breaks are removed and the text is upper-cased.
    ''' </summary>
    Private Sub AddScan()
        Dim i As Integer, mName As String, mNSID As String

        ' With no visible rows the scan is dropped without a message, and the caller still clears
        ' the box.
        If LV1.Items.Count = 0 Then Exit Sub

        Dim mValue As String = txtScan.Text.Replace(vbNewLine, "").Replace(vbLf, "").ToUpper
        If IsNumeric(mValue) Then
            mNSID = mValue : mName = ""
        Else
            mName = mValue : mNSID = ""
        End If

        ' One scan is one unit: the first matching row gains one and the search stops; i records
        ' that a row matched.
        For j = 0 To LV1.Items.Count - 1
            If mNSID <> "" Then
                If LV1.Items(j).SubItems(Col.AssyNum).Text = mNSID Then
                    ' The first matching row decides: if its count already equals its quantity the
                    ' scan is refused, even when a later row with the same value still has room.
                    If CDbl(LV1.Items(j).SubItems(Col.AssyScan).Text) < CDbl(LV1.Items(j).SubItems(Col.qty).Text) Then
                        i = 1
                        ' The text and 1 are added as numbers and stored back as text, so "2"
                        ' becomes "3"; the same item sits in LoadList, so the new count is kept
                        ' there.
                        LV1.Items(j).SubItems(Col.AssyScan).Text += 1
                        Exit For
                    Else
                        MsgBox("Assembly Scanned Complete", vbCritical, "Error")
                        Exit Sub
                    End If
                End If
            ElseIf mName <> "" Then
                If LV1.Items(j).SubItems(Col.AssyName).Text = mName Then
                    If CDbl(LV1.Items(j).SubItems(Col.AssyScan).Text) < CDbl(LV1.Items(j).SubItems(Col.qty).Text) Then
                        i = 1
                        LV1.Items(j).SubItems(Col.AssyScan).Text += 1
                        Exit For
                    Else
                        MsgBox("Assembly Scanned Complete", vbCritical, "Error")
                        Exit Sub
                    End If
                End If
            End If
        Next

        If i = 0 Then
            MsgBox("Assembly Not Found", vbCritical, "Error")
            Exit Sub
        End If

        ' Re-filtering can hide the row just scanned, for example under an "N" filter once its
        ' count leaves "0".
        applyFilters()
        lblScn.Text = dbl(lblScn.Text) + 1

    End Sub

    Private Sub cmbScan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbScan.SelectedIndexChanged
        applyFilters()
    End Sub

    Private Sub applyFilters()
        If frmLoaded = False Then Exit Sub

        ' Only the first letter of the combo's text is used, so "All" becomes "A".
        filterCombo(Col.AssyScan, Strings.Left(cmbScan.Text, 1))

    End Sub

    ''' <summary>
    ''' Replaces LV1's contents with the LoadList rows that pass, keeping LoadList's order.
    ''' </summary>
    Private Sub filterCombo(ByVal idx As Integer, Value As String)
        Dim filteredList As New List(Of ListViewItem)
        For Each lvi As ListViewItem In LoadList
            ' And binds tighter than Or, so a row is kept when its count is not "0" with "Y", is
            ' "0" with "N", or always with "A"; any other letter keeps no rows.
            If lvi.SubItems(idx).Text <> "0" And Value = "Y" Or
               lvi.SubItems(idx).Text = "0" And Value = "N" Or
               Value = "A" Then
                filteredList.Add(lvi)
            End If
        Next

        LV1.Items.Clear()
        LV1.Items.AddRange(filteredList.ToArray)
        txtScan.Focus()
    End Sub

    ''' <summary>
    ''' A second click on the same column reverses the order; a different column starts lowest
    ''' first.
    ''' </summary>
    Private Sub LV1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LV1.ColumnClick
        sortColumn(e.Column, True)
        txtScan.Focus()
    End Sub

    ''' <summary>
    ''' toggle is True only for header clicks, so the reload paths keep the current direction.
    ''' </summary>
    Private Sub sortColumn(ByVal column As Integer, toggle As Boolean)
        Dim AscChr As String = "^ ", DescChr As String = "v "

        If lastCol = column Then                        '  if Clicked Twice on Same Column
            LV1.Columns(column).Text = LV1.Columns(column).Text.Replace(AscChr, "").Replace(DescChr, "")
            If toggle Then asc *= -1                        '       Toggle Asc
        Else
            LV1.Columns(lastCol).Text = LV1.Columns(lastCol).Text.Replace(AscChr, "").Replace(DescChr, "")
            If toggle Then asc = 1                              ' new col, reset asc
        End If

        ' asc 1 shows the "v " marker, and -1 shows the "^ " marker.
        If asc > 0 Then LV1.Columns(column).Text = DescChr & LV1.Columns(column).Text
        If asc < 0 Then LV1.Columns(column).Text = AscChr & LV1.Columns(column).Text

        ' Selection sort: each pass moves the lowest or highest remaining item from LoadList into
        ' Sorted until LoadList is empty, and then LoadList is refilled. Text is compared rather
        ' than numbers, so quantities "10", "9" and "2" sort lowest first as "10", "2", "9". Ties
        ' keep the earlier row, because only a strictly smaller or larger value moves Pos.
        Dim iMax As Integer = LoadList.Count
        Dim Sorted(iMax - 1) As ListViewItem 'Final array Product

        For JJ = 0 To iMax - 1                      'loop thru number of Items
            Dim Lowest As Integer = LoadList.Count
            Dim Pos As Integer = 0
            For kk = 1 To Lowest - 1                       'loop thru unsorted Items(while unsorted > 1)
                If asc = 1 Then
                    If LoadList.Item(kk).SubItems(column).Text.CompareTo(LoadList.Item(Pos).SubItems(column).Text) < 0 Then
                        Pos = kk                            'returns position of lowest item, comparing to first item
                    End If
                Else
                    If LoadList.Item(kk).SubItems(column).Text.CompareTo(LoadList.Item(Pos).SubItems(column).Text) > 0 Then
                        Pos = kk                            'returns position of highest item, comparing to first item
                    End If
                End If
            Next
            Sorted(JJ) = LoadList.Item(Pos)         'after lowest returned, assign It to next unsorted
            LoadList.Remove(Sorted(JJ))             'Remove assigned Item
        Next
        LoadList.Clear()
        LoadList.AddRange(Sorted)

        LV1.Items.Clear()
        LV1.Items.AddRange(LoadList.ToArray)
        ' The rows are shown again through the scan filter.
        applyFilters()

        ' Remembered so the next call strips this header's marker and knows whether a click
        ' repeats the column.
        lastCol = column
    End Sub

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub

End Class
