' Build Assemblies: frmBuildAssy from a scan to the database rows and the NetSuite stand-in.
Public Class BuildTests

    <Fact>
    Public Sub ScannedAssembliesAreBuiltAndReadyToTransfer()
        Harness.Login()
        Dim names As String() = {AddAssembly("06", "03"), AddAssembly("06", "03")}
        Ui.Run(Sub()
                   Dim f As frmBuildAssy = Global.ShopFloor.My.MyProject.Forms.frmBuildAssy
                   Open(f)
                   Scan(f.txtScan, names(0))
                   Scan(f.txtScan, names(1))
                   Assert.Equal(2, f.LV1.Items.Count)
                   Assert.Equal({names(0), IdOf(names(0), "A"), "WO" & IdOf(names(0), "A"), IdOf(names(0), "W"), "1", "1"}, Cells(f.LV1.Items(0)))
                   f.btnSubmit.PerformClick()
                   Assert.Equal(0, f.LV1.Items.Count)
                   f.Dispose()
               End Sub)
        Assert.Empty(Ui.Messages)
        For Each name As String In names
            Assert.Equal("1|0006", Scalar("SELECT qty_done || '|' || location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", name))
            Assert.Equal("1|0006", Scalar("SELECT qty_done || '|' || location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'W'", name))
            Dim build As String = IdOf(name, "B")
            Assert.True(HasRecord("assemblyBuild", build))
            Assert.Equal("assemblyBuild-" & build, Scalar("SELECT ns_name FROM tbl_trans_log WHERE nsid = @p0 AND tran_type = 'B'", build))
        Next
        Dim ready(,) As String = dbReadyToTransfer("06", "03")
        Assert.Equal(names, Enumerable.Range(0, ready.GetLength(0)).Select(Function(i) ready(i, 0)).Where(Function(n) names.Contains(n)).ToArray())
    End Sub

    <Fact>
    Public Sub ScanByIdAndByWorkOrderCountOnTheSameLine()
        Harness.Login()
        Dim name As String = AddAssembly("06", "03", qty:=2)
        Ui.Run(Sub()
                   Dim f As New frmBuildAssy
                   Open(f)
                   Scan(f.txtScan, IdOf(name, "A"))
                   Assert.False(f.btnSubmit.Enabled)
                   Scan(f.txtScan, "WO" & IdOf(name, "A"))
                   Assert.Equal(1, f.LV1.Items.Count)
                   Assert.Equal({name, "2", "2"}, {f.LV1.Items(0).Text, f.LV1.Items(0).SubItems(4).Text, f.LV1.Items(0).SubItems(5).Text})
                   Assert.True(f.btnSubmit.Enabled)
                   f.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub UnknownOrBuiltAssemblyIsRefused()
        Harness.Login()
        Dim built As String = AddAssembly("06", "03")
        Exec("UPDATE tbl_trans_log SET qty_done = 1 WHERE item_code = @p0 AND tran_type = 'A'", built)
        Ui.Run(Sub()
                   Dim f As New frmBuildAssy
                   Open(f)
                   Scan(f.txtScan, built)
                   Scan(f.txtScan, "NOSUCH-ASSY")
                   Assert.Equal(0, f.LV1.Items.Count)
                   f.Dispose()
               End Sub)
        Assert.Equal({"Assembly Already Built : " & built, "Assembly Not Found : NOSUCH-ASSY"}, Ui.Messages.ToArray())
    End Sub

    <Fact>
    Public Sub FailedNetSuiteBuildIsLoggedAndChangesNoRow()
        Harness.Login()
        Dim name As String = AddAssembly("06", "03")
        IO.File.Delete(IO.Path.Combine(Store, "workOrder_" & IdOf(name, "W") & ".xml"))
        Ui.Run(Sub()
                   Dim f As New frmBuildAssy
                   Open(f)
                   Scan(f.txtScan, name)
                   f.btnSubmit.PerformClick()
                   Assert.Equal(1, f.LV1.Items.Count)
                   f.Dispose()
               End Sub)
        Dim serial As String = Scalar("SELECT serial FROM tbl_trans_log WHERE item_code = @p0", name)
        Assert.Equal("INVALID_KEY_OR_REF", Scalar("SELECT errCode FROM tbl_err_log WHERE serial = @p0", serial))
        Assert.Contains("INVALID_KEY_OR_REF", Ui.Messages.Single())
        Assert.Equal("0|", Scalar("SELECT qty_done || '|' || location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", name))
        Assert.Null(IdOf(name, "B"))
    End Sub
End Class
