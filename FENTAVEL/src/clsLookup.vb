''' <summary>
''' Holds two strings, golookup and govalue, with no behavior.
''' </summary>
Public Class clsLookup

    Public golookup As String
    Public govalue As String

End Class
