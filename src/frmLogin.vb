''' <summary>
''' Checks the typed name and password with dbValidLogin into MyUser, rejects unknown or disabled
''' users, then calls dbLogin and runs frmMain modally with this form hidden.
''' </summary>
Public Class frmLogin

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        MyUser = dbValidLogin(txtUser.Text, txtPassword.Text)
        If MyUser.Length = 0 OrElse MyUser(UserData.Number) Is Nothing Then
            MsgBox("Invalid user name or password", MsgBoxStyle.Critical, "Login")
            Exit Sub
        End If
        If RoleIsDisabled() Then
            MsgBox("This user is disabled", MsgBoxStyle.Critical, "Login")
            Exit Sub
        End If
        dbLogin()

        ' Closing frmMain closes this form too, which ends the program.
        Me.Hide()
        frmMain.ShowDialog()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
