''' <summary>
''' Bundles the inputs for a form report: an export string, facility and patient details, screens,
''' and the DoFacility, DoPatient and DoSystem switches.
''' </summary>
Public Class clsFormReportArgs
    Public ExportString As String
    Public FacilityName As String
    Public FacilityMdcrProvId As String
    Public PatientId As String
    Public ScreenArr() As String
    Public DoFacility As Boolean
    Public DoPatient As Boolean
    Public DoSystem As Boolean
    Public ScreensetName As String
    Public CorrNum As String
    Public SpecTable As String
End Class
