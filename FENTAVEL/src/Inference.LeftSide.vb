' Resolves the left-hand operand of a rule condition to a string value and can also describe it in
' English. If leftside names an item in Varcollection, that item's value and title are used.
' Otherwise the text is parsed as either a BUSINESS_DAYS expression or a "(end-start)" date
' difference. Both field names in such an expression are looked up in the same collection and
' turned into a day count through ValidDate, BizDays or DateDiff. Any other text is returned as a
' literal, an empty result becomes "@", and a runtime error returns whatever temp_string held at
' that moment.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions

Partial Module Inference
    ''' <summary>
    ''' english and english_values are ByRef outputs that are written only when do_english is true,
    ''' and english_values is left alone when english_only is set. right_side_value_for_date_time is
    ''' checked only for a "." to choose between whole-day and fractional-day differences on
    ''' date-time fields.
    ''' </summary>
    Public Function GetLeftSideValue(ByVal Varcollection As Collection, ByVal leftside As String, ByVal value_type As Integer, ByVal do_english As Boolean, ByRef english As String, ByVal english_only As Boolean, ByRef english_values As String, ByVal right_side_value_for_date_time As String) As String
        Dim start_edittype, end_edittype As Integer
        Dim match As String
        Dim ret_val As String
        Dim temp_string, string1 As String
        Dim biz_day_end_date As String
        Dim biz_day_start_date As String
        Dim end_field As String
        Dim start_field As String
        Dim date_value As Date
        Dim Offset As String
        Dim day_offset As String = Nothing

        day_offset = Nothing

        start_field = Nothing
        end_field = Nothing
        biz_day_start_date = Nothing
        biz_day_end_date = Nothing

        On Error GoTo send_back

        ' Sentinel value: if the lookup below fails, it survives, which tells the code that
        ' leftside is not a form or variable name.
        temp_string = "zebraskunk"

        ' Resume Next lets a missing key in Varcollection fall through quietly instead of jumping
        ' to send_back, and the handler is restored right after the lookup.
        On Error Resume Next

        temp_string = Varcollection.Item(leftside).value

        On Error GoTo send_back

        ' Clears the outputs so that text from an earlier call is not reported.
        If do_english Then
            english = Nothing
            english_values = Nothing
        End If

        If temp_string = "zebraskunk" Then 'in case is something other than value from form or variable
            temp_string = leftside

            If InStr(leftside, "BUSINESS_DAYS") > 0 Then

                ' BADVALUE stays the result if either date fails ValidDate or a field lookup
                ' raises an error part way through.
                temp_string = "BADVALUE"

                'it is a date diff
                If InStr(leftside, "-") > 0 Then

                    ' Example: "BUSINESS_DAYS(DUE-START+3)" becomes "DUE-START+3" here, because
                    ' this takes everything after "(" and the next line always drops the last
                    ' character. Splitting at the first "-" then gives end_field "DUE" and
                    ' start_field "START+3".
                    string1 = Mid(leftside, InStr(leftside, "(") + 1, 9999)
                    string1 = Mid(string1, 1, Len(string1) - 1)
                    'go from closing paren to minus sign
                    end_field = Mid(string1, 1, InStr(string1, "-") - 1)
                    'go from minus sign to end
                    start_field = Mid(string1, InStr(string1, "-") + 1, 9999)
                    'end_field now is left date.  start_field is now righht date

                    If InStr(start_field, "+") > 0 Then
                        ' Continuing the example, day_offset becomes "3" and start_field becomes
                        ' "START".
                        day_offset = Mid(start_field, InStr(start_field, "+") + 1, 999)
                        start_field = Mid(start_field, 1, InStr(start_field, "+") - 1)
                    End If
                    'a number of days may be added to the start date
                    'IF yes, it is stripped out and put in a variable to add to the date before doing the date diff
                    biz_day_end_date = Varcollection.Item(end_field).value
                    biz_day_start_date = Varcollection.Item(start_field).value
                    end_edittype = Varcollection.Item(end_field).edittype
                    start_edittype = Varcollection.Item(start_field).edittype
                    If ValidDate(biz_day_end_date, end_edittype) And ValidDate(biz_day_start_date, start_edittype) Then

                        If day_offset <> "" Then
                            ' Moves the start date later by Val(day_offset) calendar days before
                            ' counting, and an offset that is not numeric gives Val 0.
                            biz_day_start_date = VB.Format(DateAdd("d", Val(day_offset), DateValue(biz_day_start_date)), "MM/dd/yyyy")
                        End If

                        ' Str puts a leading space before non-negative numbers, and Trim removes
                        ' it.
                        temp_string = Trim(Str(BizDays(DateValue(biz_day_start_date), DateValue(biz_day_end_date))))
                    End If
                End If
                value_type = 7

                If do_english Then
                    ' The titles are read again here, so an unknown field name jumps to send_back
                    ' with english not yet set.
                    english = "Business Days Between '" & Varcollection.Item(start_field).title & "' and '" & Varcollection.Item(end_field).title & "'"

                    If Not english_only Then
                        english_values = "Business Days Between " & biz_day_start_date & " and " & biz_day_end_date
                    End If
                End If

            ElseIf InStr(leftside, "-") > 0 Then

                temp_string = "BADVALUE"

                'it is a date diff
                'at this point we have the area between the parens
                '(  any_kind_of_text_here - any_kind_of_text-or-numbers_here )

                'strip out from open paren 
                string1 = Mid(leftside, InStr(leftside, "(") + 1, 9999)
                ' Unlike the BUSINESS_DAYS branch, the closing paren is removed only if it is
                ' there, so "(A-B" parses the same way as "(A-B)".
                If Right(string1, 1) = ")" Then
                    string1 = Mid(string1, 1, Len(string1) - 1)
                End If
                'go from closing paren to minus sign
                end_field = Mid(string1, 1, InStr(string1, "-") - 1)
                'go from minus sign to end
                start_field = Mid(string1, InStr(string1, "-") + 1, 9999)
                'end_field now is left date.  start_field is now righht date

                biz_day_end_date = Varcollection.Item(end_field).value
                biz_day_start_date = Varcollection.Item(start_field).value
                end_edittype = Varcollection.Item(end_field).edittype
                start_edittype = Varcollection.Item(start_field).edittype
                'calendar days between, if one date is the old style drop down calender

                If end_edittype = 10 Or start_edittype = 10 Then
                    'we are using the drop-down calender
                    If ValidDate(biz_day_end_date, end_edittype) And ValidDate(biz_day_start_date, start_edittype) Then
                        ' Whole calendar days from start to end, which is negative when the start
                        ' date is later.
                        temp_string = Trim(Str(DateDiff("d", DateValue(biz_day_start_date), DateValue(biz_day_end_date), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
                    End If

                    If do_english Then
                        english = "Calendar Days Between '" & Varcollection.Item(start_field).title & "' and '" & Varcollection.Item(end_field).title & "'"

                        If Not english_only Then
                            english_values = "Calendar Days Between " & biz_day_start_date & " and " & biz_day_end_date
                        End If
                    End If
                ElseIf (end_edittype = 11 Or start_edittype = 11) And InStr(right_side_value_for_date_time, ".") = 0 Then

                    ' Date-time fields are compared in whole days only when the right side has no
                    ' "." in it; otherwise the Else branch below works out fractional days.
                    If ValidDate(biz_day_end_date, end_edittype) And ValidDate(biz_day_start_date, start_edittype) Then
                        temp_string = Trim(Str(DateDiff("d", DateValue(biz_day_start_date), DateValue(biz_day_end_date), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
                    End If

                    If do_english Then
                        english = "Calendar Days Between '" & Varcollection.Item(start_field).title & "' and '" & Varcollection.Item(end_field).title & "'"

                        If Not english_only Then
                            english_values = "Calendar Days Between " & biz_day_start_date & " and " & biz_day_end_date
                        End If
                    End If
                Else
                    ' When both fields have edittype 7, nothing is computed and temp_string stays
                    ' BADVALUE.
                    If end_edittype = 7 And start_edittype = 7 Then
                    ElseIf end_edittype = 11 And start_edittype = 11 Then
                        'both are date time box
                        If ValidDate(biz_day_end_date, end_edittype) And ValidDate(biz_day_start_date, start_edittype) Then

                            ' A trimmed value of exactly ten characters has no time part, so it is
                            ' given 12:00 before the minute difference is taken.
                            If Len(Trim(biz_day_end_date)) = 10 Then
                                date_value = DateValue(biz_day_end_date)
                                biz_day_end_date = VB.Format(date_value, "MM/dd/yyyy") & " 12:00"
                            End If

                            If Len(Trim(biz_day_start_date)) = 10 Then
                                date_value = DateValue(biz_day_start_date)
                                biz_day_start_date = VB.Format(date_value, "MM/dd/yyyy") & " 12:00"
                            End If
                            ' Difference in minutes, which is turned into days below.
                            temp_string = Trim(Str(DateDiff("n", CDate(biz_day_start_date), CDate(biz_day_end_date), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
                        End If
                        ' Results that are zero or negative become "0.0", and so does BADVALUE,
                        ' because Val gives 0 for it; this means invalid dates in this branch
                        ' return "0.0".
                        If Val(temp_string) <= 0 Then
                            temp_string = "0.0"
                        Else
                            ' Divides by 1440 minutes per day, so 2160 minutes gives "1.5". The
                            ' "###.####" format writes values below one as ".25" and writes a
                            ' value that rounds to zero as ".", which the next check turns into
                            ' "0.0".
                            temp_string = VB.Format(Val(temp_string) / 1440, "###.####")
                            If temp_string = "." Then
                                temp_string = "0.0"
                            End If
                        End If

                        If do_english Then
                            english = "Calendar Days Between (including hours) '" & Varcollection.Item(start_field).title & "' and '" & Varcollection.Item(end_field).title & "'"

                            If Not english_only Then
                                english_values = "Calendar Days Between (including hours) " & biz_day_start_date & " and " & biz_day_end_date
                            End If
                        End If

                    End If
                End If
                value_type = 7
            Else
                If do_english Then
                    ' An empty leftside or "@" is shown as Null.
                    If leftside = "@" Or leftside = vbNullString Then
                        english = "Null"
                    Else
                        english = leftside
                    End If
                    If Not english_only Then
                        english_values = english
                    End If
                End If
            End If
        Else
            'possible string 1 is form;qualifier
            '         string 2 is either edit type 10=date, 11 = date time, else normal
            value_type = Varcollection.Item(leftside).edittype
            If do_english Then
                ' The title of a matched item is quoted, and its value type comes from its
                ' edittype.
                english = "'" & Varcollection.Item(leftside).title & "'"
                If Not english_only Then
                    ' When value_type is 2, a stored "1" is shown as 'Yes' and any other value is
                    ' shown as it is.
                    If value_type = 2 Then
                        If temp_string = "1" Then
                            english_values = "'Yes'"
                        Else
                            english_values = IIf(temp_string = vbNullString Or temp_string = "@", "Null", temp_string)
                        End If
                    Else
                        english_values = IIf(temp_string = vbNullString Or temp_string = "@", "Null", temp_string)
                    End If
                End If
            End If
        End If

        ' This applies to every branch that finishes normally, including a matched item whose
        ' value is empty.
        If temp_string = vbNullString Then
            temp_string = "@" 'so we will just not bother to update that column'
        End If

        GetLeftSideValue = temp_string

        Exit Function

send_back:
        ' Returns the partial result with no "@" substitution. That is BADVALUE inside the date
        ' branches, or the raw value or leftside elsewhere.
        GetLeftSideValue = temp_string

    End Function
End Module
