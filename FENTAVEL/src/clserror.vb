''' <summary>
''' Carries one error's description, field, type, id, screen title and text, plus a
''' last_error_selected flag.
''' </summary>
Public Class clserror

    Public description As String
    Public fieldname As String
    Public type As String
    Public id As String
    Public last_error_selected As Boolean
    Public screentitle As String
    Public errorstring As String

End Class
