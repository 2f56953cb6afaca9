''' <summary>
''' One report line: identifiers, bold, title and subtitle flags, and a variable's text, value and
''' type.
''' </summary>
Public Class clsFormReport
    Public AssessID As String
    Public ScreenID As String
    Public IsBold As Boolean
    Public IsTitle As Boolean
    Public IsSubtitle As Boolean
    Public VariableText As String
    Public VariableValue As String
    Public VarType As String
End Class
