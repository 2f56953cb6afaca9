''' <summary>
''' A plain data holder with identifiers, an ordering number, and report header, title and data
''' text.
''' </summary>
Public Class clsDataRpt
    Public AssessID As String
    Public ScreenID As Integer
    Public OrderID As Integer
    Public ReptHeadr As String
    Public ReptTitle As String
    Public ReptData As String
End Class
