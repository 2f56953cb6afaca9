''' <summary>
''' Six label and value string pairs for a history header, where each VarNLbl goes with the VarNVal
''' of the same number.
''' </summary>
Public Class clsHistoryHeader
    Public Var1Lbl As String
    Public Var2Lbl As String
    Public Var3Lbl As String
    Public Var4Lbl As String
    Public Var5Lbl As String
    Public Var6Lbl As String
    Public Var1Val As String
    Public Var2Val As String
    Public Var3Val As String
    Public Var4Val As String
    Public Var5Val As String
    Public Var6Val As String
End Class
