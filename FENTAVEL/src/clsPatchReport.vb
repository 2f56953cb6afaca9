Imports System
''' <summary>
''' A plain record for one patch report row: version and dictionary dates, the apply date, target,
''' actions, and three Tag strings.
''' </summary>
Public Class clsPatchReport

    Public PBPVersion As String
    Public PBPVersionDate As String
    Public PBPDictDate As String
    Public SBDictDate As String
    Public PatchAppDate As String
    Public Target As String
    Public Action As String
    Public UserAction As String
    Public Tag1 As String
    Public Tag2 As String
    Public Tag3 As String

End Class
