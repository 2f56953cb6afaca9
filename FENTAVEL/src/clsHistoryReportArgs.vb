''' <summary>
''' Arguments for a history report: an array of ObjectIDs that share one ObjectType.
''' </summary>
Public Class clsHistoryReportArgs
    Public ObjectIDs() As String
    Public ObjectType As String
End Class
