Module basAssessment
    '
    'module to handle various actions within FENTAVEL that pertain to individual IRF records
    '
    'case statement constants based on ACTIONRS numbers.  changed to the standard used in IRDE.
    'Used in case statements, updates, etc.  ACTIONRS codes are as follows:
    'Change P-EB-15 when you change the #'s below
    Public Const ASMT_IN_USE = "0" 'Assessment is set for data entry
    Public Const ASMT_ADM_COMPLETED = "1" 'Assessment is set for administrative completion from the data entry screen
    Public Const ASMT_NEW = "2" 'Assessment is set as a new assessment requiring data entry
    Public Const ASMT_EXPORTED = "3" 'Assessment is set as having been exported.
    Public Const ASMT_HIDDEN = "4" 'Assessment is set to being hidden.
    Public Const ASMT_EXPORT_READY = "5" 'Assessment is set as ready for exporting.
    Public Const ASMT_COMPLETED = "6" 'Assessment is set as completed.

    Public AdmissionAlreadyCompleted As Boolean = False
    ' True when the assessment opened for data entry has its adm_comp filled in.
    Public CurrAdmComp As Boolean = False

    ''' <summary>
    ''' Returns True only when errmsg stays empty. Records that are in use, exported, hidden or
    ''' completed, and cancelled deletions, set errmsg and are left in place. Errors show a message
    ''' and return False.
    ''' </summary>
    Public Function DeleteAssessment(ByVal locqid As String, ByRef errmsg As String) As Boolean
        On Error GoTo ErrHandler

        Dim strsql As String
        Dim locdr As DataRow
        Dim DSet As DataSet = Nothing
        Dim pqid As String
        DeleteAssessment = False
        errmsg = Nothing

        'Select the record to be deleted.
        DSet = Transaction.OpenRecordset("select isinuse,actionrs,irfsysdt,irf5a,corr_num,p_qid from " & ModuleName & " where qid='" & SqlLiteral(locqid) & "'", ModuleDataConn)

        'make sure a record was returned.
        If DSet.Tables("BASE").Rows.Count > 0 Then
            locdr = DSet.Tables("BASE").Rows(0)

            'if the assessment is in use then exit.
            If Trim(locdr("isinuse") & vbNullString) = "*" Then
                errmsg = "The assessment is in use and cannot be deleted."
            Else
                'if the assessment has been exported, is completed, or is hidden then exit.
                Select Case locdr("actionrs") & vbNullString
                    Case ASMT_EXPORTED, ASMT_HIDDEN, ASMT_COMPLETED
                        errmsg = "Exported, Completed, and Hidden assessments cannot be deleted."
                    Case Else
                        'Confirm that the user actually wants to delete the assessment.
                        If MessageBox.Show("Delete the " & Trim(locdr("IRFsysdt") & vbNullString) & " assessment for patient " & Trim(locdr("IRF5A") & vbNullString) & "?", "Question", MessageBoxButtons.YesNo) <> DialogResult.Yes Then
                            DSet.Dispose()
                            errmsg = "The deletion of the assessment was cancelled."
                            Cursor.Current = Cursors.Default
                            Exit Function
                        End If

                        'Store the value of the parent's qid.
                        pqid = Trim(locdr("p_qid") & vbNullString)

                        'If the parent's qid isn't null, then getting here indicates that a child assessment is being deleted via the Current Patient Assessments screen.  In that case, set CORRECTED back to NULL from "Y" in the parent assessment.
                        If pqid <> vbNullString Then
                            strsql = "UPDATE " & ModuleName & " SET corrected = NULL WHERE qid='" & SqlLiteral(pqid) & "'"
                            TransactionExecute(ModuleDataConn, strsql)
                        End If

                        'Delete the assessment.
                        strsql = "DELETE FROM " & ModuleName & " WHERE qid='" & SqlLiteral(locqid) & "'"
                        TransactionExecute(ModuleDataConn, strsql)

                        If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.delete, locqid & ";0;", Nothing)
                End Select
            End If
        End If

        DSet.Dispose()

        ' A qid with no matching row sets no message, so it also counts as success.
        If errmsg = vbNullString Then DeleteAssessment = True

        Cursor.Current = Cursors.Default

        Exit Function
ErrHandler:
        Share.MsgBox(Err.Description, MessageBoxIcon.Error)
        Cursor.Current = Cursors.Default
        Exit Function
    End Function

    ''' <summary>
    ''' Switches ACTIONRS between hidden ('4') and exported or completed. Returns True after a
    ''' change or when no row matches, and False when hiding is refused. There is no error handler,
    ''' so database errors reach the caller.
    ''' </summary>
    Public Function HideDispAss(ByVal locQID As String) As Boolean
        Dim DSet As DataSet = Nothing
        Dim strsql As String = Nothing
        Dim problem As Boolean

        strsql = "select irf20a,irf20b,actionrs from " & ModuleName & " where qid='" & SqlLiteral(locQID) & "'"
        DSet = Transaction.OpenRecordset(strsql, ModuleDataConn)
        If DSet.Tables("BASE").Rows.Count > 0 Then
            With DSet.Tables("BASE").Rows(0)
                If Trim(.Item("actionrs") & vbNullString) = ASMT_HIDDEN Then
                    'The selected assessment is being unhidden.
                    problem = Trim(.Item("irf20a") & vbNullString) = "02" Or _
                              Trim(.Item("irf20a") & vbNullString) = "51" Or _
                              (Trim(.Item("irf20b") & vbNullString) = "02" Or _
                              Trim(.Item("irf20b") & vbNullString) = "51")
                    If problem Then
                        strsql = "UPDATE " & ModuleName & " SET actionrs='3', abstraid='" & SqlLiteral(CurrentUserName) & "' where qid='" & SqlLiteral(locQID) & "'"
                    Else
                        strsql = "UPDATE " & ModuleName & " SET actionrs='6', abstraid='" & SqlLiteral(CurrentUserName) & "' where qid='" & SqlLiteral(locQID) & "'"
                    End If
                    TransactionExecute(ModuleDataConn, strsql)
                    MessageBox.Show("The selected assessment was successfully unhidden.", "Success!", MessageBoxButtons.OK)
                    If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.unhide, locQID & ";0;", Nothing)
                Else
                    'the selected assessment is being hidden.
                    problem = Trim(.Item("actionrs") & vbNullString) = ASMT_EXPORTED Or Trim(.Item("actionrs") & vbNullString) = ASMT_COMPLETED
                    If problem Then
                        strsql = "UPDATE " & ModuleName & " SET actionrs='4', abstraid='" & SqlLiteral(CurrentUserName) & "' where qid='" & SqlLiteral(locQID) & "'"
                        TransactionExecute(ModuleDataConn, strsql)
                        MessageBox.Show("The selected assessment was successfully hidden.", "Success!", MessageBoxButtons.OK)
                        If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.hide, locQID & ";0;", Nothing)
                    Else
                        MessageBox.Show("Only Exported and Completed assessments can be hidden.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Cursor.Current = Cursors.Default
                        Exit Function
                    End If
                End If

                DSet.Dispose()
            End With
        End If

        HideDispAss = True
        Cursor.Current = Cursors.Default
        Exit Function

    End Function

    ''' <summary>
    ''' Creates the row for a new assessment with status new ('2') and QID "&lt;patient
    ''' id&gt;-&lt;5-digit number&gt;". The QID is returned through locqid. previousqid, when given,
    ''' is stored as P_QID.
    ''' </summary>
    Public Function InsertAssessmentRecords(ByVal loccurrentPatientID As String, ByRef locqid As String, ByVal previousqid As String, ByVal CorrectionNum As String) As Boolean
        On Error GoTo ErrHandler

        Dim strsql As String
        Dim DSet As DataSet
        Dim lastID As Integer
        Dim NewAssessmentID As String

        DSet = Transaction.OpenRecordset("select last_asmt_id from PATIENTS where fu_patid = '" & SqlLiteral(loccurrentPatientID) & "'", ModuleDataConn)
        If DSet.Tables("BASE").Rows.Count > 0 Then
            With DSet.Tables("BASE").Rows(0)
                ' The patient's counter is raised and saved before the insert, so a failed insert
                ' still uses up the number. With no patient row, lastID stays 0 and the id ends in
                ' "-00000".
                lastID = .Item("last_asmt_id") + 1
                strsql = "UPDATE patients SET last_asmt_id = " & Trim(Str(lastID)) & " WHERE fu_patid = '" & SqlLiteral(loccurrentPatientID) & "'"
                TransactionExecute(ModuleDataConn, strsql)
            End With
        End If
        DSet.Dispose()

        ' For example, patient "P12" with last_asmt_id 6 gives "P12-00007".
        NewAssessmentID = BldZeroPad(lastID, 5)

        'Insert the default record for the assessment into irf.
        If previousqid = vbNullString Then
            strsql = "INSERT INTO " & ModuleName & " (QID, REABSTRA, ABSTDATE, ABSTRAID, ACTIONRS, REC_ID, IRFsysdt, corr_num) VALUES ('" & SqlLiteral(loccurrentPatientID) & "-" & NewAssessmentID & "','0','" & Format(Now(), "MM/dd/yyyy") & "','" & SqlLiteral(CurrentUserName) & "','2','B2','" & Format(Now(), "MM/dd/yyyy") & "', '" & SqlLiteral(CorrectionNum) & "')"
        Else
            strsql = "INSERT INTO " & ModuleName & " (QID, REABSTRA, ABSTDATE, ABSTRAID, ACTIONRS, REC_ID, IRFsysdt, corr_num, p_qid) VALUES ('" & SqlLiteral(loccurrentPatientID) & "-" & NewAssessmentID & "','0','" & Format(Now(), "MM/dd/yyyy") & "','" & SqlLiteral(CurrentUserName) & "','2','B2','" & Format(Now(), "MM/dd/yyyy") & "', '" & SqlLiteral(CorrectionNum) & "', '" & SqlLiteral(previousqid) & "')"
        End If

        TransactionExecute(ModuleDataConn, strsql)

        ' This must match the QID inserted above, since callers use it to fill the new row.
        locqid = loccurrentPatientID & "-" & NewAssessmentID

        If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.create, locqid & ";0;", Nothing)


        InsertAssessmentRecords = True
        Cursor.Current = Cursors.Default
        Exit Function

ErrHandler:
        Share.MsgBox("Error in InsertAssessmentRecords:  " & Err.Description, MessageBoxIcon.Error)
        Cursor.Current = Cursors.Default
        Exit Function

    End Function

    ''' <summary>
    ''' Left-pads locloc with zeros to loclen characters, so 42 with length 5 gives "00042". Str
    ''' puts a space before positive numbers, hence the Trim.
    ''' </summary>
    Private Function BldZeroPad(ByRef locloc As Integer, ByRef loclen As Integer) As String
        On Error GoTo ErrHandler
        Dim loctmpstr As String
        Dim SblStr As Integer
        Dim num As Integer

        SblStr = Len(Trim(Str(locloc)))
        num = loclen - SblStr
        loctmpstr = StrDup(num, "0") & Trim(Str(locloc))
        BldZeroPad = loctmpstr

        Cursor.Current = Cursors.Default
        Exit Function

ErrHandler:
        Share.MsgBox(Err.Description, MessageBoxIcon.Error)
        Exit Function

    End Function

    ''' <summary>
    ''' Doubles single quotes so the text fits inside a '...' SQL literal, so it's becomes it''s. A
    ''' null value becomes "".
    ''' </summary>
    Private Function SqlLiteral(ByVal value As String) As String
        Return Replace(value & vbNullString, "'", "''")
    End Function

    Public Function CorrectAssessment(ByVal locQID As String, ByVal asmt_corr_num As String, ByVal CurrentCorrectionReason As String) As Boolean

        Dim strSQL As String
        Dim i As Integer
        Dim DSet1 As DataSet
        Dim intX As Integer
        Dim strFields As String
        Dim strNewAsmt As String
        Dim strNewValue As String

        strNewAsmt = Nothing
        strNewValue = Nothing
        strFields = Nothing
        i = 0

        CorrectAssessment = False

        On Error GoTo ErrHandler

        ' Code "99" makes a copy with correction number "00" and parent locQID, filled from the
        ' CurrentQID row.
        If asmt_corr_num = "99" Then
            '
            'CORRECTION IS FOR AN INCOMPLETE ASSESSMENT -- OVERWRITE (CLEAR) CORRECTION
            '
            If Not InsertAssessmentRecords(CurrentPatient, strNewAsmt, locQID, "00") Then
                Share.MsgBox("The creation of the new assessment failed.  Please try again in a moment.", MessageBoxIcon.Error)
                Cursor.Current = Cursors.Default
                Exit Function
            End If

            ' The source row is read by CurrentQID, not locQID. locQID is only stored as the new
            ' copy's P_QID.
            DSet1 = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & SqlLiteral(CurrentQID) & "'", ModuleDataConn)
            strFields = "UPDATE " & ModuleName & " SET "

            i = 0

            For intX = 0 To DSet1.Tables("BASE").Columns.Count - 1

                With DSet1.Tables("BASE").Columns(intX)
                    'for each field in the irf record...
                    strNewValue = Trim(CStr(DSet1.Tables("BASE").Rows.Item(0).Item(.ColumnName) & vbNullString))
                    ' Identity, parent link, correction number, CORRECTED and status are skipped
                    ' so the copy keeps what InsertAssessmentRecords gave it. IRFEXPRT is skipped
                    ' here and written by its own statement below.
                    If Trim(.ColumnName) <> "QID" And Trim(.ColumnName) <> "CORR_NUM" And Trim(.ColumnName) <> "P_QID" And Trim(.ColumnName) <> "CORRECTED" And Trim(.ColumnName) <> "ACTIONRS" And Trim(.ColumnName) <> "IRFEXPRT" Then
                        strFields = strFields & "[" & Trim(.ColumnName) & "]=" & IIf(strNewValue = vbNullString, "NULL, ", "'" & Replace(DSet1.Tables("BASE").Rows.Item(0).Item(.ColumnName) & vbNullString, "'", "''") & "', ")
                    End If
                    ' i counts every column, skipped ones included, so a batch is flushed after
                    ' 100 columns even when fewer than 100 assignments were added.
                    i = i + 1

                    'if the string is getting too big then execute the results so far and start a new statement,
                    'thereby preventing the string limitation from messing things up
                    If i = 100 Then
                        ' Each assignment ends with ", ", so the last two characters are cut
                        ' before WHERE is added.
                        strFields = Mid(strFields, 1, Len(strFields) - 2)
                        strFields = strFields & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                        TransactionExecute(ModuleDataConn, strFields)
                        strFields = "UPDATE " & ModuleName & " SET "
                        i = 0
                    End If

                End With

            Next

            If strFields <> "UPDATE " & ModuleName & " SET " Then
                'there might not be anything else to update -- if the strFields variable contains a value other than the ones with QID and/or CORR_NUM
                strFields = Mid(strFields, 1, Len(strFields) - 2)
                strFields = strFields & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                TransactionExecute(ModuleDataConn, strFields)
            End If

            'perform this update separately, because of odd behavior of the strings here -- the update already takes place but two odd
            'single quotes are added to each end of the string.  ISSUE: 9/2/2004
            strSQL = "UPDATE " & ModuleName & " SET irfexprt = '" & Replace(DSet1.Tables("BASE").Rows.Item(0).Item("irfexprt") & vbNullString, "'", "''") & "' "
            strSQL = strSQL & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
            TransactionExecute(ModuleDataConn, strSQL)
            DSet1.Dispose()

            'set the existing/old/original assessment's CORRECTED status to "Y" -- that value in the database actually means "Corrected"
            strSQL = "UPDATE " & ModuleName & " SET corrected = 'Y' WHERE qid = '" & SqlLiteral(CurrentQID) & "'"
            TransactionExecute(ModuleDataConn, strSQL)

            If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.create, strNewAsmt & ";0;", CurrentQID)

            ' From here on, the current assessment is the copy.
            CurrentQID = strNewAsmt
            '
            '
            'END OF CORRECTION IS FOR AN INCOMPLETE ASSESSMENT -- OVERWRITE (CLEAR) CORRECTION
            '
        Else
            '
            'RECLASSIFICATION
            '
            If CurrentCorrectionReason = "1" Then
                '
                'Reclassification:  Assessment was not matched properly in CWF.
                '_______________________________________________________________________
                'Inserts a new qid (strnewasmt) as a correction record.  Fills the new
                'record with the data from the original (qid) record.  Deletes the 
                'original (qid) record.  Changes the correction number to REPLACE new 
                'record with old record.
                'asmt_corr_num contains the correction number for a correction assessment.
                '_______________________________________________________________________

                DSet1 = Transaction.OpenRecordset("SELECT isinuse, abstraid FROM " & ModuleName & " WHERE qid = '" & SqlLiteral(locQID) & "'", ModuleDataConn)

                If DSet1.Tables("BASE").Rows.Count > 0 Then
                    With DSet1.Tables("BASE").Rows(0)
                        ' The '*' is set by BeginAssessmentDataEntry and cleared when its screens
                        ' return. A record left marked cannot be corrected until it is reset.
                        If Trim(.Item("isinuse") & vbNullString) = "*" Then
                            'assessment is in use.  it cannot be corrected.
                            Share.MsgBox("This assessment appears to be currently opened by user " & Trim(.Item("abstraid") & vbNullString) & "." & vbCrLf & "If this assessment was exited improperly last time, it is possible that the system erroneously indicates this assessment as being currently open even though it is not.  If this is the case, ask your system administrator to reset the status of this assessment.", MessageBoxIcon.Error)
                            DSet1.Dispose()
                            Cursor.Current = Cursors.Default
                            Exit Function
                        End If

                        ' Keeps the number two digits wide. "03" gives "04", "08" gives "09", and
                        ' "09" gives "10", which needs no pad.
                        If Val(asmt_corr_num) > 8 Then
                            'only allows 9 reclassifications in our system
                            asmt_corr_num = Trim(Str(Val(asmt_corr_num) + 1))
                        Else
                            asmt_corr_num = "0" & Trim(Str(Val(asmt_corr_num) + 1))
                        End If

                        DSet1.Dispose()
                    End With

                    If Not InsertAssessmentRecords(CurrentPatient, strNewAsmt, locQID, asmt_corr_num) Then
                        Share.MsgBox("The creation of the correction assessment failed.  Please try again in a moment.", MessageBoxIcon.Error)
                        Cursor.Current = Cursors.Default
                        Exit Function
                    End If

                    DSet1 = Transaction.OpenRecordset("SELECT * FROM irf WHERE qid = '" & SqlLiteral(locQID) & "'", ModuleDataConn)

                    If DSet1.Tables("BASE").Rows.Count > 0 Then
                        With DSet1.Tables("BASE").Rows(0)
                            strFields = "UPDATE " & ModuleName & " SET "

                            i = 0

                            For intX = 0 To DSet1.Tables("BASE").Columns.Count - 1

                                With DSet1.Tables("BASE").Columns(intX)
                                    'for each field in the irf record...
                                    strNewValue = Trim(CStr(DSet1.Tables("BASE").Rows.Item(0).Item(.ColumnName) & vbNullString))
                                    If Trim(.ColumnName) <> "QID" And Trim(.ColumnName) <> "CORR_NUM" And Trim(.ColumnName) <> "P_QID" And Trim(.ColumnName) <> "CORRECTED" And Trim(.ColumnName) <> "ACTIONRS" And Trim(.ColumnName) <> "IRFEXPRT" Then
                                        strFields = strFields & "[" & Trim(.ColumnName) & "]=" & IIf(strNewValue = vbNullString, "NULL, ", "'" & Replace(DSet1.Tables("BASE").Rows.Item(0).Item(.ColumnName) & vbNullString, "'", "''") & "', ")
                                        ' In this branch i counts only copied columns, unlike the
                                        ' "99" and provider error branches.
                                        i = i + 1

                                        'if the string is getting too big then execute the results so far and start a new statement,
                                        'thereby preventing the string limitation from messing things up
                                        If i = 100 Then
                                            strFields = Mid(strFields, 1, Len(strFields) - 2)
                                            strFields = strFields & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                                            TransactionExecute(ModuleDataConn, strFields)
                                            strFields = "UPDATE " & ModuleName & " SET "
                                            i = 0
                                        End If
                                    End If

                                End With

                            Next

                            If strFields <> "UPDATE " & ModuleName & " SET " Then
                                'there might not be anything else to update -- if the strFields variable contains a value other than the ones with QID and/or CORR_NUM
                                strFields = strFields & " actionrs = '2', corrected = null"
                                strFields = strFields & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                                TransactionExecute(ModuleDataConn, strFields)
                            End If

                            'perform this update separately, because of odd behavior of the strings here -- the update already takes place but two odd
                            'single quotes are added to each end of the string.  ISSUE: 9/2/2004
                            strSQL = "UPDATE " & ModuleName & " SET irfexprt = '" & Replace(DSet1.Tables("BASE").Rows.Item(0).Item("irfexprt") & vbNullString, "'", "''") & "' "
                            strSQL = strSQL & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                            TransactionExecute(ModuleDataConn, strSQL)

                            'set the existing/old/original assessment's CORRECTED status to "Y" -- that value in the database actually means "Corrected"
                            strSQL = "UPDATE " & ModuleName & " SET corrected = 'Y' WHERE qid = '" & SqlLiteral(CurrentQID) & "'"
                            TransactionExecute(ModuleDataConn, strSQL)

                            If My.MySettings.Default.trackingEnabled Then
                                InsertEvent(EventType.reclass, CurrentQID & ";0;", Nothing)
                                InsertEvent(EventType.create, strNewAsmt & ";0;", CurrentQID)
                            End If

                            CurrentQID = strNewAsmt

                        End With
                    End If
                    DSet1.Dispose()
                End If
                '
                'END OF RECLASSIFICATION
                '
            ElseIf CurrentCorrectionReason = "2" Then
                '
                'PROVIDER ERROR
                '
                '
                'Provider Error:  Data provider made error/typo -- need to correct.
                '_______________________________________________________________________
                'Inserts a new qid (strnewasmt) as a correction record.  Fills the new
                'record with the data from the original (qid) record.  Deletes the 
                'original (qid) record.  Changes the correction number to "99" indicating
                'this is to replace the lost correction record from the original record 
                'that had errors.
                '_______________________________________________________________________

                DSet1 = Transaction.OpenRecordset("SELECT isinuse, abstraid FROM " & ModuleName & " WHERE qid = '" & SqlLiteral(locQID) & "'", ModuleDataConn)

                If DSet1.Tables("BASE").Rows.Count > 0 Then
                    With DSet1.Tables("BASE").Rows(0)
                        If Trim(.Item("isinuse") & vbNullString) = "*" Then
                            'assessment is in use.  it cannot be corrected.
                            Share.MsgBox("This assessment appears to be currently opened by user " & Trim(.Item("abstraid") & vbNullString) & "." & vbCrLf & "If this assessment was exited improperly last time, it is possible that the system erroneously indicates this assessment as being currently open even though it is not.  If this is the case, ask your system administrator to reset the status of this assessment.", MessageBoxIcon.Error)
                            DSet1.Dispose()
                            Cursor.Current = Cursors.Default
                            Exit Function
                        End If
                        DSet1.Dispose()
                    End With

                    ' Correction number "99" marks the provider error copy.
                    ' BeginAssessmentDataEntry opens "99" records read-only.
                    If Not InsertAssessmentRecords(CurrentPatient, strNewAsmt, locQID, "99") Then
                        Share.MsgBox("The creation of the correction assessment failed.", MsgBoxStyle.Exclamation)
                        Cursor.Current = Cursors.Default
                        Exit Function
                    End If

                    DSet1 = Transaction.OpenRecordset("SELECT * FROM irf WHERE qid = '" & SqlLiteral(locQID) & "'", ModuleDataConn)

                    If DSet1.Tables("BASE").Rows.Count > 0 Then
                        With DSet1.Tables("BASE").Rows(0)

                            strFields = "UPDATE " & ModuleName & " SET "

                            i = 0

                            For intX = 0 To DSet1.Tables("BASE").Columns.Count - 1

                                With DSet1.Tables("BASE").Columns(intX)
                                    'for each field in the irf record...
                                    strNewValue = Trim(CStr(DSet1.Tables("BASE").Rows.Item(0).Item(.ColumnName) & vbNullString))
                                    If Trim(.ColumnName) <> "QID" And Trim(.ColumnName) <> "CORR_NUM" And Trim(.ColumnName) <> "P_QID" And Trim(.ColumnName) <> "CORRECTED" And Trim(.ColumnName) <> "ACTIONRS" And Trim(.ColumnName) <> "IRFEXPRT" Then
                                        strFields = strFields & "[" & Trim(.ColumnName) & "]=" & IIf(strNewValue = vbNullString, "NULL, ", "'" & Replace(DSet1.Tables("BASE").Rows.Item(0).Item(.ColumnName) & vbNullString, "'", "''") & "', ")
                                    End If
                                    i = i + 1 'i is merely a counter keeping the statement no greater than 100 columns.  this is in case there are more than 100 columns.

                                    'if the string is getting too big then execute the results so far and start a new statement,
                                    'thereby preventing the string limitation from messing things up
                                    If i = 100 Then
                                        strFields = Mid(strFields, 1, Len(strFields) - 2)
                                        strFields = strFields & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                                        TransactionExecute(ModuleDataConn, strFields)
                                        strFields = "UPDATE " & ModuleName & " SET "
                                        i = 0
                                    End If

                                End With

                            Next

                            If strFields <> "UPDATE " & ModuleName & " SET " Then
                                'there might not be anything else to update -- if the strFields variable contains a value other than the ones with QID and/or CORR_NUM
                                strFields = strFields & " actionrs = '5', corrected = null"
                                strFields = strFields & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                                TransactionExecute(ModuleDataConn, strFields)
                            End If


                            'perform this update separately, because of odd behavior of the strings here -- the update already takes place but two odd
                            'single quotes are added to each end of the string.  ISSUE: 9/2/2004
                            strSQL = "UPDATE " & ModuleName & " SET irfexprt = '" & Replace(DSet1.Tables("BASE").Rows.Item(0).Item("irfexprt") & vbNullString, "'", "''") & "' "
                            strSQL = strSQL & " WHERE qid = '" & SqlLiteral(strNewAsmt) & "'"
                            TransactionExecute(ModuleDataConn, strSQL)

                            'set the existing/old/original assessment's CORRECTED status to "Y" -- that value in the database actually means "Corrected"
                            strSQL = "UPDATE " & ModuleName & " SET corrected = 'Y' WHERE qid = '" & SqlLiteral(CurrentQID) & "'"
                            TransactionExecute(ModuleDataConn, strSQL)

                            If My.MySettings.Default.trackingEnabled Then
                                InsertEvent(EventType.errcorr, CurrentQID & ";0;", Nothing)
                                InsertEvent(EventType.create, strNewAsmt & ";0;", CurrentQID)
                            End If

                            CurrentQID = strNewAsmt

                        End With
                    End If

                End If
                DSet1.Dispose()
                '
                'END OF PROVIDER ERROR
                '
            Else
                '
                'No correction code was chosen.  This shouldn't ever happen.
                'exit this function if one gets here.
                '
                Cursor.Current = Cursors.Default
                Exit Function
            End If

        End If

        ' Any error jumps to ErrHandler, so the result stays False. An unknown reason code also
        ' returns False.
        CorrectAssessment = True
        Cursor.Current = Cursors.Default
        Exit Function

ErrHandler:
        Share.MsgBox("An error occurred in CorrectAssessment.  Please see your system administrator." & vbCrLf & "Error is:  " & Err.Description, MessageBoxIcon.Error)
        Cursor.Current = Cursors.Default
        Exit Function

    End Function

    ''' <summary>
    ''' Fills a row made by InsertAssessmentRecords with patient and current facility data in one
    ''' UPDATE, and returns the patient's IRF5A. It needs a Patients row for locpatient and a
    ''' facility row with curfacil '*'. If either is missing, Rows(0) raises, nothing is written and
    ''' the result is Nothing.
    ''' </summary>
    Public Function InitNewAsmt(ByRef locpatient As String, ByRef locqid As String) As String

        'this function primarily places data from the patients table into the irf table.

        Dim SqlStr As String
        Dim DSet1 As DataSet = Nothing
        Dim DSet2 As DataSet = Nothing

        On Error GoTo ErrHandler

        'Insert user/patient-specific data into new record.
        'This is all the data that thus far remains constant for every 
        'assessment for a patient, and therefore comes from a table versus
        'loading as default values as is standard for most data entry.
        DSet2 = Transaction.OpenRecordset("select * from Patients where fu_patid='" & SqlLiteral(locpatient) & "'", ModuleDataConn)
        DSet1 = Transaction.OpenRecordset("select * from facility where curfacil='*'", ModuleDataConn)

        'fill default business admin data into new record.
        With DSet2.Tables("BASE").Rows(0)

            ' Every field ends with ", " except VERSION_CD2, which is followed by WHERE. Keep that
            ' when adding fields.
            SqlStr = "UPDATE " & ModuleName & " SET version = '12', versioni = 'IRF22', "
            SqlStr = SqlStr & "IRF4 = " & IIf(Trim(.Item("IRF4") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF4") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF5A = " & IIf(Trim(.Item("IRF5A") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF5A") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF5B = " & IIf(Trim(.Item("IRF5B") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF5B") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF8 = " & IIf(Trim(.Item("IRF8") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF8") & vbNullString), "'", "''") & "'") & ", "
            ' IRF6 is the only value copied without Trim.
            SqlStr = SqlStr & "IRF6 = " & IIf(Trim(.Item("IRF6") & vbNullString) = vbNullString, "NULL", "'" & Replace(.Item("IRF6") & vbNullString, "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF7 = " & IIf(Trim(.Item("IRF7") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF7") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF2 = " & IIf(Trim(.Item("IRF2") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF2") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF3 = " & IIf(Trim(.Item("IRF3") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF3") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF10 = " & IIf(Trim(.Item("IRF10") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF10") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF11 = " & IIf(Trim(.Item("IRF11") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("IRF11") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "FAC_DOC_CD = " & IIf(Trim(.Item("FAC_DOC_CD") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("FAC_DOC_CD") & vbNullString), "'", "''") & "'") & ", "
            ' "000000" in IRF9 is stored as NULL, the same as an empty value.
            SqlStr = SqlStr & "IRF9 = " & IIf(Trim(.Item("IRF9") & vbNullString) = vbNullString Or Trim(.Item("IRF9") & vbNullString) = "000000", "NULL", "'" & Replace(Trim(.Item("IRF9") & vbNullString), "'", "''") & "'") & ", "
            InitNewAsmt = Trim(.Item("IRF5A") & vbNullString)
        End With

        DSet2.Dispose()

        'fill provider info on facility tab from facility table.
        With DSet1.Tables("BASE").Rows(0)
            SqlStr = SqlStr & "IRF1A = " & IIf(Trim(.Item("FAC_NAME") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("FAC_NAME") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "IRF1B = " & IIf(Trim(.Item("FED_ID") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("FED_ID") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "FAC_ID = " & IIf(Trim(.Item("FAC_ID") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("FAC_ID") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "STATE_CD = " & IIf(Trim(.Item("FAC_ST") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("FAC_ST") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "SFT_VER = " & IIf(Trim(.Item("SFT_VER") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("SFT_VER") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "SFTW_ID = " & IIf(Trim(.Item("SFTW_ID") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("SFTW_ID") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "VERSION_CD1 = " & IIf(Trim(.Item("VERSION_CD1") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("VERSION_CD1") & vbNullString), "'", "''") & "'") & ", "
            SqlStr = SqlStr & "VERSION_CD2 = " & IIf(Trim(.Item("VERSION_CD2") & vbNullString) = vbNullString, "NULL", "'" & Replace(Trim(.Item("VERSION_CD2") & vbNullString), "'", "''") & "'")

        End With
        DSet1.Dispose()

        SqlStr = SqlStr & " WHERE qid = '" & SqlLiteral(locqid) & "'"

        TransactionExecute(ModuleDataConn, SqlStr)

        Cursor.Current = Cursors.Default
        Exit Function

ErrHandler:
        Share.MsgBox(Err.Description, MessageBoxIcon.Error)
        Cursor.Current = Cursors.Default
        Exit Function

    End Function

    ''' <summary>
    ''' Computes the CMG from the stored IRFEXPRT text and shows it. Records that are not exported,
    ''' export ready or completed get a notice first but are still calculated.
    ''' </summary>
    Public Sub DisplayCMG(ByVal locQID As String)
        Dim DSet As DataSet = Nothing
        Dim record As String = Nothing
        Dim cmg As String = Nothing
        Dim cmgver As String = Nothing
        Dim cmgerror As String = Nothing
        Dim motor As String = Nothing
        Dim cognitive As String = Nothing
        Dim age As String = Nothing
        Dim dllver As String = Nothing

        On Error GoTo ErrHandler

        ' An empty qid returns before any query.
        If locQID = vbNullString Then Cursor.Current = Cursors.Default : Exit Sub

        DSet = Transaction.OpenRecordset("select actionrs, irfexprt from irf where qid='" & SqlLiteral(locQID) & "'", ModuleDataConn)

        If DSet.Tables("BASE").Rows.Count > 0 Then
            record = CStr(DSet.Tables("BASE").Rows(0).Item("irfexprt") & vbNullString)
            Select Case DSet.Tables("BASE").Rows(0).Item("actionrs") & vbNullString
                Case ASMT_EXPORTED, ASMT_EXPORT_READY, ASMT_COMPLETED
                    'event occurs.
                Case Else
                    Share.MsgBox("CMG will be recalculated but not saved until the selected assessment is completed.", MessageBoxIcon.Error)
            End Select

            ' Do_CMG fills the ByRef outputs that View_CMG then displays.
            IRF_PAI_CMG.Do_CMG(record, cmg, cmgver, cmgerror, motor, cognitive, age, dllver)
            If My.MySettings.Default.comp508 Then Share.MsgBox("The CMG screen will now be displayed for the currently selected assessment.  Use the Tab key to navigate to the different CMG values, then press the OK button to exit the CMG screen.", MessageBoxIcon.Error)
            IRF_PAI_CMG.View_CMG(cmg, cmgver, cmgerror, motor, cognitive, age, dllver)
        End If

        DSet.Dispose()

        Cursor.Current = Cursors.Default
        Exit Sub

ErrHandler:
        Share.MsgBox(Err.Description, MessageBoxIcon.Error)
        Cursor.Current = Cursors.Default
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the data entry screens for a record. View-only and "99" records open read-only and
    ''' take no lock. Others are marked in use ('*', ACTIONRS '0') and released when the screens
    ''' return.
    ''' </summary>
    Public Sub BeginAssessmentDataEntry(ByVal locqid As String, ByVal FormTitle As String, ByVal CallingForm As Object, ByVal view_only As Boolean, ByVal locCorrNum As String)

        '
        'checks if the data should display in read-only mode, changes appropriate values in the database based on that circumstance, and passes
        'the access permissions to the screen set data entry.
        '_______________________________________________________________________
        'externally referenced variables: CurrentQID
        '_______________________________________________________________________

        Dim ttmpCurrScreen As String = Nothing
        Dim locVersion As String = "MEDQUEST"
        Dim SQLstr As String = Nothing
        Dim locDSet3 As DataSet = Nothing
        Dim BeginDataEntry As Boolean = False
        Dim ttmpCurrDate As String

        'get the variable used to display assessments read only based on adm_comp field.
        SQLstr = "SELECT adm_comp FROM irf WHERE qid = '" & SqlLiteral(locqid) & "'"
        locDSet3 = Transaction.OpenRecordset(SQLstr, ModuleDataConn)
        ' CurrAdmComp is True whenever adm_comp holds any value. The qid must exist, since Rows(0)
        ' is read without a check and there is no error handler.
        CurrAdmComp = IIf(locDSet3.Tables("BASE").Rows(0).Item("adm_comp") & vbNullString = vbNullString, False, True)
        locDSet3.Dispose()

        If view_only Or locCorrNum = "99" Then BeginDataEntry = True

        'In FENTAVEL, users can't enter changes while the screen is in read-only mode.
        AccessOptions.UsingSAPI = My.MySettings.Default.SAPI

        If My.MySettings.Default.VerticalDE Or My.MySettings.Default.comp508 Or My.MySettings.Default.SAPI Then
            locVersion = "VERTICAL"
        End If

        ' The screen set depends on CurrentCorrNum, not locCorrNum. "00" opens IRFSS000, and any
        ' other value opens IRFSS001.
        If CurrentCorrNum = "00" Then
            ttmpCurrScreen = "IRFSS000"
        Else
            ttmpCurrScreen = "IRFSS001"
        End If

        If Not BeginDataEntry Then
            ' The mark is written to CurrentQID, while adm_comp was read by locqid. This '*' is
            ' what DeleteAssessment and CorrectAssessment refuse on.
            SQLstr = "UPDATE " & ModuleName & " SET isinuse = '*', actionrs = '0', abstraID = '" & SqlLiteral(CurrentUserName) & "' WHERE qid = '" & SqlLiteral(CurrentQID) & "'"
            TransactionExecute(ModuleDataConn, SQLstr)
            If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.open, CurrentQID & ";0;", Nothing)
        ElseIf view_only Then
            If My.MySettings.Default.trackingEnabled Then InsertEvent(EventType.view, CurrentQID & ";0;", Nothing)
        End If

        BeginScreenSetDataEntry(True, locVersion, ModuleDataConn, ModuleDictConn, ttmpCurrScreen, Nothing, Nothing, _
                                                         Application.StartupPath, "test", "I", BeginDataEntry, False, _
                                                         CurrentUserName, "FENTAVEL", _
                                                         CallingForm, CurrentQID, My.MySettings.Default.FontSize, AccessOptions, False, FormTitle)

        If Not BeginDataEntry Then
            SQLstr = "SELECT irf13 FROM " & ModuleName & " WHERE qid = '" & SqlLiteral(CurrentQID) & "'"
            locDSet3 = Transaction.OpenRecordset(SQLstr, ModuleDataConn)
            ttmpCurrDate = Trim(locDSet3.Tables("BASE").Rows(0).Item("irf13") & vbNullString)
            If ttmpCurrDate = vbNullString Then
                ttmpCurrDate = Format(Now, "MM/dd/yyyy")
            End If
            ' IRFSYSDT takes IRF13 when it is set, otherwise today's date as MM/dd/yyyy. The
            ' in-use mark is cleared only on this path, and read-only sessions never set it.
            SQLstr = "UPDATE " & ModuleName & " SET isinuse = null, irfsysdt = '" & SqlLiteral(ttmpCurrDate) & "' WHERE qid = '" & SqlLiteral(CurrentQID) & "'"
            TransactionExecute(ModuleDataConn, SQLstr)
        End If

        Cursor.Current = Cursors.Default
    End Sub


End Module
