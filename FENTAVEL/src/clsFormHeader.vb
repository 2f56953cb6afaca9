''' <summary>
''' A patient name, identifiers, dates and CMG codes, all stored as strings, so nothing here parses
''' or checks the dates.
''' </summary>
Public Class clsFormHeader
    Public LastName As String
    Public FirstName As String
    Public SSN As String
    Public PatientID As String
    Public AdmissionDate As String
    Public DischargeDate As String
    Public AsmtRefDate As String
    Public CMG As String
    Public CMGVer As String
    Public AsmtCorrNum As String
End Class
