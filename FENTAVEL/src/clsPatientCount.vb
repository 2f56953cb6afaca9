''' <summary>
''' Patient counts overall, archived and hidden, each starting at zero.
''' </summary>
Public Class clsPatientCount
    Public total As Integer = 0
    Public archived As Integer = 0
    Public hidden As Integer = 0
End Class
