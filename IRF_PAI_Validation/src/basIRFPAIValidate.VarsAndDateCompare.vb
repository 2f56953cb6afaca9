' Builds and uses a fixed-width layout for IRF-PAI records. BuildIRF_PAIVars must run first: it
' reads field definitions in export order into a collection of clsIRFPAIVar objects, keyed by
' upper-cased location, and gives each object its start and end position. InitIRF_PAISkips reads
' that collection by position and sets skip codes from the record type and the status flags.
' Compare_IRF_PAI_Dates finds fields "12" and "40" by key, slices them from the export string and
' checks them against other stored records with the same case prefix, adding errors to the
' caller's collection. CustomIsDate and QualifyPath are standalone string helpers.
Partial Module basIRFPAIValidate
    
#Region "IRF_PAI INACTIVATION"

    ''' <summary>
    ''' Sets skipme on fields from REC_ID through LN_FD. Errors are swallowed, so a missing REC_ID
    ''' or LN_FD key leaves every field unchanged.
    ''' </summary>
    Private Sub InitIRF_PAISkips(ByVal IRFPAI_vars As Collection, ByVal locdatastring As String, ByVal AdmCompOnAsmt As Boolean)

        On Error Resume Next

        Dim lngI As Integer
        ' Item(lngI) works by number, so each var must sit at the collection position equal to its
        ' ExportOrder. That holds when BuildIRF_PAIVars added them in order to an empty
        ' collection. Inactivation records mark every status_x "I" field in the range with skip
        ' code Y.
        If Trim(IRFPAI_vars.Item("REC_ID").data) = IRFPAIINACTIVATION Then
            ' run skips for blanking these variables
            For lngI = IRFPAI_vars.Item("REC_ID").ExportOrder To IRFPAI_vars.Item("LN_FD").ExportOrder
                If IRFPAI_vars.Item(lngI).status_x = "I" Then
                    IRFPAI_vars.Item(lngI).skipme = "Y"
                End If
            Next
        Else
            For lngI = IRFPAI_vars.Item("REC_ID").ExportOrder To IRFPAI_vars.Item("LN_FD").ExportOrder
                ' For other records, status_adm "I" fields get skip code A only when AdmCompOnAsmt
                ' is False. When it is True, no field in the range changes.
                If Not AdmCompOnAsmt Then
                    If IRFPAI_vars.Item(lngI).status_adm = "I" Then
                        IRFPAI_vars.Item(lngI).skipme = "A"
                    End If
                End If
            Next
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Appends one clsIRFPAIVar per definition row to mcol. The export order of the rows fixes each
    ''' field's place in the record.
    ''' </summary>
    Public Sub BuildIRF_PAIVars(ByRef mcol As Collection, _
                                ByVal ModuleDictConn As String, _
                                ByVal loctablename As String)
        On Error GoTo ErrorHandler
        Dim IRFPAI_vars As clsIRFPAIVar
        Dim i As Integer
        Dim locStart As Integer
        Dim rs As DataSet

        ' Concatenating vbNullString turns a Nothing table name into an empty string, so both
        ' select the joined dictionary query. Any other name reads that table whole.
        If ((loctablename & vbNullString)) = vbNullString Then
            rs = Transaction.OpenRecordset("SELECT * FROM IRF_d100 INNER JOIN MASTER ON " & _
                                            "IRF_d100.FIELDNAME = MASTER.FIELDNAME " & _
                                            "ORDER BY export_order", ModuleDictConn)
        Else
            rs = Transaction.OpenRecordset("SELECT * FROM " & loctablename & " ORDER BY export_order;", ModuleDictConn)
        End If

        On Error Resume Next
        On Error GoTo ErrorHandler
        locStart = 1
        For i = 0 To rs.Tables("BASE").Rows.Count - 1
            IRFPAI_vars = New clsIRFPAIVar()
            With IRFPAI_vars
                ' define record specifications
                .ExportOrder = i + 1
                ' Positions are cumulative and 1-based. Lengths 3 then 8 give spans 1-3 and 4-11,
                ' and the next field starts at 12. A non-numeric Len makes Val return 0, so that
                ' field gets an EndPos one less than its StartPos and takes no width.
                .StartPos = locStart
                .Length = Val(rs.Tables("BASE").Rows(i)("Len") & vbNullString)
                .EndPos = locStart + .Length - 1
                locStart = locStart + .Length
                .location = Trim(UCase(rs.Tables("BASE").Rows(i)("location") & vbNullString))
                .form_desc = rs.Tables("BASE").Rows(i)("form_desc") & vbNullString
                .range = rs.Tables("BASE").Rows(i)("range") & vbNullString
                .IRFPAIpict = rs.Tables("BASE").Rows(i)("Picture") & vbNullString
                .fld_type = rs.Tables("BASE").Rows(i)("Type") & vbNullString
                .status_x = rs.Tables("BASE").Rows(i)("status_x") & vbNullString
                .status_adm = rs.Tables("BASE").Rows(i)("status_adm") & vbNullString
                .fieldname = rs.Tables("BASE").Rows(i)("master.fieldname") & vbNullString
                .checklistcnt = rs.Tables("BASE").Rows(i)("checklistcnt") & vbNullString

                ' edittype and PCFile are read only for the joined query. A COUNT type gets
                ' edittype 7 whatever the stored column holds.
                If ((loctablename & vbNullString)) = vbNullString Then
                    If Trim(rs.Tables("BASE").Rows(i)("Type") & vbNullString) = "COUNT" Then
                        .edittype = 7
                    Else
                        .edittype = rs.Tables("BASE").Rows(i)("edittype")
                    End If
                    .PCFile = rs.Tables("BASE").Rows(i)("PCFile")
                End If

            End With
            ' A duplicate location key makes Add raise. ErrorHandler then shows the message and
            ' ends the sub, so the later rows are never added.
            mcol.Add(IRFPAI_vars, UCase(Trim(IRFPAI_vars.location)))
            IRFPAI_vars = Nothing
        Next

        rs.Dispose()
        Exit Sub

