' Checks one entered field value against rules picked by its edit type, runs whole-screen
' validation through message and action-reason dialogs, and offers a quiet validity test.
' Validate_Item reads the item's value, format, limits, lookup list and additional_properties from
' Varcollection. It shows a message and returns True at the first failed check, and otherwise
' returns whatever FireItemValidateRules returns. Many of these failures also set the shared flag
' de_public.have_displayed_warning_popup. Validate_All_Items passes messages from
' ModuleCustomValidate to frmmessage or frmActionReason, and Valid_Value repeats the format checks
' without showing anything.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Module ValidateFire
    ''' <summary>
    ''' True means a check failed and a message was already shown. An empty value skips every
    ''' edit-type check. A value that passes, or an item whose edittype is not 18, 7, 10 or 11, goes
    ''' on to FireItemValidateRules. cmbgoto and theindex are only passed through to that call.
    ''' </summary>
    Public Function Validate_Item(ByRef cmbgoto As System.Windows.Forms.ComboBox, ByVal theindex As Integer, ByVal item_name As String, ByRef Varcollection As Collection, ByRef Rules As Collection, ByVal apppath As String) As Boolean
        Dim number_format As String
        Dim number_string As String, min_string As String, max_string As String
        Dim minutes_num, month_string, day_string, year_string As String
        Dim numdigits_before_dp, numdigits, idx As Integer
        Dim hour_num As String
        Dim temp_value As String
        '** check for formats
        Dim allowed_codes As String = vbNullString
        Dim lookupvalue_found As Boolean
        ' Any runtime error, such as an item_name missing from Varcollection or a conversion that
        ' fails, jumps to trap. There Resume Next carries on after the failing statement instead
        ' of raising.
        On Error GoTo trap
        Select Case Varcollection.Item(item_name).edittype
            Case 18 '** if this item is a phone number - have different logic
                number_string = Varcollection.Item(item_name).value
                If number_string <> vbNullString Then
                    ' With REQDIGIT set, a partly filled phone number fails: the value length must
                    ' equal the item's length exactly, so 7 characters fail for a length of 10.
                    If InStr(Varcollection.Item(item_name).additional_properties, "REQDIGIT") > 0 Then
                        If Len(number_string) <> Varcollection.Item(item_name).length Then
                            Call Share.MsgBox("Please enter all digits for this field.", MsgBoxStyle.Critical)
                            Return True
                        End If
                    End If
                End If
            Case 7 '** make sure it is a valid number
                number_string = Varcollection.Item(item_name).value
                If number_string <> vbNullString Then
                    If Not IsNumeric(number_string) Then
                        Call Share.MsgBox("Please enter a valid number", MsgBoxStyle.Critical)
                        Return True
                    Else
                        min_string = Varcollection.Item(item_name).minimum
                        ' Both limits are inclusive and are skipped when blank or not numeric.
                        ' Either failure shows the item's own minmax_message.
                        If min_string <> vbNullString And IsNumeric(min_string) Then
                            If CDbl(number_string) < CDbl(min_string) Then     '4.4.2010 if they said 21, they cannot say 2
                                Call Share.MsgBox(Varcollection.Item(item_name).minmax_message, MsgBoxStyle.Critical)
                                Return True
                            End If
                        End If
                        max_string = Varcollection.Item(item_name).maximum
                        If max_string <> vbNullString And IsNumeric(max_string) Then
                            If CDbl(number_string) > CDbl(max_string) Then     '4.4.2010 if they said 1, they cannot say 20
                                Call Share.MsgBox(Varcollection.Item(item_name).minmax_message, MsgBoxStyle.Critical)
                                Return True
                            End If
                        End If
                        ' A one-character value fails only when it is a lone decimal point, so a
                        ' single 0 passes.
                        If Len(number_string) = 1 Then
                            If number_string = "." Then          '05/22/2006
                                Call Share.MsgBox("Please enter a valid number", MsgBoxStyle.Critical)
                                Return True
                            End If
                        Else
                            If number_string <> vbNullString Then
                                ' A value of two or more characters that starts with 0 needs a
                                ' point as its second character, so 0.5 passes while 05 or 007
                                ' fail.
                                If Mid(number_string, 1, 1) = "0" Then
                                    If Mid(number_string, 2, 1) <> "." Then
                                        Call Share.MsgBox("Please enter a valid number", MsgBoxStyle.Critical)
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                        number_format = Varcollection.Item(item_name).dataformat
                        ' The format sets the digit rules. With a point inside it, digits are
                        ' limited before and after the point. Ending in a point, it sets no
                        ' limits. With no point, decimals are refused and the lookup list is
                        ' checked.
                        If InStr(number_format, ".") > 0 Then           '3-1-2006  if we specified a decimal point
                            If Mid(number_format, Len(number_format), 1) = "." Then
                                'skip the formatting since the user did not give us a format as they did not specify the # of digits after the decimal point
                            Else
                                '*** before the decimal
                                '*** set the number for displaying the number of digits before the decimal point
                                '*** this is from the . to the right - i.e. digits after the decimal point in the format
                                numdigits = Len(number_format) - InStr(number_format, ".")
                                '*** here is the number of digits in the format before the decimal point
                                numdigits_before_dp = Len(number_format) - numdigits - 1
                                ' Example with format 999.99: the point is at position 4 of 6, so
                                ' 2 digits are allowed after it and 3 before. For 1234.5 the
                                ' single digit after the point passes, but the 4 before it exceed
                                ' 3 and fail. Every character is counted, including a leading
                                ' minus sign.
                                If InStr(number_string, ".") > 0 Then  '*** if we found a decimal point
                                    '*** if the number of digits after the decimal point is greater than the number of digits in the format
                                    If Len(number_string) - InStr(number_string, ".") > numdigits Then
                                        Call Share.MsgBox("The number of digits after the decimal point is limited to " & numdigits & ".", MsgBoxStyle.Critical)
                                        de_public.have_displayed_warning_popup = True
                                        Return True
                                    End If
                                    numdigits = Len(Mid(number_string, 1, InStr(number_string, ".") - 1))
                                Else
                                    numdigits = Len(number_string)  '*** if we didn't find a decimal point just get the number of digits in the total
                                End If
                                '*** if the number of digits before the decimal point is greater than the number of digits in the format
                                If numdigits > numdigits_before_dp Then
                                    Call Share.MsgBox("The number of digits before the decimal point is limited to " & numdigits_before_dp & ".", MsgBoxStyle.Critical)
                                    de_public.have_displayed_warning_popup = True
                                    Return True
                                End If
                            End If
                        Else  '3-1-2006 if they did not specify a decimal point in the format, checking for it in the value
                            If InStr(number_string, ".") > 0 Then
                                Call Share.MsgBox("Number entered must be an integer.  Decimal points not allowed.", MsgBoxStyle.Critical)
                                de_public.have_displayed_warning_popup = True
                                Return True
                            End If
                            ' The lookup list is checked only when the format has no point. Each
                            ' govalue is compared with the value as exact text, and all codes are
                            ' gathered for the message.
                            If Varcollection.Item(item_name).lookup.count > 0 Then
                                lookupvalue_found = False
                                For idx = 1 To Varcollection.Item(item_name).lookup.count
                                    allowed_codes = allowed_codes & Varcollection.Item(item_name).lookup(idx).govalue & ", "
                                    If number_string & vbNullString = Varcollection.Item(item_name).lookup(idx).govalue Then
                                        lookupvalue_found = True
                                    End If
                                Next
                                If Not lookupvalue_found Then
                                    ' Drops the trailing comma and space, so codes 1, 2 and 3 give
                                    ' "equal to: 1, 2, 3".
                                    Call Share.MsgBox("Number entered must be equal to: " & Mid$(allowed_codes, 1, Len(allowed_codes) - 2), MsgBoxStyle.Critical)
                                    de_public.have_displayed_warning_popup = True
                                    Return True
                                End If
                            End If
                        End If
                    End If
                End If
            Case 10 '*** date fields
                ' A value made only of the separators "/  /" is cleared to Nothing, so it counts
                ' as empty and skips every date check.
                If VB.Trim(Varcollection.Item(item_name).value) = "/  /" Then
                    Varcollection.Item(item_name).value = Nothing
                End If
                temp_value = Varcollection.Item(item_name).value
                If temp_value <> vbNullString Then
                    ' Fixed MM/dd/yyyy positions: the month is characters 1-2, the day 4-5 and the
                    ' year from 7 on.
                    month_string = Mid(temp_value, 1, 2)
                    day_string = Mid(temp_value, 4, 2)
                    year_string = Mid(temp_value, 7)
                    ' And binds tighter than Or, so this branch runs whenever the day is blank.
                    ' With the month also blank, the value passes only if additional_properties
                    ' holds YEAROK;. With a month but no day, it needs MONTHYEAROK;. YEAROK; is
                    ' also found inside MONTHYEAROK;, so that flag admits both forms. A partial
                    ' date that passes skips all later checks.
                    If VB.Trim(month_string) = vbNullString And VB.Trim(day_string) = vbNullString Or VB.Trim(day_string) = vbNullString Then
                        If VB.Trim(month_string) = vbNullString And VB.Trim(day_string) = vbNullString Then
                            If InStr(VB.Trim(Varcollection.Item(item_name).additional_properties), "YEAROK;") = 0 Then
                                Call Share.MsgBox("Please enter a valid date (MM/dd/yyyy)", MsgBoxStyle.Critical)
                                de_public.have_displayed_warning_popup = True
                                Return True
                            End If
                        ElseIf InStr(VB.Trim(Varcollection.Item(item_name).additional_properties), "MONTHYEAROK;") = 0 Then
                            Call Share.MsgBox("Please enter a valid date (MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                    Else
                        If Not IsDate(temp_value) Then
                            Call Share.MsgBox("Please enter a valid date (MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                        ' The length test needs zero-padded parts, so 3/5/2020 fails even though
                        ' IsDate accepts it.
                        If Len(temp_value) <> 10 Then
                            Call Share.MsgBox("Please enter a valid date (MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                        If Val(month_string) > 12 Or Val(month_string) < 1 Then
                            Call Share.MsgBox("Please enter a valid month" & vbNewLine & "(MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                        If Val(day_string) > 31 Or Val(day_string) < 1 Then
                            Call Share.MsgBox("Please enter a valid day (MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                        ' DateDiff in days is negative only for a date after today, so today
                        ' passes. This failure sets the flag first and uses MessageBox.Show rather
                        ' than Share.MsgBox.
                        If DateDiff("d", DateValue(temp_value), Now) < 0 Then
                            de_public.have_displayed_warning_popup = True
                            MessageBox.Show("Date entered is later than the date of today", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return True
                        End If
                    End If
                End If
            Case 11   '*** date/time field
                temp_value = Varcollection.Item(item_name).value
                If temp_value <> vbNullString Then
                    If Not IsDate(temp_value) Then
                        Call Share.MsgBox("Please enter a valid date/time (MM/dd/yyyy HH:MM or MM/dd/yyyy)", MsgBoxStyle.Critical)
                        de_public.have_displayed_warning_popup = True
                        Return True
                    End If
                    ' Only MM/dd/yyyy HH:MM (16 characters) or MM/dd/yyyy (10) pass, so a time
                    ' with seconds fails here even when IsDate accepts it.
                    If Len(VB.Trim(temp_value)) = 16 Or Len(VB.Trim(temp_value)) = 10 Then
                    Else
                        Call Share.MsgBox("Please enter a valid date/time (MM/dd/yyyy HH:MM or MM/dd/yyyy)", MsgBoxStyle.Critical)
                        de_public.have_displayed_warning_popup = True
                        Return True
                    End If
                    month_string = Mid(temp_value, 1, 2)
                    day_string = Mid(temp_value, 4, 2)
                    If Val(month_string) > 12 Or Val(month_string) < 1 Then
                        Call Share.MsgBox("Please enter a valid month (MM/dd/yyyy HH:MM or MM/dd/yyyy)", MsgBoxStyle.Critical)
                        de_public.have_displayed_warning_popup = True
                        Return True
                    End If
                    If Val(day_string) > 31 Or Val(day_string) < 1 Then
                        Call Share.MsgBox("Please enter a valid day (MM/dd/yyyy HH:MM or MM/dd/yyyy)", MsgBoxStyle.Critical)
                        de_public.have_displayed_warning_popup = True
                        Return True
                    End If
                    If Len(VB.Trim(temp_value)) = 16 Then
                        ' In the 16-character form the hour is characters 12-13 and the minutes
                        ' 15-16, around the colon at 14.
                        hour_num = Mid(temp_value, 12, 2)
                        minutes_num = Mid(temp_value, 15, 2)
                        If Val(hour_num) > 23 Or Val(hour_num) < 0 Then
                            Call Share.MsgBox("Please enter a valid hour (MM/dd/yyyy HH:MM or MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                        If Val(minutes_num) > 59 Or Val(minutes_num) < 0 Then
                            Call Share.MsgBox("Please enter a valid minute (MM/dd/yyyy HH:MM or MM/dd/yyyy)", MsgBoxStyle.Critical)
                            de_public.have_displayed_warning_popup = True
                            Return True
                        End If
                    End If
                    ' DateValue keeps only the date part, so the entered time is ignored: any time
                    ' today passes and only a later date fails.
                    If DateDiff("h", DateValue(temp_value), Now) < 0 Then
                        de_public.have_displayed_warning_popup = True
                        MessageBox.Show("Date entered is later than the date of today", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return True
                    End If
                End If
        End Select
        ' Reached only when no edit-type check above returned; this result is passed back
        ' unchanged.
        Return FireItemValidateRules(cmbgoto, theindex, item_name, Varcollection, Rules, "", True, True, True)
trap:
        Resume Next
    End Function
    ''' <summary>
    ''' Runs the screen's custom validation and then one or two dialogs, returning the result of the
    ''' last dialog shown.
    ''' </summary>
    Public Function Validate_All_Items(ByRef Varcollection As Collection, ByVal Rules As Collection, ByRef status As String, apppath As String, ByVal screen_title As String, ByVal helpfile As String, ByVal dictconn As String, ByRef goto_screen As String, ByRef goto_item As String) As Boolean
        '* what we are doing is showing a dialog if any errors or warnings.  If the user quits out &
        '   have a dirty flag then show the action reason popup

        Dim has_error As Boolean = False
        Dim msgcollection As New Collection
        Dim shouldsave As Boolean
        Dim i As Integer
        Dim custom_result As Boolean
        Dim customvalidate_regardless As String = vbNullString

        ' msgcollection starts empty, so its count afterwards is what ModuleCustomValidate added
        ' to it.
        customvalidate_regardless = ModuleCustomValidate(custom_result, de_public.public_de_screensetname, de_public.public_de_screenname, dictconn, de_public.public_de_dataconn, de_public.pubviewonly, de_public.pubuserid, de_public.public_de_qid, de_public.public_de_squishid, de_public.public_de_overridetable, msgcollection)
        ' Exactly one message skips the list and goes straight to the action reason dialog with
        ' False, without looking at that entry's type. Zero messages, or two or more, take the
        ' list path.
        If msgcollection.Count = 1 Then
            Dim theActionReason As frmActionReason
            theActionReason = New frmActionReason()
            Validate_All_Items = theActionReason.LoadActionReason(False)
        Else
            ' has_error becomes True if any entry has type ERROR; warnings alone leave it False.
            For i = 1 To msgcollection.Count
                If msgcollection.Item(i).type = "ERROR" Then
                    has_error = True
                End If
            Next i
            ' Cleared before the form call, so no target left from an earlier run is handed back.
            goto_screen = Nothing
            goto_item = Nothing

            Dim theMessages As frmmessage
            theMessages = New frmmessage()
            Validate_All_Items = theMessages.LoadForm(msgcollection, custom_result, status, apppath, screen_title, helpfile, dictconn, "Errors/Warnings", goto_screen, goto_item, shouldsave)


            ' When the form returns False and shouldsave is still False, the action reason dialog
            ' also runs. It is told whether any ERROR entry was present, and its result replaces
            ' the form's.
            If Validate_All_Items = False And shouldsave = False Then
                '* the user did not save...display action reason to save thru the back door.
                '* happens after they change an item so that it no longer is in error, and then they need to exit and there has not been an error yet
                '* encountered, thus they need to fix the error
                Dim theActionReason As frmActionReason
                theActionReason = New frmActionReason()
                Validate_All_Items = theActionReason.LoadActionReason(has_error)
            End If
        End If
    End Function
    ''' <summary>
    ''' Quiet counterpart of the format checks: it shows nothing and runs no rules. Empty values and
    ''' edit types other than 7, 10 and 11 are always valid. Under On Error Resume Next, a failing
    ''' statement leaves the current result as it is.
    ''' </summary>
    Public Function Valid_Value(ByVal item_name As String, ByRef Varcollection As Collection) As Boolean
        Dim value As String
        On Error Resume Next
        '** make the value default true anytime we make it false will make it false
        Valid_Value = True
        '** check for formats
        value = Varcollection.Item(item_name).value

        If value = vbNullString Then
            Exit Function
        End If
        Select Case Varcollection.Item(item_name).edittype
            Case 7
                ' A non-numeric value gets a second try through convert_let_to_number. No limits,
                ' digit counts or lookups are checked here.
                If IsNumeric(value) Then
                Else
                    '*** this might be a letter code and in which case, need to convert it to a number
                    value = convert_let_to_number(value)
                    If IsNumeric(value) Then
                    Else
                        Valid_Value = False
                    End If
                End If
            Case 10
                ' A date must have exactly 10 characters and be accepted by IsDate; no range or
                ' future-date test runs here.
                If Len(value) <> 10 Then
                    Valid_Value = False
                End If
                If Not IsDate(value) Then
                    Valid_Value = False
                End If
            Case 11
                ' A date/time must trim to 16 or 10 characters and be accepted by IsDate; either
                ' test alone can set False.
                If Len(VB.Trim(value)) = 16 Or Len(VB.Trim(value)) = 10 Then
                Else
                    Valid_Value = False
                End If
                If Not IsDate(value) Then
                    Valid_Value = False
                End If
        End Select

    End Function
End Module
