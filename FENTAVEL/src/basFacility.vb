''' <summary>
''' Keeps the current facility row (the one marked curfacil='*') and assessment records in step with
''' each other. Compare_And_Update_Facility checks that row against fixed-position fields cut from
''' an incoming file header, using the start positions and lengths in IRFPAI_header_vars, and offers
''' separate facility and agent updates. NoFacDataExists and DifferentFacilityData are read-only
''' checks: one reports whether required facility fields are blank, the other whether an
''' assessment's copy of the facility fields differs. UpdateFacilityDataInAsmt copies facility
''' values into one assessment row and patches the same values into its fixed-width export string
''' through IRFPAI_vars. UpdateFacilityNonVisualFields stamps the program fields that this copy and
''' comparison carry. All five routines target the curfacil='*' row through Transaction and
''' ModuleDataConn.
''' </summary>
Module basFacility
    ''' <summary>
    ''' Flags the facility block and the agent block separately, each as soon as one of its trimmed
    ''' fields differs from the header. It then asks the user once per changed block and, on Yes,
    ''' rewrites every column of that block from the header. A No leaves that block's columns
    ''' untouched, and the two blocks are decided independently.
    ''' </summary>
    Public Sub Compare_And_Update_Facility(ByVal locdatastring As String)
        '-----------------------------------------------------------------------------
        ' Purpose:  Compares facility/agent info from IRF to current facility info

        ' Inputs:   File Header string

        ' Returns:  nothing
        '-----------------------------------------------------------------------------
        Dim R_AGT As Boolean                        ' agent
        ' Set only by the comparison chains below; both flags start False, so identical data leads
        ' to no prompt at all.
        Dim R_FAC As Boolean                        ' facility
        Dim fac As DataSet                          ' facility table rows
        Dim fac_row As DataRow                      ' facility data row
        ' Holds the facility row's facilityid, used only as the key text passed to the tracking
        ' events.
        Dim str_qid As String                       ' assessment id
        Dim str_sql As String                       ' SQL script
        Dim strData As String                       ' temp variable

        ' Any failure, such as a missing facility row, jumps to ProcError, which shows the error
        ' text and skips every step not yet run.
        On Error GoTo ProcError

        ' The row marked curfacil='*' is the current facility; every read and both updates in this
        ' routine work on that row.
        fac = Transaction.OpenRecordset("select * from facility where curfacil='*'", ModuleDataConn)
        ' If no curfacil='*' row exists, Rows(0) raises an error and control goes straight to
        ' ProcError before any comparison.
        fac_row = fac.Tables("BASE").Rows(0)
        ' Appending vbNullString turns a DBNull column into an empty string, so null and blank
        ' columns compare the same way here and in every test below.
        str_qid = Trim(fac_row.Item("facilityid") & vbNullString)

        ' facility info
        If Trim(fac_row.Item("fed_id") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FED_ID").start_pos, IRFPAI_header_vars("FED_ID").IRFPAIlen)) Then
            ' Reached when the trimmed stored fed_id differs from the trimmed header slice.
            ' Padding does not count: a stored "12345" and a header slice of "12345     " match,
            ' and the chain moves on to st_id. Each ElseIf runs only if every earlier pair
            ' matched, since one difference is enough to set the flag.
            R_FAC = True
        ElseIf Trim(fac_row.Item("st_id") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("ST_ID").start_pos, IRFPAI_header_vars("ST_ID").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_id") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ID").start_pos, IRFPAI_header_vars("FAC_ID").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_name") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_NAME").start_pos, IRFPAI_header_vars("FAC_NAME").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_addr_1") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ADDR_1").start_pos, IRFPAI_header_vars("FAC_ADDR_1").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_addr_2") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ADDR_2").start_pos, IRFPAI_header_vars("FAC_ADDR_2").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_city") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_CITY").start_pos, IRFPAI_header_vars("FAC_CITY").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_st") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ST").start_pos, IRFPAI_header_vars("FAC_ST").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_zip") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ZIP").start_pos, IRFPAI_header_vars("FAC_ZIP").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_cntct") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_CNTCT").start_pos, IRFPAI_header_vars("FAC_CNTCT").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_phone") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_PHONE").start_pos, IRFPAI_header_vars("FAC_PHONE").IRFPAIlen)) Then
            R_FAC = True
        ElseIf Trim(fac_row.Item("fac_exten") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_EXTEN").start_pos, IRFPAI_header_vars("FAC_EXTEN").IRFPAIlen)) Then
            R_FAC = True
        End If

        'agent info
        If Trim(fac_row.Item("agt_id") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ID").start_pos, IRFPAI_header_vars("AGT_ID").IRFPAIlen)) Then
            ' The agent chain runs whatever the facility result was, using the same
            ' trim-and-compare rule on the agt_ columns.
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_name") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_NAME").start_pos, IRFPAI_header_vars("AGT_NAME").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_addr_1") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ADDR_1").start_pos, IRFPAI_header_vars("AGT_ADDR_1").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_addr_2") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ADDR_2").start_pos, IRFPAI_header_vars("AGT_ADDR_2").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_city") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_CITY").start_pos, IRFPAI_header_vars("AGT_CITY").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_st") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ST").start_pos, IRFPAI_header_vars("AGT_ST").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_zip") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ZIP").start_pos, IRFPAI_header_vars("AGT_ZIP").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_cntct") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_CNTCT").start_pos, IRFPAI_header_vars("AGT_CNTCT").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_phone") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_PHONE").start_pos, IRFPAI_header_vars("AGT_PHONE").IRFPAIlen)) Then
            R_AGT = True
        ElseIf Trim(fac_row.Item("agt_exten") & vbNullString) <> Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_EXTEN").start_pos, IRFPAI_header_vars("AGT_EXTEN").IRFPAIlen)) Then
            R_AGT = True
        End If
        ' The comparisons are finished, so the dataset can be released here; the updates below
        ' read only from the header string.
        fac_row = Nothing
        fac.Dispose()

        ' Update FACILITY table 
        If R_FAC Then
            ' Only the facility columns are rewritten on Yes; the agent columns wait for their own
            ' prompt below.
            If MsgBox("Facility data is different than that currently in facility database, update facility database?", vbYesNo) = vbYes Then
                str_sql = "UPDATE facility SET "
                ' Each value is cut from the header, trimmed, and has its single quotes doubled so
                ' it can sit inside a SQL literal; O'Hare becomes 'O''Hare'.
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FED_ID").start_pos, IRFPAI_header_vars("FED_ID").IRFPAIlen)), "'", "''")
                ' An empty field is stored as NULL, which the append-and-trim comparison above
                ' treats as equal to a blank header field on the next run.
                str_sql = str_sql & "fed_id = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("ST_ID").start_pos, IRFPAI_header_vars("ST_ID").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "st_id = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ID").start_pos, IRFPAI_header_vars("FAC_ID").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_id = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_NAME").start_pos, IRFPAI_header_vars("FAC_NAME").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_name = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ADDR_1").start_pos, IRFPAI_header_vars("FAC_ADDR_1").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_addr_1 = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ADDR_2").start_pos, IRFPAI_header_vars("FAC_ADDR_2").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_addr_2 = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_CITY").start_pos, IRFPAI_header_vars("FAC_CITY").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_city = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ST").start_pos, IRFPAI_header_vars("FAC_ST").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_st = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_ZIP").start_pos, IRFPAI_header_vars("FAC_ZIP").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_zip = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_CNTCT").start_pos, IRFPAI_header_vars("FAC_CNTCT").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_cntct = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_PHONE").start_pos, IRFPAI_header_vars("FAC_PHONE").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "fac_phone = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("FAC_EXTEN").start_pos, IRFPAI_header_vars("FAC_EXTEN").IRFPAIlen)), "'", "''")
                ' The last column gets no trailing comma, so the SET list ends cleanly before the
                ' WHERE clause.
                str_sql = str_sql & "fac_exten = " & IIf(strData = vbNullString, "NULL ", "'" & strData & "' ")
                ' The update targets the same curfacil='*' row that was compared; no key from the
                ' header is used.
                str_sql = str_sql & " WHERE curfacil='*'"
                Transaction.TransactionExecute(ModuleDataConn, str_sql)
                ' The event is written only after the update call and only when tracking is
                ' enabled in settings.
                If My.Settings.trackingEnabled Then basTracking.InsertEvent(basTracking.EventType.FACILITY_INFO_CHANGED, str_qid & ";", Nothing)
            End If
        End If

        ' Update FACILITY table for agent info 
        If R_AGT Then
            ' Runs whether or not the facility prompt was accepted, so a user can take the agent
            ' changes and refuse the facility changes, or the reverse.
            If MsgBox("Agent data is different than that currently in facility database, update facility database?", vbYesNo) = vbYes Then
                str_sql = "UPDATE facility SET "
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ID").start_pos, IRFPAI_header_vars("AGT_ID").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_id = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_NAME").start_pos, IRFPAI_header_vars("AGT_NAME").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_name = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ADDR_1").start_pos, IRFPAI_header_vars("AGT_ADDR_1").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_addr_1 = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ADDR_2").start_pos, IRFPAI_header_vars("AGT_ADDR_2").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_addr_2 = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_CITY").start_pos, IRFPAI_header_vars("AGT_CITY").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_city = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ST").start_pos, IRFPAI_header_vars("AGT_ST").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_st = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_ZIP").start_pos, IRFPAI_header_vars("AGT_ZIP").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_zip = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_CNTCT").start_pos, IRFPAI_header_vars("AGT_CNTCT").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_cntct = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_PHONE").start_pos, IRFPAI_header_vars("AGT_PHONE").IRFPAIlen)), "'", "''")
                str_sql = str_sql & "agt_phone = " & IIf(strData = vbNullString, "NULL, ", "'" & strData & "', ")
                strData = Replace(Trim(Mid(locdatastring, IRFPAI_header_vars("AGT_EXTEN").start_pos, IRFPAI_header_vars("AGT_EXTEN").IRFPAIlen)), "'", "''")
                ' Uses the same NULL and quoting rules as the facility statement, with agt_exten
                ' closing the SET list.
                str_sql = str_sql & "agt_exten = " & IIf(strData = vbNullString, "NULL ", "'" & strData & "' ")
                str_sql = str_sql & " WHERE curfacil='*'"
                Transaction.TransactionExecute(ModuleDataConn, str_sql)
                ' Unlike the facility event, this call passes a single space rather than Nothing
                ' as the last argument.
                If My.Settings.trackingEnabled Then basTracking.InsertEvent(basTracking.EventType.AGENT_INFO_CHANGED, str_qid & ";", " ")
            End If
        End If

        ' The default cursor is restored on this normal path only; ProcError exits without
        ' touching it.
        Cursor.Current = Cursors.Default
        Exit Sub
