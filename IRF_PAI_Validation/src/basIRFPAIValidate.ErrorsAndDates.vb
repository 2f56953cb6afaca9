' Records validation findings and checks pairs of date strings against each other. DateCheck and
' DateCheck2 each take two raw dates, turn compact forms into slash-separated ones, and stop
' quietly when a date is blank or a placeholder pattern. DateCheck records an ERROR when a date is
' invalid or the ordering rule fails. DateCheck2 shows a message box for an invalid date and
' records a WARNING when a day-distance rule fails. Both add their findings to the shared error
' collection through Build_Error_Collection, looking up location and form_desc by variable name in
' locIRFPAI_vars.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Module basIRFPAIValidate


    Private Sub Build_Error_Collection(ByVal locVarName As String, ByVal loclocation As Integer, ByVal locwarnstring As String, ByVal locwarntype As String, ByVal loc_IRFPAI_error_set As Collection, ByVal locwarnlocation As String, ByVal locwarnform_desc As String)

        On Error Resume Next

        On Error GoTo ErrHandler
        ' A new clsError is built for each call and added to the caller's collection. Any runtime
        ' failure exits quietly without adding anything.
        Dim Associated_error As New clsError

        With Associated_error
            .errorvarname = locVarName
            .errororder = loclocation
            ' An order of -1 (ERROR from DateCheck) or -2 (WARNING from DateCheck2) gives a
            ' message without the "(location.form_desc)" suffix. Every call in this file passes
            ' one of these two values.
            If loclocation = -1 Or loclocation = -2 Then
                .errorstring = locwarntype & ":  " & locwarnstring
            Else
                .errorstring = locwarntype & ":  " & locwarnstring & " (" & VB.Trim(locwarnlocation) & "." & RTrim(locwarnform_desc) & ")"
            End If
            .errortype = locwarntype
        End With
        loc_IRFPAI_error_set.Add(Associated_error)
        Associated_error = Nothing



        Exit Sub
