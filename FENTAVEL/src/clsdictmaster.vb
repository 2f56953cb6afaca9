''' <summary>
''' Pairs a fieldname string with a pcfile string; no behavior.
''' </summary>
Public Class clsdictmaster

    Public fieldname As String
    Public pcfile As String

End Class
