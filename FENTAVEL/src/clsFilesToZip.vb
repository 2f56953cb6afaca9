Imports System
''' <summary>
''' ZipFiles opens FileName and stores only its file name in the zip, with FileDateTime as the entry
''' timestamp.
''' </summary>
Public Class clsFilesToZip
    Public FileName As String
    Public FileDateTime As DateTime
End Class
