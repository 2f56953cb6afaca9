''' <summary>
''' A data holder for XML report rows that keeps both display and raw data, plus the field name,
''' values and data.
''' </summary>
Public Class clsXMLDataRpt
Public Hnumber As String
Public PlanID As String
Public SegmentID As String
Public ScreenID As Integer
Public OrderID As Integer
Public ReptHeadr As String
Public ReptTitle As String
Public ReptDisplayData As String
Public ReptRawData As String
Public FieldName As String
Public FieldValues As String
Public FieldData As String
End Class
