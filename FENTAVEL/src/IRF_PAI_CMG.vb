' Computes case-mix group results for one fixed-width assessment string by handing it to a
' late-bound calculator object, then shows those results in a dialog. Do_CMG reads the
' eight-character field at position 604 as a year-month-day date and uses it to choose which
' calculator class to build. A blank field, or a date past the last threshold, goes to the class
' created first. Every calculator is driven in the same order: set IrfPaiRecord, call CmgCalc,
' then copy seven properties into the caller's ByRef strings. View_CMG takes the same seven
' strings in the same order, so Do_CMG's outputs can be passed straight to it.
Option Strict Off
Option Explicit On
Module IRF_PAI_CMG
    ''' <summary>
    ''' Returns True only when a calculator ran without raising an error. On an invalid date or any
    ''' raised error it returns the default False, and each ByRef output keeps whatever it held
    ''' before the failure.
    ''' </summary>
    Public Function Do_CMG(ByVal sStringIn As String, _
                           ByRef locCMG As String, ByRef locCMGVer As String, ByRef locCMGErrorcode As String, ByRef locMotor As String, ByRef locCognitive As String, ByRef locAge As String, ByRef locDLLVer As String) As Boolean
        Dim dischargeDate As String
        ' Declared As Object so that any of the calculator classes can be held here and its
        ' members reached by late binding, which is why Option Strict is Off for this file.
        Dim CmgCalc As Object
        On Error GoTo L0
        ' Built before the date is read: the blank-field branch and Case Else both use this
        ' instance, while every dated case replaces it with another class.
        CmgCalc = New Cmg260Dll.CMG_260Class
        ' Mid$ returns an empty string when the record is shorter than 604 characters, so a short
        ' record is handled the same as a blank date field.
        If Trim(Mid$(sStringIn, 604, 8)) = vbNullString Then
            CmgCalc.IrfPaiRecord = sStringIn
            CmgCalc.CmgCalc()
            locCMG = CStr(CmgCalc.CmgValue)
            locCMGVer = CStr(CmgCalc.CmgVersion)
            locDLLVer = CStr(CmgCalc.DllVersion)
            locCMGErrorcode = CStr(CmgCalc.ErrorCode)
            locMotor = CStr(CmgCalc.Motor)
            locCognitive = CStr(CmgCalc.Cognitive)
            locAge = CStr(CmgCalc.Age)
            Do_CMG = True
        Else
            ' Reorders the field into month/day/year: characters 608-609 give the month, 610-611
            ' the day and 604-607 the year, so YYYYMMDD becomes MM/DD/YYYY.
            dischargeDate = Mid$(sStringIn, 608, 2) & "/" & Mid$(sStringIn, 610, 2) & "/" & Mid$(sStringIn, 604, 4) '05/02/2004
            ' A field that is present but not a real date, such as one with month 13, fails here
            ' and leads to the message below with no calculation at all.
            If IsDate(dischargeDate) Then
                ' Cases are tested top to bottom and each threshold is an exclusive upper bound,
                ' so a date lands in the first case whose threshold is later than it. For example,
                ' a date one day before the second threshold fails the first test and matches the
                ' second; each threshold is one year after the one before.
                Select Case CDate(dischargeDate)
                    Case Is < CDate("10/01/2005")
                        CmgCalc = New CmgDll.CMG_100Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        ' Releases this calculator once its results have been copied into the
                        ' string outputs.
                        CmgCalc = Nothing
                    Case Is < CDate("10/01/2006")
                        CmgCalc = New Cmg200Dll.CMG_200Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        CmgCalc = Nothing
                    Case Is < CDate("10/01/2007")
                        CmgCalc = New Cmg210Dll.CMG_210Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        CmgCalc = Nothing
                    Case Is < CDate("10/01/2008")
                        CmgCalc = New Cmg220Dll.CMG_220Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        CmgCalc = Nothing
                    Case Is < CDate("10/01/2009")
                        CmgCalc = New Cmg230Dll.CMG_230Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        CmgCalc = Nothing
                    Case Is < CDate("10/01/2010")
                        CmgCalc = New Cmg240Dll.CMG_240Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        CmgCalc = Nothing
                    Case Is < CDate("10/01/2011")
                        CmgCalc = New Cmg250Dll.CMG_250Class
                        CmgCalc.IrfPaiRecord = (sStringIn)
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                        CmgCalc = Nothing
                    ' Dates on or after the last threshold fall through to the instance made at
                    ' the start, the same class the blank-field branch uses.
                    Case Else
                        CmgCalc.IrfPaiRecord = sStringIn
                        CmgCalc.CmgCalc()
                        locCMG = CStr(CmgCalc.CmgValue)
                        locCMGVer = CStr(CmgCalc.CmgVersion)
                        locDLLVer = CStr(CmgCalc.DllVersion)
                        locCMGErrorcode = CStr(CmgCalc.ErrorCode)
                        locMotor = CStr(CmgCalc.Motor)
                        locCognitive = CStr(CmgCalc.Cognitive)
                        locAge = CStr(CmgCalc.Age)
                End Select

                ' Reached only after the selected case finished without raising an error.
                Do_CMG = True

            Else
                Share.MsgBox("The discharge date value in the assessment string is invalid", MessageBoxIcon.Hand)
            End If
        End If

        CmgCalc = Nothing
        Exit Function
' Any error raised in either branch, such as a failing calculator call, jumps here. The message
' shows the error text and the function ends returning False.
L0:
        Share.MsgBox(Err.Description, MessageBoxIcon.Hand)
    End Function

    Public Sub View_CMG(ByVal locCMG As String, ByVal locCMGVer As String, ByVal locCMGErrorcode As String, ByVal locMotor As String, ByVal locCognitive As String, ByVal locAge As String, ByVal locDLLVer As String)
        ' With Resume Next, a failing step is skipped and the sub carries on. For example, if
        ' ShowDialog fails, Dispose still runs.
        On Error Resume Next
        Dim cmgForm As frmCMG
        cmgForm = New frmCMG
        cmgForm.txtCMG.Text = locCMG
        cmgForm.txtCMGVer.Text = locCMGVer
        cmgForm.txtCMGErrorcode.Text = locCMGErrorcode
        cmgForm.txtMotor.Text = locMotor
        cmgForm.txtCognitive.Text = locCognitive
        cmgForm.txtAge.Text = locAge
        cmgForm.txtDLLVer.Text = locDLLVer
        ' Blocks until the user closes the dialog. The Dispose call after it is needed because a
        ' form shown with ShowDialog is not disposed when it closes.
        cmgForm.ShowDialog()
        cmgForm.Dispose()
    End Sub
End Module
