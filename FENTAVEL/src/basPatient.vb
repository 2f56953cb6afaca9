''' <summary>
''' Handles patient-level maintenance over the main data connection and the archive connection. It
''' toggles a patient's archived flag, moves a patient's assessments and patient row between the
''' main database and the archive MDB, hides exported or completed assessments, finds or adds a
''' patient from assessment input fields, and copies, compares and duplicate-checks patient
''' demographics. Assessments are tied to a patient through the QID, whose text before the first
''' hyphen is the patient's fu_patid, so queries match them with qid LIKE 'id-%'. The methods share
''' ModuleName, ModuleDataConn, ModuleArchiveConn, ArchiveMode and My.Settings, build SQL by
''' concatenation with single quotes doubled, and run changes through TransactionExecute.
''' </summary>
Module basPatient
    '==========================================================
    '   Function: ResetArchiveFlag
    '    Purpose: Flip from 0 to 1 to 0, as necessary.  No IRF
    ' Parameters: locPatientID - the first field of the QID of
    '               the patient
    '    Returns: none
    '==========================================================
    Public Sub ResetArchiveFlag(ByVal locPatientID As String)
        ' Any runtime error below jumps to ErrProcError, which only shows the message; the steps
        ' already run are not undone here.
        On Error GoTo ErrProcError

        Dim gotRecs As Boolean
        Dim dtsTemp As DataSet
        Dim strPatientID As String
        Dim intArchived As String
        Dim strSQL As String

        gotRecs = False

        ' Looks in the archive connection for assessments of this patient; the trailing hyphen
        ' keeps ID "12" from matching QIDs of patient "123", since the pattern becomes '12-%'.
        ' Doubling quotes keeps a value like O'Brien from ending the literal.
        dtsTemp = OpenRecordset("SELECT qid FROM irf WHERE qid LIKE '" & Replace(locPatientID, "'", "''") & "-%'", ModuleArchiveConn)
        ' If the archive still holds any of this patient's assessments, gotRecs blocks the whole
        ' toggle and no row is read or changed.
        If dtsTemp.Tables("BASE").Rows.Count > 0 Then
            MsgBox("The archive flag cannot be reset because assessments exist for this patient in the currently active archive database.  Please open the archive from the HAVEN Management screen and use the Restore Patient button instead.", MessageBoxIcon.Hand)
            gotRecs = True
        End If
        dtsTemp.Dispose()

        If Not gotRecs Then
            dtsTemp = OpenRecordset("SELECT archived, irf5a, irf4 FROM patients WHERE fu_patid = '" & Replace(locPatientID, "'", "''") & "'", ModuleDataConn)
            ' Cleared before the lookup so that if no patient row matches, intArchived stays
            ' Nothing, neither branch below runs and nothing is updated or shown.
            strPatientID = Nothing
            intArchived = Nothing
            strSQL = Nothing
            If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                With dtsTemp.Tables("BASE").Rows(0)
                    ' Appending Nothing turns a DBNull column into an empty string before CStr.
                    ' With irf4 "Ann" and irf5a "Lee" this gives "Ann Lee"; with irf4 empty it
                    ' gives " Lee", which the next Trim reduces to "Lee".
                    strPatientID = Trim(CStr(.Item("irf4") & Nothing)) & Space(1) & Trim(CStr(.Item("irf5a") & Nothing))
                    strPatientID = Trim(strPatientID)
                    ' The flag is read as text, so only the exact values "1" and "0" lead to a
                    ' change; any other value, including empty, leaves the patient untouched
                    ' without a message.
                    intArchived = .Item("ARCHIVED") & Nothing
                End With
            End If
            dtsTemp.Dispose()

            ' "1" flips to "0" and "0" flips to "1", each only after the user answers Yes;
            ' answering No changes nothing.
            If intArchived = "1" Then
                If MessageBox.Show("Reset the archive flag for patient " & strPatientID & " so that the patient is no longer considered to be archived?", "Question", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' Only the patient row behind ModuleDataConn is updated; no assessments are
                    ' moved by this method.
                    strSQL = "UPDATE patients SET archived = '0' WHERE fu_patid = '" & Replace(locPatientID, "'", "''") & "'"
                    TransactionExecute(ModuleDataConn, strSQL)
                    MsgBox("The archive flag value was successfully reset for patient " & strPatientID & ".  The patient is no longer archived.", MessageBoxIcon.Hand)
                End If
            ElseIf intArchived = "0" Then
                If MessageBox.Show("Reset the archive flag for patient " & strPatientID & " so that the patient is considered to be archived?", "Question", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    strSQL = "UPDATE patients SET archived = '1' WHERE fu_patid = '" & Replace(locPatientID, "'", "''") & "'"
                    TransactionExecute(ModuleDataConn, strSQL)
                    MsgBox("The archive flag value was successfully reset for patient " & strPatientID & ".  The patient is now considered to be archived.", MessageBoxIcon.Hand)
                End If
            End If
        End If

        Exit Sub
ErrProcError:
        MsgBox("Error in ResetArchiveFlag: " & Err.Description, MessageBoxIcon.Hand)

    End Sub


    '==================================================================
    '   Function: ArchiveRestorePatient
    '    Purpose: Archive a patient, or restore
    '    Returns: none
    '==================================================================
    Public Sub ArchiveRestorePatient(ByVal CurrentQID As String, ByVal CurrentPatient As String)
        ' Errors show their description and restore the default cursor; steps already executed
        ' stay in place.
        On Error GoTo ErrProcError

        Dim lngArchiveID As Long
        Dim dtsTemp As DataSet = Nothing
        Dim lngCounter As Long
        Dim strCurrentQID As String
        Dim strSQL As String
        Dim dtsArchive As DataSet = Nothing

        ' If the archive file named by archiveInf is missing, it is created by copying the
        ' "<ModuleName>empty.mdb" template from the startup folder, so the INSERT ... IN
        ' statements below have a file to write to. This happens in both modes.
        If Not My.Computer.FileSystem.FileExists(My.Settings.archiveInf) Then
            System.IO.File.Copy(QualifyPath(Application.StartupPath) & ModuleName & "empty.mdb", My.Settings.archiveInf)
            MsgBox("A new archive MDB was created:  " & My.Settings.archiveInf, MessageBoxIcon.Hand)
        End If

        ' CurrentPatient is the fu_patid used as the QID prefix; empty means nothing was picked,
        ' and ArchiveMode only decides whether the prompt says restore or archive.
        If CurrentPatient = vbNullString Then
            If ArchiveMode Then
                MsgBox("Please pick a patient to restore.", MessageBoxIcon.Hand)
            Else
                MsgBox("Please pick a patient to archive.", MessageBoxIcon.Hand)
            End If
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' Archiving (ArchiveMode False) has two preconditions checked before anything moves: no
        ' assessment may have ACTIONRS other than 3 or 6, and an active archive row must exist.
        If Not ArchiveMode Then
            ' One row whose ACTIONRS is neither '3' nor '6' is enough to block archiving. A NULL
            ' ACTIONRS satisfies neither comparison in SQL and so does not block. A patient with
            ' no assessments passes this check and is stopped later when the main query returns no
            ' rows.
            dtsTemp = OpenRecordset("SELECT * FROM " & ModuleName & " WHERE ACTIONRS <> '3' AND ACTIONRS <> '6' and qid like '" & Replace(Trim(CurrentPatient), "'", "''") & "-%'", ModuleDataConn)
            If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                MsgBox("This patient either has no assessments or has assessments that are not Exported.  Therefore, the patient cannot be archived.", MessageBoxIcon.Hand)
                dtsTemp.Dispose()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            dtsTemp.Dispose()
            ' The active archive is the archives row whose isactive is '*'; it is read again
            ' further down to get its arc_id.
            dtsArchive = OpenRecordset("SELECT * FROM archives WHERE isactive = '*'", ModuleDataConn)
            If dtsArchive.Tables("BASE").Rows.Count <= 0 Then
                MsgBox("An active archive could not be found.", MessageBoxIcon.Hand)
                dtsArchive.Dispose()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            dtsArchive.Dispose()
        End If

        ' Only when archiving with the warning setting on: every QID in the archive's IRF table is
        ' counted and, at or above the threshold, the user must confirm. With a threshold of 5000
        ' and exactly 5000 archived rows the prompt appears; answering anything but Yes stops
        ' before any data moves.
        If My.Settings.warnOnNumberOfAssess And Not ArchiveMode Then
            dtsTemp = OpenRecordset("SELECT qid FROM IRF", ModuleArchiveConn)
            If dtsTemp.Tables("BASE").Rows.Count >= My.Settings.warnOnNumberOfAssessNumber Then
                If MsgBox("The archive database contains a large number of records.  Continue?  (" & Trim(Str(dtsTemp.Tables("BASE").Rows.Count)) & ")", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    dtsTemp.Dispose()
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
            dtsTemp.Dispose()
        End If


        ' Now, find all the assessments on the patient and add them into ARC

        dtsTemp = OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid LIKE '" & Replace(Trim(CurrentPatient), "'", "''") & "-%'", ModuleDataConn)
        If dtsTemp.Tables("BASE").Rows.Count > 0 Then
            For lngCounter = 0 To dtsTemp.Tables("BASE").Rows.Count - 1
                With dtsTemp.Tables("BASE").Rows(lngCounter)
                    strCurrentQID = Trim(CStr(.Item("qid") & Nothing))

                    ' INSERT INTO ... IN 'file' SELECT copies the row into a table of another MDB
                    ' file: restore writes to IRF.MDB in the DataPath folder, archive writes to
                    ' the archiveInf file.
                    If ArchiveMode Then
                        strSQL = "INSERT INTO " & ModuleName & " IN '" & QualifyPath(My.Settings.DataPath) & "IRF.MDB' SELECT " & ModuleName & ".* FROM " & ModuleName & " WHERE " & ModuleName & ".QID = '" & Replace(strCurrentQID, "'", "''") & "'"
                    Else
                        strSQL = "INSERT INTO " & ModuleName & " IN '" & My.Settings.archiveInf & "' SELECT " & ModuleName & ".* FROM " & ModuleName & " WHERE " & ModuleName & ".QID = '" & Replace(strCurrentQID, "'", "''") & "'"
                    End If
                    TransactionExecute(ModuleDataConn, strSQL)

                    ' The delete runs only after the copy, so a row is never removed before it
                    ' exists in the destination. The two statements run as separate
                    ' TransactionExecute calls, so if the delete raises an error the handler runs
                    ' and that row remains in both places.
                    strSQL = "DELETE FROM " & ModuleName & " WHERE qid = '" & Replace(strCurrentQID, "'", "''") & "'"
                    TransactionExecute(ModuleDataConn, strSQL)
                End With
            Next
            ' For a restore, the patient row is deleted through ModuleDataConn and, through
            ' ModuleArchiveConn, the patient row there has archived set to '0' and arc_id cleared.
            If ArchiveMode Then
                ' Finally, add the patient record but set the ARCHIVE flag to 0
                strSQL = "DELETE FROM patients WHERE fu_patid = '" & Replace(CurrentPatient, "'", "''") & "'"
                TransactionExecute(ModuleDataConn, strSQL)
                strSQL = "UPDATE patients SET archived = '0', arc_id = NULL WHERE fu_patid = '" & Replace(CurrentPatient, "'", "''") & "'"
                TransactionExecute(ModuleArchiveConn, strSQL)
                ' The tracked event text is the patient ID followed by ";".
                If My.Settings.trackingEnabled Then
                    InsertEvent(PAT_REST, CurrentPatient & ";", Nothing)
                End If
            Else
                ' The active archive is looked up again for its arc_id; if none is found here, the
                ' assessments have already been moved, but the patient row is neither copied nor
                ' flagged.
                dtsArchive = OpenRecordset("SELECT * FROM archives WHERE isactive = '*'", ModuleDataConn)
                If dtsArchive.Tables("BASE").Rows.Count > 0 Then
                    ' The arc_id is converted to Long here and written back as quoted text in the
                    ' UPDATE below.
                    lngArchiveID = CLng(dtsArchive.Tables("BASE").Rows(0).Item("arc_id"))
                Else
                    MsgBox("An active archive could not be found.", MessageBoxIcon.Hand)
                    dtsArchive.Dispose()
                    Exit Sub
                End If
                dtsArchive.Dispose()

                ' The patient row is copied into the archive file and kept in the main database,
                ' where it is then marked archived '1' with the arc_id of the archive that
                ' received it.
                strSQL = "INSERT INTO patients IN '" & My.Settings.archiveInf & "' SELECT patients.* FROM patients WHERE fu_patid = '" & Replace(CurrentPatient, "'", "''") & "'"
                TransactionExecute(ModuleDataConn, strSQL)
                ' Finally, set the ARCHIVE flag in the REAL patient file to 1 and add the ARC id
                strSQL = "UPDATE patients SET archived = '1', arc_id = '" & CStr(lngArchiveID) & "' WHERE fu_patid = '" & Replace(CurrentPatient, "'", "''") & "'"
                TransactionExecute(ModuleDataConn, strSQL)
                If My.Settings.trackingEnabled Then
                    InsertEvent(PAT_ARCH, CurrentPatient & ";", Nothing)
                End If
            End If

            ' Archive mode only: when the archive's facility table is empty, all facility rows are
            ' copied into it from the main database; once it has rows this copy is skipped.
            If Not ArchiveMode Then
                dtsArchive = OpenRecordset("SELECT * FROM facility", ModuleArchiveConn)
                If dtsArchive.Tables("BASE").Rows.Count <= 0 Then
                    strSQL = "INSERT INTO facility IN '" & My.Settings.archiveInf & "' SELECT facility.* FROM facility"
                    TransactionExecute(ModuleDataConn, strSQL)
                End If
                dtsArchive.Dispose()
            End If
        Else
            ' No assessments were found, so nothing moves and neither patient row is touched.
            MsgBox("The assessments for the patient could not be located.", MessageBoxIcon.Hand)
        End If
        dtsTemp.Dispose()

        Cursor.Current = Cursors.Default
        Exit Sub

ErrProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default

    End Sub


    '==================================================================
    '   Function: HideAllAssessments
    '    Purpose: If patient has EXP or COMP records for the patient,
    '             this function will make the record invisible in the
    '             current assessment taking module.  An assessment can
    '             be made "visible" using the Tools->Make Visible menu
    '             option in the Full Assessment Edit screen (for COMP
    '             or EXP assessments)
    '    Returns: True or False
    '==================================================================
    Public Function HideAllAssessments(ByVal locPatID As String, ByRef errmsg As String) As Boolean
        ' Errors show a message and leave the result False, with errmsg still Nothing.
        On Error GoTo ErrProcError

        Dim lngCounter As Integer
        Dim dtsTemp As DataSet = Nothing
        Dim strSQL As String

        ' errmsg is set only when no rows qualify; the function result stays False unless every
        ' update below finishes.
        errmsg = Nothing

        ' Only this patient's assessments with ACTIONRS 3 or 6 and a NULL corrected column
        ' qualify.
        strSQL = "SELECT qid, actionrs FROM " & ModuleName & " WHERE (actionrs = '3' OR actionrs = '6') AND corrected is null and qid like '" & Replace(locPatID, "'", "''") & "-%'"
        dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
        If dtsTemp.Tables("BASE").Rows.Count > 0 Then
            For lngCounter = 0 To dtsTemp.Tables("BASE").Rows.Count - 1
                With dtsTemp.Tables("BASE").Rows(lngCounter)
                    ' Each qualifying assessment is set to ACTIONRS '4' by its own QID, one
                    ' statement per row.
                    strSQL = "UPDATE " & ModuleName & _
                        " SET actionrs = '" & "4" & "'" & _
                        " WHERE qid = '" & Replace(CStr(.Item("QID") & Nothing), "'", "''") & _
                        "'"
                    TransactionExecute(ModuleDataConn, strSQL)
                    If My.Settings.trackingEnabled Then
                        ' The tracked event text is the QID followed by ";0;".
                        Call InsertEvent(ASMT_HIDE, Trim(CStr(.Item("qid") & Nothing)) & ";0;", Nothing)
                    End If
                End With
            Next
        Else
            ' Nothing to hide: the result stays False and the caller gets the reason in errmsg.
            errmsg = "No Exported or Completed assessments were found for the currently selected patient."
            Cursor.Current = Cursors.Default
            Exit Function
        End If
        dtsTemp.Dispose()

        ' Reached only after every qualifying row was updated without error.
        HideAllAssessments = True
        Cursor.Current = Cursors.Default
        Exit Function

ErrProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default

    End Function


    '==================================================================
    '   Function: Identify_Patient_Or_Add
    '    Purpose: This function provides the FU_PATID to use.
    '                    -1 : the user declined to add the new patient.
    '                 OTHER - If a fu_patid is found, will always return the FU_PATID, or the
    '                         new fu_patid if a patient was added.
    ' Parameters: ByRef IRFPAI_vars As Collection : reference to a collection of input fields
    '             ShowWarnings: set True to ask before adding, False to add silently without asking
    '    Returns: See purpose of this function.
    '==================================================================
    Public Function Identify_Patient_Or_Add(ByRef IRFPAI_vars As Collection, ByVal ShowWarnings As Boolean) As String
        ' Errors show a message and return whatever strPatientID holds at that moment, which is
        ' Nothing if no ID was set yet.
        On Error GoTo ErrProcError

        Dim dtsTemp As DataSet = Nothing
        Dim strPatientID As String
        Dim strNewPatID As String
        Dim strDOB As String
        Dim strMonth As String
        Dim strYear As String
        Dim strSQL As String

        ' Item "6" (birth date) is accepted in two forms. An 8-character value is read as
        ' YYYYMMDD, so "19500315" gives strDOB "03/15/1950", strMonth "03" and strYear "1950".
        ' Anything else is taken as MM/DD/YYYY already, so "03/15/1950" gives the same month and
        ' year.
        If Len(Trim(IRFPAI_vars.Item("6").data)) = 8 Then
            strDOB = Mid(IRFPAI_vars("6").data, 5, 2) & "/" & Mid(IRFPAI_vars("6").data, 7, 2) & "/" & Mid(IRFPAI_vars("6").data, 1, 4)
            strMonth = Trim(Mid(IRFPAI_vars("6").data, 5, 2))    ' Find out the month (on 2 characters)
            strYear = Trim(Mid(IRFPAI_vars("6").data, 1, 4))     ' Find out the year (on 4 characters)
        Else
            strDOB = Trim(IRFPAI_vars("6").data)
            strMonth = Mid(strDOB, 1, 2)    ' Find out the month number (on 2 characters)
            strYear = Mid(strDOB, 7, 4)     ' Find out the year number (on 4 characters)
        End If

        ' Look for existing patients

        strSQL = "select * from patients where IRF6='" & Replace(strDOB, "'", "''") & "' and IRF4='" & Replace(Trim(IRFPAI_vars("4").data), "'", "''") & "' and IRF5A='" & Replace(Trim(IRFPAI_vars("5A").data), "'", "''") & "' and IRF8='" & Replace(Trim(IRFPAI_vars("8").data), "'", "''") & "' and IRF7='" & Replace(Trim(IRFPAI_vars("7").data), "'", "''") & "'"
        dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
        If dtsTemp.Tables("BASE").Rows.Count > 0 Then
            ' When several patients match, the first row returned is used.
            strPatientID = dtsTemp.Tables("BASE").Rows(0).Item("fu_patid")
            dtsTemp.Dispose()
            Cursor.Current = Cursors.Default
            Return (strPatientID)
        Else
            dtsTemp.Dispose()

            ' Second pass: the birth date and first name are left out, so only last name, gender
            ' and item 7 must agree.
            strSQL = "select * from patients where IRF5A='" & Replace(Trim(IRFPAI_vars("5A").data), "'", "''") & "' and IRF8='" & Replace(Trim(IRFPAI_vars("8").data), "'", "''") & "' and IRF7='" & Replace(Trim(IRFPAI_vars("7").data), "'", "''") & "'"
            dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
            If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                strPatientID = dtsTemp.Tables("BASE").Rows(0).Item("fu_patid")
                dtsTemp.Dispose()
                Cursor.Current = Cursors.Default
                Return (strPatientID)
            Else
                dtsTemp.Dispose()

                ' Third pass: item 7 is left out, so a patient whose stored item 7 differs still
                ' matches on DOB, names and gender.
                strSQL = "select * from patients where IRF6='" & Replace(strDOB, "'", "''") & "' and IRF4='" & Replace(Trim(IRFPAI_vars("4").data), "'", "''") & "' and IRF5A='" & Replace(Trim(IRFPAI_vars("5A").data), "'", "''") & "' and IRF8='" & Replace(Trim(IRFPAI_vars("8").data), "'", "''") & "'"
                dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
                If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                    strPatientID = dtsTemp.Tables("BASE").Rows(0).Item("fu_patid")
                    dtsTemp.Dispose()
                    Cursor.Current = Cursors.Default
                    Return (strPatientID)
                Else
                    dtsTemp.Dispose()

                    ' Fourth pass: both names are left out, so the match rests on DOB, gender and
                    ' item 7.
                    strSQL = "select * from patients where IRF6='" & Replace(strDOB, "'", "''") & "' and IRF8='" & Replace(Trim(IRFPAI_vars("8").data), "'", "''") & "' and IRF7='" & Replace(Trim(IRFPAI_vars("7").data), "'", "''") & "'"
                    dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
                    If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                        strPatientID = dtsTemp.Tables("BASE").Rows(0).Item("fu_patid")
                        dtsTemp.Dispose()
                        Cursor.Current = Cursors.Default
                        Return (strPatientID)
                    Else
                        dtsTemp.Dispose()

                        ' In this LIKE pattern each "_" matches one character. So "03/__/1950"
                        ' matches any day in March 1950, and this step ignores the day of birth.
                        strSQL = "select * from patients where IRF6 LIKE '" & Replace(strMonth & "/__/" & strYear, "'", "''") & "' and IRF4='" & Replace(Trim(IRFPAI_vars("4").data), "'", "''") & "' and IRF5A='" & Replace(Trim(IRFPAI_vars("5A").data), "'", "''") & "' and IRF8='" & Replace(Trim(IRFPAI_vars("8").data), "'", "''") & "'"
                        dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
                        If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                            strPatientID = dtsTemp.Tables("BASE").Rows(0).Item("fu_patid")
                            dtsTemp.Dispose()
                            Cursor.Current = Cursors.Default
                            Return (strPatientID)
                        Else
                            dtsTemp.Dispose()
                            ' Last pass: gender is left out; if this finds nothing, the patient is
                            ' added below.
                            strSQL = "select * from patients where IRF6='" & Replace(strDOB, "'", "''") & "' and IRF4='" & Replace(Trim(IRFPAI_vars("4").data), "'", "''") & "' and IRF5A='" & Replace(Trim(IRFPAI_vars("5A").data), "'", "''") & "' and IRF7='" & Replace(Trim(IRFPAI_vars("7").data), "'", "''") & "'"
                            dtsTemp = OpenRecordset(strSQL, ModuleDataConn)
                            If dtsTemp.Tables("BASE").Rows.Count > 0 Then
                                strPatientID = dtsTemp.Tables("BASE").Rows(0).Item("fu_patid")
                                dtsTemp.Dispose()
                                Cursor.Current = Cursors.Default
                                Return (strPatientID)
                            Else
                                ' This patient does not exist in the Patients table
                                ' Perform an Add to the table
                                dtsTemp.Dispose()
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' With ShowWarnings False the patient is added without asking. Declining returns "-1", the
        ' integer -1 converted to text.
        If ShowWarnings Then
            strSQL = "Must add patient firstname='" & Trim(IRFPAI_vars("4").data) & "' and lastname='" & Trim(IRFPAI_vars("5A").data) & "' and gender='" & Trim(IRFPAI_vars("8").data) & "' and birthdate='" & Trim(IRFPAI_vars("6").data) & "' to be able to add assessment, OK ?"
            If Not MsgBox(strSQL, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                strPatientID = -1
                Cursor.Current = Cursors.Default
                Return (strPatientID)
            End If
        End If

        ' If we get this far, the patient does not exist in the patients table and
        ' we want to add him

        dtsTemp.Dispose()

        ' UPDATE the LAST_PAT_ID field in the FACILITY table, then ADD the record
        dtsTemp = OpenRecordset("select last_PAT_id from facility", ModuleDataConn)
        ' The new fu_patid is last_pat_id from the first facility row plus one, so "41" gives
        ' "42", and an empty or NULL value gives "1". Str puts a leading space before positive
        ' numbers, which Trim removes. There must be at least one facility row, or Rows(0) raises
        ' an error.
        If dtsTemp.Tables("BASE").Rows(0).Item("last_pat_id") & Nothing = vbNullString Then
            strNewPatID = "1"
        Else
            strNewPatID = Trim(Str(Val(dtsTemp.Tables("BASE").Rows(0).Item("last_pat_id")) + 1) & Nothing)
        End If
        dtsTemp.Dispose()

        ' The counter is advanced before the patient is inserted and has no WHERE clause, so every
        ' facility row gets the new value; if the insert fails, that ID stays used.
        strSQL = "UPDATE facility SET last_pat_id = '" & strNewPatID & "'"
        TransactionExecute(ModuleDataConn, strSQL)

        ' First do the PATIENT table entry

        strSQL = "INSERT INTO patients(fu_patid,irf4,irf5a,irf8,irf6,irf9,irf7,irf2,irf3,irf10,irf11,fac_doc_cd) VALUES ("
        ' Values are appended in the same order as the column list above, each as NULL or a
        ' quoted, trimmed text with quotes doubled.
        strSQL = strSQL & "'" & strNewPatID & "', "

        ' IIf evaluates both branches before choosing; both are plain strings here, so either
        ' choice costs only the concatenation.
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("4").data) = vbNullString, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("4").data), "'", "''") & "', ")
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("5A").data) = vbNullString, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("5A").data), "'", "''") & "', ")
        ' Comparing a String to Nothing in VB treats Nothing as an empty string, so this test
        ' works the same as the vbNullString tests around it.
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("8").data) = Nothing, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("8").data), "'", "''") & "', ")

        ' Birth date is stored as MM/DD/YYYY
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("6").data) = Nothing, "NULL, ", _
            "'" & Replace(Mid(IRFPAI_vars("6").data, 5, 2) & "/" & Mid(IRFPAI_vars("6").data, 7, 2) & "/" & Mid(IRFPAI_vars("6").data, 1, 4), "'", "''") & "', ")

        ' The pieces of item 9 are stored together in one field
        If Trim(IRFPAI_vars("9A").data) & Trim(IRFPAI_vars("9B").data) & Trim(IRFPAI_vars("9C").data) & Trim(IRFPAI_vars("9D").data) & Trim(IRFPAI_vars("9E").data) & Trim(IRFPAI_vars("9F").data) <> Nothing Then
            ' The six parts of item 9 are joined in the order 9F, 9A, 9B, 9C, 9D, 9E, not
            ' alphabetically. With 9F "1" and 9A to 9E "0","1","0","0","1" the stored value is
            ' "101001". NULL is stored only when all six are blank.
            strSQL = strSQL & "'" & Replace(Trim(IRFPAI_vars("9F").data) & Trim(IRFPAI_vars("9A").data) & Trim(IRFPAI_vars("9B").data) & Trim(IRFPAI_vars("9C").data) & Trim(IRFPAI_vars("9D").data) & Trim(IRFPAI_vars("9E").data), "'", "''") & "', "
        Else
            strSQL = strSQL & "NULL, "
        End If

        strSQL = strSQL & IIf(Trim(IRFPAI_vars("7").data) = vbNullString, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("7").data), "'", "''") & "', ")
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("2").data) = vbNullString, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("2").data), "'", "''") & "', ")
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("3").data) = Nothing, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("3").data), "'", "''") & "', ")
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("10").data) = vbNullString, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("10").data), "'", "''") & "', ")
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("11").data) = vbNullString, "NULL, ", _
            "'" & Replace(Trim(IRFPAI_vars("11").data), "'", "''") & "', ")
        ' The last value closes the VALUES list with a parenthesis instead of a comma.
        strSQL = strSQL & IIf(Trim(IRFPAI_vars("FAC_DOC_CD").data) = vbNullString, "NULL) ", _
            "'" & Replace(Trim(IRFPAI_vars("FAC_DOC_CD").data), "'", "''") & "') ")

        TransactionExecute(ModuleDataConn, strSQL)

        strPatientID = strNewPatID
        If My.Settings.trackingEnabled Then
            ' The tracked event carries the new ID followed by ";" and the trimmed last name.
            InsertEvent(PAT_ADD, strNewPatID & ";", Trim(IRFPAI_vars("5A").data))
        End If
        Cursor.Current = Cursors.Default
        Return (strPatientID)

ErrProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default
        Return (strPatientID)

    End Function


    '==================================================================
    '   Function: UpdatePatientDataInAsmt
    '    Purpose: This function update the assessment patient data with the data from the patient
    '    Returns: True or False.
    '==================================================================
    Public Function UpdatePatientDataInAsmt(ByVal locQID As String, ByVal TypeOfAssessment As String) As Boolean
        ' Errors show a message and the result stays False.
        On Error GoTo ErrProcError

        Dim dtsTemp As DataSet = Nothing
        Dim dtsAssessment As DataRow
        Dim strSQL As String
        Dim strTemp As String

        ' For type "I" nothing is copied and the result stays False.
        If TypeOfAssessment = "I" Then
            Cursor.Current = Cursors.Default
            Exit Function
        End If

        ' The patient ID is the QID text before the first hyphen, so "123-7" gives "123". A QID
        ' with no hyphen makes the Mid length -1, which raises an error and goes to the handler.
        dtsTemp = OpenRecordset("select * from Patients where fu_patid='" & Replace(Mid(locQID, 1, InStr(locQID, "-") - 1), "'", "''") & "'", ModuleDataConn)
        strSQL = "UPDATE " & ModuleName & " SET "

        ' Rows(0) requires the patient row to exist; otherwise the error handler runs and nothing
        ' is updated.
        dtsAssessment = dtsTemp.Tables("BASE").Rows(0)
        ' Only type "O" also copies first name, last name, item 7, gender and birth date; other
        ' types copy just the fields after this block.
        If TypeOfAssessment = "O" Then
            strTemp = Trim(CStr(dtsAssessment.Item("irf4") & Nothing))
            strSQL = strSQL & "irf4 = " & IIf(strTemp = vbNullString, "NULL, ", _
            "'" & Replace(strTemp, "'", "''") & "', ")

            strTemp = Trim(CStr(dtsAssessment.Item("irf5a") & Nothing))
            strSQL = strSQL & "irf5a = " & IIf(strTemp = vbNullString, "NULL, ", _
              "'" & Replace(strTemp, "'", "''") & "', ")

            strTemp = Trim(CStr(dtsAssessment.Item("irf7") & Nothing))
            strSQL = strSQL & "irf7 = " & IIf(strTemp = vbNullString, "NULL, ", _
              "'" & Replace(strTemp, "'", "''") & "', ")

            strTemp = Trim(CStr(dtsAssessment.Item("irf8") & Nothing))
            strSQL = strSQL & "irf8 = " & IIf(strTemp = vbNullString, "NULL, ", _
              "'" & Replace(strTemp, "'", "''") & "', ")

            ' The birth date is copied untrimmed, though its emptiness is tested on the trimmed
            ' value, so surrounding spaces are kept.
            strTemp = CStr(dtsAssessment.Item("irf6") & Nothing)
            strSQL = strSQL & "irf6 = " & IIf(Trim(strTemp) = vbNullString, "NULL, ", _
              "'" & Replace(strTemp, "'", "''") & "', ")

        End If

        ' These fields are copied for every type other than "I"; blank values are written as NULL.
        strTemp = Trim(CStr(dtsAssessment.Item("irf5b") & Nothing))
        strSQL = strSQL & "irf5b = " & IIf(strTemp = vbNullString, "NULL, ", _
        "'" & Replace(strTemp, "'", "''") & "', ")

        strTemp = Trim(CStr(dtsAssessment.Item("irf9") & Nothing))
        strSQL = strSQL & "irf9 = " & IIf(strTemp = vbNullString, "NULL, ", _
        "'" & Replace(strTemp, "'", "''") & "', ")

        strTemp = Trim(CStr(dtsAssessment.Item("irf2") & Nothing))
        strSQL = strSQL & "irf2 = " & IIf(strTemp = vbNullString, "NULL, ", _
        "'" & Replace(strTemp, "'", "''") & "', ")

        strTemp = Trim(CStr(dtsAssessment.Item("irf3") & Nothing))
        strSQL = strSQL & "irf3 = " & IIf(strTemp = vbNullString, "NULL, ", _
        "'" & Replace(strTemp, "'", "''") & "', ")

        strTemp = Trim(CStr(dtsAssessment.Item("irf10") & Nothing))
        strSQL = strSQL & "irf10 = " & IIf(strTemp = vbNullString, "NULL, ", _
        "'" & Replace(strTemp, "'", "''") & "', ")

        strTemp = Trim(CStr(dtsAssessment.Item("irf11") & Nothing))
        strSQL = strSQL & "irf11 = " & IIf(strTemp = vbNullString, "NULL, ", _
        "'" & Replace(strTemp, "'", "''") & "', ")

        ' The last assignment has no trailing comma, so the SET list stays valid in both the "O"
        ' and non-"O" cases.
        strTemp = Trim(CStr(dtsAssessment.Item("FAC_DOC_CD") & Nothing))
        strSQL = strSQL & "FAC_DOC_CD = " & IIf(strTemp = vbNullString, "NULL ", _
        "'" & Replace(strTemp, "'", "''") & "' ")

        strSQL = strSQL & " WHERE qid = '" & Replace(locQID, "'", "''") & "'"
        TransactionExecute(ModuleDataConn, strSQL)
        If My.Settings.trackingEnabled Then
            ' The tracked event carries the patient ID followed by ";" and the patient's last name
            ' as stored.
            Call InsertEvent(PAT_EDIT, Mid(locQID, 1, InStr(locQID, "-") - 1) & ";", CStr(dtsAssessment.Item("irf5a") & Nothing))
        End If
        dtsAssessment = Nothing
        dtsTemp.Dispose()
        UpdatePatientDataInAsmt = True

        Cursor.Current = Cursors.Default
        Exit Function

ErrProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default

    End Function


    '==================================================================
    '   Function: DifferentPatientData()
    '    Purpose: This function returns a True if assessment data and
    '             patient data are different
    ' Parameters: locqid - Current QID to consider
    '    Returns: True or False.
    '==================================================================
    Public Function DifferentPatientData(ByVal locqid As String) As Boolean
        Dim strTemp As String
        Dim dtsPatient As DataSet = Nothing
        Dim dtsAssessment As DataSet = Nothing

        ' Resume Next means no error here reaches a message box or the caller.
        On Error Resume Next

        ' The patient ID is taken from the QID the same way as in UpdatePatientDataInAsmt.
        dtsPatient = OpenRecordset("select * from Patients where fu_patid='" & Replace(Mid(locqid, 1, InStr(locqid, "-") - 1), "'", "''") & "'", ModuleDataConn)
        dtsAssessment = OpenRecordset("select * from " & ModuleName & " where qid='" & Replace(locqid, "'", "''") & "'", ModuleDataConn)
        ' Fields are compared one at a time and the first difference returns True; if all are
        ' equal the result stays False. Null becomes an empty string and both sides are trimmed
        ' first, so NULL equals "" and "Ann " equals "Ann".
        With dtsPatient.Tables("BASE").Rows(0)
            If Trim(.Item("irf4") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf4") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf5a") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf5a") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("IRF5b") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("IRF5b") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf8") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf8") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            ' The birth date is compared without trimming, so a difference in surrounding spaces
            ' counts as a difference.
            If .Item("irf6") & Nothing <> dtsAssessment.Tables("BASE").Rows(0).Item("irf6") & Nothing Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf7") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf7") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf2") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf2") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf3") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf3") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf10") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf10") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("irf11") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf11") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            If Trim(.Item("FAC_DOC_CD") & Nothing) <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("FAC_DOC_CD") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            ' A patient item 9 of "000000" is treated as blank, so it equals a blank assessment
            ' value; only the patient side gets this treatment.
            strTemp = Trim(.Item("irf9") & Nothing)
            If strTemp = "000000" Then
                strTemp = vbNullString
            End If
            If strTemp <> Trim(dtsAssessment.Tables("BASE").Rows(0).Item("irf9") & Nothing) Then
                DifferentPatientData = True
                dtsPatient.Dispose()
                dtsAssessment.Dispose()
                Cursor.Current = Cursors.Default
                Exit Function
            End If
        End With

        dtsPatient.Dispose()
        dtsAssessment.Dispose()
        Cursor.Current = Cursors.Default

    End Function


    '==================================================================
    '   Function: DuplicatePatient
    '    Purpose: Returns TRUE if the patient is a duplicate based
    '             on the desired fields.
    '    Returns: true or false
    '==================================================================
    Public Function DuplicatePatient(ByVal IsNew As Boolean, ByVal locFirst As String, ByVal locMI As String, ByVal locLast As String, ByVal locSex As String, ByVal locDOB As String, ByVal locSSN As String, ByVal locID As String, ByVal locMedicareID As String, ByVal locMedicaidID As String, ByVal locFedID As String, ByRef DupeMsg As String) As Boolean
        On Error GoTo ProcError

        Dim strQuery As String
        Dim dtsCheck As DataSet = Nothing

        ' The result is False unless the query finds a matching patient.
        DuplicatePatient = False

        ' A duplicate must agree on first name, middle initial, birth date, last name, gender and
        ' item 7. A blank first name, initial or item 7 is matched with IS NULL, so a stored empty
        ' string does not match it.
        strQuery = "SELECT fu_patid FROM Patients WHERE"
        strQuery = strQuery & " IRF4 " & IIf(Trim(locFirst) = Nothing, "IS NULL", "= '" & Replace(Trim(locFirst), "'", "''") & "'")
        strQuery = strQuery & " AND IRFMidInit " & IIf(Trim(locMI) = Nothing, "IS NULL", "= '" & Replace(Trim(locMI), "'", "''") & "'")
        ' The birth date and gender are compared exactly as passed, without trimming; the last
        ' name is trimmed.
        strQuery = strQuery & " AND IRF6 = '" & Replace(locDOB, "'", "''") & "' AND IRF5A = '" & Replace(Trim(locLast), "'", "''") & "' AND IRF8 = '" & Replace(locSex, "'", "''") & "'"
        strQuery = strQuery & " AND IRF7 " & IIf(Trim(locSSN) = Nothing, "IS NULL", "= '" & Replace(Trim(locSSN), "'", "''") & "'")
        ' When an existing patient is being edited, their own row is excluded so it cannot count
        ' as its own duplicate.
        If Not IsNew Then
            strQuery = strQuery & " AND fu_patid <> '" & Replace(Trim(locID), "'", "''") & "'"
        End If
        dtsCheck = OpenRecordset(strQuery, ModuleDataConn)
        ' Any matching row makes the result True and fills DupeMsg for the caller.
        If dtsCheck.Tables("BASE").Rows.Count > 0 Then
            DuplicatePatient = True
            DupeMsg = "A duplicate patient was found with the same first name, middle initial, last name, date of birth, gender and Social Security Number."
            Exit Function
        End If
        dtsCheck.Dispose()

        Cursor.Current = Cursors.Default
        Exit Function

' Errors show the description and the result stays False.
ProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default

    End Function

End Module
