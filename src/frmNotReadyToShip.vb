''' <summary>
''' For each sales order returned for soID, lists every sub-assembly with its serial, quantity, item
''' and a status derived from its build count and location compared with loc; soID, soNM and loc
''' must be set before the form loads.
''' </summary>
Public Class frmNotReadyToShip
    Public soID As String
    Public soNM As String
    Public loc As String

    Private Sub frmNotReadyToShip_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Text += $" for {soNM}"
        Dim soData(,) As String = mDataSQL.dbGetSalesOrders(soID)
        For p = 0 To UBound(soData)
            Dim saData(,) As String = mDataSQL.dbGetSubAssemblies(soData(p, 0))
            For z = 0 To UBound(saData)
                Dim itm As New ListViewItem(saData(z, Trn.serial))
                itm.SubItems.Add(saData(z, Trn.qty))
                itm.SubItems.Add(saData(z, Trn.item))
                ' Prefixing "00" makes the ship location comparable with an item's whole location
                ' string, e.g. loc "05" becomes "0005".
                Dim ShpLoc As String = "00" & loc
                Dim ItmLoc As String = _Right(saData(z, Trn.loc), 2)
                Dim ItmBranch As String = _Left(saData(z, Trn.loc), 2)
                Dim stat As String = "Ready"
                ' Any qtyDone other than 1 counts as not built, and this is checked first so an
                ' unbuilt item never gets a location status.
                If saData(z, Trn.qtyDone) <> 1 Then
                    stat = "Not Built"
                ElseIf saData(z, Trn.loc) <> ShpLoc Then
                    ' A "00" prefix means the item sits at another location; any other prefix is
                    ' shown as in transit from that prefix.
                    If ItmBranch = "00" Then
                        stat = $"Item at Branch {ItmLoc}"
                    Else
                        stat = $"In Transit from {ItmBranch} to {ItmLoc}"
                    End If
                End If
                itm.SubItems.Add(stat)
                LV1.Items.Add(itm)
            Next
        Next
    End Sub
End Class
