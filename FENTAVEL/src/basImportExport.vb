Option Strict Off
Option Explicit On

Imports System.IO
Imports FENTAVEL.Share


''' <summary>
''' Holds the shared routines that read a fixed-width IRF-PAI text file line by line. ErrorCheckFile
''' only checks the file and writes a report. ImportFromFile validates each line and passes it
''' through ProcessValidIRFPAIString, PriorAsmtMatch, AsmtIsDupe and
''' Build_IRFPAI_Import_Data_From_Rset into the module table.
''' </summary>
Module basImportExport
    Public suppress_messages As Boolean

#Region "IRF-PAI name constants"
    ''' <summary>
    ''' The _CRLF length is two characters longer than the plain record length.
    ''' </summary>
    Public Const IRFPAISTRINGLENGTH As Integer = 1258
    Public Const IRFPAISTRINGLENGTH_CRLF As Integer = 1260
    ''' <summary>
    ''' Two-character record-type codes. The first two characters of each input line are compared
    ''' with these to choose header, assessment body, inactivation or trailer handling.
    ''' </summary>
    Public Const IRFPAIHEADER As String = "A2"
    Public Const IRFPAIBODY As String = "B2"
    Public Const IRFPAIINACTIVATION As String = "X2"
    Public Const IRFPAITRAILER As String = "Z2"
#End Region


    ''' <summary>
    ''' Checks every line of n.ImportFile without touching the database and writes the findings to
    ''' ASMTERRS.TXT in the import folder. Progress and cancellation go through the BackgroundWorker
    ''' passed in.
    ''' </summary>
    Public Function ErrorCheckFile(ByVal n As clsImportArgs, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Collection
        On Error GoTo errh
        Dim locerrorcol As Collection
        Dim i As Integer
        Dim js As Integer
        Dim loc_line As String
        Dim i_fso As New IRF_PAI_Validation.clsIRFPAIValidate
        Dim loc_name As String
        Dim locerrfile As StreamWriter
        Dim err_msg As String
        Dim sa As StreamReader
        Dim perc_complete As Integer
        Dim records As Integer



        loc_line = Nothing
        loc_name = Nothing
        err_msg = Nothing
        locerrorcol = Nothing
        perc_complete = 0

        ' The first pass only counts lines so that progress can be shown as a percentage. The
        ' reader is then closed and reopened so the second pass starts again at the first line.
        sa = New StreamReader(n.ImportFile)
        records = 0
        While Not sa.EndOfStream
            loc_line = sa.ReadLine()
            records += 1
        End While
        sa.Close()

        ' The old report is deleted before a new writer is opened, so the file holds only this
        ' run's results. File.Delete does not raise an error when the file does not exist.
        File.Delete(QualifyPath(My.MySettings.Default.ImportPath) & "ASMTERRS.TXT")
        sa = New StreamReader(n.ImportFile)
        locerrfile = New StreamWriter(QualifyPath(My.MySettings.Default.ImportPath) & "ASMTERRS.TXT")

        i = 0

        With n
            While Not sa.EndOfStream
                ' Cancellation is checked before each line. Setting e.Cancel makes the closing
                ' summary say "cancelled" and lets the worker report a cancelled run.
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit While
                End If

                i += 1

                loc_line = sa.ReadLine()

                ' A fresh validator is created for each line, so no state carries over from the
                ' previous record.
                i_fso = New IRF_PAI_Validation.clsIRFPAIValidate

                ' The structural check runs first. Only lines that pass it get the detailed
                ' per-type checks; a failing line instead writes the err_msg that the validator
                ' filled in.
                If i_fso.IsValidIRFPAIString2(loc_line, i, err_msg, n.SkipHeader, Public_SAPI) Then
                    ' A new collection for each line keeps errors from earlier lines from being
                    ' written again under this one.
                    locerrorcol = Nothing
                    locerrorcol = New Collection

                    Select Case Mid(loc_line, 1, 2)
                        Case IRFPAIBODY
                            ' The label depends on the correction-number field: "00" gives
                            ' "Original", anything else gives "Modification". It is followed by
                            ' the text of field 5A. Each field's width is endpos - startpos + 1,
                            ' so a field from 10 to 11 yields two characters.
                            loc_name = IIf(Mid$(loc_line, IRFPAI_vars("CORRECTION_NUM").startpos, (IRFPAI_vars("CORRECTION_NUM").endpos - _
                                IRFPAI_vars("CORRECTION_NUM").startpos) + 1) = "00", "Original", "Modification") & " assessment for " & _
                                Mid$(loc_line, IRFPAI_vars("5A").startpos, (IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos) + 1)

                            worker.ReportProgress(perc_complete, "Processing " & loc_name)


                            'CALL THE CODE TO ERROR CHECK THE LINE AND ADD THE IDENTIFIED ERRORS TO THE LOCERRORCOL VARIABLE/COLLECTION
                            'CODE WILL NEXT DISPLAY THE ERRORS FROM LOCERRORCOL
                            i_fso.Errorcheck_IRFPAI_Ver2(loc_line, IRFPAI_vars, locerrorcol, True, True, My.MySettings.Default.showWarningMessages, True, n.IgnoreData, False)

                            ' Each collected error object's errorstring is written under a heading
                            ' that gives the record name and i, the 1-based count of lines read so
                            ' far.
                            If locerrorcol.Count > 0 Then
                                locerrfile.WriteLine("Error(s) occurred for an assessment record - " & loc_name & " at line " & Trim(Str(i)) & ":")
                                For js = 1 To locerrorcol.Count
                                    locerrfile.WriteLine(locerrorcol(js).errorstring)
                                Next
                            End If
                        Case IRFPAIHEADER
                            loc_name = "Header"

                            worker.ReportProgress(perc_complete, "Processing " & loc_name)

                            i_fso.Errorcheck_IRFPAI_Header(loc_line, IRFPAI_header_vars, locerrorcol, False)
                            If locerrorcol.Count > 0 Then
                                locerrfile.WriteLine("Error(s) occurred for a header record at line " & Trim(Str(i)) & ":")
                                For js = 1 To locerrorcol.Count
                                    locerrfile.WriteLine(locerrorcol(js).errorstring)
                                Next
                            End If
                        Case IRFPAITRAILER
                            loc_name = "Trailer"

                            worker.ReportProgress(perc_complete, "Processing " & loc_name)

                            ' The trailer check also receives i, the number of lines read up to
                            ' and including the trailer.
                            i_fso.Errorcheck_IRFPAI_Trailer(i, loc_line, IRFPAI_trailer_vars, locerrorcol, False)
                            If locerrorcol.Count > 0 Then
                                locerrfile.WriteLine("Error(s) occurred for a trailer record at line " & Trim(Str(i)) & ":")
                                For js = 1 To locerrorcol.Count
                                    locerrfile.WriteLine(locerrorcol(js).errorstring)
                                Next
                            End If
                        ' Inactivation lines only report progress here; no detailed check runs and
                        ' nothing is written for them.
                        Case IRFPAIINACTIVATION
                            loc_name = "Inactivation request for patient " & Mid$(loc_line, IRFPAI_vars("5A").startpos, _
                                (IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos) + 1)

                            worker.ReportProgress(perc_complete, "Processing " & loc_name)
                        Case Else

                    End Select
                Else
                    locerrfile.WriteLine(err_msg)
                End If


                perc_complete = (i / records) * 100

                worker.ReportProgress(perc_complete)

            End While
        End With

        i_fso = Nothing
        locerrorcol = Nothing

        ' The final line records whether the run finished or was cancelled, with the number of
        ' lines read.
        If Not e.Cancel Then
            locerrfile.WriteLine("Error check complete.  Records checked:  " & Trim(Str(i)))
        Else
            locerrfile.WriteLine("Error check cancelled.  Records checked:  " & Trim(Str(i)))
        End If
        locerrfile.Close()
        sa.Close()

        Exit Function

errh:
        MsgBox(Err.Description, MessageBoxIcon.Error)

    End Function

    ''' <summary>
    ''' Imports n.ImportFile record by record through the same counting pass and per-line validation
    ''' as ErrorCheckFile. Valid lines go to ProcessValidIRFPAIString, and the user is asked whether
    ''' to go on after each invalid line.
    ''' </summary>
    Public Function ImportFromFile(ByVal n As clsImportArgs, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Collection
        On Error GoTo errh
        Dim j As Integer
        Dim ncount As Integer
        Dim err_msg As String = Nothing
        Dim loc_line As String
        Dim i_fso As New IRF_PAI_Validation.clsIRFPAIValidate
        Dim chkval As Boolean
        Dim AssessmentType As String
        Dim loc_name As String = Nothing
        Dim perc_complete As Integer
        Dim records As Integer
        Dim sa As StreamReader
        Dim PID As String

        perc_complete = 0
        sa = New StreamReader(n.ImportFile)
        records = 0

        ' This counting pass only sizes the progress percentage; the file is read again from the
        ' start below.
        While Not sa.EndOfStream
            loc_line = sa.ReadLine()
            records += 1
        End While

        sa.Close()
        sa = New StreamReader(n.ImportFile)
        ncount = 0
        j = 0

        While Not sa.EndOfStream

            If worker.CancellationPending Then
                e.Cancel = True
                Exit While
            End If

            ncount += 1
            loc_line = sa.ReadLine()

            i_fso = New IRF_PAI_Validation.clsIRFPAIValidate
            ' ncount is the 1-based line number passed to the validator and used for progress.
            If i_fso.IsValidIRFPAIString2(loc_line, ncount, err_msg, n.SkipHeader, Public_SAPI) Then

                ' This block only sets the progress label. A line with an unknown type code gets
                ' no label, and loc_name keeps its previous value.
                Select Case Mid(loc_line, 1, 2)
                    Case IRFPAIBODY
                        loc_name = IIf(Mid$(loc_line, IRFPAI_vars("CORRECTION_NUM").startpos, (IRFPAI_vars("CORRECTION_NUM").endpos - IRFPAI_vars("CORRECTION_NUM").startpos) + 1) = "00", "Original", "Modification") & " assessment for " & _
                            Mid$(loc_line, IRFPAI_vars("5A").startpos, (IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos) + 1)
                        worker.ReportProgress(perc_complete, "Processing " & loc_name)
                    Case IRFPAIHEADER
                        loc_name = "Header"
                        worker.ReportProgress(perc_complete, "Processing " & loc_name)
                    Case IRFPAITRAILER
                        loc_name = "Trailer"
                        worker.ReportProgress(perc_complete, "Processing " & loc_name)
                    Case IRFPAIINACTIVATION
                        loc_name = "Inactivation request for patient " & Mid$(loc_line, IRFPAI_vars("5A").startpos, (IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos) + 1)
                        worker.ReportProgress(perc_complete, "Processing " & loc_name)
                End Select

                AssessmentType = "Importing " & loc_name
                ' Header lines are handed to Compare_And_Update_Facility before
                ' ProcessValidIRFPAIString sees them.
                If Mid(loc_line, 1, 2) = IRFPAIHEADER Then
                    Call Compare_And_Update_Facility(loc_line)
                End If

                ' For body lines, IRFPAI_vars is filled from this line before
                ' ProcessValidIRFPAIString runs, because that function and
                ' Build_IRFPAI_Import_Data_From_Rset read each item's .data from the shared
                ' collection.
                If Mid(loc_line, 1, 2) = IRFPAIBODY Then
                    'CALL BASE ROUTINE TO PARSE THE IRF-PAI STRING AND PUT VALUES INTO ARRAY
                    i_fso.Init_ArrayData_from_1260String(loc_line, IRFPAI_vars, Public_SAPI)
                    'IDENTIFY PATIENT OR ADD PATIENT IF IRF-PAI ITEM 4_PRID_NUM NOT FOUND
                    PID = Identify_Patient_Or_Add(IRFPAI_vars, n.WarnNewPat)
                Else
                    ' Non-body lines carry no patient ID. For an inactivation, PriorAsmtMatch
                    ' later takes the ID from the matched record's qid.
                    PID = Nothing
                End If

                i_fso = Nothing



                ' The flags in n choose which warnings appear, whether the stored status becomes
                ' exported, and whether a mismatched correction number is renumbered or rejected.
                chkval = ProcessValidIRFPAIString(loc_line, n.WarnNewPat, n.WarnMod, n.WarnInact, n.ExpStatus, n.IncCorrNum, err_msg, PID, n.IgnoreData)

                ' ProcessValidIRFPAIString also returns True for header and trailer lines, so only
                ' body and inactivation lines are counted as imported.
                If chkval Then
                    If (Mid(loc_line, 1, 2) = IRFPAIBODY) Or (Mid(loc_line, 1, 2) = IRFPAIINACTIVATION) Then
                        j = j + 1
                    End If
                End If

            Else
                i_fso = Nothing
                ' Answering anything but Yes ends the import at once, and no summary message is
                ' shown.
                If Not MsgBox(err_msg & "Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Exit Function
                End If
            End If


            perc_complete = (ncount / records) * 100

            worker.ReportProgress(perc_complete)

        End While

        sa.Close()

        If Not e.Cancel Then
            ' The summary gives lines read (ncount) and imported records (j); these differ when
            ' header, trailer or rejected lines are present.
            MsgBox("Import complete." & vbNewLine & "Records processed:  " & Trim(Str(ncount)) & vbNewLine & "Records imported:  " & Trim(Str(j)), MessageBoxIcon.Error)
        Else
            MsgBox("Import cancelled." & vbNewLine & "Records processed:  " & Trim(Str(ncount)) & vbNewLine & "Records imported:  " & Trim(Str(j)), MessageBoxIcon.Error)
        End If

        i_fso = Nothing

        Exit Function

errh:
        MsgBox("Error in ImportFromFile:  " & Err.Description, MessageBoxIcon.Error)

    End Function

    ''' <summary>
    ''' Imports one validated line. Header, trailer and unknown types need no database work and
    ''' return True. Body and inactivation lines may first be matched to a prior exported
    ''' assessment, are error-checked, inserted as a new row, and then filled in through
    ''' Build_IRFPAI_Import_Data_From_Rset. The result is True only when the end label is reached;
    ''' every early exit returns False.
    ''' </summary>
    Public Function ProcessValidIRFPAIString(ByVal locdatastring As String, ByVal ShowPatientWarnings As Boolean, ByVal ShowCorrWarn As Boolean, ByVal ShowInactWarn As Boolean, _
                                             ByVal AssignExported As Boolean, ByVal UpdateCorrNum As Boolean, ByRef loc_err_msg As String, ByVal CurrentPatientID As String, ByVal IgnoreExtraData As Boolean) As Boolean
        On Error GoTo errh
        Dim i As Integer
        Dim j As Integer
        Dim locerrcount As Collection
        Dim haserror As Boolean
        Dim loc_rset As DataSet
        Dim locfield As String
        Dim locstring As String
        Dim validate As IRF_PAI_Validation.clsIRFPAIValidate
        Dim qid As String = Nothing
        Dim corr_num As String = Nothing
        Dim asmt_key As String = Nothing
        Dim tbl As String = Nothing
        Dim org_corr_num As Integer

        ' The result stays False unless control reaches Exit_Function, either by falling through a
        ' Case or after a successful import.
        ProcessValidIRFPAIString = False
        loc_err_msg = Nothing
        validate = New IRF_PAI_Validation.clsIRFPAIValidate

        Select Case Mid$(locdatastring, 1, 2)
            Case Is = IRFPAIHEADER
                If Len(locdatastring) > 200 Then locstring = Mid$(locdatastring, 176, 2)
            Case Is = IRFPAITRAILER
            Case Is = IRFPAIBODY, IRFPAIINACTIVATION

                'DETERMINE IF THIS IS AN INACTIVATION
                corr_num = Mid$(locdatastring, IRFPAI_vars("CORRECTION_NUM").startpos, (IRFPAI_vars("CORRECTION_NUM").endpos - IRFPAI_vars("CORRECTION_NUM").startpos) + 1)

                ' Inactivations and non-original corrections must match a prior exported
                ' assessment. PriorAsmtMatch returns its qid, the correction number to use and the
                ' patient ID taken from that qid.
                If (Mid$(locdatastring, 1, 2) = IRFPAIINACTIVATION) Or corr_num <> "00" Then
                    'SEARCH FOR MATCH IN IRF TABLE TO RETRIEVE QID
                    If PriorAsmtMatch(locdatastring, qid, org_corr_num, UpdateCorrNum, CurrentPatientID, loc_err_msg) Then
                        ' With UpdateCorrNum, the number from PriorAsmtMatch replaces the one in
                        ' the line. Values up to 9 are zero-padded, so 3 becomes "03", while 12
                        ' stays "12".
                        If UpdateCorrNum Then
                            If Val(org_corr_num) > 9 Then
                                corr_num = Trim(Str(org_corr_num))
                            Else
                                corr_num = "0" & Trim(Str(org_corr_num))
                            End If
                            ' The two-digit value is spliced in between the text before
                            ' CORRECTION_NUM and the text from CNT_FILLER onward.
                            locdatastring = Mid(locdatastring, 1, IRFPAI_vars("CORRECTION_NUM").startpos - 1) & corr_num & Mid(locdatastring, IRFPAI_vars("CNT_FILLER").startpos)
                            ' The shared item is updated too, so the stored field matches the
                            ' rewritten line.
                            IRFPAI_vars("CORRECTION_NUM").data = corr_num
                        End If
                    Else
                        'COULD NOT FIND A MATCHING RECORD TO UPDATE SO EXIT THIS FUNCTION
                        If ShowInactWarn And (Mid$(locdatastring, 1, 2) = IRFPAIINACTIVATION) Then
                            MsgBox("The inactivation request could not be processed.  " & loc_err_msg, MessageBoxIcon.Error)
                        Else
                            If ShowCorrWarn And (Mid$(locdatastring, 1, 2) <> IRFPAIINACTIVATION) Then
                                MsgBox("The modification request could not be processed.  " & loc_err_msg, MessageBoxIcon.Error)
                            End If
                        End If
                        Exit Function
                    End If
                End If

                ' A patient ID of -1 stops the import of this record and returns False.
                If CDbl(CurrentPatientID) = -1 Then
                    Exit Function
                End If

                locerrcount = Nothing
                locerrcount = New Collection

                validate = New IRF_PAI_Validation.clsIRFPAIValidate

                ' Format errors and date conflicts with the patient's existing rows (qids
                ' beginning with "ID-") are gathered into one collection.
                validate.Errorcheck_IRFPAI_Ver2(locdatastring, IRFPAI_vars, locerrcount, False, True, False, True, IgnoreExtraData, Public_SAPI)
                validate.Compare_IRFPAI_Dates(locdatastring, Trim(CurrentPatientID) & "-", ModuleDataConn, "IRF", IRFPAI_vars, locerrcount)

                validate = Nothing

                ' i is preset to -1 and read under Resume Next, so if reading Count fails, i stays
                ' -1 and the record is treated as error-free.
                On Error Resume Next
                i = -1
                i = locerrcount.Count
                ' From here on, run-time errors go to errh_sql instead of errh.
                On Error GoTo errh_sql

                ' haserror only affects the status written later. A record with errors is still
                ' imported, with status "0".
                haserror = IIf(i > 0, True, False)

                If Mid$(locdatastring, 1, 2) <> IRFPAIINACTIVATION Then
                    If Mid$(locdatastring, 1, 2) = IRFPAIBODY Then
                        ' PriorAsmtMatch has already flagged a corrected record as corrected, so
                        ' it no longer counts as an active duplicate here. An original with the
                        ' same admission date as an active row is refused.
                        If AsmtIsDupe(locdatastring, CurrentPatientID) Then
                            MessageBox.Show("The assessment could not be imported because it is a duplicate assessment.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Function
                        End If
                    End If

                    ' asmt_key starts as Nothing and is used afterward as the new row's qid in
                    ' every following query.
                    InsertAssessmentRecords(CurrentPatientID, asmt_key, qid, corr_num)

                Else
                    '99 - inactivated/deleted records
                    If Not InsertAssessmentRecords(CurrentPatientID, asmt_key, qid, "99") Then
                        ' An inactivation is stored as a new row with correction number "99".
                        MessageBox.Show("The creation of the correction assessment failed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End If

                    ' One UPDATE copies the matched assessment's columns onto the new inactivation
                    ' row.
                    tbl = "UPDATE " & ModuleName & " SET "
                    loc_rset = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & qid & "'", ModuleDataConn)

                    If loc_rset.Tables("BASE").Rows.Count > 0 Then
                        'COPY THE VALUES OF THE MATCHING ASSESSMENT TO THE INACTIVATION RECORD
                        For j = 0 To loc_rset.Tables("BASE").Columns.Count - 1
                            With loc_rset.Tables("BASE").Rows(0)
                                locfield = loc_rset.Tables("BASE").Columns(j).ColumnName
                                Select Case locfield
                                    ' These columns are skipped so the new row keeps its own key,
                                    ' correction number, link, corrected flag and status.
                                    Case "QID", "CORR_NUM", "P_QID", "CORRECTED", "ACTIONRS"
                                    Case Else
                                        ' Every other value is written as quoted text, with
                                        ' embedded single quotes doubled so the value stays inside
                                        ' the SQL literal.
                                        tbl = tbl & locfield & " = '" & Replace(CStr(.Item(locfield)), "'", "''") & "', "
                                End Select
                            End With
                        Next

                        ' The trailing ", " left by the last copied column is completed by the
                        ' actionrs assignment. The update targets the new row, not the matched
                        ' one.
                        tbl = tbl & "actionrs = '5' WHERE qid = '" & asmt_key & "'"
                        Transaction.TransactionExecute(ModuleDataConn, tbl)

                        ' The matched assessment is flagged as corrected, so it is excluded from
                        ' later matches and duplicate checks.
                        tbl = "UPDATE " & ModuleName & " SET corrected = 'Y' WHERE qid = '" & qid & "'"
                        Transaction.TransactionExecute(ModuleDataConn, tbl)
                    End If
                End If

                'Retrieve newly inserted record so that records for a specific key 
                'are replaced by most recent input value
                loc_rset = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & CStr(asmt_key) & "' order by qid", ModuleDataConn)

                ' The new row is reloaded and passed to Build_IRFPAI_Import_Data_From_Rset.
                ' Inactivations get IsInactivation, body lines whose characters 58 to 59 are not
                ' "00" get IsModification, and others get neither.
                If loc_rset.Tables("BASE").Rows.Count > 0 Then
                    'UPDATE INACTIVATION
                    If Mid$(locdatastring, 1, 2) = IRFPAIINACTIVATION Then
                        Build_IRFPAI_Import_Data_From_Rset(locdatastring, loc_rset, IRFPAI_vars, haserror, AssignExported, False, True, asmt_key)
                    Else
                        If Mid$(locdatastring, 58, 2) <> "00" Then
                            Build_IRFPAI_Import_Data_From_Rset(locdatastring, loc_rset, IRFPAI_vars, haserror, AssignExported, True, False, asmt_key)
                        Else
                            Build_IRFPAI_Import_Data_From_Rset(locdatastring, loc_rset, IRFPAI_vars, haserror, AssignExported, False, False, asmt_key)
                        End If
                    End If
                End If
                loc_rset.Dispose()
            Case Else
        End Select
' Reached by falling out of the Select, which is the only path that returns True.
Exit_Function:
        ProcessValidIRFPAIString = True
        Exit Function
errh:
        MsgBox(Err.Description, MessageBoxIcon.Error)
        Exit Function
errh_sql:
        MsgBox(Err.Description, MessageBoxIcon.Error)
        Exit Function
    End Function

    ''' <summary>
    ''' Reports whether the patient already has an active, non-inactivated assessment with the same
    ''' admission date (field 12). Any error shows a message and leaves the result False.
    ''' </summary>
    Private Function AsmtIsDupe(ByVal locdatastring As String, ByVal locPatID As String) As Boolean
        On Error GoTo errh
        Dim locadmdate As String = Mid$(locdatastring, IRFPAI_vars("12").startpos, (IRFPAI_vars("12").endpos - IRFPAI_vars("12").startpos) + 1)
        Dim rset As DataSet
        Dim tstr As String

        AsmtIsDupe = False

        ' An admission date that is not exactly eight characters is never treated as a duplicate.
        If Len(locadmdate) <> 8 Then Exit Function

        ' The YYYYMMDD value is turned into MM/DD/YYYY so it can be compared with the stored IRF12
        ' text.
        locadmdate = Date_Format(locadmdate)

        ' LIKE 'ID-%' matches every qid that begins with the patient ID followed by a hyphen.
        tstr = "SELECT * from " & ModuleName & " WHERE qid like '" & locPatID & "-%' AND " & _
            "IRF12 = '" & Replace(locadmdate, "'", "''") & "' and CORRECTED IS NULL and corr_num <> '99'"

        rset = Transaction.OpenRecordset(tstr, ModuleDataConn)

        If rset.Tables("BASE").Rows.Count > 0 Then
            AsmtIsDupe = True
        End If
        rset.Dispose()

        Exit Function

errh:
        MsgBox(Err.Description, MessageBoxIcon.Error)
    End Function
    'find the qid for a matching assessment for correction and inactivation
    'returns true if a match is found, false otherwise
    'locqid is set to the matching assessment if a match is found
    'returns false if any import conditions are found that would prevent the import
    'returns locerrmsg, a string containing the error message
    Private Function PriorAsmtMatch(ByVal locdatastring As String, ByRef locqid As String, ByRef corr_num As Integer, ByVal UpdateCorrNum As Boolean, ByRef currentpatientid As String, ByRef locerrmsg As String) As Boolean
        ' Matches on patient ID, field 5A, date of birth, zip, facility and admission date, and
        ' for inactivations also field 40. Only the first returned row is examined. On success,
        ' the matched row is flagged as corrected before the caller stores anything.
        On Error GoTo errh
        Dim locset As DataSet
        Dim tstr As String
        Dim currcorrnum As Integer
        Dim pat_id As String
        Dim ssn As String
        Dim zip As String
        Dim facility_code As String
        Dim DOB As String
        Dim irf11 As String
        Dim admission_date As String
        Dim loc_corr_num As String
        PriorAsmtMatch = False

        'get matching fields from incoming record (this is what we want to match an assessment)
        pat_id = Trim(Mid$(locdatastring, IRFPAI_vars("4").startpos, (IRFPAI_vars("4").endpos - IRFPAI_vars("4").startpos) + 1))
        ssn = Trim(Mid$(locdatastring, IRFPAI_vars("5A").startpos, (IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos) + 1))
        DOB = Trim(Mid$(locdatastring, IRFPAI_vars("6").startpos, (IRFPAI_vars("6").endpos - IRFPAI_vars("6").startpos) + 1))
        zip = Trim(Mid$(locdatastring, IRFPAI_vars("7").startpos, (IRFPAI_vars("7").endpos - IRFPAI_vars("7").startpos) + 1))
        facility_code = Trim(Mid$(locdatastring, IRFPAI_vars("8").startpos, (IRFPAI_vars("8").endpos - IRFPAI_vars("8").startpos) + 1))
        admission_date = Trim(Mid$(locdatastring, IRFPAI_vars("12").startpos, (IRFPAI_vars("12").endpos - IRFPAI_vars("12").startpos) + 1))
        irf11 = Trim(Mid$(locdatastring, IRFPAI_vars("40").startpos, (IRFPAI_vars("40").endpos - IRFPAI_vars("40").startpos) + 1))
        loc_corr_num = Trim(Mid$(locdatastring, IRFPAI_vars("CORRECTION_NUM").startpos, (IRFPAI_vars("CORRECTION_NUM").endpos - IRFPAI_vars("CORRECTION_NUM").startpos) + 1))

        ' All six shared match fields must be non-blank. Field 40 is not required, even for
        ' inactivations.
        If ssn = "" Or pat_id = "" Or facility_code = "" Or DOB = "" Or zip = "" Or admission_date = "" Then
            locerrmsg = "The patient match section of the assessment is incomplete."
            Exit Function
        End If

        ' A correction expects the stored row to hold the previous number. An incoming "03" sets
        ' currcorrnum to 2. An incoming "00" is refused here.
        If Not (Mid$(locdatastring, 1, 2) = IRFPAIINACTIVATION) Then
            If Val(loc_corr_num) > 0 Then
                currcorrnum = Val(loc_corr_num) - 1
            Else
                locerrmsg = "Correction number must be greater than zero."
                Exit Function
            End If
        End If

        ' Dates arrive as YYYYMMDD and are rearranged into MM/DD/YYYY, the form used by the stored
        ' columns in the query.
        DOB = Mid(DOB, 5, 2) & "/" & Mid(DOB, 7, 2) & "/" & Mid(DOB, 1, 4)
        admission_date = Mid(admission_date, 5, 2) & "/" & Mid(admission_date, 7, 2) & "/" & Mid(admission_date, 1, 4)
        irf11 = Mid(irf11, 5, 2) & "/" & Mid(irf11, 7, 2) & "/" & Mid(irf11, 1, 4)

        If Mid$(locdatastring, 1, 2) = IRFPAIINACTIVATION Then
            tstr = "SELECT * from " & ModuleName & " WHERE trim$(IRF4 & '') = '" & Replace(pat_id, "'", "''") & "' AND " & _
                "IRF5A = '" & Replace(ssn, "'", "''") & "' AND IRF12 = '" & Replace(admission_date, "'", "''") & "' AND " & _
                "IRF7 = '" & Replace(zip, "'", "''") & "' AND IRF8 = '" & Replace(facility_code, "'", "''") & "' AND IRF6 = '" & Replace(DOB, "'", "''") & "' AND " & _
                "IRF40 = '" & Replace(irf11, "'", "''") & "' AND CORRECTED IS NULL"
        Else
            tstr = "SELECT * from " & ModuleName & " WHERE trim$(IRF4 & '') = '" & Replace(pat_id, "'", "''") & "' AND " & _
                "IRF5A = '" & Replace(ssn, "'", "''") & "' AND IRF12 = '" & Replace(admission_date, "'", "''") & "' AND " & _
                "IRF7 = '" & Replace(zip, "'", "''") & "' AND IRF8 = '" & Replace(facility_code, "'", "''") & "' AND IRF6 = '" & Replace(DOB, "'", "''") & "' AND " & _
                "CORRECTED IS NULL"
        End If

        'run a query on the irf table looking for a match on the matching fields
        locset = Transaction.OpenRecordset(tstr, ModuleDataConn)

        ' Only the first matching row is used, even if several active rows match.
        If locset.Tables("BASE").Rows.Count > 0 Then
            With locset.Tables("BASE").Rows(0)
                'CHECK TO SEE IF IRF STATUS IS EXPORTED (ACTIONRS = 3)
                If Trim(.Item("actionrs") & CStr(Nothing)) <> "3" Then
                    locerrmsg = "The matching assessment does not have Exported status."
                    locset.Dispose()
                    Exit Function
                End If

                locqid = Trim(.Item("qid") & CStr(Nothing))

                ' A stored correction number of 99 marks an already inactivated record, so the
                ' request is refused.
                If Val(.Item("corr_num") & CStr(Nothing)) = "99" Then
                    locerrmsg = "The assessment has already been inactivated."
                    locset.Dispose()
                    Exit Function
                End If

                ' If the stored number is 2 and the incoming number is 3, the result is 3. If the
                ' stored number is 4 and the incoming number is 3, UpdateCorrNum yields 5 (later
                ' written as "05"); without UpdateCorrNum, the request is refused.
                If Not (Mid$(locdatastring, 1, 2) = IRFPAIINACTIVATION) Then
                    If currcorrnum = Val(.Item("corr_num") & CStr(Nothing)) Then
                        corr_num = currcorrnum + 1
                        GoTo success
                    Else
                        If UpdateCorrNum = True Then
                            'RETURN NEXT HIGHEST CORRECTION NUMBER
                            corr_num = Val(.Item("corr_num") & CStr(Nothing)) + 1
                        Else
                            'CURRENT CORRECTION NUMBER FOR THE INCOMING ASSESSMENT IS NOT 1 HIGHER
                            'THAN THE CORRECTION NUMBER FOR THE HIGHEST EXISTING ASSESSMENT
                            locerrmsg = "The correction number for the incoming assessment is not the next available correction number."
                            locset.Dispose()
                            Exit Function
                        End If
                    End If
                Else
                    'PROCESS INACTIVATION
                    corr_num = 99
                End If

success:
                'SET PATIENT ID FOR CORRECTION AND DEACTIVATION UPDATES
                currentpatientid = Trim(Mid$(locqid, 1, InStr(locqid, "-") - 1))

                PriorAsmtMatch = True
                'ONLY THE MOST RECENTLY RECEIVED CORRECTION IS LEFT IN ACTIVE STATUS OTHER CORRECTIONS ARE MARKED AS CORRECTED
                tstr = "UPDATE IRF SET corrected = 'Y' WHERE qid = '" & locqid & "'"
                Transaction.TransactionExecute(ModuleDataConn, tstr)
            End With
        Else
            ' When no row matches, the function returns False with this message for the caller's
            ' warning.
            locerrmsg = "A matching assessment could not be found."
        End If

        locset.Dispose()

        Exit Function
errh:
        MsgBox(Err.Description, MessageBoxIcon.Error)
    End Function

    ''' <summary>
    ''' Writes the imported values into the row with qid locQID. It first sets the status, the
    ''' system date from field 13 and the completion flag. Unless this is an inactivation, it then
    ''' writes every field whose pcfile is "IRF", followed by the raw line.
    ''' </summary>
    Function Build_IRFPAI_Import_Data_From_Rset(ByVal locdatastring As String, ByRef locIRFPAI As DataSet, ByRef IRFPAI_vars As Collection, ByVal haserror As Boolean, _
                                  ByVal AssignExported As Boolean, ByVal IsModification As Boolean, ByVal IsInactivation As Boolean, ByVal locQID As String)
        Dim icount As Integer
        Dim commitctr As Integer = 0
        Dim locadate As String = Nothing
        Dim locstatus As String = Nothing
        Dim com_yn As String = Nothing
        Dim novstring As String = Nothing
        Dim locactionrs As String = Nothing
        Dim tstr As String = Nothing
        Dim current_val As String
        Dim checklist_summary As String = Nothing
        On Error GoTo errh

        ' A clean record gets "3" when AssignExported is set, otherwise "5". A record with errors
        ' always gets "0", and its adm_comp is left NULL.
        locactionrs = IIf(AssignExported, "3", "5")
        locadate = Date_Format(Trim(Mid$(locdatastring, IRFPAI_vars("13").startpos, (IRFPAI_vars("13").endpos - IRFPAI_vars("13").startpos) + 1)))

        ' If field 13 does not produce a valid date, today's date is used instead.
        If Not IsDate(locadate & CStr(Nothing)) Then
            locadate = Format(Now, "MM/dd/yyyy")
        End If

        If haserror Then
            locstatus = "0"
        Else
            locstatus = locactionrs
            com_yn = "Y"
        End If

        ' Because com_yn stays Nothing for records with errors, adm_comp is set to NULL rather
        ' than 'Y'.
        tstr = "UPDATE " & ModuleName & " SET irfsysdt = '" & Replace(locadate, "'", "''") & "', " & _
            "actionrs = '" & locstatus & "', " & _
            "adm_comp = " & IIf(com_yn = Nothing, "NULL", "'" & com_yn & "'") & _
            " WHERE qid = '" & CStr(locQID) & "'"

        Transaction.TransactionExecute(ModuleDataConn, tstr)

        'DON'T UPDATE ITEMS FOR THE INACTIVATION BESIDES THE ACTIONRS
        If Not IsInactivation Then
            ' ADD THE NEW RECORD
            novstring = locdatastring & vbNewLine

            ' Field assignments are added to one UPDATE statement, which is sent in batches.
            tstr = "UPDATE " & ModuleName & " SET "

            For icount = 1 To IRFPAI_vars.Count

                commitctr += 1

                ' Each value is cut to its field's declared length before conversion.
                current_val = Mid(CStr(IRFPAI_vars(icount).data), 1, IRFPAI_vars(icount).length)

                ' The checklist items of a group are gathered into checklist_summary. Placeholder
                ' values "&", "*" or empty count as "0". The item with checklistcnt 1 puts its
                ' value in front and takes the whole summary, so it must follow the rest of its
                ' group: "1" and "0" followed by a final "0" give "010".
                If Trim(IRFPAI_vars(icount).fld_type) = "CHECKLIST" Then
                    'SINCE VISUAL BASIC REPLACES LEADING ZEROS IN MOST CASES WITH A *, IN CHECKLIST DATA IF NO ITEM FROM THE GROUP IS
                    'SELECTED THEN EVERY ITEM IS MARKED WITH A *, IF A CHECKBOX IS UNMARKED IN THE FIRST COLUMN OF A CHECKLIST 
                    'THEN EVERY OTHER ITEM IN CHECKLIST (ONLY WHEN MULTIPLE CHECKLIST ITEMS CAN BE SELECTED AT ONCE) IS MARKED WITH A *
                    If current_val = "&" Or current_val = "*" Or current_val = Nothing Then current_val = "0"
                    If IRFPAI_vars(icount).checklistcnt = 1 Then
                        checklist_summary = current_val & checklist_summary
                        current_val = checklist_summary
                    Else
                        checklist_summary = checklist_summary & current_val
                    End If
                End If

                ' Blank values, and values made only of "&" or "*" across the whole field length,
                ' are stored as NULL.
                If Len(Trim(current_val)) = 0 Then
                    current_val = Nothing
                Else
                    If StrDup(IRFPAI_vars(icount).length, "&") = current_val Or StrDup(IRFPAI_vars(icount).length, "*") = current_val Then
                        current_val = Nothing
                    Else
                        ' A non-checklist field filled entirely with "-" is stored as a single
                        ' "-".
                        If Not Trim(IRFPAI_vars(icount).fld_type) = "CHECKLIST" And StrDup(IRFPAI_vars(icount).length, "-") = current_val Then
                            current_val = "-"
                        Else
                            If Trim(IRFPAI_vars(icount).fld_type) = "DATE" Then
                                On Error Resume Next
                                ' Eight-character dates become MM/DD/YYYY. Longer ones also get
                                ' hh:mm:ss from characters 9 to 14. Errors in this step are
                                ' ignored.
                                If IRFPAI_vars(icount).length = 8 Then
                                    current_val = Mid(current_val, 5, 2) & "/" & Mid(current_val, 7, 2) & "/" & Mid(current_val, 1, 4)
                                Else
                                    current_val = Mid(current_val, 5, 2) & "/" & Mid(current_val, 7, 2) & "/" & Mid(current_val, 1, 4) & " " & Mid(current_val, 9, 2) & ":" & Mid(current_val, 11, 2) & ":" & Mid(current_val, 13, 2)
                                End If
                                On Error GoTo errh
                            Else
                                ' Multi-character fields with edittype 7 are normalized through
                                ' Val, so "007" is stored as "7". CORRECTION_NUM is left alone,
                                ' which keeps its leading zero.
                                If IRFPAI_vars(icount).edittype = 7 And IRFPAI_vars(icount).length > 1 Then
                                    If IRFPAI_vars(icount).location <> "CORRECTION_NUM" Then
                                        current_val = Trim(Str(Val(current_val)))
                                    End If
                                Else
                                    ' Filler, carriage-return and line-feed positions are never
                                    ' stored.
                                    If Trim(IRFPAI_vars(icount).fieldname) = "DATA_END" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "CNT_FILLER" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "CMS_OTHR1" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "CMS_OTHR2" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "CMS_OTHR3" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "FILLER_END" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "CRG_RTN" Or _
                                        Trim(IRFPAI_vars(icount).fieldname) = "LN_FD" Then
                                        current_val = Nothing
                                    End If
                                End If
                            End If
                            ' A value whose trimmed length differs from the field length is
                            ' right-trimmed and upper-cased.
                            If Len(Trim(current_val)) <> IRFPAI_vars(icount).length Then
                                current_val = RTrim(UCase(current_val))
                            End If
                        End If
                    End If
                End If

                'SKIP MOVING CHECKLISTS UNTIL END OF CHECKLIST
                If (Trim(IRFPAI_vars(icount).fld_type) = "CHECKLIST") And IRFPAI_vars(icount).checklistcnt <> 1 Then
                Else
                    ' Only the checklistcnt 1 item writes its group. The combined value becomes
                    ' NULL unless at least one item is "1".
                    If (Trim(IRFPAI_vars(icount).fld_type) = "CHECKLIST") And IRFPAI_vars(icount).checklistcnt = 1 Then
                        If InStr(1, current_val, "1") = 0 Then current_val = Nothing
                    End If

                    ' Filler and CMS_OTH fields are skipped. Only fields whose pcfile is "IRF" are
                    ' added to the statement.
                    Dim filler_area As Boolean = Trim(IRFPAI_vars(icount).fieldname) = "CNT_FILLER" Or Trim(IRFPAI_vars(icount).fieldname) = "FILLER_END"

                    If filler_area Or InStr(UCase(IRFPAI_vars(icount).fieldname), "CMS_OTH") > 0 Then
                    Else
                        Dim has_current_val As Boolean = Trim(current_val) <> Nothing
                        If has_current_val And InStr(UCase(IRFPAI_vars(icount).range), "IMPAIRMENT") > 0 Then
                        End If
                        If Trim(IRFPAI_vars(icount).pcfile) = "IRF" Then
                            If Not IsInactivation Then
                                tstr = tstr & IRFPAI_vars(icount).fieldname & " = " & IIf(Trim(current_val) = Nothing, "NULL, ", "'" & Replace(Trim(current_val), "'", "''") & "', ")
                            End If
                        End If
                    End If
                    ' The summary is cleared after every written field, so each checklist group
                    ' starts empty.
                    checklist_summary = Nothing
                End If

                'EXECUTE THE UPDATE AFTER 100 FIELDS ARE PUT IN THE UPDATE STRING AND START A NEW ONE
                If commitctr > 100 Then
                    ' Every field read counts toward the batch, skipped ones included, so a
                    ' statement is sent after every 101 fields. The trailing ", " is cut before
                    ' WHERE is added.
                    tstr = Mid(tstr, 1, Len(tstr) - 2) & " WHERE qid = '" & locQID & "'"
                    Transaction.TransactionExecute(ModuleDataConn, tstr)

                    tstr = "UPDATE " & ModuleName & " SET "

                    commitctr = 0
                End If

            Next
            ' Any remaining assignments after the loop are sent in a final statement.
            If Not (tstr = "UPDATE " & ModuleName & " SET ") Then
                tstr = Mid(tstr, 1, Len(tstr) - 2) & " WHERE qid = '" & locQID & "'"
                Transaction.TransactionExecute(ModuleDataConn, tstr)
            End If

            'STORE THE EXPORTED DATA STRING
            tstr = "UPDATE " & ModuleName & " SET " & ModuleName & "exprt = '" & Replace(novstring, "'", "''") & "' WHERE qid = '" & locQID & "'"
            ' The whole input line, with a newline appended, is kept in the table's
            ' <ModuleName>exprt column.
            Transaction.TransactionExecute(ModuleDataConn, tstr)
        End If

        Build_IRFPAI_Import_Data_From_Rset = True

        Exit Function

errh:
        MsgBox(Err.Description, MessageBoxIcon.Error)
    End Function

    ''' <summary>
    ''' Converts YYYYMMDD to MM/DD/YYYY. Fourteen-character input is read as YYYYMMDDhhmm followed
    ''' by AM or PM and becomes a 24-hour time with seconds ":00". Any other length gives today's
    ''' date.
    ''' </summary>
    Public Function Date_Format(ByVal locstring) As String
        On Error GoTo errh
        Dim ampmflag As Boolean
        Dim loc_hour As String
        Dim loc_date As String

        If Len(locstring) = 8 Then
            Date_Format = Mid(locstring, 5, 2) & "/" & Mid(locstring, 7, 2) & "/" & Mid(locstring, 1, 4)
        Else
            If Len(locstring) = 14 Then
                loc_date = Mid(locstring, 5, 2) & "/" & Mid(locstring, 7, 2) & "/" & Mid(locstring, 1, 4)
                ' The hour is taken from characters 9 to 10, and characters 13 to 14 choose AM or
                ' PM.
                ampmflag = IIf(UCase(Mid(locstring, 13, 2)) = "PM", True, False)
                loc_hour = Mid(locstring, 9, 2)
                ' With PM, hours 1 to 11 gain 12, so 09 becomes 21 while 12 stays 12. With AM,
                ' hour 12 becomes 00.
                If ampmflag Then
                    If Val(loc_hour) > 0 And Val(loc_hour) < 12 Then
                        loc_hour = Trim(Str(Val(loc_hour) + 12))
                    End If
                Else
                    If Val(loc_hour) = 12 Then
                        loc_hour = "00"
                    End If
                End If
                ' Minutes come from characters 11 to 12, and seconds are always written as 00.
                Date_Format = loc_date & " " & loc_hour & ":" & Mid(locstring, 11, 2) & ":00"
            Else
                Date_Format = Format(Now, "MM/dd/yyyy")
            End If
        End If

        Exit Function

errh:
        MsgBox(Err.Description, MessageBoxIcon.Error)
    End Function

End Module
