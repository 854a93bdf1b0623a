Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets


Module mDataSQL
    ''' <summary>
    ''' Members take the values 0 through 13 in declaration order, so each one can serve as a
    ''' zero-based column position in a row array. Reordering or inserting members shifts every
    ''' later index.
    ''' </summary>
    Public Enum Trn
        serial
        item
        type
        buildAt
        shipAt
        nsid
        nsname
        timestamp
        qty
        itmTyp
        qtyDone
        loc
        userName
        due
    End Enum
    ''' <summary>
    ''' Members take the values 0 through 11 in order. MyUser is indexed with them (Role, UserId,
    ''' FullName), so the order has to match the column order of the user row that MyUser holds.
    ''' </summary>
    Public Enum UserData
        Number
        UserId
        passhash
        FullName
        Role
        SessionId2
        PcId
        PcId2
        build
        transfer
        ship
        unship

    End Enum

    ''' <summary>
    ''' The explicit numbers, gaps included, are what the RoleIs checks compare the stored role
    ''' against. Renumbering a member changes how every existing user's role is read.
    ''' </summary>
    Public Enum UserRole
        undefined = 0
        Admin = 1
        Employee = 2
        Production = 3
        CustomerList = 4
        CustomerNet = 8
        CustomerQuote = 11
        Disabled = 99
    End Enum

    'Variables
    Public Dev As Boolean = False  'false = live
    Public DevColor As Color = Color.PeachPuff

    ' Development 48030  Live 1433 
    Private serverIP As String = If(Configuration.ConfigurationManager.AppSettings("serverIP"), "sql.plant.example")

    Private Con As SqlConnection
    Private Cmd As SqlCommand
    Private Adp As SqlDataAdapter

    ''' <summary>
    ''' Builds the connection string that every database call in this module uses. Each call opens a
    ''' new connection from it, so a change to Dev takes effect on the next call. Live uses the
    ''' QE_CREATOR instance on port 1433 and development uses QE_CREATOR_DEV on port 48030, both on
    ''' serverIP with a 45 second connection timeout.
    ''' </summary>
    Private Function sCon() As String
        Dim x As String = "Connection Timeout=45;"
        Dim svr As String = "server=" & serverIP & "\QE_CREATOR, 1433; " & x
        If Dev Then svr = "server=" & serverIP & "\QE_CREATOR_DEV, 48030; " & x
        Dim db As String = "uid=qe_creator_user; pwd=<password>; database=qe_creator"
        Return svr & db
    End Function
    ''' <summary>
    ''' Runs three checks in turn and reports each one in a message box: an ICMP ping to serverIP, a
    ''' raw TCP connect to the port, and a real SQL login. Each step runs whatever the result of the
    ''' step before it, so the messages show how far communication gets.
    ''' </summary>
    Public Sub testCon(database As String)
        Dim nsPort As Integer
        ' Only the exact text "Development" selects 48030; any other value, such as "Live", gives
        ' 1433. This port is used for the TCP check only, because the SQL step below goes through
        ' sCon and so follows Dev rather than this argument.
        nsPort = IIf(database = "Development", 48030, 1433)

        If My.Computer.Network.Ping(serverIP) Then
            MessageBox.Show(database & ", Ping request successful", database)
        Else
            MessageBox.Show(database & ", Ping request timed out", database)
        End If
        Try
            ' The TcpClient constructor connects right away. Any failure, including a refused
            ' connection or DNS trouble, lands in the Catch and is reported as a timeout.
            Dim client = New TcpClient(serverIP, nsPort)
            MessageBox.Show(database & ", Port communication successful", database)
            client.Close()
        Catch ex As Exception
            MessageBox.Show(database & ", Port communication timed out", database)
        End Try

        Try
            Using con As New SqlConnection(sCon)
                con.Open()
                MessageBox.Show(database & ", DB Connection established", database)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a query and returns every row as a two-dimensional string grid through LoadArray. If
    ''' opening or filling fails, the error is shown and mArray keeps whatever the caller passed in,
    ''' which is why callers start from an empty array.
    ''' </summary>
    Public Sub ReadQuery(cmd As String, ByRef mArray As String(,))
        Using dt As New DataTable
            Using con As New SqlConnection(sCon)
                Using sqlCmd As New SqlCommand(cmd, con)
                    Using Adp As New SqlDataAdapter(sqlCmd)
                        Try
                            con.Open()
                            Adp.Fill(dt)
                            LoadArray(dt, mArray)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Turns a DataTable into a [row, column] string grid. Example: 3 rows by 2 columns gives ReDim
    ''' MyArray(2, 1). With no rows the first dimension is -1, so the grid has zero elements. If
    ''' conversion fails, the grid is reset to empty instead of being left partly filled.
    ''' </summary>
    Private Sub LoadArray(ByRef dt As DataTable, ByRef MyArray As String(,))
        Try
            MyArray = Nothing
            ReDim MyArray(dt.Rows.Count - 1, dt.Columns.Count - 1)
            If dt.Rows.Count > 0 Then
                For I As Integer = 0 To dt.Rows.Count - 1
                    For J As Integer = 0 To dt.Columns.Count - 1
                        ' Appending "" keeps the cell a String, and DBNull values become empty
                        ' strings through ToString. Trimming removes the padding that fixed-width
                        ' char columns carry.
                        MyArray(I, J) = dt.Rows(I)(J).ToString() & ""
                        MyArray(I, J) = MyArray(I, J).Trim
                    Next
                Next
            End If
        Catch ex As Exception
            ReDim MyArray(-1, -1)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the grid overload, but only the first row is kept, one element per column.
    ''' </summary>
    Public Sub ReadQuery(cmd As String, ByRef mArray As String())
        Using dt As New DataTable
            Using con As New SqlConnection(sCon)
                Using sqlCmd As New SqlCommand(cmd, con)
                    Using Adp As New SqlDataAdapter(sqlCmd)
                        Try
                            con.Open()
                            Adp.Fill(dt)
                            LoadArray(dt, mArray)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Fills a one-dimensional array from the first row only; all other rows are ignored.
    ''' </summary>
    Private Sub LoadArray(ByRef dt As DataTable, ByRef MyArray As String())
        Try
            MyArray = Nothing
            ' The array is sized by columns even when there are no rows. A query that matches
            ' nothing therefore gives Columns.Count elements that are all Nothing, not an empty
            ' array. A Length check alone does not tell a missing row apart from a present one.
            ReDim MyArray(dt.Columns.Count - 1)
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Columns.Count - 1
                    MyArray(i) = dt.Rows(0).Item(i).ToString() & ""
                    MyArray(i) = MyArray(i).Trim
                Next
            End If
        Catch ex As Exception
            ReDim MyArray(-1)
        End Try
    End Sub
    ''' <summary>
    ''' Single-value form: returns the first column of the first row, or leaves the value as the
    ''' caller passed it if the query itself fails.
    ''' </summary>
    Public Sub ReadQuery(cmd As String, ByRef myValue As String)
        Using dt As New DataTable
            Using con As New SqlConnection(sCon)
                Using sqlCmd As New SqlCommand(cmd, con)
                    Using Adp As New SqlDataAdapter(sqlCmd)
                        Try
                            con.Open()
                            Adp.Fill(dt)
                            LoadArray(dt, myValue)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' The value starts as "" so that an empty result, or a failed conversion (its exception is
    ''' swallowed), still returns an empty string.
    ''' </summary>
    Private Sub LoadArray(ByRef dt As DataTable, ByRef myValue As String)
        Try
            myValue = ""
            If dt.Rows.Count > 0 And dt.Columns.Count > 0 Then
                myValue = dt.Rows(0).Item(0).ToString() & ""
                myValue = myValue.Trim
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The SqlParameter's type is inferred from the runtime type of value. A fresh parameter is
    ''' made on each call because a parameter can belong to only one command's collection at a time.
    ''' </summary>
    Private Function SqlParam(name As String, value As Object) As SqlParameter
        Return New SqlParameter(name, value)
    End Function
    ''' <summary>
    ''' Parameterized twin of the public grid overload. The parameters are attached before the
    ''' adapter is built so that Fill runs the command with them bound.
    ''' </summary>
    Private Sub ReadQuery(cmd As String, params As SqlParameter(), ByRef mArray As String(,))
        Using dt As New DataTable
            Using con As New SqlConnection(sCon)
                Using sqlCmd As New SqlCommand(cmd, con)
                    sqlCmd.Parameters.AddRange(params)
                    Using Adp As New SqlDataAdapter(sqlCmd)
                        Try
                            con.Open()
                            Adp.Fill(dt)
                            LoadArray(dt, mArray)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Parameterized first-row overload. It has the same empty-result behavior as its LoadArray: an
    ''' array of Nothing values, one per column, when no row matches.
    ''' </summary>
    Private Sub ReadQuery(cmd As String, params As SqlParameter(), ByRef mArray As String())
        Using dt As New DataTable
            Using con As New SqlConnection(sCon)
                Using sqlCmd As New SqlCommand(cmd, con)
                    sqlCmd.Parameters.AddRange(params)
                    Using Adp As New SqlDataAdapter(sqlCmd)
                        Try
                            con.Open()
                            Adp.Fill(dt)
                            LoadArray(dt, mArray)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Parameterized single-value overload. It gives "" when nothing matches and the caller's value
    ''' when the query fails.
    ''' </summary>
    Private Sub ReadQuery(cmd As String, params As SqlParameter(), ByRef myValue As String)
        Using dt As New DataTable
            Using con As New SqlConnection(sCon)
                Using sqlCmd As New SqlCommand(cmd, con)
                    sqlCmd.Parameters.AddRange(params)
                    Using Adp As New SqlDataAdapter(sqlCmd)
                        Try
                            con.Open()
                            Adp.Fill(dt)
                            LoadArray(dt, myValue)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Runs any non-query statement text as given. The affected row count is discarded and errors
    ''' are only shown, never rethrown, so the caller cannot tell success from failure.
    ''' </summary>
    Public Sub ExecuteQuery(ByVal cmd As String)
        Using con As New SqlConnection(sCon)
            Using sqlCmd As New SqlCommand(cmd, con)
                Try
                    con.Open()
                    sqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Field is placed directly into the column list, so it can be a column name or an expression.
    ''' Unlike ReadQuery there is no Try here: connection errors reach the caller. Only the first
    ''' row is read, and an empty tbl_Control makes Reader(0) throw.
    ''' </summary>
    Public Function dbReadControlField(Field As String) As String
        Using con As New SqlConnection(sCon)
            con.Open()
            Using Cmd As New SqlCommand("Select " & Field & " FROM tbl_Control ", con)
                Using Reader As SqlDataReader = Cmd.ExecuteReader
                    If Reader IsNot Nothing Then
                        Reader.Read()
                        Return Reader(0).Trim
                    Else
                        Return ""
                    End If
                End Using
            End Using
        End Using
    End Function
    '####################### USER      Login  user tables   ##############################

    Public Function dbValidLogin(User As String, Pass As String) As String()
        ' The server hashes the password with HASHBYTES SHA2_512 over a non-Unicode literal, so
        ' this only matches hashes stored with the same expression, as dbUpdateUserPasshash does.
        ' Single quotes are doubled to keep the literal intact. No match gives an array of Nothing
        ' values sized to the view's columns; a failed query gives an empty array.
        Dim mValue As String() = {}
        ReadQuery("SELECT * FROM view_users_shopfloor WHERE user_name = '" & Replace(User, "'", "''") & "' AND passhash = HASHBYTES('SHA2_512', '" & Replace(Pass, "'", "''") & "' ) ", mValue)
        Return mValue
    End Function


    ''' <summary>
    ''' Display names for roles. Each string must match Role_toUserRole exactly so that a role can
    ''' round-trip through a combo box or the database. An unlisted value gives "undefined".
    ''' </summary>
    Public Function Role_toString(val As UserRole) As String
        If val = UserRole.Admin Then Return "PRINEMEX Admin"
        If val = UserRole.Production Then Return "PRINEMEX Production"
        If val = UserRole.Employee Then Return "PRINEMEX Employee"
        If val = UserRole.CustomerList Then Return "Customer (List)"
        If val = UserRole.CustomerQuote Then Return "Customer (Quote)"
        If val = UserRole.CustomerNet Then Return "Customer (Net)"
        If val = UserRole.Disabled Then Return "Disabled"
        Return "undefined"
    End Function
    ''' <summary>
    ''' Inverse of Role_toString. The comparison is exact and case-sensitive, so any other text,
    ''' including an empty string, maps to undefined.
    ''' </summary>
    Public Function Role_toUserRole(val As String) As UserRole
        If val = "PRINEMEX Admin" Then Return UserRole.Admin
        If val = "PRINEMEX Production" Then Return UserRole.Production
        If val = "PRINEMEX Employee" Then Return UserRole.Employee
        If val = "Customer (List)" Then Return UserRole.CustomerList
        If val = "Customer (Quote)" Then Return UserRole.CustomerQuote
        If val = "Customer (Net)" Then Return UserRole.CustomerNet
        If val = "Disabled" Then Return UserRole.Disabled
        Return UserRole.undefined
    End Function
    ''' <summary>
    ''' Checks the signed-in user's stored role against the numeric Disabled value (99).
    ''' </summary>
    Public Function RoleIsDisabled() As Boolean
        If MyUser(UserData.Role) = UserRole.Disabled Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Same check for a role given by its display name, as used where a name rather than a number
    ''' is at hand.
    ''' </summary>
    Public Function RoleIsDisabled(RoleName As String) As Boolean
        If Role_toUserRole(RoleName) = UserRole.Disabled Then Return True
        Return False
    End Function
    Public Function RoleIsAdmin() As Boolean
        If MyUser(UserData.Role) = UserRole.Admin Then Return True
        Return False
    End Function


    Public Function RoleIsEmployee() As Boolean
        If MyUser(UserData.Role) = UserRole.Employee Then Return True
        Return False
    End Function
    Public Function RoleIsProduction() As Boolean
        If MyUser(UserData.Role) = UserRole.Production Then Return True
        Return False
    End Function


    ''' <summary>
    ''' In-house means Admin, Production or Employee. The customer roles, Disabled and undefined all
    ''' return False.
    ''' </summary>
    Public Function RoleIsInhouse() As Boolean
        If MyUser(UserData.Role) = UserRole.Admin Then Return True
        If MyUser(UserData.Role) = UserRole.Production Then Return True
        If MyUser(UserData.Role) = UserRole.Employee Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Name-based form of the in-house check. The name is converted once per comparison, and an
    ''' unknown name becomes undefined and returns False.
    ''' </summary>
    Public Function RoleIsInhouse(RoleName As String) As Boolean
        If Role_toUserRole(RoleName) = UserRole.Admin Then Return True
        If Role_toUserRole(RoleName) = UserRole.Production Then Return True
        If Role_toUserRole(RoleName) = UserRole.Employee Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Matches the user id, ignoring case, against a fixed list. The second id qualifies only while
    ''' Dev is True.
    ''' </summary>
    Public Function ProgrammerMe() As Boolean ' users with programming ability  to override other persons records
        If MyUser(UserData.UserId).ToLower = "devuser1" Then Return True
        If MyUser(UserData.UserId).ToLower = "devuser2" And Dev Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Wider list than ProgrammerMe: the same two ids under the same Dev condition, plus two more
    ''' that qualify in both live and development.
    ''' </summary>
    Public Function Programmer() As Boolean ' users with programming ability  to override other persons records
        If MyUser(UserData.UserId).ToLower = "devuser1" Then Return True
        If MyUser(UserData.UserId).ToLower = "devuser2" And Dev Then Return True
        If MyUser(UserData.UserId).ToLower = "devuser3" Then Return True
        If MyUser(UserData.UserId).ToLower = "devuser4" Then Return True
        Return False
    End Function

    '### Used to update or Reset Users   #@################
    Public Sub dbUpdateUserPasshash(user As String, Pass As String)
        ' Stores the new hash with the same HASHBYTES form that dbValidLogin compares against, and
        ' clears pcid2 in the same statement. There is no Try, so errors reach the caller. An
        ' unknown user name changes no rows and raises no error.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE dbo.tbl_users SET pcid2 = '', passHash = HASHBYTES('SHA2_512', '" & Replace(Pass, "'", "''") & "') WHERE user_name = @User", conn)
                Cmd.Parameters.AddWithValue("@User", user)
                Cmd.ExecuteNonQuery()
            End Using
        End Using

    End Sub
    ' Verision Info
    Private Function version() As String  ' To monitor version usage of our customer
        ' Returns the deployed application version when the program was installed through network
        ' deployment, and "Non-Deploy" otherwise. The result is written to version2 at login.
        Try
            If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                Return System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString()
            Else
                Return "Non-Deploy"
            End If
        Catch
        End Try
        ' Reached only when reading the deployment version throws. The function returns String, so
        ' the caller receives "0".
        Return 0
    End Function
    ''' <summary>
    ''' Builds the PC id as domain/machine/user, for example CORP/PC17/jsmith, which dbLogin stores
    ''' in pcid2.
    ''' </summary>
    Private Function setPcID() As String
        Dim strUser As String = System.Environment.UserName
        Dim strComputer As String = System.Environment.MachineName
        Dim strDomain As String = System.Environment.UserDomainName
        Return strDomain & "/" & strComputer & "/" & strUser
    End Function

    ''' <summary>
    ''' Four random bytes are read as an unsigned 32-bit number. Taken mod 8999999, that gives 0 to
    ''' 8999998; adding 1000000 gives 1000000 to 9999998. Example: 9000000 mod 8999999 = 1, giving
    ''' 1000001. The id is always seven digits and never 0, the value dbSession treats as an
    ''' administrator logout. The id is also kept in SessionID for dbSession to compare against.
    ''' </summary>
    Private Function setSessionId() As Integer
        Dim bytes(3) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(bytes)
        End Using
        SessionID = 1000000 + CInt(BitConverter.ToUInt32(bytes, 0) Mod 8999999UI)
        Return SessionID
    End Function
    ''' <summary>
    ''' Writing a new sessionid2 claims the user row for this instance. Any other instance already
    ''' signed in as the same user will find a different id at its next dbSession and close. The
    ''' session id is generated while the parameters are built, so SessionID and the stored value
    ''' always match after this call.
    ''' </summary>
    Public Sub dbLogin()  ' single user per App instance   ( PC ID is UserName/ComputerName ) 
        Using conn As New SqlConnection(sCon)
            conn.Open()

            Using Cmd As New SqlCommand("UPDATE dbo.tbl_users SET last_login = @Time, sessionid2 = @Sesh, pcid2 = @Pcid, version2 = @ver WHERE user_name = @User", conn)
                ' last_login uses this PC's local clock, and dbSession measures its 12 hour limit
                ' against the local clock as well.
                Cmd.Parameters.AddWithValue("@Time", Now)
                Cmd.Parameters.AddWithValue("@Sesh", setSessionId) 'session Id
                Cmd.Parameters.AddWithValue("@Pcid", setPcID)  'ComputerID
                Cmd.Parameters.AddWithValue("@ver", version)
                Cmd.Parameters.AddWithValue("@User", MyUser(UserData.UserId))  'sql Protection
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Sets sessionid2 to 0, the same marker dbSession reports as an administrator termination.
    ''' </summary>
    Public Sub dbLogout()
        Using conn As New SqlConnection(sCon)
            conn.Open()

            Using Cmd As New SqlCommand("UPDATE dbo.tbl_users SET sessionid2 = @Sesh WHERE user_name = @User", conn)
                Cmd.Parameters.AddWithValue("@Sesh", 0) 'session Id
                Cmd.Parameters.AddWithValue("@User", MyUser(UserData.UserId))  'sql Protection
                Cmd.ExecuteNonQuery()
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Called before database writes to enforce one live session per user. The stored id is
    ''' compared with this instance's SessionID, and then the time since last_login is checked. Any
    ''' failed check shows a message and ends the program with End, which exits immediately.
    ''' </summary>
    Public Sub dbSession()
        Dim mArray As String() = {}
        ReadQuery("SELECT sessionid2, last_login FROM dbo.tbl_users WHERE user_name = @User", {SqlParam("@User", MyUser(UserData.UserId))}, mArray)
        ' A failed read has already been reported and leaves the array empty.
        If mArray.Length = 0 Then Exit Sub
        Dim t As New DateTime
        ' On a mismatch, 0 means the session was cleared, as dbLogout does, and any other number
        ' means a newer login elsewhere. CInt on an empty or Nothing value gives 0, so it also
        ' takes the administrator branch.
        If SessionID <> CInt(mArray(0)) Then
            If CInt(mArray(0)) = 0 Then
                ' session closed by an administrator
                MsgBox("Your session has been terminated by an Administrator." & vbCrLf & "Admin logout is often related to a critical update." & vbCrLf & "The program will now close!", MsgBoxStyle.Critical, "Session Terminated")
            Else
                MsgBox("Your session has been terminated by another login. " & vbCrLf & "The program will now close!", MsgBoxStyle.Critical, "Session Terminated")
            End If
            End
        End If
        ' The stored login time is converted from text using the current culture's date format.
        t = mArray(1)

        ' Example: login at 08:00 and a check at 20:30 gives 12.5 hours, which is over 12, so the
        ' session ends; exactly 12.0 still passes. The time is counted from last_login, which
        ' dbLogin sets at sign-in.
        Dim diff As Double = DateTime.Now.Subtract(t).TotalHours
        If diff > 12 Then
            MsgBox("Your session has been terminated for inactivity. " & vbCrLf & "The program will now close!", MsgBoxStyle.Critical, "Session Terminated")
            ' Clears the stored session before exiting. This is only done on the inactivity path,
            ' because on a mismatch the row already belongs to another session.
            dbLogout()
            End
        End If
    End Sub
    ' log an error
    Public Sub dbLogError(serial As String, nsCode As String, nsMsg As String)
        ' The row holds only serial, code and message; any other columns of tbl_err_log are left
        ' to the table's defaults. Errors reach the caller.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            ' Because this is a stand alone program eg does not require log to be read by other program

            Using Cmd As New SqlCommand("INSERT INTO dbo.tbl_err_log (serial, errCode, errMessage) Values (@Serial, @Code, @Msg )", conn)
                Cmd.Parameters.AddWithValue("@Serial", serial)
                Cmd.Parameters.AddWithValue("@Code", nsCode)
                Cmd.Parameters.AddWithValue("@Msg", nsMsg)
                Cmd.ExecuteNonQuery()

            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the product of the tbl_config row whose id equals the serial, or "" when there is
    ''' none. An empty result is how callers can tell a serial is unknown.
    ''' </summary>
    Public Function dbValidSerial(serial As String) As String
        Dim val As String = ""
        ReadQuery("Select product FROM tbl_config
                        WHERE id = @serial ", {SqlParam("@serial", serial)}, val)
        Return val
    End Function

    ' Resolve  Names to IDs
    Public Function dbSerialFromID(nsid As String) As String
        ' Several transaction rows can share an nsid. With no ORDER BY, which row's serial is
        ' returned is up to SQL Server.
        Dim val As String = ""
        ReadQuery("Select serial FROM tbl_trans_log
                        WHERE nsid = @nsid ", {SqlParam("@nsid", nsid)}, val)
        Return val
    End Function
    ''' <summary>
    ''' Looks up by ns_name across all transaction types. As above, the first returned row decides
    ''' the result.
    ''' </summary>
    Public Function dbSerialFromName(nsName As String) As String
        Dim val As String = ""
        ReadQuery("Select serial FROM tbl_trans_log
                        WHERE ns_name = @nsName ", {SqlParam("@nsName", nsName)}, val)
        Return val
    End Function

    ''' <summary>
    ''' Returns all transaction rows for a serial, oldest first. SELECT * returns columns in table
    ''' order, which positional indexes into these rows rely on.
    ''' </summary>
    Public Function dbTransactions(Serial As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE serial = @Serial ORDER BY time_stamp", {SqlParam("@Serial", Serial)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' The tran_type letter selects the kind of record. This module uses A, W, T, S, B, I, O and F,
    ''' and this lookup considers only A rows.
    ''' </summary>
    Public Function dbAssyNameFromID(nsid As String) As String
        Dim val As String = ""
        ReadQuery("Select item_code FROM tbl_trans_log
                        WHERE nsid = @nsid AND tran_type = 'A' ", {SqlParam("@nsid", nsid)}, val)
        Return val
    End Function
    ''' <summary>
    ''' Reverse of dbAssyNameFromID. If the item code appears on several A rows, an arbitrary one
    ''' supplies the nsid.
    ''' </summary>
    Public Function dbAssyIdFromAssyName(assyName As String) As String
        Dim val As String = ""
        ReadQuery("Select nsid FROM tbl_trans_log
                        WHERE Item_Code = @assyName AND tran_type = 'A' ", {SqlParam("@assyName", assyName)}, val)
        Return val
    End Function
    ''' <summary>
    ''' Finds the item code of the W row named WO_Name.
    ''' </summary>
    Public Function dbAssyNameFromWO(WO_Name As String) As String
        Dim val As String = ""
        ReadQuery("Select Item_Code FROM tbl_trans_log
                        WHERE ns_name = @WO_Name AND tran_type = 'W' ", {SqlParam("@WO_Name", WO_Name)}, val)
        Return val
    End Function
    'instances will build at just one facility no need for fromCode, assuming the must build at same location  (
    Public Function dbGetAssembly(code As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE item_code = @code AND tran_type = 'A' ", {SqlParam("@code", code)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Returns every W row for the item code.
    ''' </summary>
    Public Function dbGetWorkOrder(code As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE item_code = @code AND tran_type = 'W' ", {SqlParam("@code", code)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Finds the item code of the T row named TO_Name.
    ''' </summary>
    Public Function dbAssyNameFromTO(TO_Name As String) As String
        Dim val As String = ""
        ReadQuery("Select Item_Code FROM tbl_trans_log
                        WHERE ns_name = @TO_Name AND tran_type = 'T' ", {SqlParam("@TO_Name", TO_Name)}, val)
        Return val
    End Function
    ''' <summary>
    ''' Returns T rows for the item that start from the given facility (build_at).
    ''' </summary>
    Public Function dbGetTransferOrder(code As String, from As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE item_code = @code AND tran_type = 'T' AND build_at = @from ", {SqlParam("@code", code), SqlParam("@from", from)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' location is a four-character code: "00" plus a facility means resting there, and origin plus
    ''' destination means moving. Example: "0012" sits at facility 12, and "1234" travels from 12 to
    ''' 34. This selects T rows whose location does not start with "00" and whose characters 3 and 4
    ''' (SUBSTRING is 1-based) equal the destination.
    ''' </summary>
    Public Function dbReceiveTransferOrder(code As String, [to] As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE item_code = @code AND tran_type = 'T' AND  LEFT(location,2) <> '00' 
                          AND SUBSTRING(location,3,2) = @to ", {SqlParam("@code", code), SqlParam("@to", [to])}, ary)
        Return ary
    End Function
    ' custom door glass table  code is door codes 
    Public Function dbGetCustomDoorGlass(serial) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE serial = @serial AND LEFT(item_code,7) = 'TEMP-D-' AND tran_type = 'A' ", {SqlParam("@serial", serial)}, ary)
        Return ary
    End Function
    ' custom door assembly table  code is door codes 
    Public Function dbGetCustomDoorAssembly(serial) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE serial = @serial AND tran_type = 'A' AND item_type = 'D' AND qty_done > 0 ", {SqlParam("@serial", serial)}, ary)
        Return ary
    End Function
    ' master and subs  code is master codes 
    Public Function dbGetMasterAssembly(serial) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE serial = @serial AND tran_type = 'A' AND item_type = 'M' ", {SqlParam("@serial", serial)}, ary)
        Return ary
    End Function
    'transactions with qty_done = qty
    '  Load window with Ship at facility 
    Public Function dbReadyToTransfer(loc) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE LEFT(location,2) = '00' AND SUBSTRING(location,3,2) = @loc
                         AND ship_at <> @loc AND tran_type = 'A' AND qty_done = qty ", {SqlParam("@loc", loc)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Pairs each T row that has not been given a location (null or empty), going from loc to dest,
    ''' with every A row of the same item that is resting at loc ("00" + loc) and has any quantity
    ''' done. The result columns are item code, assembly nsid, transfer name, transfer nsid and qty
    ''' done.
    ''' </summary>
    Public Function dbReadyToTransfer(loc As String, dest As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("SELECT t.item_code, a.nsid, t.ns_name, t.nsid, a.qty_done
                    FROM tbl_trans_log AS t INNER JOIN tbl_trans_log AS a ON t.item_code = a.item_code
                    WHERE (t.location is null OR t.location ='') AND t.tran_type='T' AND a.tran_type='A' 
                      AND a.qty_done > 0 AND t.build_at=@loc AND t.ship_at=@dest 
                      AND a.location = '00' + @loc  ", {SqlParam("@loc", loc), SqlParam("@dest", dest)}, ary)
        Return ary
    End Function


    ''' <summary>
    ''' Completed assemblies resting at loc whose ship_at is loc itself.
    ''' </summary>
    Public Function dbReadyToShip(loc) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE LEFT(location,2) = '00' AND SUBSTRING(location,3,2) = @loc
                         AND ship_at = @loc AND tran_type = 'A' AND qty_done = qty ", {SqlParam("@loc", loc)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Completed assemblies moving toward loc: the location does not start with "00" and its
    ''' destination characters equal loc, whatever the origin.
    ''' </summary>
    Public Function dbInTransit(loc) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log
                        WHERE LEFT(location,2) <> '00' AND SUBSTRING(location,3,2) = @loc
                         AND tran_type = 'A' AND qty_done = qty ", {SqlParam("@loc", loc)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' A T row and an A row are paired when they share both location and item code, which links the
    ''' assembly to the transfer it travels on. loc is the origin pair of the location code and dest
    ''' is the destination pair.
    ''' </summary>
    Public Function dbInTransit(loc As String, dest As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select a.item_code, a.nsid, t.ns_name, t.nsid, a.qty_done 
                        FROM tbl_trans_log AS t INNER JOIN tbl_trans_log AS a ON t.location = a.location AND t.item_code = a.item_code
                        WHERE t.tran_type='T' AND a.tran_type = 'A' AND a.qty_done = a.qty
                         AND LEFT(a.location,2) = @loc AND SUBSTRING(a.location,3,2) = @dest ", {SqlParam("@loc", loc), SqlParam("@dest", dest)}, ary)
        Return ary
    End Function
    ' Update existing instances on setup
    Public Sub dbUpdateTransaction(assyID As String, loc As String, qty As String)
        ' qty arrives as text, and SQL Server converts it for the addition. Example: qty_done 2
        ' plus "3" stores 5, while non-numeric text makes the statement fail and the exception
        ' reaches the caller. Every row with this nsid is updated, and the location is overwritten
        ' each time.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE tbl_trans_log SET qty_done = qty_done + @qty, location = @Loc WHERE nsid = @nsid", conn)
                Cmd.Parameters.AddWithValue("@qty", qty)
                Cmd.Parameters.AddWithValue("@loc", loc)
                Cmd.Parameters.AddWithValue("@nsid", assyID)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ' Resolve  Names to IDs
    Public Function dbSoNameFromID(nsid As String) As String
        ' Resolves an S row's nsid to its ns_name, or "" if there is none.
        Dim val As String = ""
        ReadQuery("Select ns_name FROM tbl_trans_log WHERE nsid = @nsid AND tran_type = 'S' ", {SqlParam("@nsid", nsid)}, val)
        Return val
    End Function
    ''' <summary>
    ''' Reverse of dbSoNameFromID for S rows.
    ''' </summary>
    Public Function dbSoIdFromSoName(_Name As String) As String
        Dim val As String = ""
        ReadQuery("Select nsid FROM tbl_trans_log WHERE ns_name = @_Name AND tran_type = 'S' ", {SqlParam("@_Name", _Name)}, val)
        Return val
    End Function
    ''' <summary>
    ''' Returns every S row carrying this nsid.
    ''' </summary>
    Public Function dbGetSalesOrder(code As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM tbl_trans_log WHERE nsid = @code AND tran_type = 'S' ", {SqlParam("@code", code)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Returns the first B row for the item as a flat array. When nothing matches, the array has
    ''' one Nothing element per table column rather than zero elements.
    ''' </summary>
    Public Function dbGetBuild(_Name As String) As String()
        Dim ary As String() = {}
        ReadQuery("Select * FROM tbl_trans_log WHERE item_code = @_Name AND tran_type = 'B' ", {SqlParam("@_Name", _Name)}, ary)
        Return ary
    End Function
    Public Function dbGetTransferIn(_Name As String) As String()
        Dim ary As String() = {}
        ReadQuery("Select * FROM tbl_trans_log WHERE item_code = @_Name AND tran_type = 'I' ", {SqlParam("@_Name", _Name)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' First O row for the item, with the same empty-result shape as dbGetBuild.
    ''' </summary>
    Public Function dbGetTransferOut(_Name As String) As String()
        Dim ary As String() = {}
        ReadQuery("Select * FROM tbl_trans_log WHERE item_code = @_Name AND tran_type = 'O' ", {SqlParam("@_Name", _Name)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' First F row for the item, with the same empty-result shape as dbGetBuild.
    ''' </summary>
    Public Function dbGetFulFillment(_Name As String) As String()
        Dim ary As String() = {}
        ReadQuery("Select * FROM tbl_trans_log WHERE item_code = @_Name AND tran_type = 'F' ", {SqlParam("@_Name", _Name)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Deletes every B row with this item code, not just one of them.
    ''' </summary>
    Public Sub dbDeleteBuild(_Name As String)
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("DELETE FROM tbl_trans_log WHERE item_code = @_Name And Tran_type = 'B' ", conn)
                Cmd.Parameters.AddWithValue("@_Name", _Name)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    Public Sub dbDeleteTransferIn(_Name As String)
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("DELETE FROM tbl_trans_log WHERE item_code = @_Name And Tran_type = 'I' ", conn)
                Cmd.Parameters.AddWithValue("@_Name", _Name)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Deletes every O row with this item code.
    ''' </summary>
    Public Sub dbDeleteTransferOut(_Name As String)
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("DELETE FROM tbl_trans_log WHERE item_code = @_Name And Tran_type = 'O' ", conn)
                Cmd.Parameters.AddWithValue("@_Name", _Name)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Deletes every F row with this item code.
    ''' </summary>
    Public Sub dbDeleteFulFillment(_Name As String)
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("DELETE FROM tbl_trans_log  WHERE item_code = @_Name And Tran_type = 'F' ", conn)
                Cmd.Parameters.AddWithValue("@_Name", _Name)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the SoFulFilledAssy rows for one order's internal id.
    ''' </summary>
    Public Function dbGetFulFilled(nsid As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM SoFulFilledAssy WHERE order_internal_id = @nsid ", {SqlParam("@nsid", nsid)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Returns the SoMasterAssy rows for one order's internal id.
    ''' </summary>
    Public Function dbGetSalesOrders(nsid As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM SoMasterAssy 
                        WHERE order_internal_id = @nsid ", {SqlParam("@nsid", nsid)}, ary)
        Return ary
    End Function
    ''' <summary>
    ''' Returns all subAssemblies rows for a serial.
    ''' </summary>
    Public Function dbGetSubAssemblies(serial As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select * FROM  subAssemblies 
                        WHERE serial = @serial ", {SqlParam("@serial", serial)}, ary)
        Return ary
    End Function

    ''' <summary>
    ''' Joins an order's master rows to their sub-assemblies by matching id to serial. The columns
    ''' are serial, qty, item code, nsid, item type, a constant 0 in the sixth position, and the
    ''' master's ship value.
    ''' </summary>
    Public Function dbSOAssemblies(nsid As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select a.serial, a.qty, a.item_code, a.nsid, a.item_type, 0, s.ship
                        FROM SoMasterAssy as S INNER JOIN subAssemblies as A ON id = serial
                        WHERE s.order_internal_id = @nsid ", {SqlParam("@nsid", nsid)}, ary)
        Return ary
    End Function

    ' frees up assembly and removes from assyLocation
    Public Sub dbUpdateSalesOrderUnfullfilled(_name As String)
        ' Resets every S row with this ns_name to no location and nothing done, so the order can
        ' be fulfilled again.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE tbl_trans_log SET location = '', Qty_Done = 0 WHERE ns_name = @_name 
                                              AND Tran_type = 'S' ", conn)
                Cmd.Parameters.AddWithValue("@_name", _name)

                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ' This updates the master and subAssemblies to the location from SoMasterAssy  set by instances
    ' only master will show up on an invoice
    Public Sub dbUpdateSOAssembliesLocation(serial As String, loc As String)

        ' Moves every A row of the serial, master and sub-assemblies alike, to the same location
        ' in one statement, so they cannot end up split between places.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE tbl_trans_log SET location = @Loc WHERE serial = @serial AND Tran_type = 'A' ", conn)
                Cmd.Parameters.AddWithValue("@loc", loc)
                Cmd.Parameters.AddWithValue("@serial", serial)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ' Updates the configuration status
    Public Sub dbUpdateConfigStatusShipped(serial As String)
        ' Writes status 5 to the config row; dbUpdateConfigStatusOrdered writes 4. A serial with
        ' no row changes nothing.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE tbl_config SET status = 5 WHERE id = @serial  ", conn)
                Cmd.Parameters.AddWithValue("@serial", serial)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    Public Sub dbUpdateConfigStatusOrdered(serial As String)
        ' Writes status 4 to the config row for the serial.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE tbl_config SET status = 4 WHERE id = @serial  ", conn)
                Cmd.Parameters.AddWithValue("@serial", serial)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' frees up assembly and removes from assyLocation
    Public Sub dbUpdateAssemblyUnBuild(_name As String)
        ' Resets the A, W and T rows sharing this item code to no location and zero done, undoing
        ' both builds and transfers for it in one statement.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("UPDATE tbl_trans_log SET location = '', Qty_Done = 0 WHERE Item_code = @_name 
                                              AND (Tran_type = 'A' OR Tran_type = 'W' OR Tran_type = 'T' )", conn)
                Cmd.Parameters.AddWithValue("@_name", _name)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Writes Data to the Transaction Log
    Public Sub logTransaction(serial As String, item As String, typ As String, buildAt As String, shipAt As String, nsid As String, nsName As String, qty As String, itmTyp As String)
        ' Each call adds a new row and never updates an existing one, so calling it twice logs the
        ' transaction twice. user_name takes the user's full name, not the login id. Columns not
        ' listed, such as qty_done and location, are left to the table's defaults.
        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("INSERT INTO dbo.tbl_trans_log (serial, item_code, tran_type, build_at, ship_at, nsid, ns_name, qty, item_type, user_name ) Values (@Serial, @Item, @Typ, @BuildAt, @ShipAt, @NSID, @NsName, @qty, @itmTyp, @user_name )", conn)

                Cmd.Parameters.AddWithValue("@Serial", serial)
                Cmd.Parameters.AddWithValue("@Item", item)
                Cmd.Parameters.AddWithValue("@Typ", typ)
                Cmd.Parameters.AddWithValue("@BuildAt", buildAt)
                Cmd.Parameters.AddWithValue("@ShipAt", shipAt)
                Cmd.Parameters.AddWithValue("@NSID", nsid)
                Cmd.Parameters.AddWithValue("@NsName", nsName)
                Cmd.Parameters.AddWithValue("@qty", qty)
                Cmd.Parameters.AddWithValue("@itmTyp", itmTyp)
                Cmd.Parameters.AddWithValue("@user_name", MyUser(UserData.FullName))
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns at most 15 parts whose item id or description contains the trimmed text, ordered by
    ''' item id, and only rows where itemId equals OldDesc. Single quotes are doubled, while %, _
    ''' and [ in the text still act as LIKE wildcards.
    ''' </summary>
    Public Function dbSearchItems(search As String) As String(,)
        Dim ary As String(,) = {}
        ReadQuery("Select TOP 15 internalId, itemId, description FROM tbl_heavy_parts
                        WHERE (itemid LIKE '%" & Replace(search.Trim, "'", "''") & "%' OR description LIKE '%" & Replace(search.Trim, "'", "''") & "%' ) 
                        AND itemId = OldDesc 
                        ORDER BY itemId ", ary)
        Return ary
    End Function
    'Quantity of attachments
    Public Function dbCountShopImages(Serial As String) As String
        ' COUNT always yields one row, so the result is "0" rather than "" when the serial has no
        ' shop floor images.
        Dim val As String = ""
        ReadQuery("Select Count(filename) FROM tbl_attachments
                        WHERE id = @Serial AND filename LIKE '%ShopFloorImage%' ", {SqlParam("@Serial", Serial)}, val)
        Return val
    End Function
    '### Used To Insert Images in the database
    Public Sub dbInsertAttachment(ID As Long, FilePath As String)
        ' Checks the session first, so an instance whose session has ended closes before it
        ' uploads anything.
        dbSession()

        Dim imageData As Byte() = {}
        Dim fname As String = Path.GetFileName(FilePath)
        ' The date is formatted with dateFormat and sent as text, which leaves its conversion to
        ' the column type to SQL Server.
        Dim dti As String = Now.ToString(dateFormat)
        Using fs As New FileStream(FilePath, FileMode.Open, FileAccess.Read)
            Using br As New BinaryReader(fs)
                ' The whole file is read into memory in one call. fs.Length is a Long that is
                ' narrowed to Integer, so a file of 2 GB or more fails here.
                imageData = br.ReadBytes(fs.Length)
            End Using
        End Using

        Using conn As New SqlConnection(sCon)
            conn.Open()
            Using Cmd As New SqlCommand("INSERT INTO dbo.tbl_attachments (id, filename, [file], dateadded) Values (@ID, @Name, @File, @Added)", conn)
                Cmd.Parameters.AddWithValue("@ID", ID)
                Cmd.Parameters.AddWithValue("@Name", fname)
                ' VarBinary is sized to the exact byte count, so the whole image goes into the
                ' file column without being cut to a default length.
                Cmd.Parameters.Add("@File", SqlDbType.VarBinary, imageData.Length).Value = imageData
                Cmd.Parameters.AddWithValue("@Added", dti)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