ErrorHandler:
        MsgBox(Err.Description)

    End Sub

#Region "IRF_PAI Date Compares"

    ''' <summary>
    ''' Returns no value. Its result is whatever Build_Error_Collection appends to
    ''' loc_IRFPAI_error_set.
    ''' </summary>
    Public Function Compare_IRF_PAI_Dates(ByVal locexportdatastring As String, _
                                ByVal currentcase As String, _
                                ByRef module_data_conn As String, _
                                ByVal module_name As String, _
                                ByVal IRFPAI_vars As Collection, _
                                ByVal loc_IRFPAI_error_set As Collection)

        On Error Resume Next

        Dim locprevious_date As String
        Dim loctest_date As String
        Dim rs_utility_tracks As DataSet
        Dim locHRR As String
        Dim i As Integer

        ' Fields 12 and 40 are cut from the export string at the positions BuildIRF_PAIVars
        ' assigned. Each is read as YYYYMMDD and rearranged into MM/DD/YYYY so that IsDate and
        ' CDate can parse it.
        locprevious_date = Mid(locexportdatastring, _
                                IRFPAI_vars.Item("12").StartPos, _
                                IRFPAI_vars.Item("12").length)
        locprevious_date = Mid(locprevious_date, 5, 2) & "/" & _
                            Mid(locprevious_date, 7, 2) & "/" & _
                            Mid(locprevious_date, 1, 4)
        loctest_date = Mid(locexportdatastring, _
                                IRFPAI_vars.Item("40").StartPos, _
                                IRFPAI_vars.Item("40").length)
        loctest_date = Mid(loctest_date, 5, 2) & "/" & _
                            Mid(loctest_date, 7, 2) & "/" & _
                            Mid(loctest_date, 1, 4)

        ' get hrrCMS id of current case
        locHRR = Mid(currentcase, 1, InStr(currentcase, "-") - 1)

        ' If either current date fails IsDate, no query runs and no error is added.
        If IsDate(locprevious_date) And IsDate(loctest_date) Then
            ' "%" is the wildcard for this LIKE, and quotes are doubled. The current case,
            ' corrected rows and corr_num 99 are excluded.
            rs_utility_tracks = Transaction.OpenRecordset("select irf12, irf40, irf13 from " & module_name & _
                                                          " where qid like '" & Replace(locHRR, "'", "''") & _
                                                          "-%' and qid <> '" & Replace(currentcase, "'", "''") & _
                                                          "' and corrected is null and corr_num <> '99'", _
                                                        module_data_conn)
            If rs_utility_tracks.Tables("BASE").Rows.Count > 0 Then
                For i = 0 To rs_utility_tracks.Tables("BASE").Rows.Count - 1
                    With rs_utility_tracks.Tables("BASE").Rows(i)
                        ' Stored rows that lack either date are ignored.
                        If IsDate(.Item("irf12") & vbNullString) And IsDate(.Item("irf40") & vbNullString) Then
                            ' Field 12 is flagged when it falls inside a stored span, with the
                            ' start inclusive and the end exclusive. For a stored span of days 10
                            ' to 20, a value of 10 or 15 is flagged but 20 is not.
                            If CDate(locprevious_date) >= CDate(.Item("irf12")) And _
                               CDate(locprevious_date) < CDate(.Item("irf40")) Then
                                Build_Error_Collection("12", IRFPAI_vars.Item("12").ExportOrder, _
                                               "Value conflicts with previous dates of " & _
                                               Trim(.Item("irf13") & vbNullString) & _
                                               " assessment for this patient.", _
                                               "ERROR", loc_IRFPAI_error_set, _
                                               IRFPAI_vars.Item("12").location, IRFPAI_vars.Item("12").form_desc)
                            End If
                            ' Field 40 is flagged when it lies after the stored start and either
                            ' falls within the stored span or the current span began before the
                            ' stored one. With a stored span of 10 to 20, a current span of 5 to
                            ' 25 is flagged even though 25 is outside the stored span.
                            If CDate(loctest_date) > CDate(.Item("irf12")) And _
                               (CDate(loctest_date) <= CDate(.Item("irf40")) Or _
                                CDate(locprevious_date) < CDate(.Item("irf12"))) Then
                                Build_Error_Collection("40", IRFPAI_vars.Item("40").ExportOrder, _
                                               "Value conflicts with previous dates of " & _
                                               Trim(.Item("irf13") & vbNullString) & _
                                               " assessment for this patient.", _
                                               "ERROR", loc_IRFPAI_error_set, _
                                               IRFPAI_vars.Item("40").location, IRFPAI_vars.Item("40").form_desc)
                            End If
                        End If
                    End With
                Next
            End If
            rs_utility_tracks.Dispose()
        End If

    End Function


