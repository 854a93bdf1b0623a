''' <summary>
''' Shows a NetSuite work order's item lines in a list view, lets the user add, requantify or remove
''' lines, and sends the edited list back. Callers set the shared WO_Nsid, WO_Name and WO_Assy
''' before showing the form. The Shown handler copies them to the header fields, fetches the work
''' order into wo and fills LV1. The popup menu handlers change only LV1 rows and enable Save, which
''' starts disabled, so nothing reaches NetSuite until btnSave_Click packs each row's internal ID
''' and quantity into an array for mNetSuite.UpdateWorkOrder.
''' </summary>
Public Class frmWOAllocations

    ''' <summary>
    ''' Subitem indexes of LV1 rows; load_WO_Items and mnuAdd_Click add subitems in this order, so
    ''' the enum must keep matching it.
    ''' </summary>
    Public Enum col As Integer
        nsid = 0
        item = 1
        desc = 2
        qty = 3
    End Enum

    Public Shared WO_Nsid As String
    Public Shared WO_Name As String
    Public Shared WO_Assy As String

    ''' <summary>
    ''' Replaced in the Shown handler by the fetched work order; only its itemList is read
    ''' afterwards.
    ''' </summary>
    Dim wo As New com.netsuite.webservices.WorkOrder

    '*****************
    'Load Defaults
    '*****************
    Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If mDataSQL.Dev Then
            Me.BackColor = mDataSQL.DevColor
        End If

        ' Server "devlogin" labels the form SB1 and "dev2login" SB2; any other server leaves lblSB
        ' as designed.
        If mDataSQL.Dev And nsServer = "devlogin" Then
            lblSB.Text = "SB1"
        End If

        If mDataSQL.Dev And nsServer = "dev2login" Then
            lblSB.Text = "SB2"
        End If

    End Sub

    Private Sub frmWOAllocations_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        lblWO.Text = WO_Nsid
        txtWO.Text = WO_Name
        txtAssy.Text = WO_Assy

        btnSave.Enabled = False

        ' Repaints the header fields before the fetch below blocks the form.
        Refresh()
        wo = mNetSuite.GetWorkOrder(WO_Nsid)

        load_WO_Items()

    End Sub

    '*****************
    'Dataset methods
    '*****************

#Region " Dataset Modules"

    '****************************************
    ' Load the work order items
    '****************************************
    Private Sub load_WO_Items()

        Dim itemlist As com.netsuite.webservices.WorkOrderItemList = wo.itemList

        LV1.Items.Clear()
        ' A work order without item lines has no item list; the form then starts empty.
        If itemlist Is Nothing Then Exit Sub

        ' One row per item line, in item-list order, with the item's internal ID as the first
        ' column.
        For i = 0 To itemlist.item.Count - 1

            Dim LVI As New ListViewItem(itemlist.item(i).item.internalId)
            LVI.SubItems.Add(itemlist.item(i).item.name)
            LVI.SubItems.Add(itemlist.item(i).description)
            LVI.SubItems.Add(itemlist.item(i).quantity)

            LV1.Items.Add(LVI)

        Next

    End Sub

#End Region

    '*****************
    'Button, Datagrid, Keypress, and Double click click code
    '*****************

#Region " Button, datagrid, keypress, and double click events"

    Private Sub LV1_MouseDown(sender As Object, e As MouseEventArgs) Handles LV1.MouseDown
        If e.Button = MouseButtons.Right Then
            Popup.Show(sender, e.Location)
        End If
    End Sub

    Private Sub mnuAdd_Click(sender As Object, e As EventArgs) Handles mnuAdd.Click

        '*******************
        'Open AddItem Form
        '*******************

        frmAddItem.ShowDialog()

        'Add item to Workorder list
        If frmAddItem.add_Nsid <> "" And IsNumeric(frmAddItem.add_Qty) Then

            Dim LVI As New ListViewItem(frmAddItem.add_Nsid)
            LVI.SubItems.Add(frmAddItem.add_Name)
            LVI.SubItems.Add(frmAddItem.add_Desc)
            LVI.SubItems.Add(frmAddItem.add_Qty)

            LV1.Items.Add(LVI)
            btnSave.Enabled = True
        End If

        ' Disposing the default instance makes the next Add open a new dialog instead of reusing
        ' this one's fields.
        frmAddItem.Dispose()

    End Sub

    Private Sub mnuChange_Click(sender As Object, e As EventArgs) Handles mnuChange.Click

        'update qty in workorder list
        If LV1.SelectedItems.Count > 0 Then
            Dim newQty As String = InputBox("Enter Item Quantity for " & vbCrLf & vbCrLf & LV1.SelectedItems(0).SubItems(col.item).Text & vbCrLf & LV1.SelectedItems(0).SubItems(col.desc).Text, _
                                           "Change Quantity", LV1.SelectedItems(0).SubItems(col.qty).Text)
            ' InputBox returns "" on Cancel, so an empty answer keeps the old quantity; an answer
            ' such as "2.5" passes IsNumeric and is stored as text.
            If newQty <> "" Then
                If Not IsNumeric(newQty) Then
                    MsgBox("Value provided is not numeric", vbCritical)
                    Exit Sub
                Else
                    LV1.SelectedItems(0).SubItems(col.qty).Text = newQty
                    btnSave.Enabled = True
                End If
            End If
        End If

    End Sub

    Private Sub mnuRemove_Click(sender As Object, e As EventArgs) Handles mnuRemove.Click

        If LV1.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to remove this Item?" & vbCrLf & vbCrLf & _
                      LV1.SelectedItems(0).SubItems(col.qty).Text & "  -  " & _
                      LV1.SelectedItems(0).SubItems(col.item).Text & vbCrLf & LV1.SelectedItems(0).SubItems(col.desc).Text, _
                      MsgBoxStyle.YesNo, "Remove!") = MsgBoxResult.Yes Then
                ' Only the first selected row is removed, even when several are selected.
                LV1.Items.RemoveAt(LV1.SelectedItems(0).Index)
                btnSave.Enabled = True
            End If
        End If

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim list(,) As String = {}
        ' Row i holds the internal ID in column 0 and the quantity text in column 1, so three rows
        ' give a 3 by 2 array.
        ReDim list(LV1.Items.Count - 1, 1)

        For i = 0 To LV1.Items.Count - 1
            'Itemid, qty
            list(i, 0) = LV1.Items(i).SubItems(col.nsid).Text
            list(i, 1) = LV1.Items(i).SubItems(col.qty).Text
        Next

        'update list of items and then exit
        mNetSuite.UpdateWorkOrder(WO_Nsid, WO_Name, list)
        ' The form closes once the update call returns, without reloading the list.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Closing here drops any edits, since none have been sent to NetSuite.
        Me.Close()

    End Sub

#End Region

End Class
