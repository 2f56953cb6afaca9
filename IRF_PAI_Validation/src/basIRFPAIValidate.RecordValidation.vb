Option Strict Off
Option Explicit On
Partial Module basIRFPAIValidate

    ''' <summary>
    ''' Checks every field of one record against its layout entry and appends one error per problem
    ''' to loc_IRFPAI_error_set. A field can collect several errors.
    ''' </summary>
    Private Sub Validate_IRF_PAI_Data(ByVal IRFPAI_vars As Collection, ByVal loc_IRFPAI_error_set As Collection, _
    ByVal IgnoreValueShouldBeBlank As Boolean, ByVal IgnoreExtraData As Boolean)
        'Validates a single data record; extra data is presumed in lines beyond what is expected
        On Error GoTo ErrorHandler

        Dim i, j As Integer
        Dim checklist_tmp, data_tmp As String
        Dim error_flg As Boolean
        Dim Record_Inactivated As Boolean


        checklist_tmp = Nothing

        ' The last two entries of the collection are never checked.
        For i = 1 To IRFPAI_vars.Count - 2
            If IRFPAI_vars(i).data <> Nothing Then
                ' Data longer than the field is cut to its length. Shorter data is not padded, so
                ' the all-'&' and all-'*' tests below match only a full-length value.
                data_tmp = Mid$(IRFPAI_vars(i).data, 1, IRFPAI_vars(i).length)
            Else
                data_tmp = Space$(IRFPAI_vars(i).length)
            End If

            'Check for Correct location of OTHER entries
            If Trim(IRFPAI_vars("REC_ID").data) <> IRFPAIINACTIVATION Then
                ' A blank field, or one filled entirely with '&' or '*', is treated as empty.
                If (Trim(data_tmp) = Nothing) Or (data_tmp = StrDup(IRFPAI_vars(i).length, "&")) Or (data_tmp = StrDup(IRFPAI_vars(i).length, "*")) Then

                    If InStr(data_tmp, "&") > 0 Then
                        If Trim(IRFPAI_vars("REC_ID").data) = IRFPAIINACTIVATION Then
                            Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "The optional character '&' is out of range for an inactivation assessment. (" & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                        End If
                    End If

                    ' Fields marked "Y" or "A" in skipme may be left empty.
                    If Record_Inactivated Or IRFPAI_vars(i).skipme = "Y" Or IRFPAI_vars(i).skipme = "A" Then
                    Else
                        ' An empty field is also allowed when skipme is blank and the range
                        ' mentions "SP".
                        If (Trim(IRFPAI_vars(i).skipme) = Nothing) And (InStr(UCase(IRFPAI_vars(i).range), "SP") > 0) Then
                        Else
                            error_flg = True
                            Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "A value is required for this field.", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                        End If
                    End If
                Else
                    ' And binds tighter than Or, so FILLER_END and any CMS_OTH field are always
                    ' skipped, while CNT_FILLER is skipped only when IgnoreExtraData is set.
                    If IgnoreExtraData And (Trim(IRFPAI_vars(i).fieldname) = "CNT_FILLER") Or _
                    (Trim(IRFPAI_vars(i).fieldname) = "FILLER_END") Or _
                    (InStr(UCase(IRFPAI_vars(i).fieldname), "CMS_OTH") > 0) Then
                    Else

                        'handle EMPTY data:
                        If Record_Inactivated Or IRFPAI_vars(i).skipme = "Y" Then
                            error_flg = True
                            If Trim(IRFPAI_vars("REC_ID").data) = IRFPAIINACTIVATION Then
                                Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "The field should be blank for an inactivation assessment. (" & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc) 'There is a value where there shouldn't be one.
                            Else
                                Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "The value is out of range; the field should be blank. (" & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc) 'There is a value where there shouldn't be one.
                            End If
                        Else
                            If ((Mid$(data_tmp, 1, 1) = "-") And ((OnlyUTD(data_tmp)))) Then
                                ' UTD is accepted when an entry of the range list starts with '-'.
                                If (InStr("," & Trim$(IRFPAI_vars(i).range) & ",", ",-,") > 0) Or (InStr("," & Trim$(IRFPAI_vars(i).range) & ",", ",-") > 0) Then
                                Else
                                    Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, _
                                        "The '-' (UTD) character is not allowed for this field. (" _
                                        & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, _
                                        IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                                End If
                            Else
                                If Not (IsUpperCase(data_tmp)) Then
                                    Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "The value is required to be upper case. (" & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                                End If

                                'Flag invalid dates
                                If Trim$(IRFPAI_vars(i).fld_type & Nothing) = "DATE" Then
                                    ' Reorders a YYYYMMDD field to MM/DD/YYYY. For example,
                                    ' "20130215" becomes "02/15/2013". Error messages below show
                                    ' this reordered form, not the raw field.
                                    data_tmp = Mid$(data_tmp, 5, 2) & "/" & _
                                        Mid$(data_tmp, 7, 2) & "/" & _
                                        Mid$(data_tmp, 1, 4)
                                    ' A month above 12 is rejected here, before the blank-part
                                    ' padding and IsDate run.
                                    If Val(Mid$(data_tmp, 1, 2)) > 12 Then
                                        Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, _
                                            "The value is not a valid date. (" & data_tmp & ")", "ERROR", _
                                            loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                                    Else
                                        ' Blank month or day parts become "01" so that partial
                                        ' dates pass IsDate. For example, "2013    " becomes "  /
                                        ' /2013" and then "01/01/2013".
                                        If Mid$(data_tmp, 1, 2) = Space$(2) Then
                                            data_tmp = "01" & Mid$(data_tmp, 3, Len(data_tmp))
                                        End If
                                        If Mid$(data_tmp, 4, 2) = Space$(2) Then
                                            data_tmp = Mid$(data_tmp, 1, 3) & "01" & Mid$(data_tmp, 6, Len(data_tmp))
                                        End If
                                        ' IsDate parses with the current culture, so this check
                                        ' relies on a month-first date format.
                                        If Not (IsDate(data_tmp)) Then
                                            Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, _
                                                "The value is not a valid date. (" & data_tmp & ")", "ERROR", _
                                                loc_IRFPAI_error_set, IRFPAI_vars(i).location, _
                                                IRFPAI_vars(i).form_desc)
                                        End If
                                    End If
                                Else

                                    'Flag values that are not in the numeric range; also flag incoming values without leading 0s
                                    If (InStr(UCase(IRFPAI_vars(i).range), "NUMERIC") > 0) And Not (InStr(UCase(IRFPAI_vars(i).range), "ALPHANUMERIC") > 0) Then
                                        If IsNumeric(data_tmp) Then
                                            'Determine whether the data is outside the defined range
                                            If ((Val(data_tmp) < 0) Or (Val(data_tmp) > Val(StrDup(IRFPAI_vars(i).length, "9")))) Then
                                                Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "The numeric value is out of range. (" _
                                                & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, _
                                                IRFPAI_vars(i).form_desc)
                                            End If
                                            'Flag data that is less than required length
                                            If data_tmp <> StrDup(IRFPAI_vars(i).length - Len(Trim(Str(Val(data_tmp)))), "0") & Trim(Str(Val(data_tmp))) Then
                                                Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, _
                                                    "The numeric value must contain leading zeros. (" & data_tmp & ")", _
                                                    "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, _
                                                    IRFPAI_vars(i).form_desc)
                                            End If
                                        Else
                                            Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, _
                                                "The value is required to be numeric. (" & data_tmp & ")", _
                                                "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, _
                                                IRFPAI_vars(i).form_desc)
                                        End If
                                    Else

                                        ' VALID and TEXT ranges are otherwise free text. Only
                                        ' ICD-9 ranges get a further check.
                                        If (InStr(UCase(IRFPAI_vars(i).range), "VALID") > 0) Or (InStr(UCase(IRFPAI_vars(i).range), "TEXT") > 0) Then
                                            If InStr(UCase(IRFPAI_vars(i).range), "ICD-9") > 0 Then
                                                If Not (IsValidICD9(data_tmp)) Then
                                                    Call Build_Error_Collection(IRFPAI_vars(i).fieldname, _
                                                    i, _
                                                    "The value is not a valid ICD-9 code. (" & data_tmp & ")", _
                                                    "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, _
                                                    IRFPAI_vars(i).form_desc)
                                                End If
                                            End If
                                        Else
                                            If InStr(UCase(IRFPAI_vars(i).range), "ALPHANUMERIC") > 0 Then
                                                ' Spaces are allowed inside the value, but it must
                                                ' start in the first column.
                                                If IsAlphanumeric(Trim$(data_tmp), "SPACE") Then
                                                    If Not (IsLeftJustified(data_tmp)) Then
                                                        Call Build_Error_Collection(IRFPAI_vars(i).fieldname, _
                                                            i, "The value must be left justified. (" & _
                                                            data_tmp & ")", "ERROR", loc_IRFPAI_error_set, _
                                                            IRFPAI_vars(i).location, _
                                                            IRFPAI_vars(i).form_desc)
                                                    End If
                                                Else
                                                    Call Build_Error_Collection(IRFPAI_vars(i).fieldname, _
                                                        i, _
                                                        "The value must be alphanumeric. (" & data_tmp & ")", _
                                                        "ERROR", _
                                                        loc_IRFPAI_error_set, _
                                                        IRFPAI_vars(i).location, _
                                                        IRFPAI_vars(i).form_desc)
                                                End If
                                            Else
                                                ' The range is wrapped in commas so that only whole
                                                ' list entries match. For example, "1" matches
                                                ' ",0,1,2," but not ",10,". The range is upper-cased
                                                ' but the data is not, so lower-case data never
                                                ' matches.
                                                If InStr("," & UCase$(Trim$(IRFPAI_vars(i).range)) & ",", "," & Trim(data_tmp) & ",") > 0 Then
                                                Else
                                                    Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "The value is out of range. (" & Trim(data_tmp) & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If

                    'Record the checklist item. Problem: If the user sends the checklist options out of order, this won't correct them.
                    If Trim(IRFPAI_vars(i).fld_type & Nothing) = "CHECKLIST" Then
                        ' Checklist items are concatenated in collection order, one entry per
                        ' item, until the item whose checklistcnt is 1 closes the set.
                        checklist_tmp = checklist_tmp & data_tmp

                        'The following process will execute once we're at the last element in the current checklist set
                        If (IRFPAI_vars(i).checklistcnt) = 1 Then

                            'This test is useful for checklists that don't have N/A entries. If a user checks any other
                            'box (except "N/A")  then the existing checks for another item will cause the "None of the above" statement to
                            'be an error.

                            If data_tmp = "1" And Len(checklist_tmp) > 1 Then
                                'This test works for IRF-PAI, but not for HAQ.
                                If InStr(IRFPAI_vars(i).location, "9") = 0 Then
                                    For j = 1 To Len(checklist_tmp) - 1
                                        'This weirdness is to highlight the extra checked item, as the code is set to highlight the most-recently discovered error
                                        If Mid$(checklist_tmp, j, 1) = "1" Then
                                            ' Position of the j-th item in this checklist,
                                            ' assuming each item holds one character. With a
                                            ' four-item set ending at i = 10, j = 1 gives 10 - 3 +
                                            ' 0 = 7, the first item. Each extra check is reported
                                            ' against its own field so that it is the one
                                            ' highlighted.
                                            Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i - (Len(checklist_tmp) - 1) + (j - 1), "The value cannot be checked, since none of the above is also checked. (" & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i - (Len(checklist_tmp) - 1) + (j - 1)).location, IRFPAI_vars(i - (Len(checklist_tmp) - 1) + (j - 1)).form_desc)
                                        End If
                                    Next j
                                End If
                            Else

                                'This is what happens if nothing is checked.
                                If data_tmp = "0" And Len(checklist_tmp) > 1 Then 'data_tmp = "0" means N/A checked
                                    ' Any checked item in the set makes a "0" in the last position
                                    ' acceptable.
                                    If InStr(checklist_tmp, "1") > 0 Then
                                    Else
                                        ' This test is case-insensitive, like the "SP" test for
                                        ' empty fields.
                                        If InStr(UCase(IRFPAI_vars(i).range), "SP") = 0 Then 'If at least one of the others is checked, then N/A is OK; Assumes no N/A option when N/A isn't possible
                                            Call Build_Error_Collection(IRFPAI_vars(i).fieldname, i, "There are no values for the checklist; at least one option must be checked.' (" & data_tmp & ")", "ERROR", loc_IRFPAI_error_set, IRFPAI_vars(i).location, IRFPAI_vars(i).form_desc)
                                        End If
                                    End If
                                End If
                            End If
                            'Mark the end of the list
                            checklist_tmp = Nothing
                        End If
                    End If
                End If
            End If
        Next i
        ' Keeps the normal path out of the error handler.
        Exit Sub


