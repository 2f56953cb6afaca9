Imports System
''' <summary>
''' Carries one SelectedQID and a Collection of selected options.
''' </summary>
Public Class clsXMLReportArgs
    Public SelectedQID As String
    Public OptionsSelected As Collection
End Class
