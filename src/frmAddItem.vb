''' <summary>
''' Lets the user find an item and give a quantity, then hands the choice back through the public
''' add_ fields. Each change to the search text reloads the list from dbSearchItems. OK requires a
''' selected row and a numeric quantity, then copies that row's three columns and the quantity into
''' the fields and closes.
''' </summary>
Public Class frmAddItem

    ''' <summary>
    ''' Set by OK for frmWOAllocations to read; left empty by Cancel.
    ''' </summary>
    Public add_Nsid As String = ""
    Public add_Name As String = ""
    Public add_Desc As String = ""
    Public add_Qty As String = ""

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' internalId, itemId, description
        Dim items(,) As String = dbSearchItems(txtSearch.Text)
        LV1.Items.Clear()
        ' UBound gives the last row of the first dimension, so a search with no rows gives -1 and
        ' the list stays empty.
        For i As Integer = 0 To UBound(items)
            Dim LVI As New ListViewItem(items(i, 0))
            LVI.SubItems.Add(items(i, 1))
            LVI.SubItems.Add(items(i, 2))
            LV1.Items.Add(LVI)
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If LV1.SelectedItems.Count = 0 Or Not IsNumeric(txtQty.Text) Then
            MsgBox("Select an item and enter a numeric quantity", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Only the first selected row is used, even when several are selected.
        add_Nsid = LV1.SelectedItems(0).Text
        add_Name = LV1.SelectedItems(0).SubItems(1).Text
        add_Desc = LV1.SelectedItems(0).SubItems(2).Text
        add_Qty = txtQty.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
