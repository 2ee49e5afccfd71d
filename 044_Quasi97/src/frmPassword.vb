''' <summary>
''' Asks for a password on behalf of PasswordFrmParams (clsPassword): OK hands the typed text to its
''' Password, Cancel sets its Cancelled; the caller compares the password.
''' </summary>
Public Class frmPassword

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        PasswordFrmParams.Password = txtPassword.Text
        PasswordFrmParams.Cancelled = False
        txtPassword.Text = ""
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        PasswordFrmParams.Password = ""
        PasswordFrmParams.Cancelled = True
        txtPassword.Text = ""
        Me.Close()
    End Sub

    Private Sub frmPassword_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtPassword.Focus()
    End Sub
End Class
