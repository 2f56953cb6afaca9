''' <summary>
''' Set of assessment counts by status, every counter starting at zero for the caller to increment.
''' </summary>
Public Class clsAssessmentCount
    Public total As Integer = 0
    Public corrected As Integer = 0
    Public inactivated As Integer = 0
    Public hidden As Integer = 0
    Public export_ready As Integer = 0
    Public exported As Integer = 0
    Public in_use As Integer = 0
    Public completed As Integer = 0
End Class
