''' <summary>
''' Used by frmAR3Viewer in speech or Section 508 mode instead of showing the report: tells the
''' user the PDF file the report will be saved as and lets the user save it or not.
''' </summary>
Public Class frmSpeakPath

    ''' <summary>
    ''' Shows filestring and waits for the answer. OK comes back False when the user chooses Save,
    ''' for the caller then writes the PDF, and True when the user cancels.
    ''' </summary>
    Public Sub LoadMe(ByRef OK As Boolean, ByVal filestring As String)
        txtPath.Text = filestring
        OK = (Me.ShowDialog() <> DialogResult.OK)
    End Sub

    Private Sub txtPath_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtPath.GotFocus
        Speak(Label1.Text & " " & txtPath.Text & ". Press Save to save it or Cancel not to.")
    End Sub

    Private Sub Button_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.GotFocus, btnCancel.GotFocus
        SpeakItem(Replace(sender.Text, "&", ""), sender, Nothing)
    End Sub
End Class
