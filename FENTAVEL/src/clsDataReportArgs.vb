Imports System
''' <summary>
''' Carries a prn_qids string array and a Collection of selected options.
''' </summary>
Public Class clsDataReportArgs
    Public prn_qids() As String
    Public OptionsSelected As Collection
End Class
