''' <summary>
''' One history event: its identifier, name, user, date, occurrence and additional text.
''' </summary>
Public Class clsHistory
    Public EventID As String
    Public EventName As String
    Public UserID As String
    Public EventDate As String
    Public Occurrence As String
    Public Additional As String
End Class
