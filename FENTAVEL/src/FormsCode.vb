' Chooses the form for a screen set: a painted screen gets a new frmPaint, and any other case
' shows a warning and returns Nothing.
Imports System.Windows.Forms
Module FormsCode
   
    Public Function SelectForm(ByVal screenset_name As String, ByVal painted As Boolean, ByVal screen_name As String) As frmdataentry
        Dim temporary_form As New Form

        If painted Then
            temporary_form = New frmPaint
        Else
            Dim routine_array As String
            routine_array = UCase(Trim(screen_name))
            MsgBox("No Form To Load!")
            temporary_form = Nothing
        End If

        SelectForm = temporary_form

    End Function


End Module