ErrHandler:
        Exit Sub
    End Sub

    ''' <summary>
    ''' The item for d1 or d2 in locIRFPAI_vars is read only when an error is recorded. If that key
    ''' is missing, the lookup raises an error, the handler exits, and nothing is recorded.
    ''' </summary>
    Private Sub DateCheck(ByRef locIRFPAI_vars As Collection, ByVal d1 As String, ByVal d2 As String, ByVal str1 As String, ByVal str2 As String, ByVal date1 As String, ByVal date2 As String, ByVal loc_IRFPAI_error_set As Collection, ByVal locoption As String, ByVal timeoption As Boolean)
        On Error GoTo ErrHandler
        Dim mydate1 As String
        Dim mydate2 As String
        Dim timeone, timetwo As String
        Dim pmFlagOne, pmFlagTwo As Boolean
        ' If either date is blank, the pair is skipped, so an empty field never produces an
        ' ordering error.
        If VB.Trim(date1) & vbNullString = vbNullString Or VB.Trim(date2) & vbNullString = vbNullString Then
            Exit Sub
        End If
        If timeoption Then
            ' A value without "/" is read as yyyymmddhhmm followed by AM/PM in characters 13-14.
            ' For example, "202401150230PM" becomes "01/15/2024 14:30:00".
            If VB.InStr(date1, "/") = 0 Then
                mydate1 = VB.Mid(date1, 5, 2) & "/" & VB.Mid(date1, 7, 2) & "/" & VB.Mid(date1, 1, 4)
                ' Placeholder fills such as all "&", "*" or "-" produce these patterns, and the
                ' check is skipped for them.
                If mydate1 = "&&/&&/&&&&" Or mydate1 = "**/**/****" Or mydate1 = "--/--/----" Then
                    Exit Sub
                End If
                pmFlagOne = IIf(UCase(VB.Mid(date1, 13, 2)) = "PM", True, False)
                timeone = VB.Mid(date1, 9, 2)
                If pmFlagOne Then
                    ' This converts 12-hour time to 24-hour time. A PM hour from 1 to 11 gains 12,
                    ' while 12PM stays 12. Trim removes the leading space that Str adds.
                    If Val(timeone) > 0 And Val(timeone) < 12 Then
                        timeone = VB.Trim(Str(Val(timeone) + 12))
                    End If
                Else
                    ' 12AM becomes hour "00".
                    If Val(timeone) = 12 Then timeone = "00"
                End If
                date1 = mydate1 & Space(1) & timeone & ":" & VB.Mid(date1, 11, 2) & ":00"
            End If
            If VB.InStr(date2, "/") = 0 Then
                mydate2 = VB.Mid(date2, 5, 2) & "/" & VB.Mid(date2, 7, 2) & "/" & VB.Mid(date2, 1, 4)
                If mydate2 = "&&/&&/&&&&" Or mydate2 = "**/**/****" Or mydate2 = "--/--/----" Then
                    Exit Sub
                End If
                pmFlagTwo = IIf(UCase(VB.Mid(date2, 13, 2)) = "PM", True, False)
                timetwo = VB.Mid(date2, 9, 2)
                If pmFlagTwo Then
                    If Val(timetwo) > 0 And Val(timetwo) < 12 Then
                        timetwo = VB.Trim(Str(Val(timetwo) + 12))
                    End If
                Else
                    If Val(timetwo) = 12 Then timetwo = "00"
                End If
                date2 = mydate2 & Space(1) & timetwo & ":" & VB.Mid(date2, 11, 2) & ":00"
            End If
        Else
            ' Without timeoption, a compact yyyymmdd value becomes mm/dd/yyyy. For example,
            ' "20240115" becomes "01/15/2024".
            If VB.InStr(date1, "/") = 0 Then
                date1 = VB.Mid(date1, 5, 2) & "/" & VB.Mid(date1, 7, 2) & "/" & VB.Mid(date1, 1, 4)
            End If
            If VB.InStr(date2, "/") = 0 Then
                date2 = VB.Mid(date2, 5, 2) & "/" & VB.Mid(date2, 7, 2) & "/" & VB.Mid(date2, 1, 4)
            End If
            If date1 = "&&/&&/&&&&" Or date2 = "&&/&&/&&&&" Or date1 = "**/**/****" Or date2 = "**/**/****" Or date1 = "--/--/----" Or date2 = "--/--/----" Then
                Exit Sub
            End If
        End If

        ' An invalid date is reported against its own variable, and the method returns so that
        ' CDate is never called on it.
        If Not CustomIsDate(date1) Then
            Build_Error_Collection(d1, -1, "The value for " & str1 & "(" & date1 & ") is not a valid date.", "ERROR", loc_IRFPAI_error_set, locIRFPAI_vars(d1).location, locIRFPAI_vars(d1).form_desc)
            Exit Sub
        End If

        If Not CustomIsDate(date2) Then
            Build_Error_Collection(d2, -1, "The value for " & str2 & "(" & date2 & ") is not a valid date.", "ERROR", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)

            Exit Sub
        End If

        ' Each rule states what date2 must be relative to date1, and a failure is recorded against
        ' d2. For ">=", an error is recorded when date1 is later than date2.
        If locoption = ">=" Then
            If CDate(date1) > CDate(date2) Then
                Build_Error_Collection(d2, -1, "Date " & str2 & "(" & date2 & ") must be >= date " & str1 & "(" & date1 & ").", "ERROR", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
            End If
        ElseIf locoption = "<=" Then
            If CDate(date1) < CDate(date2) Then
                Build_Error_Collection(d2, -1, "Date " & str2 & "(" & date2 & ") must be <= date " & str1 & "(" & date1 & ").", "ERROR", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
            End If
        ElseIf locoption = "<" Then
            ' Equal dates fail both "<" and ">", because the rule needs date1 to be strictly later
            ' or strictly earlier. Any other locoption performs no comparison.
            If Not CDate(date1) > CDate(date2) Then
                Build_Error_Collection(d2, -1, "Date " & str2 & "(" & date2 & ") must be < date " & str1 & "(" & date1 & ").", "ERROR", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
            End If
        ElseIf locoption = ">" Then
            If Not CDate(date1) < CDate(date2) Then
                Build_Error_Collection(d2, -1, "Date " & str2 & "(" & date2 & ") must be > date " & str1 & "(" & date1 & ").", "ERROR", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
            End If
        End If


        Exit Sub
ErrHandler:
        Exit Sub
    End Sub
    ''' <summary>
    ''' This method uses the same blank, reformat and placeholder handling as DateCheck, but without
    ''' any time part. An invalid date here is shown in a message box instead of being recorded.
    ''' </summary>
    Private Sub DateCheck2(ByRef locIRFPAI_vars As Collection, ByVal d1 As String, ByVal d2 As String, ByVal str1 As String, ByVal str2 As String, ByVal date1 As String, ByVal date2 As String, ByVal loc_IRFPAI_error_set As Collection, ByVal locnumdays As Integer, ByVal checktype As String)
        On Error GoTo ErrHandler

        If VB.Trim(date1) & vbNullString = vbNullString Or VB.Trim(date2) & vbNullString = vbNullString Then
            Exit Sub
        End If

        If VB.InStr(date1, "/") = 0 Then
            date1 = VB.Mid(date1, 5, 2) & "/" & VB.Mid(date1, 7, 2) & "/" & VB.Mid(date1, 1, 4)
        End If

        If VB.InStr(date2, "/") = 0 Then
            date2 = VB.Mid(date2, 5, 2) & "/" & VB.Mid(date2, 7, 2) & "/" & VB.Mid(date2, 1, 4)
        End If

        If date1 = "&&/&&/&&&&" Or date2 = "&&/&&/&&&&" Or date1 = "**/**/****" Or date2 = "**/**/****" Or date1 = "--/--/----" Or date2 = "--/--/----" Then
            Exit Sub
        End If

        If Not CustomIsDate(date1) Then
            MsgBox("The value for " & str1 & "(" & date1 & ") is not a valid date.")
            Exit Sub
        End If

        If Not CustomIsDate(date2) Then
            MsgBox("The value for " & str2 & "(" & date2 & ") is not a valid date.")
            Exit Sub
        End If


        If checktype = "WITHIN" Then
            ' DateValue drops any time part, so only calendar days count. For example, with date1
            ' 01/01/2024 and locnumdays 3, the limit is 01/04/2024, and a date2 of 01/05/2024
            ' gives a warning.
            If DateAdd(DateInterval.Day, locnumdays, DateValue(date1)) < DateValue(date2) Then
                ' When str2 is "Now", the warning uses "Today's date" wording and is attached to
                ' d1's variable. The day/days wording uses "day" whenever locnumdays is 1 or less.
                If Not str2 = "Now" Then
                    Build_Error_Collection(d2, -2, "Date " & str2 & " (" & date2 & ") should be no more than " & VB.Trim(Str(locnumdays)) & IIf(locnumdays > 1, " days", " day") & " later than " & str1 & "(" & date1 & ").", "WARNING", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
                Else
                    Build_Error_Collection(d1, -2, "Today's date (" & date2 & ") should be no more than " & VB.Trim(Str(locnumdays)) & IIf(locnumdays > 1, " days", " day") & " later than " & str1 & "(" & date1 & ").", "WARNING", loc_IRFPAI_error_set, locIRFPAI_vars(d1).location, locIRFPAI_vars(d1).form_desc)

                End If
            End If
        ElseIf checktype = "ATLEAST" Then
            ' The threshold here is locnumdays - 1. For example, with locnumdays 3 and date1
            ' 01/01/2024, a date2 of 01/03/2024 passes and 01/02/2024 gives a warning.
            If DateAdd(DateInterval.Day, locnumdays - 1, DateValue(date1)) > DateValue(date2) Then
                If Not str2 = "Now" Then
                    Build_Error_Collection(d2, -2, "Date " & str2 & " (" & date2 & ") should be at least " & VB.Trim(Str(locnumdays)) & IIf(locnumdays > 1, " days", " day") & " later than " & str1 & "(" & date1 & ").", "WARNING", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
                Else
                    Build_Error_Collection(d1, -2, "Today's date (" & date2 & ") should be at least " & VB.Trim(Str(locnumdays)) & IIf(locnumdays > 1, " days", " day") & " later than " & str1 & "(" & date1 & ").", "WARNING", loc_IRFPAI_error_set, locIRFPAI_vars(d1).location, locIRFPAI_vars(d1).form_desc)

                End If
            End If
        Else
            ' Any checktype other than WITHIN or ATLEAST requires date2 to be exactly locnumdays
            ' after date1. A date that is earlier or later by any amount gives a warning.
            If DateAdd(DateInterval.Day, locnumdays, DateValue(date1)) <> DateValue(date2) Then
                If Not str2 = "Now" Then
                    Build_Error_Collection(d2, -2, "Date " & str2 & " (" & date2 & ") should be " & VB.Trim(Str(locnumdays)) & IIf(locnumdays > 1, " days", " day") & " later than " & str1 & "(" & date1 & ").", "WARNING", loc_IRFPAI_error_set, locIRFPAI_vars(d2).location, locIRFPAI_vars(d2).form_desc)
                Else
                    Build_Error_Collection(d1, -2, "Today's date (" & date2 & ") should be " & VB.Trim(Str(locnumdays)) & IIf(locnumdays > 1, " days", " day") & " later than " & str1 & "(" & date1 & ").", "WARNING", loc_IRFPAI_error_set, locIRFPAI_vars(d1).location, locIRFPAI_vars(d1).form_desc)

                End If
            End If
        End If

        Exit Sub
ErrHandler:
        Exit Sub
    End Sub
End Module
