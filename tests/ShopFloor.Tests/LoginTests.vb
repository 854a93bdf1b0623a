' Log in, log out and the Transactions report, through frmLogin and frmMain against the SQL Server stand-in.
Public Class LoginTests

    ''' <summary>
    ''' The Shown handler records the session and role while frmMain is open and then closes it;
    ''' after that, sessionid2 must be back to 0.
    ''' </summary>
    <Fact>
    Public Sub LoginOpensMainAndClosingMainLogsOut()
        Harness.Login()
        Dim sessionWhileOpen As String = Nothing, roleWhileOpen As String = Nothing
        Ui.Run(Sub()
                   ' The handler is on this thread's default frmMain, the instance a successful
                   ' login shows, so it runs inside btnLogin's click.
                   AddHandler Global.ShopFloor.My.MyProject.Forms.frmMain.Shown,
                       Sub(s, e)
                           sessionWhileOpen = Scalar("SELECT sessionid2 FROM tbl_users WHERE user_name = @p0", UserName)
                           roleWhileOpen = MyUser(UserData.Role)
                           CType(s, Form).Close()
                       End Sub
                   Dim login As frmLogin = Global.ShopFloor.My.MyProject.Forms.frmLogin
                   Open(login)
                   login.txtUser.Text = UserName
                   login.txtPassword.Text = Password
                   login.btnLogin.PerformClick()
               End Sub)
        ' While the main form was open, the row held this process's SessionID and role 1, the
        ' admin role Login inserts.
        Assert.Equal(SessionID.ToString(), sessionWhileOpen)
        Assert.Equal("1", roleWhileOpen)
        Assert.Equal("0", Scalar("SELECT sessionid2 FROM tbl_users WHERE user_name = @p0", UserName))
        ' A login also stamps last_login and sets version2 to "Non-Deploy".
        Assert.NotEqual("", Scalar("SELECT last_login FROM tbl_users WHERE user_name = @p0", UserName))
        Assert.Equal("Non-Deploy", Scalar("SELECT version2 FROM tbl_users WHERE user_name = @p0", UserName))
    End Sub

    <Fact>
    Public Sub WrongPasswordAndDisabledRoleAreRefused()
        Harness.Login()
        ' User 'gone' has role 99, and its hash is built from 'pw' the same way Login's is, so
        ' only the role can refuse it.
        Exec("INSERT INTO tbl_users (number, user_name, passhash, full_name, role, sessionid2) VALUES (2, 'gone', HASHBYTES('SHA2_512', 'pw'), 'Gone', 99, 0)")
        Dim shown As Boolean = False
        Ui.Run(Sub()
                   AddHandler Global.ShopFloor.My.MyProject.Forms.frmMain.Shown, Sub(s, e) shown = True
                   Dim login As New frmLogin
                   Open(login)
                   login.txtUser.Text = UserName
                   login.txtPassword.Text = "wrong"
                   login.btnLogin.PerformClick()
                   login.txtUser.Text = "gone"
                   login.txtPassword.Text = "pw"
                   login.btnLogin.PerformClick()
                   login.Dispose()
                   ' Disposing the default frmMain, which still has the Shown handler attached,
                   ' makes the next access on this thread create a fresh instance.
                   Global.ShopFloor.My.MyProject.Forms.frmMain.Dispose()
               End Sub)
        Assert.False(shown)
        ' The wrong password and the disabled role each give exactly one message, in this order,
        ' and neither opens the main form.
        Assert.Equal({"Invalid user name or password", "This user is disabled"}, Ui.Messages.ToArray())
        Assert.Equal("0", Scalar("SELECT sessionid2 FROM tbl_users WHERE user_name = 'gone'"))
    End Sub

    <Fact>
    Public Sub TransactionReportWritesTheSerialsRows()
        Harness.Login()
        ' AddAssembly writes A, W and T rows sharing one serial, so the report for that serial
        ' must hold three matching rows.
        Dim name As String = AddAssembly("01", "16")
        Dim serial As String = Scalar("SELECT serial FROM tbl_trans_log WHERE item_code = @p0", name)
        ' The report is read from tmpPath under a fixed file name once the button's click returns.
        Dim csv As String = tmpPath & "Transaction Report.csv"
        Ui.Run(Sub()
                   Dim main As New frmMain
                   Open(main)
                   Ui.Answers.Enqueue(serial)
                   main.btnTransactions.PerformClick()
                   Assert.True(main.Visible AndAlso Not main.IsDisposed)
                   Dim lines As String() = IO.File.ReadAllLines(csv)
                   Assert.Equal("Serial,item,trn,bld at,shp at,nsid,nsmn,tm,qty,typ,done,loc,Rack,User", lines(0))
                   ' Cells are written as ="…" formulas, so a data row starts with the quoted
                   ' serial and then the quoted item code.
                   Assert.Equal(3, lines.Count(Function(l) l.StartsWith("=""" & serial & """,=""" & name & """,")))
                   ' The footer names the full name of the logged-in user, 'Test User' from Login.
                   Assert.StartsWith("Created By:,Test User,", lines.Last())
                   main.Dispose()
               End Sub)
    End Sub

    ''' <summary>
    ''' Three queries name a missing table and two calls reach a server that drops every connection;
    ''' each failure must show one message, five in all.
    ''' </summary>
    <Fact>
    Public Sub FailedQueriesAreReported()
        Harness.Login()
        Dim serial As String = Nothing
        Ui.Run(Sub()
                   Dim row As String() = {}, value As String = Nothing
                   ' One ExecuteQuery and both ReadQuery forms, one filling a row array and one
                   ' filling a single value.
                   ExecuteQuery("UPDATE no_such_table SET x = 1")
                   ReadQuery("SELECT x FROM no_such_table", row)
                   ReadQuery("SELECT x FROM no_such_table", value)
                   ' A server that drops every connection, as one going down does.
                   Dim down As New Net.Sockets.TcpListener(Net.IPAddress.Parse("127.0.0.2"), 1433)
                   down.Start()
                   Call New Threading.Thread(Sub()
                                                 Try
                                                     Do
                                                         down.AcceptTcpClient().Close()
                                                     Loop
                                                 Catch ex As Exception
                                                 End Try
                                             End Sub) With {.IsBackground = True}.Start()
                   ' serverIP is a private Shared field of mDataSQL; the Finally puts the old
                   ' value back so later tests reach the database again.
                   Dim server As Reflection.FieldInfo = GetType(mDataSQL).GetField("serverIP", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
                   Dim ip As Object = server.GetValue(Nothing)
                   server.SetValue(Nothing, "127.0.0.2")
                   Try
                       ' The failed connection leaves dbValidSerial returning "", checked below.
                       serial = dbValidSerial("500")
                       dbSession()
                   Finally
                       server.SetValue(Nothing, ip)
                       down.Stop()
                   End Try
               End Sub)
        Assert.Equal("", serial)
        Assert.Equal(5, Ui.Messages.Count)
        ' Only the three query failures must name the table; the two connection messages are
        ' checked by count alone.
        Assert.All(Ui.Messages.Take(3), Sub(m) Assert.Contains("no_such_table", m))
    End Sub

    <Fact>
    Public Sub StandInTranslatesTopAndParameterCase()
        Harness.Login()
        Dim tag As String = "PART" & NextId()
        ' The "00" format gives suffixes 01 to 20, so text order matches numeric order and the
        ' first result must be -01.
        For i As Integer = 1 To 20
            Exec("INSERT INTO tbl_heavy_parts (internalId, itemId, description, OldDesc) VALUES (@p0, @p1, 'glass', @p1)", i, tag & "-" & i.ToString("00"))
        Next
        Dim found(,) As String = dbSearchItems(tag)
        ' All 20 parts match the tag, but dbSearchItems returns only 15 rows.
        Assert.Equal(15, found.GetLength(0))
        Assert.Equal(tag & "-01", found(0, 1))

        ' dbUpdateTransaction names @Loc in its SQL and @loc in its parameter.
        Dim name As String = AddAssembly("01", "16")
        dbUpdateTransaction(IdOf(name, "A"), "0001", "1")
        ' Location "0001" and qty_done "1" are read back joined by "|", proving both parameters
        ' reached the row.
        Assert.Equal("0001|1", Scalar("SELECT location || '|' || qty_done FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = 'A'", name))
    End Sub
End Class
