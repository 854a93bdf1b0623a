' Transfer Out and Receive In through frmTransferOut and frmTransferIn, as frmMain opens them.
Public Class TransferTests

    Private Function Loc(name As String) As String
        Return Scalar("SELECT location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", name)
    End Function

    Private Sub Pick(location As ComboBox, destination As ComboBox, from As String, [to] As String)
        location.SelectedItem = location.Items.Cast(Of String).First(Function(i) i.StartsWith(from))
        destination.SelectedItem = destination.Items.Cast(Of String).First(Function(i) i.StartsWith([to]))
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TransferOutThenReceiveIn()
        Harness.Login()
        Dim names As String() = {AddAssembly("16", "01"), AddAssembly("16", "01")}
        Ui.Run(Sub()
                   Build(names(0))
                   Build(names(1))
                   Dim out As frmTransferOut = Global.ShopFloor.My.MyProject.Forms.frmTransferOut
                   Open(out)
                   Pick(out.cmbLocation, out.cmbDestination, "16", "01")
                   Scan(out.txtScan, names(0))
                   Scan(out.txtScan, IdOf(names(1), "A"))
                   out.btnSubmit.PerformClick()
                   out.Dispose()
               End Sub)
        For Each name As String In names
            Assert.Equal("1601", Loc(name))
            Assert.True(HasRecord("itemFulfillment", IdOf(name, "O")))
        Next

        Ui.Run(Sub()
                   Dim [in] As frmTransferIn = Global.ShopFloor.My.MyProject.Forms.frmTransferIn
                   Open([in])
                   Pick([in].cmbLocation, [in].cmbDestination, "16", "01")
                   Assert.Contains(names(1), [in].LV1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Scan([in].txtScan, names(1))
                   [in].btnSubmit.PerformClick()
                   [in].Dispose()
               End Sub)
        Assert.Equal("1601", Loc(names(0)))
        Assert.Equal("0001", Loc(names(1)))
        Assert.True(HasRecord("itemReceipt", IdOf(names(1), "I")))
        Assert.Null(IdOf(names(0), "I"))
    End Sub

    <Fact>
    Public Sub PartScanKeepsSubmitOffAndUnknownScanIsRefused()
        Harness.Login()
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
                   first.cmbLocation.SelectedItem = "06 NC Production"
                   ' Closing, as the user's close of the dialog raises it.
                   GetType(Form).GetMethod("OnClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                       Invoke(first, {New ComponentModel.CancelEventArgs()})
                   first.Dispose()
                   Dim second As New frmTransferIn
                   Open(second)
                   Assert.Equal("06 NC Production", second.cmbLocation.Text)
                   second.Dispose()
               End Sub)
    End Sub
End Class
