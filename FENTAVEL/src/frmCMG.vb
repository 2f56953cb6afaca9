' Shows a read-only summary dialog that is spoken aloud as one sentence when the OK button
' receives focus. Clicking OK closes it, and pressing F1 opens a general help topic.
Option Strict Off
Option Explicit On
Public Class frmCMG
	Inherits System.Windows.Forms.Form

    Private Sub ButtonOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    Private Sub ButtonOK_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonOK.GotFocus
        Dim Temp_String As String
        ' Only the first value goes through SpeakSpaced; the others are added as typed. Each label
        ' and value pair ends with ", " so speech pauses between items.
        Temp_String = lblCMG.Text & SpeakSpaced(txtCMG.Text) & ", "
        Temp_String = Temp_String & lblCMGVer.Text & txtCMGVer.Text & ", "
        Temp_String = Temp_String & lblCMGError.Text & txtCMGErrorcode.Text & ", "
        Temp_String = Temp_String & lblDLLVer.Text & txtDLLVer.Text & ", "
        Temp_String = Temp_String & lblCognitive.Text & txtCognitive.Text & ", "
        Temp_String = Temp_String & lblMotor.Text & txtMotor.Text & ", "
        Temp_String = Temp_String & lblAge.Text & txtAge.Text & ", "
        Temp_String = Temp_String & " OK to continue."
        SpeakFENTAVELItem((Temp_String))
    End Sub

    Private Sub frmCMG_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' Passes the form's window handle as an Int32, with topic number 175.
        GetGeneralHelp((Me.Handle.ToInt32), (175))

    End Sub


End Class