ProcError:
        ' Reports the failure and returns to the caller without retrying either update.
        MsgBox("Error in Compare_And_Update_Facility:  " & Err.Description, MessageBoxIcon.Hand)
    End Sub

    ''' <summary>
    ''' Returns True when any one of seven required columns is blank after trimming: fac_id, fac_st,
    ''' fed_id, fac_name, fac_addr_1, fac_city or fac_zip. The second address line, contact, phone
    ''' and extension are not checked. For example, a row with everything filled except fac_city
    ''' yields True.
    ''' </summary>
    Public Function NoFacDataExists() As Boolean
        '-----------------------------------------------------------------------------
        ' Purpose:  If all facility data is blank, UI-001 or UI-009 file
        '           followed a _GO file and facility is still blank

        ' Inputs:   none

        ' Returns:  True/False
        '-----------------------------------------------------------------------------
        Dim fac As DataSet = Nothing    ' facility table rows
        Dim fac_row As DataRow          ' facility data row

        On Error GoTo ProcError
        ' Starting at False means a fully filled row reports False, as does an error raised before
        ' any blank is found.
        NoFacDataExists = False
        fac = Transaction.OpenRecordset("select * from facility where curfacil='*'", ModuleDataConn)
        fac_row = fac.Tables("BASE").Rows(0)

        ' Null columns and whitespace-only columns both count as blank because of the
        ' append-and-trim pattern.
        If Trim(fac_row.Item("fac_id") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        ElseIf Trim(fac_row.Item("fac_st") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        ElseIf Trim(fac_row.Item("fed_id") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        ElseIf Trim(fac_row.Item("fac_name") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        ElseIf Trim(fac_row.Item("fac_addr_1") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        ElseIf Trim(fac_row.Item("fac_city") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        ElseIf Trim(fac_row.Item("fac_zip") & vbNullString) = vbNullString Then
            NoFacDataExists = True
        End If
        fac_row = Nothing

        fac.Dispose()
        Cursor.Current = Cursors.Default
        Exit Function
ProcError:
        MsgBox("Error occurred in function NoFacDataExists: " & Err.Description, MessageBoxIcon.Hand)
        ' Returns the value reached before the error, so a missing facility row gives False.
        Return NoFacDataExists
    End Function

    ''' <summary>
    ''' Copies the current facility's name, federal id, state, facility id and four program fields
    ''' into the assessment with the given qid. It then overwrites the matching fixed-width slices
    ''' of that assessment's stored export string. Returns True only when every step finishes.
    ''' </summary>
    Public Function UpdateFacilityDataInAsmt(ByVal locQID As String, ByVal TypeOfAssessment As String) As Boolean
        '-----------------------------------------------------------------------------
        ' Purpose:  updates facility data in IRF from Facility table

        ' Inputs:   qid and assessment type

        ' Returns:  true/false
        '-----------------------------------------------------------------------------
        Dim str_sql As String               ' string containing SQL script
        Dim str_fac As String               ' string containing facility name
        Dim str_qid As String               ' assessment id
        Dim str_st As String                ' state
        Dim strData As String               ' facility federal id
        Dim version_cd1 As String           ' software version
        Dim version_cd2 As String           ' software version
        Dim fac_id As String                ' facility id
        Dim sftw_id As String               ' software id
        Dim sft_ver As String               ' software version
        Dim fac As DataSet = Nothing        ' facility table rows
        Dim asmt As DataSet = Nothing       ' assessment table rows
        Dim asmt_row As DataRow             ' facility data row
        Dim strExportData As String = Nothing   ' irf export variable

        On Error GoTo ProcError

        ' if qid not present, exit
        If locQID = vbNullString Then
            ' With no qid there is nothing to update, so the function returns its default of
            ' False.
            Cursor.Current = Cursors.Default
            Exit Function
        End If

        ' if status I, exit
        If TypeOfAssessment = "I" Then
            ' Assessments of type "I" are left untouched and also return False.
            Cursor.Current = Cursors.Default
            Exit Function
        End If

        ' retrieve facility data
        fac = Transaction.OpenRecordset("select * from facility where curfacil='*'", ModuleDataConn)
        ' asmt_row holds the facility row here, not an assessment row; its values feed both the
        ' column update and the export patching below.
        asmt_row = fac.Tables("BASE").Rows(0)
        ' facilityid is read with CStr alone, so a null value raises an error and reaches
        ' ProcError before anything is written.
        str_qid = CStr(asmt_row.Item("facilityid"))

        ' Update IRF table
        str_sql = "UPDATE " & ModuleName & " SET "

        '1A - facility name
        str_fac = Trim(CStr(asmt_row.Item("fac_name") & vbNullString))
        ' The SET list is built against the table named by ModuleName, while the export step below
        ' reads and writes the irf table by name. The facility name maps to irf1a, and like every
        ' column here an empty value becomes NULL and single quotes are doubled.
        str_sql &= "irf1a = " & IIf(str_fac = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(str_fac, "'", "''") & "', ")

        '1B - Facility federal ID no
        strData = Trim(CStr(asmt_row.Item("fed_id") & vbNullString))
        ' strData holds the federal id from here on and is reused for slice 1B of the export
        ' string.
        str_sql &= "irf1b = " & IIf(strData = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(strData, "'", "''") & "', ")
        ' sft_ver goes into the table column only; no slice of the export string is patched with
        ' it.
        sft_ver = Trim(CStr(asmt_row.Item("sft_ver") & vbNullString))
        str_sql &= "sft_ver = " & IIf(sft_ver = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(sft_ver, "'", "''") & "', ")

        ' The software id and the two version codes are the columns that
        ' UpdateFacilityNonVisualFields sets. Each is copied into both its column and its export
        ' slice.
        sftw_id = Trim(CStr(asmt_row.Item("sftw_id") & vbNullString))
        str_sql &= "sftw_id = " & IIf(sftw_id = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(sftw_id, "'", "''") & "', ")

        version_cd1 = Trim(CStr(asmt_row.Item("version_cd1") & vbNullString))
        str_sql &= "version_cd1 = " & IIf(version_cd1 = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(version_cd1, "'", "''") & "', ")

        version_cd2 = Trim(CStr(asmt_row.Item("version_cd2") & vbNullString))
        str_sql &= "version_cd2 = " & IIf(version_cd2 = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(version_cd2, "'", "''") & "', ")

        fac_id = Trim(CStr(asmt_row.Item("fac_id") & vbNullString))
        str_sql &= "fac_id = " & IIf(fac_id = vbNullString, _
                    "NULL, ", _
                    "'" & Replace(fac_id, "'", "''") & "', ")

        str_st = Trim(CStr(asmt_row.Item("fac_st") & vbNullString))
        ' The facility's fac_st lands in state_cd. As the last SET item it has no trailing comma.
        str_sql &= "state_cd = " & IIf(str_st = vbNullString, _
                    "NULL ", _
                    "'" & Replace(str_st, "'", "''") & "' ")

        ' The qid has its single quotes doubled, so the statement matches the key exactly as it
        ' was passed.
        str_sql &= "WHERE qid = '" & Replace(locQID, "'", "''") & "'"
        Transaction.TransactionExecute(ModuleDataConn, str_sql)
        asmt_row = Nothing

        ' update IRF export field
        asmt = Transaction.OpenRecordset("SELECT irfexprt FROM irf WHERE qid = '" & Replace(locQID, "'", "''") & "'", ModuleDataConn)
        ' If no irf row has this qid, or its export string is blank, only the column update above
        ' takes effect.
        If asmt.Tables("BASE").Rows.Count > 0 Then
            ' The stored string is trimmed on read, so any trailing spaces it held are not part of
            ' the text being patched.
            strExportData = Trim(CStr(asmt.Tables("BASE").Rows(0).Item("irfexprt") & vbNullString))    ' get export data string

            If Trim(strExportData) <> vbNullString Then
                ' The Mid statement overwrites characters in place at the field's start position.
                ' Each value is right-padded with spaces to the field length so the old text is
                ' fully cleared; a 3-character name in a 10-character field becomes the name plus
                ' 7 spaces. A value longer than its field makes the Space count negative, which
                ' raises an error and sends control to ProcError.
                Mid(strExportData, IRFPAI_vars("1A").startpos, IRFPAI_vars("1A").length) = Trim(str_fac) & Space(IRFPAI_vars("1A").length - Len(Trim(str_fac)))
                ' Uses the federal id saved in strData and the same trimmed values that went into
                ' the column update, so the table and the export string agree.
                Mid(strExportData, IRFPAI_vars("1B").startpos, IRFPAI_vars("1B").length) = Trim(strData) & Space(IRFPAI_vars("1B").length - Len(Trim(strData)))
                Mid(strExportData, IRFPAI_vars("SFTW_ID").startpos, IRFPAI_vars("SFTW_ID").length) = Trim(sftw_id) & Space(IRFPAI_vars("SFTW_ID").length - Len(Trim(sftw_id)))
                Mid(strExportData, IRFPAI_vars("VERSION_CD1").startpos, IRFPAI_vars("VERSION_CD1").length) = Trim(version_cd1) & Space(IRFPAI_vars("VERSION_CD1").length - Len(Trim(version_cd1)))
                Mid(strExportData, IRFPAI_vars("VERSION_CD2").startpos, IRFPAI_vars("VERSION_CD2").length) = Trim(version_cd2) & Space(IRFPAI_vars("VERSION_CD2").length - Len(Trim(version_cd2)))
                Mid(strExportData, IRFPAI_vars("FAC_ID").startpos, IRFPAI_vars("FAC_ID").length) = Trim(fac_id) & Space(IRFPAI_vars("FAC_ID").length - Len(Trim(fac_id)))
                Mid(strExportData, IRFPAI_vars("STATE_CD").startpos, IRFPAI_vars("STATE_CD").length) = Trim(str_st) & Space(IRFPAI_vars("STATE_CD").length - Len(Trim(str_st)))

                ' Quotes are doubled only after patching, so the field lengths above count real
                ' characters rather than escaped ones.
                strExportData = Replace(strExportData, "'", "''")

                ' update IRF table
                str_sql = "UPDATE irf SET irfexprt = '" & strExportData & "' WHERE qid = '" & Replace(locQID, "'", "''") & "'"
                ' Writes the patched string back to the same qid row it was read from.
                Transaction.TransactionExecute(ModuleDataConn, str_sql)
            End If
        End If
        ' The assessment dataset is released before the tracking call; the facility dataset stays
        ' open until just after it.
        asmt.Dispose()

        ' The event is logged under the facility's id, not the assessment qid.
        If My.Settings.trackingEnabled Then basTracking.InsertEvent(basTracking.EventType.FACILITY_INFO_CHANGED, str_qid & ";", Nothing)

        fac.Dispose()

        Cursor.Current = Cursors.Default
        ' True is set only here, after both updates, so any earlier exit or error yields False.
        UpdateFacilityDataInAsmt = True
        Exit Function
ProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        Return UpdateFacilityDataInAsmt
    End Function

    ''' <summary>
    ''' Returns True when any of eight trimmed values differs between the current facility row and
    ''' the assessment with the given qid. fac_name is compared with irf1a, fed_id with irf1b and
    ''' fac_st with state_cd. fac_id, sft_ver, sftw_id, version_cd1 and version_cd2 are compared
    ''' with the columns of the same name.
    ''' </summary>
    Public Function DifferentFacilityData(ByVal locQID As String) As Boolean
        '-----------------------------------------------------------------------------
        ' Purpose:  compares Facility data with IRF data

        ' Inputs:   qid 

        ' Returns:  true/false
        '-----------------------------------------------------------------------------
        Dim asmt As DataSet         ' assessment data table rows
        Dim fac As DataSet          ' facility data table rows
        Dim fac_row As DataRow      ' facility data row

        On Error GoTo ProcError

        DifferentFacilityData = False
        ' Only the eight compared columns are selected, so this facility row carries no other
        ' fields.
        fac = Transaction.OpenRecordset("select fac_name, fed_id, fac_st, fac_id,sft_ver,sftw_id,version_cd1,version_cd2 from facility where curfacil='*'", ModuleDataConn)
        fac_row = fac.Tables("BASE").Rows(0)
        ' The assessment is read from the ModuleName table. If no row matches the qid, Rows(0)
        ' below raises an error and the function reports False through ProcError.
        asmt = Transaction.OpenRecordset("select irf1a,irf1b,state_cd,fac_id,sft_ver,sftw_id,version_cd1,version_cd2 from " & ModuleName & " where qid='" & Replace(locQID, "'", "''") & "'", ModuleDataConn)

        ' Only the first mismatch matters; once a pair differs, the later pairs are not read.
        If Trim(fac_row.Item("fac_name") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("irf1a") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("fed_id") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("irf1b") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("fac_st") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("state_cd") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("fac_id") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("fac_id") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("sft_ver") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("sft_ver") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("sftw_id") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("sftw_id") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("version_cd1") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("version_cd1") & vbNullString) Then
            DifferentFacilityData = True
        ElseIf Trim(fac_row.Item("version_cd2") & vbNullString) <> Trim(asmt.Tables("BASE").Rows(0).Item("version_cd2") & vbNullString) Then
            DifferentFacilityData = True
        End If

        fac_row = Nothing
        fac.Dispose()
        asmt.Dispose()

        Cursor.Current = Cursors.Default
        Exit Function
ProcError:
        MsgBox(Err.Description, MessageBoxIcon.Hand)
        ' Returns the flag as it stood when the error occurred, which is False unless a difference
        ' had already been found.
        Return DifferentFacilityData
    End Function

    ''' <summary>
    ''' Writes fixed program values into four columns of the current facility row. These are columns
    ''' that UpdateFacilityDataInAsmt copies into assessments and DifferentFacilityData compares.
    ''' The routine reads nothing first, and if no curfacil='*' row exists the UPDATE matches no
    ''' row.
    ''' </summary>
    Public Sub UpdateFacilityNonVisualFields()
        '****************************************************************************************
        ' Update nonvisual facility database fields that the program sets automatically.  i.e. are not set by the user.
        '****************************************************************************************
        Try
            Dim str_sql As String = "UPDATE facility SET "
            ' The literal values are fixed in code, so changing one here changes what every later
            ' copy and comparison carries.
            str_sql &= "SFT_VER = '22', "
            str_sql &= "SFTW_ID = '521230861', "
            str_sql &= "VERSION_CD1 = '1.0A', "
            str_sql &= "VERSION_CD2 = '1.01A' "
            str_sql &= "WHERE curfacil = '*'"
            Transaction.TransactionExecute(ModuleDataConn, str_sql)
        Catch ex As Exception
            ' Unlike the other routines, failures here are caught with Try/Catch and reported with
            ' the full exception text, including the stack trace from ex.ToString.
            MessageBox.Show("An error occured in UpdateFacilityNonVisualFields().  Please report this error." & vbCrLf &
                "Error details:" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.ToString, "Error, UpdateFacilityNonVisualFields()", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Module
