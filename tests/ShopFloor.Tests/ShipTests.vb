' Fulfill Sales Orders/Load Truck and UnFulfill, through frmShip_SO, frmShip_Assy, frmNotReadyToShip and frmUnShip_SO.
Public Class ShipTests

    ''' <summary>
    ''' Opens this thread's default frmShip_SO and picks the first location entry that starts with
    ''' the plant code; First throws if none matches.
    ''' </summary>
    Private Function ShipForm(plant As String) As frmShip_SO
        Dim f As frmShip_SO = Global.ShopFloor.My.MyProject.Forms.frmShip_SO
        Open(f)
        f.cmbLocation.SelectedItem = f.cmbLocation.Items.Cast(Of String).First(Function(i) i.StartsWith(plant))
        Return f
    End Function

    ''' <summary>
    ''' Links a sales order to its assemblies through the shared serial: AddSalesOrder gives the A
    ''' row the S row's serial, which is also the tbl_config id.
    ''' </summary>
    Private Function Assemblies(so As String) As String()
        Return Rows("SELECT a.item_code FROM tbl_trans_log a INNER JOIN tbl_trans_log s ON s.serial = a.serial AND s.tran_type = 'S' WHERE a.tran_type = 'A' AND s.ns_name = @p0", so).
            Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Reads the configuration status through the S row's serial: 4 before fulfilment, and 5 after
    ''' it as these tests expect.
    ''' </summary>
    Private Function Status(so As String) As String
        Return Scalar("SELECT c.status FROM tbl_config c INNER JOIN tbl_trans_log s ON s.serial = c.id AND s.tran_type = 'S' WHERE s.ns_name = @p0", so)
    End Function

    <Fact>
    Public Sub LoadTruckAndFulfill()
        Harness.Login()
        Dim so As String = Nothing, scanned As String = Nothing
        Ui.Run(Sub()
                   so = AddSalesOrder("03")
                   Dim f As frmShip_SO = ShipForm("03")
                   Scan(f.txtScan, so)
                   ' Scanning an order name adds that order's internal id to soIDs.
                   Assert.Equal({dbSoIdFromSoName(so)}, f.soIDs.ToArray())
                   ' Runs when Load Truck shows frmShip_Assy: it scans the one assembly and
                   ' records scanned/total as "1/1".
                   AddHandler Global.ShopFloor.My.MyProject.Forms.frmShip_Assy.Shown,
                       Sub(s, e)
                           Dim truck As frmShip_Assy = CType(s, frmShip_Assy)
                           Scan(truck.txtScan, Assemblies(so)(0))
                           scanned = truck.lblScn.Text & "/" & truck.lblTot.Text
                           truck.btnContinue.PerformClick()
                       End Sub
                   f.btnLoadTruck.PerformClick()
                   f.btnSubmit.PerformClick()
                   Assert.Equal(0, f.LV1.Items.Count)
                   f.Dispose()
               End Sub)
        Assert.Equal("1/1", scanned)
        ' Submit adds an F row named after the order and an itemFulfillment record under its nsid,
        ' and moves the assembly's location to the plant code.
        Assert.True(HasRecord("itemFulfillment", IdOf(so, "F")))
        Assert.Equal("5", Status(so))
        Assert.Equal("03", Scalar("SELECT location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", Assemblies(so)(0)))
    End Sub

    <Fact>
    Public Sub TruckListFollowsTheOrdersAndTheScanFilter()
        Harness.Login()
        Dim views As New List(Of String), bAssy As String = Nothing, cAssy As String = Nothing
        Ui.Run(Sub()
                   ' Three orders at one plant; only a and b are scanned at first, and c is
                   ' scanned later in place of b.
                   Dim a As String = AddSalesOrder("07"), b As String = AddSalesOrder("07"), c As String = AddSalesOrder("07")
                   bAssy = Assemblies(b)(0)
                   cAssy = Assemblies(c)(0)
                   Dim f As frmShip_SO = ShipForm("07")
                   Scan(f.txtScan, a)
                   Scan(f.txtScan, b)
                   Dim truck As frmShip_Assy = Global.ShopFloor.My.MyProject.Forms.frmShip_Assy
                   ' Load runs at each Load Truck, Shown only at the first; the work waits until the dialog is up.
                   AddHandler truck.Load,
                       Sub() truck.BeginInvoke(New MethodInvoker(
                       Sub()
                           ' The first view only: filter "No" lists unscanned assemblies, and
                           ' scanning a's assembly leaves only b's, so the view reads "bAssy 1/2".
                           If views.Count = 0 Then
                               ' Unscanned only, then a scan of a's assembly and a sort by name.
                               truck.cmbScan.SelectedItem = "No"
                               Scan(truck.txtScan, Assemblies(a)(0))
                               ' OnColumnClick is protected, so reflection raises the click on
                               ' column 2, the assembly name, to sort the list.
                               GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                   Invoke(truck.LV1, {New ColumnClickEventArgs(2)})
                           End If
                           ' Each view is the assembly names in list order followed by the scanned
                           ' and total labels.
                           views.Add(String.Join(",", truck.LV1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text)) & " " & truck.lblScn.Text & "/" & truck.lblTot.Text)
                           truck.btnContinue.PerformClick()
                       End Sub))
                   f.btnLoadTruck.PerformClick()
                   ' a leaves the truck; then b is swapped for c, so the count stays the same.
                   For Each so As String In {a, b}
                       If so = b Then Scan(f.txtScan, c)
                       ' Items(0) is the first order still listed: a on the first pass, then b
                       ' after a has gone.
                       f.LV1.Items(0).Selected = True
                       Ui.Answers.Enqueue("Yes")
                       f.mnuRemove.PerformClick()
                       f.btnLoadTruck.PerformClick()
                   Next
                   f.btnLV1_Clear.PerformClick()
                   f.Dispose()
               End Sub)
        ' a leaves with its scanned assembly, so b alone gives 0/1; swapping b for c gives c's
        ' assembly, still 0/1.
        Assert.Equal({bAssy & " 1/2", bAssy & " 0/1", cAssy & " 0/1"}, views.ToArray())
    End Sub

    <Fact>
    Public Sub UnbuiltFulfilledOrUnknownOrderIsRefused()
        Harness.Login()
        Dim statuses As New List(Of String)
        Dim unbuilt As String = Nothing, fulfilled As String = Nothing
        Ui.Run(Sub()
                   unbuilt = AddSalesOrder("03", built:=False)
                   fulfilled = AddSalesOrder("03")
                   ' An F row whose item_code is the order name marks the order as fulfilled;
                   ' IdOf(so, "F") uses the same lookup.
                   Exec("INSERT INTO tbl_trans_log (serial, item_code, tran_type, nsid, ns_name, qty) VALUES (0, @p0, 'F', '1', 'IF1', 1)", fulfilled)
                   AddHandler Global.ShopFloor.My.MyProject.Forms.frmNotReadyToShip.Shown,
                       Sub(s, e)
                           Dim notReady As frmNotReadyToShip = CType(s, frmNotReadyToShip)
                           ' Column 3 of frmNotReadyToShip holds each assembly's status text.
                           statuses.AddRange(notReady.LV1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
                           notReady.Close()
                       End Sub
                   Dim f As frmShip_SO = ShipForm("03")
                   Scan(f.txtScan, unbuilt)
                   Scan(f.txtScan, fulfilled)
                   Scan(f.txtScan, "SO-NONE")
                   ' None of the three scans adds a row or an id.
                   Assert.Equal(0, f.LV1.Items.Count)
                   Assert.Empty(f.soIDs)
                   f.Dispose()
               End Sub)
        ' Only the unbuilt order opens frmNotReadyToShip; the other two give the MsgBox texts
        ' checked below.
        Assert.Equal({"Not Built"}, statuses.ToArray())
        Assert.Equal({"Sales Order Already Fulfilled : " & fulfilled, "Sales Order Not Found : SO-NONE"}, Ui.Messages.ToArray())
    End Sub

    ''' <summary>
    ''' Fulfills a freshly built order at plant 04 by scanning it and submitting, without loading a
    ''' truck, and returns its name.
    ''' </summary>
    Private Function ShippedOrder() As String
        Dim so As String = AddSalesOrder("04")
        Dim f As frmShip_SO = ShipForm("04")
        Scan(f.txtScan, so)
        f.btnSubmit.PerformClick()
        f.Dispose()
        Return so
    End Function

    ''' <summary>
    ''' Each call opens this thread's default frmUnShip_SO and disposes it at the end, so the next
    ''' call gets a fresh instance.
    ''' </summary>
    Private Sub UnShip(so As String, note As String)
        Dim f As frmUnShip_SO = Global.ShopFloor.My.MyProject.Forms.frmUnShip_SO
        Open(f)
        Scan(f.txtScan, so)
        f.txtNote.Text = note
        f.btnSubmit.PerformClick()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub UnFulfillPutsTheOrderBackToReady()
        Harness.Login()
        Dim so As String = Nothing, fulfillment As String = Nothing
        Ui.Run(Sub()
                   so = ShippedOrder()
                   fulfillment = IdOf(so, "F")
                   ' Answers the MsgBox asking to confirm the UnFulfill.
                   Ui.Answers.Enqueue("Yes")
                   UnShip(so, "wrong truck")
               End Sub)
        ' UnFulfill removes the F row and its store record, sets status back to 4 and qty_done to
        ' 0, and puts the location at "0004".
        Assert.Null(IdOf(so, "F"))
        Assert.False(HasRecord("itemFulfillment", fulfillment))
        Assert.Equal("4", Status(so))
        Assert.Equal("0004", Scalar("SELECT location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", Assemblies(so)(0)))
        Assert.Equal("0", Scalar("SELECT qty_done FROM tbl_trans_log WHERE ns_name = @p0 AND tran_type = 'S'", so))
        Assert.Equal(-1, UBound(dbGetFulFilled(dbSoIdFromSoName(so))))
    End Sub

    ''' <summary>
    ''' An empty note is refused first; then the store record is deleted, so the NetSuite delete
    ''' fails and the database keeps the F row and status 5.
    ''' </summary>
    <Fact>
    Public Sub RefusedDeleteOrMissingNoteKeepsTheFulfillment()
        Harness.Login()
        Dim so As String = Nothing
        Ui.Run(Sub()
                   so = ShippedOrder()
                   UnShip(so, "")
                   ' Deleting the XML file leaves the store without this fulfillment, so the
                   ' NetSuite call fails with INVALID_KEY_OR_REF.
                   IO.File.Delete(IO.Path.Combine(Store, "itemFulfillment_" & IdOf(so, "F") & ".xml"))
                   Ui.Answers.Enqueue("Yes")
                   UnShip(so, "wrong truck")
               End Sub)
        Assert.Equal("Enter the reason for the UnFulfill", Ui.Messages(0))
        Assert.Contains("INVALID_KEY_OR_REF", Ui.Messages.Last())
        Assert.NotNull(IdOf(so, "F"))
        Assert.Equal("5", Status(so))
    End Sub
End Class
