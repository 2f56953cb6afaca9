' Prepares and runs one data-entry screen. It stores the screen name, title and a rounded font
' size in de_public. It then gets the matching form from FormsCode.SelectForm, passes most
' arguments to that form's FormDataEntry, and disposes the form afterwards.
Option Strict Off
Option Explicit On
Public Class StartDataEntry
	Sub BeginDataEntry(ByVal manual As Boolean, ByVal painted As Boolean, ByVal paintoption As String, ByVal dataconn As String, ByVal dictconn As String, ByVal screenset_name As String, ByVal screen_name As String, ByVal screen_title As String, ByVal apppath As String, ByVal helpfile As String, ByRef status As String, ByRef screens_id As String, ByVal screens_action As String, ByVal view_only As Boolean, ByVal password As String, ByVal userid As String, ByVal software_name As String, ByVal CallingForm As Object, ByVal qid As String, ByVal squishid As String, ByVal overridetable As String, ByVal Screens As Microsoft.VisualBasic.Collection, ByRef newfontsize As Single, ByVal accessoptions As clsAccessibility, ByVal form_title As String)
		Dim tempform As frmdataentry
		Dim commentCaption As String = vbNullString
		
		Dim status2 As Boolean
		On Error GoTo ErrorHandler
		
		de_public.public_de_screenname = screen_name
		de_public.public_screentitle = screen_title
		' CInt rounds to the nearest whole number, so 11.6 stores 12; FormDataEntry still receives
		' the unrounded Single.
		de_public.newfontsize = CInt(newfontsize)
		tempform = FormsCode.SelectForm(screenset_name, painted, screen_name)
		' A Nothing form ends the call without any message and leaves currentform unchanged.
		If tempform Is Nothing Then
			Exit Sub
		End If
		
		de_public.currentform = tempform
		status2 = tempform.FormDataEntry((manual), (painted), paintoption, apppath, status, screens_id, screens_action, password, commentCaption, dictconn, helpfile, userid, (view_only), screen_title, Screens, newfontsize, accessoptions, form_title)
		tempform.Dispose()
		Exit Sub
		
ErrorHandler: 
        Share.MsgBox("Error in BeginDataEntry:  " & Err.Description, MessageBoxIcon.Hand)
		' tempform is still Nothing if the error came before SelectForm returned, so it is checked
		' before Dispose.
		If Not tempform Is Nothing Then tempform.Dispose()
		Exit Sub
		
	End Sub
End Class
