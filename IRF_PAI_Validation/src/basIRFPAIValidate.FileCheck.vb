' Checks a fixed-width IRF-PAI record file line by line and writes a plain-text error report.
' Error_Check_IRF_PAI_File reads each line and screens it with IsValidIRF_PAIString for length and
' a two-character record type. It sends header (A2) lines, trailer (Z2) lines and every other
' accepted line to the matching Errorcheck routine, using variable definitions loaded from
' IRFDICT.MDB. Each record's errors go into a fresh Collection that is printed at once, and the
' run ends with per-type counts. Both methods rely on the record-type constants and on the same
' 1-based line number.
Partial Module basIRFPAIValidate
    ''' <summary>
    ''' Record-type codes are compared against the first two characters of each line.
    ''' </summary>
    Public Const IRFPAIHEADER As String = "A2"
    Public Const IRFPAIBODY As String = "B2"
    ''' <summary>
    ''' An X2 line passes IsValidIRF_PAIString but has no branch of its own, so the file check
    ''' validates and counts it as an assessment record.
    ''' </summary>
    Private Const IRFPAIINACTIVATION As String = "X2"
    Public Const IRFPAITRAILER As String = "Z2"

    ''' <summary>
    ''' Writes a text report of per-record errors for infile to outfile, then header, assessment and
    ''' trailer counts. A line rejected by IsValidIRF_PAIString gets its message in the report and is
    ''' not counted.
    ''' </summary>
    Public Sub Error_Check_IRF_PAI_File(ByVal infile As String, _
                                      ByVal outfile As String, _
                                      ByVal warnflag As Boolean, _
                                      ByVal apppath As String, _
                                      ByVal SkipHeaderCheck As Boolean, _
                                      ByVal IgnoreExtraData As Boolean)

        Dim datastring As String
        Dim errorarray As Collection
        Dim var_array As Collection
        Dim header_array As Collection
        Dim trailer_array As Collection
        Dim errmsg As String = Nothing
        Dim loopcount As Integer
        Dim assess_count As Integer
        Dim header_count As Integer
        Dim trailer_count As Integer
        Dim record_count As Integer
        Dim inseq As Integer
        Dim outseq As Integer
        Dim inrecnum As Integer

        ' Until the loop reaches its first per-record check, runtime errors are skipped silently
        ' rather than sent to ErrBranch.
        On Error Resume Next

        inseq = FreeFile()
        FileOpen(inseq, infile, OpenMode.Input)

        outseq = FreeFile()
        ' Any earlier report is deleted so the Output open below starts from an empty file.
        If System.IO.File.Exists(outfile) Then Kill(outfile)

        Dim validator As New clsIRFPAIValidate
        ' The three collections are copied out and the validator is released, so every line is
        ' checked against one dictionary load.
        validator.LoadCollections("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & QualifyPath(apppath) & "IRFDICT.MDB", Nothing)
        var_array = validator.IRFPAIVars
        header_array = validator.HeaderVars
        trailer_array = validator.TrailerVars
        validator = Nothing

        inrecnum = 1

        FileOpen(outseq, outfile, OpenMode.Output)

        Do While Not EOF(inseq)
            datastring = LineInput(inseq)
            If IsValidIRF_PAIString(datastring, inrecnum, errmsg, SkipHeaderCheck) Then
                If Mid(datastring, 1, 2) = IRFPAIHEADER Then
                    errorarray = Nothing
                    errorarray = New Collection
                    Errorcheck_IRF_PAI_Header(datastring, header_array, errorarray)
                    On Error Resume Next
                    ' If reading errorarray.Count raises an error, loopcount stays -1 under Resume
                    ' Next and this record's report block is skipped. The count is still
                    ' incremented.
                    loopcount = -1
                    loopcount = errorarray.Count
                    On Error GoTo ErrBranch
                    If loopcount > -1 Then
                        PrintLine(outseq, "Error(s) for a header record (Line " & Trim(Str(inrecnum)) & "):")
                        If errorarray.Count = 0 Then
                            PrintLine(outseq, "   None")
                        End If
                        For loopcount = 1 To errorarray.Count
                            PrintLine(outseq, "   " & errorarray(loopcount).errorstring)
                        Next loopcount
                        PrintLine(outseq)
                    End If
                    header_count = header_count + 1
                    record_count = record_count + 1
                ElseIf Mid(datastring, 1, 2) = IRFPAITRAILER Then
                    trailer_count = trailer_count + 1
                    record_count = record_count + 1
                    errorarray = Nothing
                    errorarray = New Collection
                    Errorcheck_IRF_PAI_Trailer(record_count, datastring, trailer_array, errorarray)
                    On Error Resume Next
                    loopcount = -1
                    loopcount = errorarray.Count
                    On Error GoTo ErrBranch
                    If loopcount > -1 Then
                        PrintLine(outseq, "Error(s) for a trailer record.  (Line " & Trim(Str(inrecnum)) & "):")
                        If errorarray.Count = 0 Then
                            PrintLine(outseq, Space(3) & "None")
                        End If
                        For loopcount = 1 To errorarray.Count
                            PrintLine(outseq, Space(3) & errorarray(loopcount).errorstring)
                        Next loopcount
                        PrintLine(outseq)
                    End If
                Else
                    record_count = record_count + 1
                    assess_count = assess_count + 1
                    errorarray = Nothing
                    errorarray = New Collection
                    ' warnflag only changes the sixth argument, True or False; every other
                    ' argument is the same.
                    If warnflag Then
                        Errorcheck_IRF_PAI(datastring, var_array, errorarray, True, True, True, True, IgnoreExtraData)
                    Else
                        Errorcheck_IRF_PAI(datastring, var_array, errorarray, True, True, False, True, IgnoreExtraData)
                    End If
                    On Error Resume Next
                    loopcount = -1
                    loopcount = errorarray.Count
                    On Error GoTo ErrBranch
                    If loopcount > -1 Then
                        ' Characters 167 to 184 of the record, trimmed, label the report heading
                        ' next to the line number.
                        PrintLine(outseq, "Error(s) for an assessment record.  (" & Trim(Mid(datastring, 167, 18)) & ", line " & Trim(Str(inrecnum)) & "):")
                        If errorarray.Count = 0 Then
                            PrintLine(outseq, Space(3) & "None")
                        End If
                        For loopcount = 1 To errorarray.Count
                            PrintLine(outseq, Space(3) & Trim(errorarray(loopcount).errorstring))
                        Next loopcount
                        PrintLine(outseq)
                    End If
                End If
            Else
                ' A rejected line is reported only by its message and adds to no counter.
                PrintLine(outseq, errmsg)
            End If
            inrecnum = inrecnum + 1
        Loop
        ' The total is the sum of the three counters, so rejected lines are left out. record_count
        ' is not printed.
        PrintLine(outseq, "Error Check Complete.  Checked " & Trim(Str(header_count + assess_count + trailer_count)) & " records.")
        PrintLine(outseq, "  Header records checked=" & Trim(Str(header_count)))
        PrintLine(outseq, "  Data records checked=" & Trim(Str(assess_count)))
        PrintLine(outseq, "  Trailer records checked=" & Trim(Str(trailer_count)))

        FileClose(inseq)

        FileClose(outseq)
        Exit Sub

ErrBranch:
        ' Only error 14 resumes; any other error ends the Sub, with the error as the report's last line.
        If Err.Number = 14 Then
            Resume Next
        End If
        PrintLine(outseq, "Error Check Stopped.  " & Err.Description)
        FileClose(inseq, outseq)
    End Sub

    ''' <summary>
    ''' Returns True only when the length and record type are acceptable. Otherwise it returns False
    ''' and sets loc_err_msg, which the caller prints in place of a record check.
    ''' </summary>
    Public Function IsValidIRF_PAIString(ByVal locdatastring As String, ByVal loclinenumber As Integer, ByRef loc_err_msg As String, ByVal SkipHeaderCheck As Boolean) As Boolean
        On Error GoTo ErrorBranch

        IsValidIRF_PAIString = False
        ' Either configured length is accepted, but the message quotes only the CRLF length. The
        ' length test runs first, so a short line is reported for its length even if its type is
        ' wrong.
        If (Len(locdatastring) <> IRFPAISTRINGLENGTH) And (Len(locdatastring) <> IRFPAISTRINGLENGTH_CRLF) Then
            loc_err_msg = "The data on line " & Trim(Str(loclinenumber)) & " is not " & Trim(Str(IRFPAISTRINGLENGTH_CRLF)) & " in length.  Ignoring."
            Exit Function
        End If
        Dim locbodyhead As String
        locbodyhead = Mid(locdatastring, 1, 2)
        '----if statement changed to suppress error message if SkipHeaderCheck is True
        If SkipHeaderCheck = False Then
            If loclinenumber = 1 And Not locbodyhead = IRFPAIHEADER Then
                loc_err_msg = "Line " & loclinenumber & " should start with A2.  The A2 record contains facility information."
                Exit Function
            End If
        End If
        If loclinenumber > 1 And locbodyhead = IRFPAIHEADER Then
            loc_err_msg = "Line " & loclinenumber & " starts with A2; only line 1 should start with A2."
            Exit Function
        End If

        ' After the checks above, any remaining line must begin with one of the four known record
        ' types.
        If Not locbodyhead = IRFPAIHEADER And Not locbodyhead = IRFPAIBODY And Not locbodyhead = IRFPAITRAILER And Not locbodyhead = IRFPAIINACTIVATION Then
            loc_err_msg = "Line " & loclinenumber & " does not start with A2, B2, X2, or Z2."
            Exit Function
        End If

        IsValidIRF_PAIString = True
        Exit Function

' On a runtime error the function returns False without setting loc_err_msg, and shows a message
' box unless suppress_messages is set.
ErrorBranch:
        If suppress_messages = False Then
            MsgBox("Error in function IsValidIRF_PAIString:  " & Err.Description)
        End If
        Exit Function
    End Function
End Module
