''' <summary>
''' Pairs a name with a form object name; ToString returns the name.
''' </summary>
Public Class clsDiagItem
    Public [Name] As String
    Public FormObjectName As String

    Public Overrides Function ToString() As String
        Return [Name]
    End Function
End Class
