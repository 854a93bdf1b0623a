' Test helpers: the stand-in's data, the NetSuite stand-in's store, one UI thread for the forms
' (default form instances are per thread, as in the program) and answers to MsgBox and InputBox.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Xml.Serialization
Imports ShopFloor.com.netsuite.webservices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Harness
    Public Const UserName As String = "tester"
    Public Const Password As String = "Test#Pass1"
    Private Const Connection As String = "server=127.0.0.1\QE_CREATOR, 1433; uid=qe_creator_user; pwd=x; database=qe_creator"
    Private Seq As Integer = New Random().Next(100000, 900000)

    Public ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "sf-netsuite-" & Process.GetCurrentProcess().Id)

    Sub New()
        Environment.SetEnvironmentVariable("NETSUITE_STORE", Store)
    End Sub

    ''' <summary>A number no other test uses.</summary>
    Public Function NextId() As Integer
        Return Interlocked.Increment(Seq)
    End Function

    Private Function Command(con As SqlConnection, sql As String, args As Object()) As SqlCommand
        Dim cmd As New SqlCommand(sql, con)
        For i As Integer = 0 To args.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Sub Exec(sql As String, ParamArray args As Object())
        Using con As New SqlConnection(Connection)
            con.Open()
            Command(con, sql, args).ExecuteNonQuery()
        End Using
    End Sub

    Public Function Rows(sql As String, ParamArray args As Object()) As DataTable
        Dim dt As New DataTable
        Using con As New SqlConnection(Connection)
            con.Open()
            Call New SqlDataAdapter(Command(con, sql, args)).Fill(dt)
        End Using
        Return dt
    End Function

    Public Function Scalar(sql As String, ParamArray args As Object()) As String
        Dim dt As DataTable = Rows(sql, args)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0).ToString())
    End Function

    ''' <summary>The test user (an admin), added as the README adds one, and logged in as frmLogin does.</summary>
    Public Sub Login()
        If Scalar("SELECT count(*) FROM tbl_users WHERE user_name = @p0", UserName) = "0" Then
            Exec("INSERT INTO tbl_users (number, user_name, passhash, full_name, role, sessionid2, pcid, pcid2, build, transfer, ship, unship)
                  VALUES (1, @p0, HASHBYTES('SHA2_512', @p1), 'Test User', 1, 0, '', '', 1, 1, 1, 1)", UserName, Password)
        End If
        MyUser = dbValidLogin(UserName, Password)
        dbLogin()
    End Sub

    ' ---- NetSuite stand-in's store ----

    Public Sub PutRecord(type As String, rec As Record)
        Directory.CreateDirectory(Store)
        Using s As New FileStream(Path.Combine(Store, type & "_" & rec.internalId & ".xml"), FileMode.Create)
            Call New XmlSerializer(GetType(Record)).Serialize(s, rec)
        End Using
    End Sub

    Public Function HasRecord(type As String, internalId As String) As Boolean
        Return File.Exists(Path.Combine(Store, type & "_" & internalId & ".xml"))
    End Function

    ''' <summary>
    ''' An assembly as the program finds it before it is built: its "A" row, its work order ("W")
    ''' and its transfer order ("T") from plant to dest, the orders also in the NetSuite store.
    ''' Returns the name; its ids are A, A+1 (work order) and A+2 (transfer order).
    ''' </summary>
    Public Function AddAssembly(plant As String, dest As String, Optional qty As Integer = 1, Optional serial As Integer = 0) As String
        Dim id As Integer = NextId() * 10
        Dim name As String = "ASSY" & id
        If serial = 0 Then serial = id
        Dim ins As String = "INSERT INTO tbl_trans_log (serial, item_code, tran_type, build_at, ship_at, nsid, ns_name, qty, item_type, qty_done, location)
                             VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, 'M', 0, '')"
        Exec(ins, serial, name, "A", plant, dest, id, name, qty)
        Exec(ins, serial, name, "W", plant, dest, id + 1, "WO" & id, qty)
        Exec(ins, serial, name, "T", plant, dest, id + 2, "TO" & id, qty)
        PutRecord("workOrder", New WorkOrder With {.internalId = (id + 1).ToString(), .tranId = "WO" & id})
        PutRecord("transferOrder", New Record With {.internalId = (id + 2).ToString(), .tranId = "TO" & id})
        Return name
    End Function

    ''' <summary>Builds the assembly at its plant through mNetSuite, as Build Assemblies does (on the UI thread).</summary>
    Public Sub Build(name As String)
        Dim a(,) As String = dbGetAssembly(name)
        BuildWorkOrder(name, a(0, Trn.nsid), "00" & a(0, Trn.buildAt), IdOf(name, "W"), a(0, Trn.qty), dbGetWorkOrder(name))
    End Sub

    ''' <summary>
    ''' A sales order with one configuration (tbl_config status 4) and one assembly to build and ship
    ''' at plant, built there unless told not to (on the UI thread). Returns the order number.
    ''' </summary>
    Public Function AddSalesOrder(plant As String, Optional built As Boolean = True) As String
        Dim cfg As Integer = NextId()
        Dim soId As Integer = NextId() * 10
        Exec("INSERT INTO tbl_config (id, product, status) VALUES (@p0, 'Door', 4)", cfg)
        Exec("INSERT INTO tbl_trans_log (serial, item_code, tran_type, build_at, ship_at, nsid, ns_name, qty, item_type, qty_done, location)
              VALUES (@p0, 'Door', 'S', @p1, @p1, @p2, @p3, 1, 'M', 0, '')", cfg, plant, soId, "SO" & soId)
        PutRecord("salesOrder", New Record With {.internalId = soId.ToString(), .tranId = "SO" & soId})
        Dim name As String = AddAssembly(plant, plant, serial:=cfg)
        If built Then Build(name)
        Return "SO" & soId
    End Function

    Public Function IdOf(name As String, type As String) As String
        Return Scalar("SELECT nsid FROM tbl_trans_log WHERE item_code = @p0 AND tran_type = @p1", name, type)
    End Function

    ' ---- forms ----

    ''' <summary>Shows a form as its caller would and lets its Load and Shown run.</summary>
    Public Sub Open(frm As Form)
        Dim shown As Boolean = False
        AddHandler frm.Shown, Sub() shown = True
        frm.Show()
        Dim until As Date = Now.AddSeconds(10)
        While Not shown AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Sub Scan(box As TextBox, code As String)
        box.Text = code & Environment.NewLine
        Application.DoEvents()
    End Sub

    ''' <summary>The texts of the item's cells in LV1 order.</summary>
    Public Function Cells(item As ListViewItem) As String()
        Return item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray()
    End Function
End Module

''' <summary>
''' Runs test code on one long-lived UI thread, where a timer answers each MsgBox (first button,
''' or the queued answer) and InputBox (the queued text), and keeps their messages.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of String)
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private Worker As Thread

    Public Sub Run(action As Action)
        SyncLock Work
            If Worker Is Nothing Then
                Worker = New Thread(AddressOf Loop_) With {.IsBackground = True}
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Messages.Clear()
        Answers.Clear()
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("UI step did not finish")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Loop_()
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, AddressOf Answer
        t.Start()
        For Each a As Action In Work.GetConsumingEnumerable()
            a()
        Next
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim t As Type = f.GetType()
            If t.Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(t.GetField("msgbox_text", Hidden).GetValue(f)))
                Dim want As String = If(Answers.Count > 0, Answers.Dequeue(), "")
                Dim buttons As Button() = CType(t.GetField("buttons", Hidden).GetValue(f), Button())
                buttons.First(Function(b) b IsNot Nothing AndAlso (want = "" OrElse b.Text.Replace("&", "") = want)).PerformClick()
            ElseIf t Is GetType(Form) AndAlso f.Visible AndAlso f.Controls.OfType(Of TextBox).Count = 1 Then
                Messages.Add(f.Controls.OfType(Of Label).First().Text)
                f.Controls.OfType(Of TextBox).First().Text = If(Answers.Count > 0, Answers.Dequeue(), "")
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End If
        Next
    End Sub
End Module