' Any runtime error ends validation of the rest of the record. Errors already added to
' loc_IRFPAI_error_set are kept.
ErrorHandler:
        'Display error messages unless overridden
        'Errors are reported for probable 1) Missing required field in the layout file, 2) Extra field in the data file
        If Not suppress_messages Then
            MsgBox(Err.Description)
        End If

    End Sub

    ''' <summary>
    ''' Checks one data record: parses it into IRFPAI_vars when buildset is set (otherwise .data is already
    ''' filled), marks the fields that may stay blank, checks every field, then the order of the birth,
    ''' admission, assessment and discharge dates. The spacing of the assessment date is only a warning and
    ''' is checked when show_warn is set. Errors are appended to loc_IRFPAI_error_set.
    ''' </summary>
    Public Function Errorcheck_IRF_PAI(ByVal locdatastring As String, ByVal IRFPAI_vars As Collection, ByVal loc_IRFPAI_error_set As Collection, _
    ByVal buildset As Boolean, ByVal IgnoreValueShouldBeBlank As Boolean, ByVal show_warn As Boolean, ByVal AdmCompOnAsmt As Boolean, _
    ByVal IgnoreExtraData As Boolean)
        On Error GoTo ErrorHandler

        Dim i As Integer

        If buildset Then
            Call Build_IRF_PAI_Rset_Data_From_String(locdatastring, IRFPAI_vars, IgnoreExtraData)
        End If

        ' The skip marks of the previous record are cleared before this record's are set.
        For i = 1 To IRFPAI_vars.Count
            IRFPAI_vars(i).skipme = Nothing
        Next i
        Call InitIRF_PAISkips(IRFPAI_vars, locdatastring, AdmCompOnAsmt)

        Call Validate_IRF_PAI_Data(IRFPAI_vars, loc_IRFPAI_error_set, IgnoreValueShouldBeBlank, IgnoreExtraData)

        Call DateCheck(IRFPAI_vars, "6", "12", IRFPAI_vars("6").form_desc, IRFPAI_vars("12").form_desc, IRFPAI_vars("6").data, IRFPAI_vars("12").data, loc_IRFPAI_error_set, ">=", False)
        Call DateCheck(IRFPAI_vars, "12", "13", IRFPAI_vars("12").form_desc, IRFPAI_vars("13").form_desc, IRFPAI_vars("12").data, IRFPAI_vars("13").data, loc_IRFPAI_error_set, ">=", False)
        Call DateCheck(IRFPAI_vars, "12", "40", IRFPAI_vars("12").form_desc, IRFPAI_vars("40").form_desc, IRFPAI_vars("12").data, IRFPAI_vars("40").data, loc_IRFPAI_error_set, ">=", False)
        If show_warn Then
            Call DateCheck2(IRFPAI_vars, "12", "13", IRFPAI_vars("12").form_desc, IRFPAI_vars("13").form_desc, IRFPAI_vars("12").data, IRFPAI_vars("13").data, loc_IRFPAI_error_set, 3, "WITHIN")
        End If

        Errorcheck_IRF_PAI = True
        Exit Function

ErrorHandler:
        If Not suppress_messages Then
            MsgBox(Err.Description)
        End If

    End Function
End Module
