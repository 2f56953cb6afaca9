' Checks the fixed-width header and trailer records of an IRF-PAI file against field layouts
' loaded from a dictionary database. Build_IRF_PAI_Header_Trailer_Set_Collection must run first:
' it reads the layout rows in export order and gives each field a start position and length. The
' two Errorcheck functions then cut each field out of the record with Mid at those positions and
' add a message with a FATAL or ERROR level to the caller's error collection for each failed rule.
' Validation keeps going after a failure, so one record can produce several messages.
Partial Module basIRFPAIValidate
    ''' <summary>
    ''' Every record has this fixed width; the _CRLF value allows the same record with two extra
    ''' characters for a trailing carriage return and line feed.
    ''' </summary>
    Private Const IRFPAISTRINGLENGTH As Integer = 1258
    Private Const IRFPAISTRINGLENGTH_CRLF As Integer = 1260

#Region "Validate IRF-PAI Header"
    ''' <summary>
    ''' Checks the header record as the trailer check does: the record type, the filler and the data end
    ''' character, then each facility field: a value is required unless its range allows spaces (SP), a
    ''' DATE field must hold a valid YYYYMMDD date and a STATE field a valid state code.
    ''' </summary>
    Public Function Errorcheck_IRF_PAI_Header(ByVal locdatastring As String, ByVal IRFPAI_header_set As Collection, ByVal loc_IRFPAI_error_set As Collection)
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim loc_string As String

        ' A wrong length is logged but the field checks still run; Mid then returns short or empty
        ' text for fields past the end, which leads to more messages.
        If Not (Len(locdatastring) = IRFPAISTRINGLENGTH Or Len(locdatastring) = IRFPAISTRINGLENGTH_CRLF) Then
            Call Build_Error_Collection(Nothing, -1, "The IRF-PAI header string is not the correct byte length.", "FATAL", _
            loc_IRFPAI_error_set, Nothing, Nothing)
        End If

        For i = 1 To IRFPAI_header_set.Count
            ' start_pos and IRFPAIlen come from the layout built by
            ' Build_IRF_PAI_Header_Trailer_Set_Collection, so the order of the layout rows decides
            ' which bytes each field reads.
            loc_string = Mid(locdatastring, IRFPAI_header_set(i).start_pos, IRFPAI_header_set(i).IRFPAIlen)

            Select Case IRFPAI_header_set(i).location
                Case "REC_ID"
                    ' The comparison is not trimmed, so the padding must match the IRFPAIHEADER
                    ' constant exactly.
                    If Not loc_string = IRFPAIHEADER Then
                        Call Build_Error_Collection(IRFPAI_header_set(i).location, -1, "The header REC_ID is incorrect.", "FATAL", _
                        loc_IRFPAI_error_set, Nothing, Nothing)
                    End If
                Case "FILLER1"
                    ' Comparing a string with Nothing treats Nothing as an empty string, so only
                    ' an empty or all-space field passes.
                    If Not Trim(loc_string) = Nothing Then
                        Call Build_Error_Collection(IRFPAI_header_set(i).location, -1, "The header filler field must be blank.", "FATAL", _
                        loc_IRFPAI_error_set, Nothing, Nothing)
                    End If
                Case "DATA_END"
                    If Not Trim(loc_string) = "%" Then
                        Call Build_Error_Collection(IRFPAI_header_set(i).location, -1, "The Data End character must be '%'.", "ERROR", _
                        loc_IRFPAI_error_set, Nothing, Nothing)
                    End If
                Case Else
                    If Trim(loc_string) = Nothing Then
                        If InStr(UCase(IRFPAI_header_set(i).range), "SP") = 0 Then
                            Call Build_Error_Collection(IRFPAI_header_set(i).location, -1, "A value is required for the header field " & IRFPAI_header_set(i).form_desc & ".", "ERROR", _
                            loc_IRFPAI_error_set, Nothing, Nothing)
                        End If
                    ElseIf Trim(IRFPAI_header_set(i).fld_type) = "DATE" Then
                        ' Rearranges the YYYYMMDD text into MM/DD/YYYY for CustomIsDate:
                        ' characters 5-6 become the month, 7-8 the day and 1-4 the year.
                        If Not CustomIsDate(Mid(loc_string, 5, 2) & "/" & Mid(loc_string, 7, 2) & "/" & Mid(loc_string, 1, 4)) Then
                            Call Build_Error_Collection(IRFPAI_header_set(i).location, -1, "The header field " & IRFPAI_header_set(i).form_desc & " is not a valid date. (" & loc_string & ")", "ERROR", _
                            loc_IRFPAI_error_set, Nothing, Nothing)
                        End If
                    ElseIf InStr(UCase(IRFPAI_header_set(i).range), "STATE") > 0 Then
                        If Not IsState(Trim(loc_string)) Then
                            Call Build_Error_Collection(IRFPAI_header_set(i).location, -1, "The header field " & IRFPAI_header_set(i).form_desc & " is not a valid state code. (" & loc_string & ")", "ERROR", _
                            loc_IRFPAI_error_set, Nothing, Nothing)
                        End If
                    End If
            End Select
        Next i

        ' True only means the loop finished; logged validation errors do not change it. A runtime
        ' error jumps to the handler, which exits with the untyped return value still unset.
        Errorcheck_IRF_PAI_Header = True

Exit Function
ErrorHandler:
    Exit Function

    End Function

#End Region

#Region "Validate IRF-PAI Trailer"
    Public Function Errorcheck_IRF_PAI_Trailer(ByVal locrecordnumber As Integer, ByVal locdatastring As String, ByVal IRFPAI_trailer_set As Collection, ByVal loc_IRFPAI_error_set As Collection)
        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim loc_string() As String

        If Not (Len(locdatastring) = IRFPAISTRINGLENGTH Or Len(locdatastring) = IRFPAISTRINGLENGTH_CRLF) Then
            Call Build_Error_Collection(Nothing, -1, "The IRF-PAI trailer string is not the correct byte length.", "FATAL", _
            loc_IRFPAI_error_set, Nothing, Nothing)
        End If

        'Put the trailer fields in a string array
        For i = 1 To IRFPAI_trailer_set.Count
            ' Grows the array one slot at a time so that loc_string(i) matches the collection's
            ' 1-based index; slot 0 is never used.
            ReDim Preserve loc_string(i)
            loc_string(i) = Mid(locdatastring, IRFPAI_trailer_set(i).start_pos, IRFPAI_trailer_set(i).IRFPAIlen)
        Next i

        'Loop through the trailer fields
        For i = 1 To IRFPAI_trailer_set.Count
            'Validate each REC_ID field

            If IRFPAI_trailer_set(i).location = "REC_ID" Then
                'Check REC_ID content
                If Not loc_string(i) = IRFPAITRAILER Then
                    Call Build_Error_Collection(IRFPAI_trailer_set(i).location, -1, "The trailer REC_ID is incorrect.", "FATAL", _
                    loc_IRFPAI_error_set, Nothing, Nothing)
                End If

            End If

            ' The checks are separate Ifs keyed on location, so trailer fields with any other
            ' location are read but not validated.
            If IRFPAI_trailer_set(i).location = "TOT_REC" Then
                'TOT_REC should be numeric
                If Not IsNumeric(loc_string(i)) Then
                    Call Build_Error_Collection(IRFPAI_trailer_set(i).location, -1, "The trailer record count is not a numeric value.", "FATAL", _
                    loc_IRFPAI_error_set, Nothing, Nothing)
                Else
                    'Check record count against number of records processed
                    If Not Val(loc_string(i)) = locrecordnumber And Not locrecordnumber = -1 Then
                        Call Build_Error_Collection(IRFPAI_trailer_set(i).location, -1, "The trailer record count does not match the number of records imported.", "FATAL", _
                        loc_IRFPAI_error_set, Nothing, Nothing)
                    End If
                    'Check for correct number of leading zeros
                    If loc_string(i) <> StrDup(IRFPAI_trailer_set(i).IRFPAIlen - Len(Trim(Str(Val(loc_string(i))))), "0") & Trim(Str(Val(loc_string(i)))) Then
                        Call Build_Error_Collection(IRFPAI_trailer_set(i).location, -1, "The trailer record count has an incorrect number of leading zeros.", "FATAL", _
                        loc_IRFPAI_error_set, Nothing, Nothing)
                    End If

                End If

            End If

            If IRFPAI_trailer_set(i).location = "FILLER1" Then
                'FILLER1 must be blank 
                If Not Trim(loc_string(i)) = Nothing Then
                    Call Build_Error_Collection(IRFPAI_trailer_set(i).location, -1, "The trailer filler field must be blank.", "FATAL", _
                    loc_IRFPAI_error_set, Nothing, Nothing)
                End If

            End If


            If IRFPAI_trailer_set(i).location = "DATA_END" Then
                'data_end field must contain a percent character 
                If Not Trim(loc_string(i)) = "%" Then
                    Call Build_Error_Collection(IRFPAI_trailer_set(i).location, -1, "The Data End character must be '%'.", "ERROR", _
                    loc_IRFPAI_error_set, Nothing, Nothing)
                End If

            End If
        Next

        Errorcheck_IRF_PAI_Trailer = True

Exit Function
ErrorHandler:
    Exit Function

    End Function

#End Region

    

#Region "Build IRF-PAI Header Trailer Collection"

    ''' <summary>
    ''' Fields are keyed by their upper-cased location, so a duplicate location makes Add raise and
    ''' the handler passes the error on to the caller.
    ''' </summary>
    Public Sub Build_IRF_PAI_Header_Trailer_Set_Collection(ByVal ModuleDictConn As String, ByVal loctablename As String, ByRef loc_IRFPAI_header_trailer_record_set As Collection, ByVal isheader As Boolean)
        On Error GoTo ErrorHandler

        Dim this_iclst As clsHeaderTrailer
        Dim rsdicttable As DataSet = Nothing
        Dim i As Integer
        Dim startpos As Integer

        '****************************************************
        'Open the table in the dictionary db
        '****************************************************

        If loctablename & vbNullString = vbNullString Then
            If isheader Then
                rsdicttable = Transaction.OpenRecordset("SELECT * FROM IRF_h100 ORDER BY export_order;", ModuleDictConn)
            Else
                rsdicttable = Transaction.OpenRecordset("SELECT * FROM IRF_t100 ORDER BY export_order;", ModuleDictConn)
            End If
        Else
            ' The layout rows are sorted by export_order because that order decides each field's
            ' start position below.
            rsdicttable = Transaction.OpenRecordset("SELECT * FROM " & loctablename & " ORDER BY export_order;", ModuleDictConn)
        End If

        ' The ByRef collection is replaced with a new one, so fields from an earlier call are
        ' discarded and not appended to.
        loc_IRFPAI_header_trailer_record_set = Nothing

        'Create a new collection
        loc_IRFPAI_header_trailer_record_set = New Collection

        'Load the basic information about each item

        startpos = 1
        ' An empty layout table leaves an empty collection, and the validation loops then check
        ' nothing except the record length.
        If rsdicttable.Tables("BASE").Rows.Count > 0 Then
            For i = 0 To rsdicttable.Tables("BASE").Rows.Count - 1
                this_iclst = New clsHeaderTrailer
                With rsdicttable.Tables("BASE").Rows(i)
                    this_iclst.location = Trim(UCase(.Item("location") & vbNullString))
                    this_iclst.form_desc = .Item("form_desc") & vbNullString
                    this_iclst.IRFPAIlen = .Item("Len") & vbNullString
                    this_iclst.range = .Item("range") & vbNullString
                    this_iclst.IRFPAIpict = .Item("pict") & vbNullString
                    this_iclst.fld_type = .Item("fld_type") & vbNullString
                    ' Start positions add up from 1. For example, lengths 5, 1 and 8 give start
                    ' positions 1, 6 and 7.
                    this_iclst.start_pos = startpos
                    startpos = startpos + this_iclst.IRFPAIlen
                End With

                ' The collection is keyed by location, but the validators read it by position
                ' index; the key is used only for lookups by name and to reject duplicates.
                loc_IRFPAI_header_trailer_record_set.Add(this_iclst, this_iclst.location)
                this_iclst = Nothing
            Next i
        End If

        rsdicttable.Dispose()

Exit Sub
ErrorHandler:
    ' Unlike the validation functions, which stop quietly, this handler passes the original error
    ' number, source and description on to the caller.
    Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

#End Region

End Module
