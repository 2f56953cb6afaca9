''' <summary>
''' Holds a form name, field name, byte text and an array-built flag.
''' </summary>
Public Class clsAdobePrint
    Public formname As String
    Public arraybuilt As Boolean
    Public fieldname As String
    Public locbyte As String
End Class
