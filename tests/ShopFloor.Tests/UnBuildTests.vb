' UnBuild/In-House Remake through frmUnBuildAssy.
Public Class UnBuildTests

    ''' <summary>
    ''' Builds one assembly at "01"/"06" and fulfils its transfer order directly with location
    ''' "0106" and quantity "1". No transfer form is involved.
    ''' </summary>
    Private Function BuiltAndTransferred() As String
        Dim name As String = AddAssembly("01", "06")
        Build(name)
        FulFillTransfer(name, IdOf(name, "A"), "0106", IdOf(name, "T"), "1", dbGetTransferOrder(name, "01"))
        Return name
    End Function

    Private Sub UnBuild(name As String, note As String)
        ' The default instance from My.Forms is used, and it is disposed after each submit.
        Dim f As frmUnBuildAssy = Global.ShopFloor.My.MyProject.Forms.frmUnBuildAssy
        Open(f)
        Scan(f.txtScan, name)
        f.txtNote.Text = note
        f.btnSubmit.PerformClick()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub UnBuildDeletesTransactionsAndFreesTheAssembly()
        Harness.Login()
        Dim name As String = Nothing, build As String = Nothing, fulfillment As String = Nothing
        Ui.Run(Sub()
                   name = BuiltAndTransferred()
                   build = IdOf(name, "B")
                   fulfillment = IdOf(name, "O")
                   Ui.Answers.Enqueue("Yes")
                   UnBuild(name, "remake")
               End Sub)
        Assert.Equal("0", Scalar("SELECT count(*) FROM tbl_trans_log WHERE item_code = @p0 AND tran_type IN ('B', 'O', 'I')", name))
        ' Each remaining "A", "W" and "T" row should show qty_done 0 and an empty location, so
        ' three rows join to "0||0||0|".
        Assert.Equal("0||0||0|", String.Join("|", Rows("SELECT qty_done, location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type IN ('A', 'W', 'T')", name).
                                                   Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & "|" & r(1).ToString())))
        Assert.False(HasRecord("assemblyBuild", build))
        Assert.False(HasRecord("itemFulfillment", fulfillment))
    End Sub

    <Fact>
    Public Sub RefusedDeleteOrMissingNoteKeepsEverything()
        Harness.Login()
        Dim name As String = Nothing
        Ui.Run(Sub()
                   name = BuiltAndTransferred()
                   ' An empty note should only raise "Enter the reason for the UnBuild" and change
                   ' nothing.
                   UnBuild(name, "")
                   ' Deleting the stored itemFulfillment file makes the second UnBuild fail with
                   ' INVALID_KEY_OR_REF. After that, both "B" and "O" rows, the build record and
                   ' location "0106" should still be there.
                   IO.File.Delete(IO.Path.Combine(Store, "itemFulfillment_" & IdOf(name, "O") & ".xml"))
                   Ui.Answers.Enqueue("Yes")
                   UnBuild(name, "remake")
               End Sub)
        Assert.Equal("Enter the reason for the UnBuild", Ui.Messages(0))
        Assert.Contains("INVALID_KEY_OR_REF", Ui.Messages.Last())
        Assert.Equal("2", Scalar("SELECT count(*) FROM tbl_trans_log WHERE item_code = @p0 AND tran_type IN ('B', 'O')", name))
        Assert.True(HasRecord("assemblyBuild", IdOf(name, "B")))
        Assert.Equal("0106", Scalar("SELECT location FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", name))
    End Sub
End Class
