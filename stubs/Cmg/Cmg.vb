' Stand-in for the CMG grouper libraries (CmgDll.CMG_100Class, Cmg200Dll.CMG_200Class … Cmg260Dll.CMG_260Class), which
' IRF_PAI_CMG.vb creates with New and uses late-bound: it sets IrfPaiRecord, calls CmgCalc and reads the results.
' A plain calculation without payment tables, from the record's own fields at the positions the program's dictionary
' gives them (IRFdict, table IRF_d100; the constants below):
'   ErrorCode  0, or 1 when the record is not 1258 or 1260 characters long or not of type B2; 2 when the birth date
'              (6) or the admission date (12) is not a YYYYMMDD date or the birth is after the admission; 3 when the
'              days of therapy (30) or the support boxes (22A-22C) hold anything but digits (0/1 for the boxes) or blanks.
'   Age        whole years from the birth date to the admission date.
'   Motor      the days of therapy (30) as a number, blank counting as 0.
'   Cognitive  how many of the support boxes (22A-22C) hold 1.
'   CmgValue   a letter for the age (A under 65, B 65 to 74, C 75 and over), then Motor (99 at most) and Cognitive in
'              two digits each: C0702 for 80 years, 7 days, 2 boxes. Empty when ErrorCode is not 0.
'   CmgVersion "STUB " and the class's version (STUB 2.60 for CMG_260Class); DllVersion "CMG stand-in 2.60".
Imports System.Globalization

Namespace Global.CmgDll

    ' The eight classes differ only in the version their name carries.
    Public MustInherit Class CmgGrouper
        ' Positions (1-based) and lengths in the record.
        Private Const RecordTypeAt As Integer = 1, BirthDateAt As Integer = 294, AdmissionDateAt As Integer = 307
        Private Const DateLength As Integer = 8
        Private Const MotorAt As Integer = 337, MotorLength As Integer = 3
        Private Const CognitiveAt As Integer = 334, CognitiveLength As Integer = 3

        Public Property IrfPaiRecord As String
        Public Property CmgValue As String = ""
        Public Property ErrorCode As Integer
        Public Property Motor As Integer
        Public Property Cognitive As Integer
        Public Property Age As Integer
        Public ReadOnly Property CmgVersion As String
        Public ReadOnly Property DllVersion As String

        Protected Sub New()
            Dim digits = Me.GetType().Name.Substring(4, 3)   ' CMG_260Class: 260
            DllVersion = "CMG stand-in " & digits(0) & "." & digits.Substring(1)
            CmgVersion = "STUB " & digits(0) & "." & digits.Substring(1)
        End Sub

        Public Sub CmgCalc()
            CmgValue = "" : ErrorCode = 0 : Motor = 0 : Cognitive = 0 : Age = 0
            Dim rec = If(IrfPaiRecord, ""), birth, admission As Date
            If (rec.Length <> 1258 AndAlso rec.Length <> 1260) OrElse Mid(rec, RecordTypeAt, 2) <> "B2" Then ErrorCode = 1 : Return
            If Not ReadDate(rec, BirthDateAt, birth) OrElse Not ReadDate(rec, AdmissionDateAt, admission) OrElse birth > admission Then ErrorCode = 2 : Return
            Dim days = Mid(rec, MotorAt, MotorLength).Trim(), boxes = Mid(rec, CognitiveAt, CognitiveLength)
            If days Like "*[!0-9]*" OrElse boxes Like "*[!01 ]*" Then ErrorCode = 3 : Return
            Age = admission.Year - birth.Year
            If admission < birth.AddYears(Age) Then Age -= 1
            Motor = If(days = "", 0, CInt(days))
            Cognitive = boxes.Count(Function(c) c = "1"c)
            CmgValue = "ABC"(If(Age < 65, 0, If(Age < 75, 1, 2))) & Math.Min(Motor, 99).ToString("00") & Cognitive.ToString("00")
        End Sub

        Private Shared Function ReadDate(rec As String, at As Integer, ByRef value As Date) As Boolean
            Return Date.TryParseExact(Mid(rec, at, DateLength), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function
    End Class

    Public Class CMG_100Class : Inherits CmgGrouper : End Class
End Namespace
Namespace Global.Cmg200Dll
    Public Class CMG_200Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
Namespace Global.Cmg210Dll
    Public Class CMG_210Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
Namespace Global.Cmg220Dll
    Public Class CMG_220Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
Namespace Global.Cmg230Dll
    Public Class CMG_230Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
Namespace Global.Cmg240Dll
    Public Class CMG_240Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
Namespace Global.Cmg250Dll
    Public Class CMG_250Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
Namespace Global.Cmg260Dll
    Public Class CMG_260Class : Inherits CmgDll.CmgGrouper : End Class
End Namespace
