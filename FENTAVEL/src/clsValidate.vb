''' <summary>
''' Pairs a field name and its value with a pcfile for validation.
''' </summary>
Public Class clsValidate
    Public fieldname As String
    Public Value As String
    Public pcfile As String
End Class
