''' <summary>
''' Describes one comparison: typed left and right sides, an operator, parentheses and a condition.
''' </summary>
Public Class clsLogic

    Public parentheses As String
    Public left_side As String
    Public left_side_type As String
    Public [operator] As String
    Public right_side As String
    Public right_side_type As String
    Public condition As String

End Class
