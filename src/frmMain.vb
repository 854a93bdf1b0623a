' Main menu form that sets up the session on load, launches each task form, and cleans up on
' close. On load it makes sure the temp folder exists, picks a sandbox login server in dev mode,
' and shows or enables buttons by role and by the user's permission columns. Each task button
' opens a modal form and then disposes it. Closing logs the user out, then deletes the temp
' folder's files and the folder itself, ignoring any errors.
Imports System.ComponentModel

Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The test button is visible only when ProgrammerMe returns True.
        btnTest.Visible = ProgrammerMe()

        If Not IO.Directory.Exists(tmpPath) Then
            IO.Directory.CreateDirectory(tmpPath)
        End If


        If Dev Then
            Me.BackColor = DevColor

            ' OrElse skips the prompt when ShopFloorOn is True, so sandbox 1 is used without
            ' asking; answering No also selects sandbox 1.
            If ShopFloorOn() OrElse MsgBox("SandBox 2 ? ", MsgBoxStyle.YesNo) = vbNo Then
                nsServer = "devlogin"
                lblSB.Text = "SB1"
            Else
                nsServer = "dev2login"
                lblSB.Text = "SB2"
            End If
        End If

        ' Transactions is hidden, and unbuild and unship are disabled, for anyone who is not an
        ' admin.
        btnTransactions.Visible = RoleIsAdmin()
        btnUnBuild.Enabled = RoleIsAdmin()
        btnUnShip.Enabled = RoleIsAdmin()

        ' For these roles each button is enabled only when its MyUser column equals 1.0; the transfer
        ' column controls both transfer buttons. Other roles keep the designer default.
        If RoleIsProduction() Or RoleIsEmployee() Then
            btnBuild.Enabled = MyUser(UserData.build) = 1.0
            btnTransferOut.Enabled = MyUser(UserData.transfer) = 1.0
            btnReceiveIn.Enabled = MyUser(UserData.transfer) = 1.0
            btnShip.Enabled = MyUser(UserData.ship) = 1.0
        End If


    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        ' Logout sits outside the Try, so an exception here is not swallowed and the temp cleanup
        ' is skipped.
        dbLogout()

        Try
            Dim tmpDir = New IO.DirectoryInfo(ShopFloor.tmpPath)
            If tmpDir.Exists Then
                ' Files go first because DirectoryInfo.Delete without recursion throws on a
                ' non-empty folder; any failure, including a subfolder, lands in the empty Catch.
                For Each file As IO.FileInfo In tmpDir.GetFiles
                    file.Delete()
                Next
                tmpDir.Delete()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnImages_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImages.Click

        ' Disposing the default instance after the dialog closes makes the next click open a fresh
        ' form instead of reusing old state.
        frmImageReview.ShowDialog()
        frmImageReview.Dispose()

    End Sub

    Private Sub btnBuild_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuild.Click

        frmBuildAssy.ShowDialog()
        frmBuildAssy.Dispose()

    End Sub

    Private Sub btnUnBuild_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnBuild.Click

        frmUnBuildAssy.ShowDialog()
        frmUnBuildAssy.Dispose()

    End Sub

    Private Sub btnTransferOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTransferOut.Click

        frmTransferOut.ShowDialog()
        frmTransferOut.Dispose()

    End Sub

    Private Sub btnReceiveIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReceiveIn.Click

        frmTransferIn.ShowDialog()
        frmTransferIn.Dispose()

    End Sub

    Private Sub btnShip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShip.Click

        frmShip_SO.ShowDialog()
        frmShip_SO.Dispose()

    End Sub

    Private Sub btnUnShip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnShip.Click

        frmUnShip_SO.ShowDialog()
        frmUnShip_SO.Dispose()

    End Sub

    Private Sub btnTransactions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTransactions.Click

        Dim report As String = "Transaction Report"
        Dim fields As String = "$Serial,$item,trn,$bld at,$shp at,$nsid,nsmn,tm,qty,typ,done,$loc,$Rack,$User"

        Dim Serial As String = InputBox("Enter Serial Number", "Transactions")
        ' A blank entry or a cancelled InputBox gives an empty string, so no query or CSV is made.
        If Not Serial = "" Then
            Dim list(,) = dbTransactions(Serial)
            writeCSV(report, fields, list, True)
        End If

    End Sub

    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTest.Click

    End Sub


End Class
