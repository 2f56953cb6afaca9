''' <summary>
''' The question box used instead of MessageBox while speech is on (Share.MsgBox and the Custom
''' message boxes): the question and each button are spoken as they get the focus. It offers Yes
''' and No, or OK and Cancel when useOKCANCEL is set.
''' </summary>
Public Class frmMsgBx
    Public useOKCANCEL As Boolean = False

    ''' <summary>
    ''' Shows prompt under the title and returns the answer. Escape answers No (Cancel).
    ''' </summary>
    Public Function Load_Form(ByVal prompt As Object, ByVal title As String) As MsgBoxResult
        TextBox1.Text = CStr(prompt)
        Me.Text = title
        If useOKCANCEL Then
            btnYes.Text = "&OK"
            btnYes.DialogResult = DialogResult.OK
            btnNo.Text = "&Cancel"
            btnNo.DialogResult = DialogResult.Cancel
        End If
        ' DialogResult and MsgBoxResult share the values of OK, Cancel, Yes and No.
        Return CType(Me.ShowDialog(), MsgBoxResult)
    End Function

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.GotFocus
        Speak(TextBox1.Text)
    End Sub

    Private Sub Button_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles btnYes.GotFocus, btnNo.GotFocus
        SpeakItem(Replace(sender.Text, "&", ""), sender, Nothing)
    End Sub
End Class
