' Builds the line-by-line content of a printable form report by pairing dictionary screen
' definitions with values cut from a fixed-width export string. GenerateModuleFormReports makes up
' to four passes and queries the screenset's fields in screen and field order. For each field it
' looks up the start and length, gets the value through Build_Datastring, and appends
' clsFormReport items via Build_Report_Form_Collection. It runs on a BackgroundWorker, reporting
' progress per row and leaving its row loop when cancellation is requested. Build_Header and
' Build_Footer fill separate collections: the header from fixed positions of the same export
' string, and the footer from facility details.
Imports ADODB
Module basModuleFormReport
    Public Function GenerateModuleFormReports(ByVal n As clsFormReportArgs, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Collection
        ' formRptColl receives clsFormReport items in print order and is returned when the section
        ' loop finishes, including after a cancellation.
        Dim formRptColl As New Collection, i As Integer       'holds PRINTSETdata
        Dim tSQL1 As String, tsql2 As String, locPassSCR As String, duplicate_loc_line As Boolean, locSavfld As String
        Dim Screenset As ADODB.Recordset, Screenstbl As DataSet  'CHG05/31/2001
        Dim lctable As String  'CHGDLG06/04/2002
        Dim loccmtline_cnt As Integer, ctr As Integer, locstr As String, locarr() As String
        Dim locscrname As String, locarchfld As String, limstart As Integer, limlength As Integer, locCHKlstcnt As Integer
        Dim q As Integer, p As Integer, locFld As String, locScreenRs As ADODB.Recordset, x As Integer, varcoll As Collection, dupvarstring As Boolean
        Dim loc_tot_screens As Integer, varcntr As Integer   'CHGD02/28/2003
        Dim locVarType As String, locline As String, locFldVal As String, loc_fsave As String, locCntlScr As ADODB.Recordset  'CHGD06/04/2002
        Dim chmxcnt As Integer, screen_prefix As String, varsavtxt() As String, vartxt As String, varsavval As String
        Dim locscrtitle As String, Prev_Varstring As String, prev_locfield As String
        Dim lcnt As Integer, locVarString As String, locscrset As String, locScrCnt As Integer, locMnxVal As Integer '-030E  'CHGD10/01/2002
        Dim locFinVar As String = Nothing   'CHGD10/01/2002
        Dim j As Integer
        Dim locVarValue As String
        Dim startValue As Integer = 0
        Dim Do_Screen As Boolean

        ' locscrname holds the previous row's screen name, so starting it empty makes the first
        ' kept row open a screen header.
        tSQL1 = vbNullString : locscrname = vbNullString
        locFldVal = vbNullString
        ' The result stays Nothing unless the section loop runs to its end, so the early exit at
        ' the screen pass returns Nothing rather than a partial collection.
        GenerateModuleFormReports = Nothing

        ' Loop thru designated tables to get the ExportString Data
        On Error GoTo DB_ERROR

        ' A pass whose locscrset stays "NONE;" is skipped; any other value runs the query. A
        ' disabled pass 1 to 3 keeps "NONE;", and pass 4 joins ScreenArr, so {"A","B"} becomes
        ' "A;B;".
        For i = 1 To 4
            locscrset = "NONE;"
            If i = 1 And n.DoFacility Then
                'get and write facility section to the file
                Do_Screen = True
                locscrset = Nothing
            ElseIf i = 2 And n.DoPatient Then
                'get and write patient/assessment info to the file
                Do_Screen = True
                locscrset = Nothing
            ElseIf i = 3 And n.DoSystem Then
                'get and write system section to the file
                Do_Screen = True
                locscrset = vbNullString
            ElseIf i = 4 Then
                'get and write screen info to file
                'now set up the collection of variables
                locscrset = vbNullString
                ' Each entry gets a trailing semicolon, so a single entry "NONE" yields "NONE;"
                ' and the screen pass is skipped, while "ALL" yields "ALL;", which keeps every
                ' screen.
                For p = 0 To UBound(n.ScreenArr)
                    locscrset = locscrset & n.ScreenArr(p) & ";"
                Next p
                If locscrset <> "NONE;" Then Do_Screen = True
            End If

            ' Do_Screen is never reset inside the loop, so this exit happens only when no earlier
            ' pass was enabled and the screen list is "NONE;".
            If i = 4 And Do_Screen = False Then Exit Function
            'If not doing screensection then drop out


            If locscrset <> "NONE;" Then
                ' Returns screen, titles, edit type, the option list (fielddata) and option values
                ' (fieldvalue), ordered by screen order then field order so the rows of one screen
                ' are adjacent.
                tSQL1 = "SELECT master.fieldname as thefieldname, master.fieldtitle as thefieldtitle, master.memotitle as thememotitle," &
                        " master.edittype as theedittype, SCREENLEVEL_XWALKTEST.screenname as thescreen, SCREENLEVEL_XWALKTEST.fieldtitle as thescreentitle," &
                        " fielddata, fieldvalue FROM "
                tSQL1 = tSQL1 & "(((SCREENSETS INNER JOIN SCREENLEVEL_XWALKTEST ON SCREENSETS.SCREENSETNAME = SCREENLEVEL_XWALKTEST.SCREENSETNAME) "
                tSQL1 = tSQL1 & " INNER JOIN VIEWS ON SCREENLEVEL_XWALKTEST.SCREENNAME = VIEWS.SCREENNAME) "
                tSQL1 = tSQL1 & " INNER JOIN MASTER ON VIEWS.fieldname=master.fieldname)   "
                ' Doubling single quotes keeps the screenset name inside the SQL string literal.
                tSQL1 = tSQL1 & " WHERE screensets.screensetname='" & Replace(n.ScreensetName & vbNullString, "'", "''") & "' "
                tSQL1 = tSQL1 & " ORDER BY screenlevel_xwalktest.order,views.order;"

                Screenstbl = Transaction.OpenRecordset(tSQL1, ModuleDictConn)
                lcnt = 0

                For j = 0 To Screenstbl.Tables("BASE").Rows.Count - 1
                    ' Exit For leaves only the row loop; later passes still open their query but
                    ' stop at their first row, and the lines gathered so far are still returned.
                    If worker.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else
                        ' Perform a time consuming operation and report progress.


                        With Screenstbl.Tables("BASE").Rows(j)

                            Dim rsNext As DataSet
                            ' Layout rows give each field's start and length in the export string;
                            ' the ascending checklistcnt sort puts the row with count 1 first,
                            ' which the checklist branch relies on.
                            tSQL1 = "SELECT strt,len,checklistcnt FROM irf_d100 WHERE fieldname = '" & Replace(.Item("thefieldname") & vbNullString, "'", "''") & "' ORDER BY checklistcnt ASC"
                            rsNext = Transaction.OpenRecordset(tSQL1, ModuleDictConn)
                            ' Mid takes at most five characters, so a shorter field name is used
                            ' whole.
                            screen_prefix = Mid(.Item("thefieldname"), 1, 5)



                            ' Wrapping both sides in semicolons matches whole entries only: with
                            ' locscrset "A;B;", ";A;B;" contains ";B;" so screen B is kept, but a
                            ' screen named "AB" is not.
                            If screen_prefix <> "CMG" And (locscrset = "ALL;" Or InStr(";" & locscrset, ";" & .Item("thescreen") & ";") > 0) Then

                                ' Because rows are grouped by screen and locscrname is updated on
                                ' every row, one "S" header line is emitted each time the screen
                                ' changes.
                                If locscrname <> .Item("thescreen") & vbNullString Then
                                    Build_Report_Form_Collection(formRptColl, .Item("thescreentitle") & vbNullString, "S", False, False, False, vbNullString)
                                    worker.ReportProgress(startValue, "Processing screen " + Trim(.Item("thescreentitle") & vbNullString))
                                End If

                                'CHGM10/03/2001

                                locline = vbNullString

                                ' Only the first layout row sets the plain value; a field with no
                                ' layout row stays blank, except IRF5B, which shows the patient
                                ' id.
                                If rsNext.Tables("BASE").Rows.Count > 0 Then
                                    If rsNext.Tables("BASE").Rows(0).Item("strt") & vbNullString <> vbNullString Then
                                        locline = Build_Datastring(n.ExportString, rsNext.Tables("BASE").Rows(0).Item("strt"), rsNext.Tables("BASE").Rows(0).Item("Len"), .Item("theedittype"), .Item("fieldvalue") & vbNullString)
                                    End If
                                Else
                                    If Trim(.Item("thefieldname") & vbNullString) = "IRF5B" Then
                                        locline = n.PatientId
                                    End If
                                End If

                                locline = Trim(locline)

                                ' Edit type 2 is handled as a checklist and 1 as a radio group;
                                ' any other type prints one title line carrying its value.
                                If .Item("theedittype") = 2 Then
                                    'checklist
                                    If rsNext.Tables("BASE").Rows.Count > 0 Then
                                        For p = 0 To rsNext.Tables("BASE").Rows.Count - 1
                                            ' The count-1 row writes the group title when there
                                            ' are two or more options, resets chmxcnt and saves
                                            ' its own value with the option ParseChar picks for
                                            ' locChkLstCnt - 1. Each later row writes the next
                                            ' option, starting at index 0, with the value from its
                                            ' own position.
                                            If rsNext.Tables("BASE").Rows(p).Item("checklistcnt") = 1 Then
                                                locChkLstCnt = Share.CountFor(.Item("fielddata"), ";")
                                                If locChkLstCnt > 1 Then
                                                    ' The title is the memo title, falling back to the
                                                    ' field title when the memo title is blank; a blank
                                                    ' line type marks a title or plain field line.
                                                    Build_Report_Form_Collection(formRptColl, IIf(Trim(.Item("thememotitle") & vbNullString) = vbNullString, .Item("thefieldtitle") & vbNullString, .Item("thememotitle")), vbNullString, False, False, False, vbNullString)
                                                End If
                                                chmxcnt = 1
                                                locFinVar = Share.ParseChar(.Item("fielddata"), locChkLstCnt - 1, ";")   'CHGD10/01/2002
                                                locFldVal = locline
                                            Else
                                                locline = vbNullString  'CHGD09/19/2002
                                                If rsNext.Tables("BASE").Rows(p).Item("strt") & vbNullString <> vbNullString Then
                                                    locline = Build_Datastring(n.ExportString, rsNext.Tables("BASE").Rows(p).Item("strt"), rsNext.Tables("BASE").Rows(p).Item("Len"), .Item("theedittype"), .Item("fieldvalue") & vbNullString)
                                                End If
                                                locline = Trim(locline)
                                                Build_Report_Form_Collection(formRptColl, Share.ParseChar(.Item("fielddata"), chmxcnt - 1, ";") & vbNullString, "T", False, False, False, locline)
                                                chmxcnt = chmxcnt + 1
                                            End If
                                        Next p


                                        ' The pair saved by the count-1 row is written last;
                                        ' chmxcnt, locFinVar and locFldVal are set only by that
                                        ' row, so without one they keep the previous field's
                                        ' values.
                                        Build_Report_Form_Collection(formRptColl, locFinVar, "T", False, False, False, locFldVal)


                                        'now write out actual line
                                    End If  'chkbll.eof = False
                                Else
                                    If .Item("theedittype") = 1 Then
                                        'radio
                                        If rsNext.Tables("BASE").Rows.Count > 0 Then

                                            ' For radio groups locline holds, as text, the
                                            ' position of the chosen option that Build_Datastring
                                            ' found.
                                            locChkLstCnt = Share.CountFor(.Item("fielddata"), ";")
                                            'now write out the value of each entry
                                            If locChkLstCnt > 1 Then
                                                Build_Report_Form_Collection(formRptColl, IIf(Trim(.Item("thememotitle") & vbNullString) = vbNullString, .Item("thefieldtitle") & vbNullString, .Item("thememotitle")), vbNullString, False, False, False, vbNullString)
                                            End If


                                            For q = 0 To locChkLstCnt - 1
                                                ' Str puts a leading space before non-negative
                                                ' numbers, hence the Trim; with locline "1", only
                                                ' option 1 gets the value "1" and every other option
                                                ' gets Nothing.
                                                Build_Report_Form_Collection(formRptColl, Share.ParseChar(.Item("fielddata"), q, ";") & vbNullString, "T", False, False, False, IIf(Trim(Str(q) & vbNullString) = locline, "1", Nothing))
                                            Next q

                                        End If  'chkbll.eof = False
                                    Else
                                        'all other types
                                        Build_Report_Form_Collection(formRptColl, IIf(Trim(.Item("thememotitle") & vbNullString) = vbNullString, .Item("thefieldtitle") & vbNullString, .Item("thememotitle")), vbNullString, False, False, False, locline)
                                    End If
                                End If
                            End If
                            ' Appending vbNullString turns a DBNull column into an empty string;
                            ' these run for every row, kept or filtered, so the screen-change
                            ' check always compares with the row just before.
                            locarchfld = .Item("thefieldname") & vbNullString
                            locscrname = .Item("thescreen") & vbNullString
                            rsNext.Dispose()
                        End With
                        ' Uses the count before incrementing. For example, 50 of 200 rows gives 25.
                        ' lcnt restarts at zero for each pass.
                        startValue = CInt(lcnt / Screenstbl.Tables("BASE").Rows.Count * 100)
                        worker.ReportProgress(startValue)
                        lcnt = lcnt + 1
                    End If
                Next j
                Screenstbl.Dispose()


            End If  'locscrset<>"NONE;"
        Next i

        GenerateModuleFormReports = formRptColl
        Exit Function

' Resume Next continues with the statement after the one that failed, so each failure shows its
' own message box and the loops go on rather than ending the report.
DB_ERROR:
        Share.MsgBox(Err.Description, MessageBoxIcon.Hand)
        Resume Next
    End Function
    ''' <summary>
    ''' Wraps one report line in a clsFormReport and appends it. The line type is "S" for a screen
    ''' header, "T" for an option or checklist entry, and blank for a title or plain field line;
    ''' every call here passes False for bold, title and subtitle.
    ''' </summary>
    Private Sub Build_Report_Form_Collection(ByRef locColl As Collection, ByVal instring As String,
                                             ByVal linetype As String, ByVal isbold As Boolean,
                                             ByVal istitle As Boolean, ByVal issubtitle As Boolean, ByVal hasvalueof As String)
        On Error Resume Next
        Dim locfvar As New clsFormReport

        With locfvar
            .VariableText = instring
            .VariableValue = hasvalueof
            .IsBold = isbold
            .IsTitle = istitle
            .IsSubtitle = issubtitle
            .VarType = linetype
        End With
        locColl.Add(locfvar)

    End Sub
    Private Sub BuildReport(ByVal datastring As String, ByVal rptcoll As Collection, ByVal screensetname As String, ByVal dictionary_connectstring As String, ByVal dictionary_version As String, ByVal screenarray() As String, ByVal report_facility As Boolean, ByVal report_patient As Boolean, ByVal report_system As Boolean, ByVal patient_id As String)

    End Sub
    ''' <summary>
    ''' Slices fieldlength characters at the 1-based fieldstart of the export string and formats
    ''' them by edit type; a blank date or an unmatched radio value leaves the result Nothing.
    ''' </summary>
    Private Function Build_Datastring(ByVal locdatastring As String, ByVal fieldstart As Integer, ByVal fieldlength As Integer, ByVal edittype As Integer, ByVal fieldvalue As String) As String
        'module product creates a string that can be used to fill in the report.  This can be used to flag
        'what is or isn't used for trending, etc.
        Dim locvalue As String, locv As String, z_x As Integer, locSaveVal As String
        Dim locdatavalue As Integer, locchar As String
        Dim cnt As Integer
        Dim locfld As String

        locSaveVal = vbNullString

        On Error Resume Next
        ' Mid returns a shorter or empty string when the slice runs past the end of the export
        ' string.
        locfld = Mid(locdatastring, fieldstart, fieldlength)
        If edittype = 10 Then
            'date field
            If Trim(locfld) <> vbNullString Then
                ' The slice is read as YYYYMMDD and rearranged to MM/DD/YYYY.
                Build_Datastring = Mid(locfld, 5, 2) & "/" & Mid(locfld, 7, 2) & "/" & Mid(locfld, 1, 4)
            End If
        Else
            If edittype = 1 Then
                'radio
                For locdatavalue = 1 To Len(fieldvalue)
                    locchar = Mid(fieldvalue, locdatavalue, 1)
                    If locchar = ";" Then
                        If locfld = locSaveVal Then
                            Build_Datastring = Trim(Str(cnt))
                            Exit Function
                        Else
                            cnt = cnt + 1
                            locSaveVal = vbNullString
                        End If
                    Else
                        locSaveVal = locSaveVal & locchar
                    End If
                Next locdatavalue

            Else
                ' Other edit types return the raw slice with its padding; callers trim it where
                ' they need to.
                Build_Datastring = locfld
            End If
        End If

    End Function

    ''' <summary>
    ''' Fills one clsFormHeader from fixed positions of the export string and appends it; an empty
    ''' export string adds nothing to headercoll.
    ''' </summary>
    Public Sub Build_Header(ByVal datastring As String, ByRef headercoll As Collection, ByVal locCorrNum As String, ByVal patient_id As String)
        Dim locStr As String
        Dim lochdr As clsFormHeader

        On Error GoTo DB_ERROR
        If datastring = vbNullString Then Exit Sub

        lochdr = New clsFormHeader

        ' Edit type 18 matches neither the date nor the radio branch, so these fields come back as
        ' raw, untrimmed slices, while type 10 reformats an eight-character date.
        locStr = Build_Datastring(datastring, 258, 18, 18, vbNullString)
        lochdr.LastName = locStr

        locStr = Build_Datastring(datastring, 246, 12, 18, vbNullString)
        lochdr.FirstName = locStr

        locStr = Build_Datastring(datastring, 284, 9, 18, vbNullString)
        lochdr.SSN = locStr

        locStr = Build_Datastring(datastring, 307, 8, 10, vbNullString)
        lochdr.AdmissionDate = locStr

        locStr = Build_Datastring(datastring, 604, 8, 10, vbNullString)
        lochdr.DischargeDate = locStr

        locStr = Build_Datastring(datastring, 315, 8, 10, vbNullString)
        lochdr.AsmtRefDate = locStr

        locStr = Build_Datastring(datastring, 754, 10, 18, vbNullString)
        lochdr.CMG = locStr

        locStr = Build_Datastring(datastring, 764, 10, 18, vbNullString)
        lochdr.CMGVer = locStr

        lochdr.AsmtCorrNum = locCorrNum
        lochdr.PatientID = patient_id

        headercoll.Add(lochdr)
        lochdr = Nothing

        Exit Sub

' Resume Next lets a failing step be skipped so the rest of the header is still built.
DB_ERROR:
        Resume Next
    End Sub

    ''' <summary>
    ''' Copies the facility name and provider number into a clsFormFooter and appends it to the
    ''' caller's collection.
    ''' </summary>
    Public Sub Build_Footer(ByRef footercoll As Collection, ByVal facility_name As String, ByVal facility_medicare_provider As String)
        Dim locfoot As New clsFormFooter

        On Error Resume Next
        With locfoot
            .FacName = facility_name
            .FacMdcrProv = facility_medicare_provider
        End With
        footercoll.Add(locfoot)
    End Sub
End Module
