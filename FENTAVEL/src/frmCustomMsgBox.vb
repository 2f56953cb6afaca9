''' <summary>
''' Asks a question in a modal box with four answers and returns the choice as a number. AskQuestion
''' puts the text in TextBox1 and waits in ShowDialog until a button handler stores its code and
''' closes the form. The codes are Yes 1, Yes to all 2, No 3 and No to all 4. Each control passes
''' its text to Speak when it gets focus.
''' </summary>
Public Class frmCustomMsgBox
    ''' <summary>
    ''' AskQuestion does not reset this value. If the window closes without a button, a new instance
    ''' returns 0 and a reused one returns the previous answer.
    ''' </summary>
    Dim Answer As Integer = 0
    Public Sub AskQuestion(ByVal locQuestion As String, ByRef locAnswer As Integer)
        TextBox1.Text = locQuestion
        Me.ShowDialog()
        locAnswer = Me.Answer
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        Answer = 3
        Me.Close()
    End Sub

    Private Sub btnNoToAll_Click(sender As Object, e As EventArgs) Handles btnNoToAll.Click
        Answer = 4
        Me.Close()
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        Answer = 1
        Me.Close()
    End Sub

    Private Sub btnYesToAll_Click(sender As Object, e As EventArgs) Handles btnYesToAll.Click
        Answer = 2
        Me.Close()
    End Sub

    Private Sub frmCustomMsgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus
        Speak(TextBox1.Text)
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub btnYes_GotFocus(sender As Object, e As EventArgs) Handles btnYes.GotFocus
        ' Replace removes the "&" access-key marker, so a caption of "&Yes" is passed as "Yes".
        Speak(Replace(btnYes.Text, "&", ""))
    End Sub

    Private Sub btnYesToAll_GotFocus(sender As Object, e As EventArgs) Handles btnYesToAll.GotFocus
        Speak(Replace(btnYesToAll.Text, "&", ""))
    End Sub

    Private Sub btnNo_GotFocus(sender As Object, e As EventArgs) Handles btnNo.GotFocus
        Speak(Replace(btnNo.Text, "&", ""))
    End Sub

    Private Sub btnNoToAll_GotFocus(sender As Object, e As EventArgs) Handles btnNoToAll.GotFocus
        Speak(Replace(btnNoToAll.Text, "&", ""))
    End Sub
End Class
