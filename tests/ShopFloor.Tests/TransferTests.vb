' Transfer Out and Receive In through frmTransferOut and frmTransferIn, as frmMain opens them.
Public Class TransferTests

    ''' <summary>
    ''' Reads the location on the assembly's "A" row of tbl_trans_log. The asserts below expect a
    ''' four-character code: picking "16" then "01" should give "1601" once sent and "0001" once
    ''' received, and "16" then "04" with both steps should give "0004".
    ''' </summary>
    Private Function Loc(name As String) As String
        Return Scalar("SELECT location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", name)
    End Function

    ''' <summary>
    ''' Chooses the first entry in each list that starts with the given prefix, such as "16" or
    ''' "01". First throws if no entry matches. DoEvents runs the queued window messages so
    ''' selection handlers finish before the next scan.
    ''' </summary>
    Private Sub Pick(location As ComboBox, destination As ComboBox, from As String, [to] As String)
        location.SelectedItem = location.Items.Cast(Of String).First(Function(i) i.StartsWith(from))
        destination.SelectedItem = destination.Items.Cast(Of String).First(Function(i) i.StartsWith([to]))
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TransferOutThenReceiveIn()
        Harness.Login()
        ' There are two assemblies on the same plant pair. The first is scanned by its name and
        ' the second by its "A" id, so both forms of scan are covered.
        Dim names As String() = {AddAssembly("16", "01"), AddAssembly("16", "01")}
        Ui.Run(Sub()
                   Build(names(0))
                   Build(names(1))
                   ' The default form instance from My.Forms is used here, where the later tests
                   ' use New.
                   Dim out As frmTransferOut = Global.ShopFloor.My.MyProject.Forms.frmTransferOut
                   Open(out)
                   Pick(out.cmbLocation, out.cmbDestination, "16", "01")
                   Scan(out.txtScan, names(0))
                   Scan(out.txtScan, IdOf(names(1), "A"))
                   out.btnSubmit.PerformClick()
                   ' Nothing is left to send, so another plant pair can be chosen.
                   Assert.True(out.cmbLocation.Enabled AndAlso out.cmbDestination.Enabled)
                   out.Dispose()
               End Sub)
        ' After Transfer Out, each assembly should sit at "1601" and its "O" id should have an
        ' itemFulfillment record.
        For Each name As String In names
            Assert.Equal("1601", Loc(name))
            Assert.True(HasRecord("itemFulfillment", IdOf(name, "O")))
        Next

        Ui.Run(Sub()
                   Dim [in] As frmTransferIn = Global.ShopFloor.My.MyProject.Forms.frmTransferIn
                   Open([in])
                   Pick([in].cmbLocation, [in].cmbDestination, "16", "01")
                   ' Both assemblies are in transit, but only names(1) is scanned and received.
                   ' That lets the asserts after the block tell a received assembly from one left
                   ' in transit.
                   Assert.Contains(names(1), [in].LV1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Scan([in].txtScan, names(1))
                   [in].btnSubmit.PerformClick()
                   [in].Dispose()
               End Sub)
        ' names(0) was never received, so it keeps "1601" and the test expects IdOf to give
        ' Nothing for its "I" id.
        Assert.Equal("1601", Loc(names(0)))
        Assert.Equal("0001", Loc(names(1)))
        Assert.True(HasRecord("itemReceipt", IdOf(names(1), "I")))
        Assert.Null(IdOf(names(0), "I"))
    End Sub

    ''' <summary>A second transfer order ("T") for the assembly, at the same location as its first.</summary>
    Private Sub AddTransferOrder(name As String)
        ' Copies the assembly's "T" row with nsid plus one and "B" appended to ns_name, leaving
        ' every other column as it was. This is meant to run once per assembly, because running it
        ' again would copy both existing "T" rows.
        Exec("INSERT INTO tbl_trans_log (serial, item_code, tran_type, build_at, ship_at, nsid, ns_name, qty, item_type, qty_done, location)
              SELECT serial, item_code, 'T', build_at, ship_at, nsid + 1, ns_name || 'B', qty, item_type, qty_done, location
              FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'T'", name)
    End Sub

    <Fact>
    Public Sub OneScanCountsOneUnitWhenOrdersShareTheAssembly()
        Harness.Login()
        Dim ready As String = AddAssembly("01", "03"), inTransit As String = AddAssembly("01", "03")
        ' qty_done = 1 and location '0103' on the "A" and "T" rows mark inTransit as already sent.
        ' That puts it on the Receive In side, while ready has only been built.
        Exec("UPDATE tbl_trans_log SET qty_done = 1, location = '0103' WHERE item_code = @p0 AND tran_type IN ('A', 'T')", inTransit)
        AddTransferOrder(ready)
        AddTransferOrder(inTransit)
        Dim scans As New List(Of String)
        Ui.Run(Sub()
                   Build(ready)
                   Dim out As New frmTransferOut, [in] As New frmTransferIn
                   Open(out)
                   Pick(out.cmbLocation, out.cmbDestination, "01", "03")
                   Scan(out.txtScan, ready)
                   Open([in])
                   Pick([in].cmbLocation, [in].cmbDestination, "01", "03")
                   Scan([in].txtScan, inTransit)
                   ' Takes column 5 from each row of the assembly, in list order. "1,0" means a
                   ' single scan counted one unit on the first order and left the duplicate order
                   ' at zero.
                   scans.Add(String.Join(",", out.LV1.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = ready).Select(Function(i) i.SubItems(5).Text)))
                   scans.Add(String.Join(",", [in].LV1.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = inTransit).Select(Function(i) i.SubItems(5).Text)))
                   out.Dispose()
                   [in].Dispose()
               End Sub)
        Assert.Equal({"1,0", "1,0"}, scans.ToArray())
    End Sub

    <Fact>
    Public Sub PartScanKeepsSubmitOffAndUnknownScanIsRefused()
        Harness.Login()
        ' With qty 2, one scan leaves Submit off. The unknown scan in between should add a refusal
        ' message and count nothing, so the second scan of the name completes the quantity.
        Dim name As String = AddAssembly("11", "07", qty:=2)
        Ui.Run(Sub()
                   Build(name)
                   Dim out As New frmTransferOut
                   Open(out)
                   Pick(out.cmbLocation, out.cmbDestination, "11", "07")
                   Scan(out.txtScan, name)
                   Assert.False(out.btnSubmit.Enabled)
                   Scan(out.txtScan, "NOT-IN-LIST")
                   Scan(out.txtScan, name)
                   Assert.True(out.btnSubmit.Enabled)
                   out.Dispose()
               End Sub)
        Assert.Contains("Item Not Found in List", Ui.Messages)
    End Sub

    <Fact>
    Public Sub ImmediatePostsFulfillmentAndReceipt()
        Harness.Login()
        Dim name As String = AddAssembly("16", "04")
        Ui.Run(Sub()
                   Build(name)
                   Dim out As New frmTransferOut
                   Open(out)
                   ' ckBoth is set before the plant pair and the scan, so one submit should post
                   ' both the fulfillment and the receipt.
                   out.ckBoth.Checked = True
                   Pick(out.cmbLocation, out.cmbDestination, "16", "04")
                   Scan(out.txtScan, name)
                   out.btnSubmit.PerformClick()
                   out.Dispose()
               End Sub)
        Assert.Equal("0004", Loc(name))
        Assert.True(HasRecord("itemFulfillment", IdOf(name, "O")))
        Assert.True(HasRecord("itemReceipt", IdOf(name, "I")))
    End Sub

    <Fact>
    Public Sub SavedPlantComesBackOnNextOpen()
        Ui.Run(Sub()
                   Dim first As New frmTransferOut
                   Open(first)
                   ' There is no Harness.Login in this test, since only the saved plant is
                   ' checked.
                   first.cmbLocation.SelectedItem = "06 NC Production"
                   ' Closing, as the user's close of the dialog raises it.
                   GetType(Form).GetMethod("OnClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                       Invoke(first, {New ComponentModel.CancelEventArgs()})
                   first.Dispose()
                   ' A different form type is opened here. The assert shows the plant saved from
                   ' frmTransferOut is read back by frmTransferIn.
                   Dim second As New frmTransferIn
                   Open(second)
                   Assert.Equal("06 NC Production", second.cmbLocation.Text)
                   second.Dispose()
               End Sub)
    End Sub
End Class
