''' <summary>
''' The lock of the data-entry screen (FormEvents.Secure_Form): it stays up until the password is
''' typed.
''' </summary>
Public Class frmsecure
    Private pubpassword As String

    ''' <summary>
    ''' Shows the lock modally and returns once the given password has been typed.
    ''' </summary>
    Public Sub Load_Form(ByVal password As String)
        pubpassword = password
        ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If txtPassword.Text = pubpassword Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            Share.MsgBox("The password is not correct.", MessageBoxIcon.Hand)
            txtPassword.Text = vbNullString
            txtPassword.Focus()
        End If
    End Sub

    Private Sub frmsecure_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = txtPassword.Text <> pubpassword
    End Sub

End Class
