' Work order allocations through frmWOAllocations and frmAddItem, saved to the NetSuite stand-in.
Imports ShopFloor.com.netsuite.webservices

''' <summary>
''' Work orders are stored as XML records and checked by reading them back through mNetSuite.
''' </summary>
Public Class NetSuiteTests

    ''' <summary>
    ''' FRAME×1 is removed and a gasket ×3 is added through frmAddItem; the saved order must keep
    ''' BOLT×4 and gain part 77.
    ''' </summary>
    <Fact>
    Public Sub AllocationsAreSavedAndReadBack()
        Harness.Login()
        Dim woId As String = NextId().ToString()
        PutRecord("workOrder", New WorkOrder With {.internalId = woId, .tranId = "WO" & woId, .itemList = New WorkOrderItemList With {.item = {
            New WorkOrderItem With {.item = New RecordRef With {.internalId = "11", .name = "FRAME"}, .description = "Frame", .quantity = 1, .quantitySpecified = True},
            New WorkOrderItem With {.item = New RecordRef With {.internalId = "12", .name = "BOLT"}, .description = "Bolt", .quantity = 4, .quantitySpecified = True}}}})
        Dim part As String = "GASKET" & woId
        Exec("INSERT INTO tbl_heavy_parts (internalId, itemId, description, OldDesc) VALUES ('77', @p0, 'Rubber gasket', @p0)", part)

        Ui.Run(Sub()
                   ' Runs when mnuAdd shows frmAddItem: it searches for the part, selects the
                   ' first hit, enters quantity 3 and confirms.
                   AddHandler Global.ShopFloor.My.MyProject.Forms.frmAddItem.Shown,
                       Sub(s, e)
                           Dim add As frmAddItem = CType(s, frmAddItem)
                           add.txtSearch.Text = part
                           add.LV1.Items(0).Selected = True
                           add.txtQty.Text = "3"
                           add.btnOK.PerformClick()
                       End Sub
                   ' WO_Nsid picks the work order the form lists; the other two Shared fields are
                   ' set as a caller would set them.
                   frmWOAllocations.WO_Nsid = woId
                   frmWOAllocations.WO_Name = "WO" & woId
                   frmWOAllocations.WO_Assy = "ASSY"
                   Dim wo As New frmWOAllocations
                   Open(wo)
                   Assert.Equal(2, wo.LV1.Items.Count)
                   wo.LV1.Items(0).Selected = True
                   ' Row 0 is FRAME; the queued "Yes" answers the removal's confirmation MsgBox.
                   Ui.Answers.Enqueue("Yes")
                   wo.mnuRemove.PerformClick()
                   wo.mnuAdd.PerformClick()
                   wo.btnSave.PerformClick()
                   wo.Dispose()
               End Sub)

        Dim saved As WorkOrder = Nothing
        Ui.Run(Sub() saved = mNetSuite.GetWorkOrder(woId))
        ' The added line carries no item name, so it reads "77:3:".
        Assert.Equal({"12:4:BOLT", "77:3:"}, saved.itemList.item.Select(Function(i) i.item.internalId & ":" & i.quantity & ":" & i.item.name).ToArray())
    End Sub

    <Fact>
    Public Sub WorkOrderWithoutLinesOpensEmpty()
        Harness.Login()
        Dim woId As String = NextId().ToString()
        ' This order has no itemList at all, and the form must open with no rows and no message.
        PutRecord("workOrder", New WorkOrder With {.internalId = woId, .tranId = "WO" & woId})
        Dim lines As Integer = -1
        Ui.Run(Sub()
                   frmWOAllocations.WO_Nsid = woId
                   Dim wo As New frmWOAllocations
                   Open(wo)
                   lines = wo.LV1.Items.Count
                   wo.Dispose()
               End Sub)
        Assert.Equal(0, lines)
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub WorkOrderTheStoreLacksIsNothing()
        ' wo starts as a new object, so the Null assertion proves GetWorkOrder returned Nothing
        ' for an id the store lacks.
        Dim wo As WorkOrder = New WorkOrder
        Ui.Run(Sub() wo = mNetSuite.GetWorkOrder("999999999"))
        Assert.Null(wo)
    End Sub
End Class
