Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' The main window's list helpers: filling, sizing and sorting the patient and assessment lists,
''' the buttons that follow the assessment selection, the database status line and the backup made
''' on exit.
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the patient list, in the column order of frmMain_Load (column 8 the birth date, column
    ''' 10 FU_PATID), with the patients that are neither archived nor hidden, as frmPatients shows
    ''' them with its two check boxes clear. The six identifying columns are decrypted when the
    ''' table has the encrypted layout. locWhere, when given, is an extra condition on the rows.
    ''' Afterwards the patient just added in frmPatientInfo, or else locPatientID, is selected,
    ''' which through checkForPats also reloads the assessment list.
    ''' </summary>
    Private Sub RefreshPatientList(ByVal locPatientID As String, ByVal locWhere As String)
        Dim conn As New OleDbConnection(ModuleDataConn)
        Dim rdr As OleDbDataReader
        Dim lv As ListViewItem
        Dim i As Integer
        Dim keepQID As String = CurrentQID

        Cursor.Current = Cursors.WaitCursor
        patientDBList.BeginUpdate()
        patientDBList.Items.Clear()
        Try
            conn.Open()
            rdr = New OleDbCommand("SELECT FU_PATID, IRF5A, IRF4, IRFMIDINIT, IRF7, UNIT, IRF2, IRF3, IRF6, IRF5B, ARCHIVED, DELETED FROM patients" & _
                IIf(Trim(locWhere) = vbNullString, "", " WHERE " & locWhere) & " ORDER BY IRF5A", conn).ExecuteReader()
            While rdr.Read()
                If rdr("ARCHIVED").ToString = "0" And rdr("DELETED").ToString = "False" Then
                    ' Column 0 (P#) stays empty, as in frmPatients; reader fields 1 to 9 fill columns
                    ' 1 to 9.
                    lv = New ListViewItem("")
                    For i = 1 To 9
                        lv.SubItems.Add(PatientText(rdr(i)))
                    Next
                    lv.SubItems.Add(rdr("FU_PATID").ToString)
                    patientDBList.Items.Add(lv)
                End If
            End While
            rdr.Close()
        Catch ex As Exception
            MessageBox.Show("Error: " & vbCrLf & ex.Message)
        Finally
            conn.Close()
            patientDBList.EndUpdate()
        End Try

        If lastPatAdded <> Nothing Then
            locPatientID = lastPatAdded
            lastPatAdded = Nothing
        End If
        For Each lv In patientDBList.Items
            If lv.SubItems(10).Text = locPatientID Then
                ' Emptying the lists cleared the current assessment; checkForPats selects it again.
                CurrentQID = keepQID
                lv.Selected = True
                lv.Focused = True
                lv.EnsureVisible()
            End If
        Next
        ' Emptying the list raises no SelectedIndexChanged: without a row selected again,
        ' checkForPats clears the name and buttons of the patient shown before.
        If patientDBList.SelectedItems.Count = 0 Then checkForPats()
        ShowDatabaseStatus()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the assessment list with the selected patient's assessments (QIDs "patient-number"),
    ''' hidden ones (ACTIONRS 4) only while hiddenAssCheckbox is checked, in the column order of
    ''' frmMain_Load and with the texts correctAss_button_Click uses. The row of locQID is selected;
    ''' without one, CurrentQID and CurrentCorrNum are cleared.
    ''' </summary>
    Private Sub RefreshAssessmentList(ByVal locQID As String)
        Dim conn As New OleDbConnection(ModuleDataConn)
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader
        Dim lv As ListViewItem
        Dim corrNum As String
        Dim actionrs As String
        Dim statusText() As String = {"In Use", "Adm complete", "New", "Exported", "Hidden", "Export Ready", "Completed"}

        assDBList.BeginUpdate()
        assDBList.Items.Clear()
        Try
            If patientDBList.SelectedItems.Count > 0 And CurrentPatient <> vbNullString Then
                conn.Open()
                cmd = New OleDbCommand("SELECT QID, IRFSYSDT, CORR_NUM, ACTIONRS, ABSTRAID, ISINUSE FROM " & ModuleName & _
                    " WHERE QID LIKE ?" & IIf(hiddenAssCheckbox.Checked, "", " AND ACTIONRS <> '4'") & " ORDER BY QID", conn)
                cmd.Parameters.AddWithValue("?", CurrentPatient & "-%")
                rdr = cmd.ExecuteReader()
                While rdr.Read()
                    corrNum = rdr("CORR_NUM").ToString
                    actionrs = rdr("ACTIONRS").ToString
                    lv = New ListViewItem("")
                    lv.SubItems.Add(rdr("IRFSYSDT").ToString)
                    lv.SubItems.Add(IIf(corrNum = "00", "Original", IIf(corrNum = "99", "Inactivation", "Modification")))
                    lv.SubItems.Add(corrNum)
                    lv.SubItems.Add(If(actionrs Like "[0-6]", statusText(CInt(actionrs)), "UNKNOWN"))
                    lv.SubItems.Add(rdr("ABSTRAID").ToString)
                    lv.SubItems.Add(rdr("ISINUSE").ToString)
                    lv.SubItems.Add(rdr("QID").ToString)
                    assDBList.Items.Add(lv)
                End While
                rdr.Close()
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & vbCrLf & ex.Message)
        Finally
            conn.Close()
            assDBList.EndUpdate()
        End Try

        assDBList.AccessibleName = IIf(assDBList.Items.Count > 0, AssDBAccessText, AssDBAccessTextNone)
        For Each lv In assDBList.Items
            If lv.SubItems(7).Text = locQID Then
                lv.Selected = True
                lv.Focused = True
                lv.EnsureVisible()
            End If
        Next
        If assDBList.SelectedItems.Count = 0 Then
            CurrentQID = Nothing
            CurrentCorrNum = Nothing
        End If
        ShowDatabaseStatus()
    End Sub

    ''' <summary>
    ''' The selected assessment is the current one: column 7 holds its QID, column 3 its
    ''' correction number.
    ''' </summary>
    Private Sub assDBList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles assDBList.SelectedIndexChanged
        If assDBList.SelectedItems.Count > 0 Then
            CurrentQID = assDBList.SelectedItems(0).SubItems(7).Text
            CurrentCorrNum = assDBList.SelectedItems(0).SubItems(3).Text
        Else
            CurrentQID = Nothing
            CurrentCorrNum = Nothing
        End If
        EnableDisableAssUI()
    End Sub

    ''' <summary>
    ''' The assessment commands work only with a selected assessment. Which of them a role sees is
    ''' set by frmMain_Load and the read-only and archive switches; this sets only Enabled.
    ''' </summary>
    Private Sub EnableDisableAssUI()
        Dim hasAss As Boolean = (assDBList.SelectedItems.Count > 0)
        EnterData_Button.Enabled = hasAss
        correctAss_button.Enabled = hasAss
        CMG_button.Enabled = hasAss
        PrintForms_button.Enabled = hasAss
        printReport_button.Enabled = hasAss
        deleteAss.Enabled = hasAss
        menuDeleteAss.Enabled = hasAss
        HideDisplayAss.Enabled = hasAss
        menuHideDisplayAss.Enabled = hasAss
    End Sub

    ''' <summary>
    ''' Clears the labels of the selected patient: the name shown and the hidden FU_PATID that
    ''' openPat is given.
    ''' </summary>
    Private Sub resetLabs()
        patientNameLabel.Text = "None"
        assessLab.Text = ""
    End Sub

    ''' <summary>
    ''' Sorts both lists again by the column and order their sorters hold. The log-off path calls
    ''' it after disposing the form, when there is nothing left to sort.
    ''' </summary>
    Private Sub resort()
        If Me.IsDisposed Then Exit Sub
        patientDBList.Sort()
        assDBList.Sort()
    End Sub

    ''' <summary>
    ''' Gives the columns widths in proportion to the list width, as frmPatients.ResizePatCols
    ''' does, unless the user has sized that list's columns (userChangedPatCol, userChangedAssCol,
    ''' also set by AutoResizeColumnsToggle). Column 0 (P#, A#) is kept hidden at width 0.
    ''' </summary>
    Private Sub resizeColumns()
        If Not userChangedPatCol Then
            SizeColumns(patientDBList, New Single() {0, 0.12, 0.12, 0.05, 0.1, 0.06, 0.12, 0.12, 0.1, 0.1, 0.08})
            ' Setting the widths raises ColumnWidthChanging, whose handler takes it for the user.
            userChangedPatCol = False
        End If
        If Not userChangedAssCol Then
            SizeColumns(assDBList, New Single() {0, 0.12, 0.2, 0.06, 0.14, 0.14, 0.08, 0.2})
            userChangedAssCol = False
        End If
    End Sub

    Private Sub SizeColumns(ByVal lst As ListView, ByVal fractions() As Single)
        Dim i As Integer
        For i = 0 To lst.Columns.Count - 1
            lst.Columns(i).Width = CInt(lst.Width * fractions(i))
        Next
    End Sub

    ''' <summary>
    ''' Zips the data files (the working and tracking databases of DataPath, the archive named in
    ''' archiveInf and, after the employee upgrade, EMP.MDB) with basZip.ZipFiles into BackupPath,
    ''' as IRF_backup_yyyyMMdd_HHmmss.zip. Without an existing backup folder nothing is saved;
    ''' frmMain_Load warns about that at the start.
    ''' </summary>
    Private Sub BackupMDBs()
        Dim files As New Collection
        Dim fileToZip As clsFilesToZip
        Dim fileName As String
        Dim dataPath As String = QualifyPath(My.Settings.DataPath)

        If Trim(My.Settings.BackupPath & vbNullString) = vbNullString OrElse Not System.IO.Directory.Exists(My.Settings.BackupPath) Then Exit Sub
        ' The names are written as basMain and frmEncrypt write them.
        For Each fileName In New String() {dataPath & ModuleName & ".MDB", dataPath & ModuleName & "TRACK.MDB", My.Settings.archiveInf, dataPath & EmpModuleName & ".MDB"}
            If System.IO.File.Exists(fileName) Then
                fileToZip = New clsFilesToZip
                fileToZip.FileName = fileName
                fileToZip.FileDateTime = System.IO.File.GetLastWriteTime(fileName)
                files.Add(fileToZip)
            End If
        Next
        ZipFiles(files, QualifyPath(My.Settings.BackupPath) & ModuleName & "_backup_" & Format(Now, "yyyyMMdd_HHmmss") & ".zip")
    End Sub

    ''' <summary>
    ''' Keeps the screen's search and filter texts and accessible names in the fields that setTexts
    ''' puts back (SpeakDatabaseStatus blanks the names while it speaks). In Section 508 mode the
    ''' two lists also describe their keyboard commands to the screen reader.
    ''' </summary>
    Private Sub Set508ForManagementScreen()
        savedSearchText = searchTextField.Text
        savedFilterText = filterText.Text
        savedFormAccessibleName = Me.AccessibleName
        savedSearchTabAccessibleName = Search_TabPage.AccessibleName
        savedFilterTabAccessibleName = Filter_TabPage.AccessibleName
        savedGroupBoxText = GroupBox1.Text
        savedSearchButtonAccessibleName = search_Button.AccessibleName
        savedFilterButtonAccessibleName = filter_button.AccessibleName
        savedSearchFieldAccessibleName = searchTextField.AccessibleName
        savedFilterFieldAccessibleName = filterText.AccessibleName
        If My.Settings.comp508 Then
            patientDBList.AccessibleDescription = "Press control alt Z for the sort menu, control alt Y to turn automatic column sizing on or off, control alt D to hear the database status, enter to view the patient."
            assDBList.AccessibleDescription = "Press control alt Z for the sort menu, control alt Y to turn automatic column sizing on or off, control alt D to hear the database status, enter to open the assessment."
        End If
    End Sub

    ''' <summary>
    ''' Counts the patients and assessments of the open database into the status line ("Current
    ''' Database Status:") that SpeakDatabaseStatus reads out. Assessment states are the ACTIONRS
    ''' codes of basAssessment; corrected means CORRECTED 'Y', inactivated CORR_NUM 99.
    ''' </summary>
    Private Sub ShowDatabaseStatus()
        Dim pat As New clsPatientCount
        Dim ass As New clsAssessmentCount
        Dim ds As DataSet
        Dim row As DataRow

        ds = OpenRecordset("SELECT ARCHIVED, DELETED FROM patients", ModuleDataConn)
        If ds Is Nothing Then Exit Sub
        For Each row In ds.Tables("BASE").Rows
            pat.total += 1
            If row("ARCHIVED").ToString = "1" Then pat.archived += 1
            If row("DELETED").ToString = "True" Then pat.hidden += 1
        Next
        ds = OpenRecordset("SELECT ACTIONRS, CORR_NUM, CORRECTED FROM " & ModuleName, ModuleDataConn)
        If ds Is Nothing Then Exit Sub
        For Each row In ds.Tables("BASE").Rows
            ass.total += 1
            Select Case row("ACTIONRS").ToString
                Case ASMT_IN_USE : ass.in_use += 1
                Case ASMT_EXPORTED : ass.exported += 1
                Case ASMT_HIDDEN : ass.hidden += 1
                Case ASMT_EXPORT_READY : ass.export_ready += 1
                Case ASMT_COMPLETED : ass.completed += 1
            End Select
            If row("CORRECTED").ToString = "Y" Then ass.corrected += 1
            If row("CORR_NUM").ToString = "99" Then ass.inactivated += 1
        Next
        PatToolStripStatusLabel.Text = pat.total & " patients (" & pat.archived & " archived, " & pat.hidden & " hidden)"
        AsmtToolStripStatusLabel.Text = ass.total & " assessments (" & ass.in_use & " in use, " & ass.completed & " completed, " & _
            ass.export_ready & " export ready, " & ass.exported & " exported, " & ass.hidden & " hidden, " & _
            ass.corrected & " corrected, " & ass.inactivated & " inactivated)"
    End Sub

    ''' <summary>
    ''' Ctrl+Alt+D in either list: reads the database status line out with Msg508. As
    ''' frmPatients.patMsg does, the screen's accessible names are blanked meanwhile so that only
    ''' the message is read, and setTexts puts them back.
    ''' </summary>
    Private Sub SpeakDatabaseStatus()
        Set508ForManagementScreen()
        Me.AccessibleName = ""
        Search_TabPage.AccessibleName = ""
        Filter_TabPage.AccessibleName = ""
        search_Button.AccessibleName = ""
        filter_button.AccessibleName = ""
        searchTextField.AccessibleName = ""
        filterText.AccessibleName = ""
        Msg508(ToolStripStatusLabel2.Text & PatToolStripStatusLabel.Text & ", " & AsmtToolStripStatusLabel.Text)
        setTexts()
    End Sub

End Class
