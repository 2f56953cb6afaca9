''' <summary>
''' One tracked_objects row as loaded by InitTrackedObjectsCollection in basTracking.
''' </summary>
Public Class clsTrack
    Public ID As Integer
    Public [Name] As String
    Public PCDB As String
    Public PCFile As String
    Public LinkFields As String
    Public RptFields As String
    Public RptLabels As String
End Class