#End Region

    ''' <summary>
    ''' Ten-character strings have characters 7 to 10 read as the year. If Val gives 0 to 99, the
    ''' result is False before IsDate is tried. This includes strings where those characters are not
    ''' digits and Val returns 0, or where only a leading digit is read.
    ''' </summary>
    Public Function CustomIsDate(ByVal datestr As String) As Boolean

        On Error Resume Next

        If Len(datestr) = 10 Then
            Dim locyear As Integer

            locyear = Val(Mid(datestr, 7, 4))
            If Not (locyear >= 0 And locyear <= 99) Then
                CustomIsDate = IsDate(datestr)
            Else
                CustomIsDate = False
            End If
        Else
            CustomIsDate = IsDate(datestr)
        End If


    End Function

    Public Function QualifyPath(ByVal cDir As String) As String
        ' Purpose:      Adds a backslash to the end of a string if there is not one there already.
        ' Example:      sFile = QualifyPath(App.Path) & "MyFile.txt"
        On Error GoTo QualifyPathErr

        ' An empty cDir makes Mid start at position 0, which raises. The handler then returns an
        ' empty string rather than a lone backslash.
        QualifyPath = cDir & IIf(Mid(cDir, Len(cDir), 1) = "\", vbNullString, "\")

        Exit Function
QualifyPathErr:
        QualifyPath = vbNullString
    End Function


End Module
