' Switches the main form between data entry and read-only viewing, between the live module
' database and an archive, and between hiding and showing hidden assessments, and handles the
' assessment actions (CMG, add, delete, correct). Each mode change rewrites the shared connection
' strings, the role flags' effect on toolbar and menu visibility, and the current patient, QID and
' correction-number selection. Most handlers end by rebuilding the patient or assessment list and
' calling EnableDisableAssUI, so the list contents and button states match the new state. The
' archive toggle sets the read-only checkbox itself, which runs the read-only handler in the
' middle of its own work, so ArchiveMode and the connection strings are set before that checkbox
' is touched.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checkbox state is stored inverted in My.Settings.dataEntryMode and saved at the end, so
    ''' the chosen mode persists. Control visibility changes only when neither ArchiveMode nor
    ''' ViewOnly is set; in those modes only the setting, the Enter/View button caption and the list
    ''' refresh happen.
    ''' </summary>
    Private Sub readOnlyCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readOnlyCheckbox.CheckedChanged
        If readOnlyCheckbox.Checked = True Then
            'turn on read only mode
            My.Settings.dataEntryMode = False
            EnterData_Button.Text = "Vi&ew Data"

            ' Read-only hides and disables every data-changing control regardless of role; the
            ' reverse branch below restores controls in layers by role.
            If Not ArchiveMode And Not ViewOnly Then
                archPatient_button.Visible = False
                archPatient_button.Enabled = False
                addPatient_Button.Visible = False
                addPatient_Button.Enabled = False
                addAss_button.Visible = False
                addAss_button.Enabled = False
                correctAss_button.Visible = False
                correctAss_button.Enabled = False
                AdministrationToolStripMenuItem1.Visible = False
                AdministrationToolStripMenuItem1.Enabled = False
                LogOffOnToolStripMenuItem.Visible = False
                LogOffOnToolStripMenuItem.Enabled = False
                UserListToolStripMenuItem1.Visible = False
                UserListToolStripMenuItem1.Enabled = False
                PrintAssessmentsFromFileToolStripMenuItem1.Visible = False
                PrintAssessmentsFromFileToolStripMenuItem1.Enabled = False
                menuImport.Visible = False
                menuImport.Enabled = False
                menuExport.Visible = False
                menuExport.Enabled = False
                menuHideAllAss.Visible = False
                menuHideAllAss.Enabled = False
                menuHideDisplayAss.Visible = False
                menuHideDisplayAss.Enabled = False
                menuDeleteAss.Visible = False
                menuDeleteAss.Enabled = False
                hiddenAssCheckbox.Visible = False
                hiddenAssCheckbox.Enabled = False
                menuDeleteSeperator.Visible = False
                menuDeleteSeperator.Enabled = False
                ToolStripSeparator13.Visible = False
                ToolStripSeparator13.Enabled = False
                menuImpExpSep.Visible = False
                menuImpExpSep.Enabled = False
                logOff.Visible = False
                logOff.Enabled = False
                printAssessments.Visible = False
                printAssessments.Enabled = False
                ToolStripSeparator7.Visible = False
                ToolStripSeparator7.Enabled = False
                ImportBtn.Visible = False
                ImportBtn.Enabled = False
                ExportBtn.Visible = False
                ExportBtn.Enabled = False
                toolBarImpExSeperator.Visible = False
                toolBarImpExSeperator.Enabled = False
                HideDisplayAss.Visible = False
                HideDisplayAss.Enabled = False
                HideAllAss.Visible = False
                HideAllAss.Enabled = False
                deleteAss.Visible = False
                deleteAss.Enabled = False
                ToolStripSeparator10.Visible = False
                ToolStripSeparator10.Enabled = False
                maintainEmpDB.Visible = False
                maintainEmpDB.Enabled = False
                maintainFacilityDB.Visible = False
                maintainFacilityDB.Enabled = False
                maintainPatient.Visible = False
                maintainPatient.Enabled = False
                ToolStripSeparator11.Visible = False
                ToolStripSeparator11.Enabled = False
            End If
        Else
            'turn data entry mode back on
            My.Settings.dataEntryMode = True
            EnterData_Button.Text = "&Enter Data"

            ' Restoring is layered: every user gets the assessment, log-off and print controls
            ' back; ClinicalSupervisor or systemAdmin adds patient and maintenance items;
            ' systemAdmin alone adds import/export, hide, delete and archive. For example, a
            ' supervisor who is not an administrator gets addPatient_Button and maintainPatient
            ' back but not deleteAss or archPatient_button.
            If Not ArchiveMode And Not ViewOnly Then
                addAss_button.Visible = True
                addAss_button.Enabled = True
                correctAss_button.Visible = True
                correctAss_button.Enabled = True
                LogOffOnToolStripMenuItem.Visible = True
                LogOffOnToolStripMenuItem.Enabled = True
                UserListToolStripMenuItem1.Visible = True
                UserListToolStripMenuItem1.Enabled = True
                PrintAssessmentsFromFileToolStripMenuItem1.Visible = True
                PrintAssessmentsFromFileToolStripMenuItem1.Enabled = True
                logOff.Visible = True
                logOff.Enabled = True
                printAssessments.Visible = True
                printAssessments.Enabled = True
                ToolStripSeparator7.Visible = True
                ToolStripSeparator7.Enabled = True
                If ClinicalSupervisor Or systemAdmin Then
                    addPatient_Button.Visible = True
                    addPatient_Button.Enabled = True
                    AdministrationToolStripMenuItem1.Visible = True
                    AdministrationToolStripMenuItem1.Enabled = True
                    maintainEmpDB.Visible = True
                    maintainEmpDB.Enabled = True
                    maintainFacilityDB.Visible = True
                    maintainFacilityDB.Enabled = True
                    maintainPatient.Visible = True
                    maintainPatient.Enabled = True
                    ToolStripSeparator11.Visible = True
                    ToolStripSeparator11.Enabled = True
                End If
                If systemAdmin Then
                    menuImport.Visible = True
                    menuImport.Enabled = True
                    menuExport.Visible = True
                    menuExport.Enabled = True
                    menuHideAllAss.Visible = True
                    menuHideAllAss.Enabled = True
                    menuHideDisplayAss.Visible = True
                    menuHideDisplayAss.Enabled = True
                    menuDeleteAss.Visible = True
                    menuDeleteAss.Enabled = True
                    hiddenAssCheckbox.Visible = True
                    hiddenAssCheckbox.Enabled = True
                    menuDeleteSeperator.Visible = True
                    menuDeleteSeperator.Enabled = True
                    ToolStripSeparator13.Visible = True
                    ToolStripSeparator13.Enabled = True
                    menuImpExpSep.Visible = True
                    menuImpExpSep.Enabled = True
                    ImportBtn.Visible = True
                    ImportBtn.Enabled = True
                    ExportBtn.Visible = True
                    ExportBtn.Enabled = True
                    toolBarImpExSeperator.Visible = True
                    toolBarImpExSeperator.Enabled = True
                    HideDisplayAss.Visible = True
                    HideDisplayAss.Enabled = True
                    HideAllAss.Visible = True
                    HideAllAss.Enabled = True
                    deleteAss.Visible = True
                    deleteAss.Enabled = True
                    ToolStripSeparator10.Visible = True
                    ToolStripSeparator10.Enabled = True
                    archPatient_button.Visible = True
                    archPatient_button.Enabled = True
                End If

                ' A supervisor who is not an administrator still gets the hidden-assessment
                ' checkbox, which the systemAdmin block above would otherwise be the only one to
                ' show.
                If ClinicalSupervisor Then
                    hiddenAssCheckbox.Visible = True
                    hiddenAssCheckbox.Enabled = True
                End If
            End If
        End If
        ' Saving here makes the mode survive a restart; the refresh then rebuilds the assessment
        ' list under the new mode, passing the current QID.
        My.Settings.Save()
        RefreshAssessmentList(CurrentQID)
    End Sub

    ''' <summary>
    ''' Works out how many hidden assessments appeared by comparing the list's row count before and
    ''' after a rebuild under the new checkbox state. loaded is cleared for the whole rebuild and
    ''' set again at the end, so code reading that flag treats the form as not yet loaded while the
    ''' rows change.
    ''' </summary>
    Private Sub hiddenAssCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hiddenAssCheckbox.CheckedChanged
        Dim iOrigCount As Integer
        Dim iDiff As Integer
        loaded = False
        skipAssMsg = True

        ' Row count taken before the rebuild; for example 5 rows before and 8 after gives iDiff =
        ' 3 and the message "3 hidden assessments found."
        iOrigCount = assDBList.Items.Count

        iDiff = 0
        RefreshAssessmentList(CurrentQID)
        EnableDisableAssUI()

        iDiff = assDBList.Items.Count - iOrigCount
        ' The count is only announced when the comp508 setting is on and hidden assessments have
        ' just been turned on: the rows the list gained are the hidden ones.
        If My.Settings.comp508 = True And hiddenAssCheckbox.Checked = True Then
            ' When the box is unchecked the count falls and iDiff goes negative, but the message
            ' block is skipped then because Checked is false; a negative value matches no Case
            ' anyway.
            Select Case iDiff
                Case Is = 0
                    System.Windows.Forms.MessageBox.Show("No hidden assessments to be shown.", "Hidden Assessments", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Case Is = 1
                    System.Windows.Forms.MessageBox.Show("One hidden assessment found.", "Hidden Assessments", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Case Is > 1
                    System.Windows.Forms.MessageBox.Show(iDiff & " hidden assessments found.", "Hidden Assessments", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End Select
        End If


        loaded = True
        skipAssMsg = True
        ' Focus goes back to the checkbox after any message box has taken it.
        hiddenAssCheckbox.Focus()
    End Sub

    ''' <summary>
    ''' The CMG is computed for the currently selected assessment, so an empty CurrentQID is
    ''' rejected with a message instead of being passed on.
    ''' </summary>
    Private Sub CMG_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMG_button.Click
        If CurrentQID = vbNullString Then
            Share.MsgBox("Please select an assessment for which the CMG can be calculated.", System.Windows.Forms.MessageBoxIcon.Hand)
        Else
            DisplayCMG(CurrentQID)
        End If
    End Sub

    ''' <summary>
    ''' Adds an original assessment for the current patient; facility information must exist first,
    ''' and a patient must be selected.
    ''' </summary>
    Private Sub addAss_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addAss_button.Click

        Dim strNewID As String
        If Not facExists() Then
            System.Windows.Forms.MessageBox.Show("Please enter facility information prior to adding an assessment.", "Facility information needed.", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        End If

        If CurrentPatient <> vbNullString Then
            ' "00" is the correction number that the correct handler below maps to "Original", so
            ' new records start as originals.
            If InsertAssessmentRecords(CurrentPatient, CurrentQID, Nothing, "00") Then
                ' InitNewAsmt is called only after the records were inserted, and its return value
                ' is the id shown in the success message.
                strNewID = InitNewAsmt(CurrentPatient, CurrentQID)
                Share.MsgBox("The new assessment for patient " & strNewID & " was successfully added.", System.Windows.Forms.MessageBoxIcon.Hand)
            Else
                Share.MsgBox("The new assessment could not be added.", System.Windows.Forms.MessageBoxIcon.Hand)
            End If

            ' The list is rebuilt and the buttons re-evaluated whether or not the insert
            ' succeeded.
            RefreshAssessmentList(CurrentQID)
            EnableDisableAssUI()
            assDBList.Focus()
        Else
            Share.MsgBox("Please select a patient before adding an assessment.", System.Windows.Forms.MessageBoxIcon.Hand)
        End If

    End Sub


    ''' <summary>
    ''' Toggles between the live module database and the archive file named in
    ''' My.Settings.archiveInf, by swapping which file ModuleDataConn and ModuleArchiveConn point
    ''' at. Since the rest of the form reads data through ModuleDataConn, swapping it is what makes
    ''' every list show archive data.
    ''' </summary>
    Private Sub menuOpenArchive_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles menuOpenArchive.Click

        Dim ArchString As String

        ' Forces the archive path to end in ".MDB", compared case-insensitively and saved; for
        ' example "arch" becomes "arch.MDB" while "arch.mdb" is left alone.
        If UCase(My.Settings.archiveInf.ToString.Substring(My.Settings.archiveInf.ToString.Length - 4, 4)) <> UCase(".MDB") Then
            My.Settings.archiveInf = My.Settings.archiveInf & ".MDB"
            My.Settings.Save()
        End If

        'clear search text field
        searchTextField.Text = vbNullString
        filterText.Text = vbNullString
        searchTextField.Focus()

        ' ArchiveMode is flipped first in each branch, so when readOnlyCheckbox is changed further
        ' down its handler already sees the new mode.
        If ArchiveMode Then
            'close archive
            ArchiveMode = False

            ' Closing restores the normal pairing: data comes from <ModuleName>.mdb in the
            ' qualified DataPath, and the archive connection points at the archive file again.
            ModuleDataConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(My.MySettings.Default.DataPath) & ModuleName & ".mdb"

            ModuleDataConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(My.MySettings.Default.DataPath) & ModuleName & ".mdb"
            ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & My.MySettings.Default.archiveInf

            'switch button back to Archive Patient

            archPatient_button.Text = "Arch&ive Patient"
            archPatient_button.AccessibleName = "To archive the selected patient, press space bar."

            'turn buttons back on
            addPatient_Button.Visible = True
            addPatient_Button.Enabled = True
            addAss_button.Visible = True
            addAss_button.Enabled = True
            correctAss_button.Visible = True
            correctAss_button.Enabled = True
            AdministrationToolStripMenuItem1.Visible = True
            AdministrationToolStripMenuItem1.Enabled = True
            LogOffOnToolStripMenuItem.Visible = True
            LogOffOnToolStripMenuItem.Enabled = True
            UserListToolStripMenuItem1.Visible = True
            UserListToolStripMenuItem1.Enabled = True
            PrintAssessmentsFromFileToolStripMenuItem1.Visible = True
            PrintAssessmentsFromFileToolStripMenuItem1.Enabled = True
            menuImport.Visible = True
            menuImport.Enabled = True
            menuExport.Visible = True
            menuExport.Enabled = True
            menuHideAllAss.Visible = True
            menuHideAllAss.Enabled = True
            menuHideDisplayAss.Visible = True
            menuHideDisplayAss.Enabled = True
            menuDeleteAss.Visible = True
            menuDeleteAss.Enabled = True
            hiddenAssCheckbox.Visible = True
            hiddenAssCheckbox.Enabled = True
            ' Unchecking here runs the read-only handler with ArchiveMode already false, so that
            ' handler takes its data-entry branch and saves the setting before the controls below
            ' are switched on.
            readOnlyCheckbox.Checked = False
            readOnlyCheckbox.Enabled = True

            Text = "FENTAVEL Management"
            menuOpenArchive.Text = "Open Archive"

            menuDeleteSeperator.Visible = True
            menuDeleteSeperator.Enabled = True

            ToolStripSeparator13.Visible = True
            ToolStripSeparator13.Enabled = True
            menuImpExpSep.Visible = True
            menuImpExpSep.Enabled = True
            logOff.Visible = True
            logOff.Enabled = True
            printAssessments.Visible = True
            printAssessments.Enabled = True
            ToolStripSeparator7.Visible = True
            ToolStripSeparator7.Enabled = True
            ImportBtn.Visible = True
            ImportBtn.Enabled = True
            ExportBtn.Visible = True
            ExportBtn.Enabled = True
            toolBarImpExSeperator.Visible = True
            toolBarImpExSeperator.Enabled = True
            HideDisplayAss.Visible = True
            HideDisplayAss.Enabled = True
            HideAllAss.Visible = True
            HideAllAss.Enabled = True
            deleteAss.Visible = True
            deleteAss.Enabled = True
            ToolStripSeparator10.Visible = True
            ToolStripSeparator10.Enabled = True
            maintainEmpDB.Visible = True
            maintainEmpDB.Enabled = True
            maintainFacilityDB.Visible = True
            maintainFacilityDB.Enabled = True
            maintainPatient.Visible = True
            maintainPatient.Enabled = True
            ToolStripSeparator11.Visible = True
            ToolStripSeparator11.Enabled = True
            ToolStripSeparator12.Visible = True
            ToolStripSeparator12.Enabled = True
            menuImpExpSep.Visible = True
            menuImpExpSep.Enabled = True
            ToolStripSeparator13.Visible = True
            ToolStripSeparator13.Enabled = True
            menuDeleteSeperator.Visible = True
            menuDeleteSeperator.Enabled = True

            If My.Settings.comp508 = True Then
                System.Windows.Forms.MessageBox.Show("Archive closed.", "Archive", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If
        Else
            'not in archive mode, so open archive
            ArchiveMode = True

            ' Opening reverses the pairing: the archive file becomes the data connection and the
            ' live module database becomes the archive connection, which is why the archive button
            ' turns into a restore button.
            ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(My.MySettings.Default.DataPath) & ModuleName & ".mdb"
            ModuleDataConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & My.MySettings.Default.archiveInf

            'switch button to Restore Patient
            archPatient_button.Text = "Res&tore Patient"
            archPatient_button.AccessibleName = "To restore the selected patient, press space bar."
            'turn buttons off
            addPatient_Button.Visible = False
            addPatient_Button.Enabled = False
            addAss_button.Visible = False
            addAss_button.Enabled = False
            correctAss_button.Visible = False
            correctAss_button.Enabled = False
            LogOffOnToolStripMenuItem.Visible = False
            LogOffOnToolStripMenuItem.Enabled = False
            UserListToolStripMenuItem1.Visible = False
            UserListToolStripMenuItem1.Enabled = False
            PrintAssessmentsFromFileToolStripMenuItem1.Visible = False
            PrintAssessmentsFromFileToolStripMenuItem1.Enabled = False
            AdministrationToolStripMenuItem1.Visible = False
            AdministrationToolStripMenuItem1.Enabled = False
            ToolStripSeparator12.Visible = False
            ToolStripSeparator12.Enabled = False
            menuImpExpSep.Visible = False
            menuImpExpSep.Enabled = False
            menuImport.Visible = False
            menuImport.Enabled = False
            menuExport.Visible = False
            menuExport.Enabled = False
            menuHideAllAss.Visible = False
            menuHideAllAss.Enabled = False
            menuHideDisplayAss.Visible = False
            menuHideDisplayAss.Enabled = False
            ToolStripSeparator13.Visible = False
            ToolStripSeparator13.Enabled = False
            menuDeleteSeperator.Visible = False
            menuDeleteSeperator.Enabled = False
            menuDeleteAss.Visible = False
            menuDeleteAss.Enabled = False
            hiddenAssCheckbox.Visible = False
            hiddenAssCheckbox.Enabled = False
            ' Setting Checked runs the read-only handler while ArchiveMode is true, so it only
            ' stores the setting and refreshes; the checkbox is then disabled so the user cannot
            ' leave read-only while the archive is open.
            readOnlyCheckbox.Checked = True
            readOnlyCheckbox.Enabled = False

            ArchString = vbNullString
            ' ArchString is cleared, handed to Parse_Dir with the archive path, and its resulting
            ' value is placed in the window title.
            Parse_Dir(My.MySettings.Default.archiveInf, ArchString)
            Text = "FENTAVEL Management - Archive - " & ArchString
            menuOpenArchive.Text = "Close Archive"

            menuDeleteSeperator.Visible = False
            menuDeleteSeperator.Enabled = False
            ToolStripSeparator13.Visible = False
            ToolStripSeparator13.Enabled = False
            menuImpExpSep.Visible = False
            menuImpExpSep.Enabled = False
            ' The reports menu item is hidden here and shown again at the end of this branch, so
            ' it ends visible and enabled in archive mode.
            ViewPrintReportsToolStripMenuItem1.Visible = False
            ViewPrintReportsToolStripMenuItem1.Enabled = False
            logOff.Visible = False
            logOff.Enabled = False
            printAssessments.Visible = False
            printAssessments.Enabled = False
            ToolStripSeparator7.Visible = False
            ToolStripSeparator7.Enabled = False
            ImportBtn.Visible = False
            ImportBtn.Enabled = False
            ExportBtn.Visible = False
            ExportBtn.Enabled = False
            toolBarImpExSeperator.Visible = False
            toolBarImpExSeperator.Enabled = False
            HideDisplayAss.Visible = False
            HideDisplayAss.Enabled = False
            HideAllAss.Visible = False
            HideAllAss.Enabled = False
            deleteAss.Visible = False
            deleteAss.Enabled = False
            ToolStripSeparator10.Visible = False
            ToolStripSeparator10.Enabled = False
            maintainEmpDB.Visible = False
            maintainEmpDB.Enabled = False
            maintainFacilityDB.Visible = False
            maintainFacilityDB.Enabled = False
            maintainPatient.Visible = False
            maintainPatient.Enabled = False
            ToolStripSeparator11.Visible = False
            ToolStripSeparator11.Enabled = False
            ViewPrintReportsToolStripMenuItem1.Visible = True
            ViewPrintReportsToolStripMenuItem1.Enabled = True

            ' When the comp508 setting is on, the change of mode is also announced in a message
            ' box, here with the archive path.
            If My.Settings.comp508 = True Then
                System.Windows.Forms.MessageBox.Show("Archive opened." & vbNewLine & My.MySettings.Default.archiveInf, "Archive Mode", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If

        End If

        ' The selected patient, assessment and correction number belong to the database just left,
        ' so they are cleared before the lists are rebuilt from the new connection with no
        ' selection.
        loaded = False

        CurrentPatient = vbNullString
        CurrentQID = vbNullString
        CurrentCorrNum = vbNullString

        RefreshPatientList(Nothing, Nothing)

        RefreshAssessmentList(Nothing)

        resetLabs()

        EnableDisableAssUI()

        ' resetLabs runs a second time when the new database has no patients.
        If patientDBList.Items.Count = 0 Then
            resetLabs()
        End If
        loaded = True

        ' The cursor is set back to the default after the rebuild.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub


    ''' <summary>
    ''' Deletes the selected assessment; the toolbar button and the menu item both land here.
    ''' DataEntry, ViewOnly and ClinicalSupervisor users return silently without a message.
    ''' </summary>
    Private Sub menuDeleteAss_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles deleteAss.Click, menuDeleteAss.Click
        Dim aMsg As String
        Dim bSuccess As Boolean
        If DataEntry Or ViewOnly Or ClinicalSupervisor Then
            Exit Sub
        End If

        aMsg = vbNullString
        ' DeleteAssessment reports success through its return value and fills aMsg, which is the
        ' text shown when it fails.
        bSuccess = DeleteAssessment(CurrentQID, aMsg)

        If bSuccess = True Then
            Share.MsgBox("The assessment was successfully deleted.", System.Windows.Forms.MessageBoxIcon.Hand)

            ' After a delete the patient list is rebuilt keeping the current patient, while the
            ' assessment list is rebuilt with no assessment selected, since the old QID no longer
            ' refers to a row.
            RefreshPatientList(CurrentPatient, Nothing)
            RefreshAssessmentList(Nothing)
            EnableDisableAssUI()
        Else
            Share.MsgBox(aMsg, System.Windows.Forms.MessageBoxIcon.Hand)
        End If

    End Sub

    ''' <summary>
    ''' Before correcting, re-reads the selected assessment's rows from the data connection, writes
    ''' any differing values back into the selected list row, and sets CurrentCorrNum from them.
    ''' Correction number "99" offers to copy the inactivated assessment into a new one; any other
    ''' number opens the correction dialog.
    ''' </summary>
    Private Sub correctAss_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles correctAss_button.Click
        Dim rstInUse As DataSet
        Dim sFacility_ID As String
        Dim sDT_CD As String
        Dim sHRD_ID As String
        Dim sCORR_NUM As String
        Dim sSelCorrNum As String
        Dim sAdmComp As String
        Dim sQID As String
        Dim sInUse As String
        Dim sQuery As String
        Dim sStatus As String
        Dim sMenuStatus As String
        Dim sDelStatus As String
        Dim sRowAdmComp As String
        Dim sRowHRD_ID As String
        Dim sRowInUse As String
        Dim iIndex As Integer
        Dim oEx As Exception

        ' sSelCorrNum is never filled in this handler, so CorrectAssessment below always receives
        ' an empty selected correction number.
        sSelCorrNum = vbNullString

        If CurrentPatient = vbNullString Then
            Share.MsgBox("Please select a patient for whom to correct an assessment.", System.Windows.Forms.MessageBoxIcon.Hand)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        If CurrentQID = vbNullString Then
            Share.MsgBox("Please select an assessment to correct.", System.Windows.Forms.MessageBoxIcon.Hand)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Exit Sub
        End If

        ' The selected row's subitems are read by position; subitem 7 holds the QID used for the
        ' lookup, and subitems 1 to 6 are the values compared with the database row below.
        If assDBList.SelectedItems.Count > 0 Then
            sFacility_ID = assDBList.SelectedItems.Item(0).SubItems(0).Text
            sDT_CD = assDBList.SelectedItems.Item(0).SubItems(1).Text
            sStatus = assDBList.SelectedItems.Item(0).SubItems(2).Text
            sHRD_ID = assDBList.SelectedItems.Item(0).SubItems(3).Text
            sAdmComp = assDBList.SelectedItems.Item(0).SubItems(4).Text
            sDelStatus = assDBList.SelectedItems.Item(0).SubItems(5).Text
            sInUse = assDBList.SelectedItems.Item(0).SubItems(6).Text
            sQID = assDBList.SelectedItems.Item(0).SubItems(7).Text

            ' Single quotes in the QID are doubled for the SQL literal, so O'X becomes 'O''X'.
            sQuery = "SELECT IRFSYSDT, CORR_NUM, ACTIONRS, ABSTRAID, ISINUSE FROM " & ModuleName & " WHERE QID LIKE '" & Replace(sQID, "'", "''") & "'"

            Try
                sMenuStatus = vbNullString
                rstInUse = OpenRecordset(sQuery, ModuleDataConn)

                ' OpenRecordset returns its rows in a table named "BASE".
                If rstInUse.Tables("BASE").Rows.Count > 0 Then
                    For iIndex = 0 To rstInUse.Tables("BASE").Rows.Count - 1
                        With rstInUse.Tables("BASE").Rows(iIndex)
                            sFacility_ID = .Item("IRFSYSDT").ToString
                            sCORR_NUM = .Item("CORR_NUM").ToString
                            sRowAdmComp = .Item("ACTIONRS").ToString
                            sRowHRD_ID = .Item("ABSTRAID").ToString
                            sRowInUse = .Item("ISINUSE").ToString
                            Dim MenuDelStatus As String = vbNullString
                            sMenuStatus = vbNullString
                            ' The correction number picks the type label: "00" gives Original,
                            ' "99" gives Inactivation, and anything else, such as "01", gives
                            ' Modification.
                            MenuDelStatus = IIf(sCORR_NUM = "00", "Original", IIf(sCORR_NUM = "99", "Inactivation", "Modification"))
                            ' ACTIONRS codes map to status labels: 0 In Use, 1 Adm complete, 2
                            ' New, 3 Exported, 4 Hidden, 5 Export Ready, 6 Completed; any other
                            ' value shows UNKNOWN.
                            Select Case sRowAdmComp
                                Case Is = "0"
                                    sMenuStatus = "In Use"
                                Case Is = "1"
                                    sMenuStatus = "Adm complete"
                                Case Is = "2"
                                    sMenuStatus = "New"
                                Case Is = "3"
                                    sMenuStatus = "Exported"
                                Case Is = "5"
                                    sMenuStatus = "Export Ready"
                                Case Is = "6"
                                    sMenuStatus = "Completed"
                                Case Is = "4"
                                    sMenuStatus = "Hidden"
                                Case Else
                                    sMenuStatus = "UNKNOWN"
                            End Select
                            ' Each column is rewritten only when the list's text differs from the
                            ' database value, so the row shows current data without waiting for a
                            ' full list refresh.
                            If sDT_CD <> sFacility_ID Then
                                assDBList.SelectedItems.Item(0).SubItems(1).Text = sFacility_ID
                            End If
                            If sStatus <> MenuDelStatus Then
                                assDBList.SelectedItems.Item(0).SubItems(2).Text = MenuDelStatus
                            End If
                            If sHRD_ID <> sCORR_NUM Then
                                assDBList.SelectedItems.Item(0).SubItems(3).Text = sCORR_NUM
                            End If
                            If sAdmComp <> sMenuStatus Then
                                assDBList.SelectedItems.Item(0).SubItems(4).Text = sMenuStatus
                            End If
                            If sDelStatus <> sRowHRD_ID Then
                                assDBList.SelectedItems.Item(0).SubItems(5).Text = sRowHRD_ID
                            End If
                            If sInUse <> sRowInUse Then
                                assDBList.SelectedItems.Item(0).SubItems(6).Text = sRowInUse
                            End If
                            ' With several rows for one QID, the last row read decides
                            ' CurrentCorrNum and the status used in the exported check below.
                            CurrentCorrNum = sCORR_NUM
                        End With
                    Next iIndex
                End If

                rstInUse.Dispose()
                ' Non-administrators may not correct an assessment whose status label is Exported;
                ' leaving here also skips the list refresh at the end.
                If sMenuStatus = "Exported" And systemAdmin = False Then
                    MessageBox.Show("Only system administrators can correct exported assessments.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

            Catch oEx
                ' After an error is shown, the handler goes on to the correction step with
                ' whatever CurrentCorrNum already holds.
                MessageBox.Show("Error: " & vbNewLine & oEx.Message)

            End Try
        End If

        ' Inactivated assessments ("99") are not edited in place: after confirmation
        ' CorrectAssessment is called with the current QID and correction number.
        If CurrentCorrNum = "99" Then
            If MessageBox.Show("Create a new assessment containing data from the inactivated assessment?", "Question", MessageBoxButtons.OKCancel) <> DialogResult.OK Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            Else
                CorrectAssessment(CurrentQID, CurrentCorrNum, sSelCorrNum)
            End If
        Else
            ' Any other correction number opens the correction form modally; it is disposed once
            ' closed.
            Dim oFrm As New frmCorrection
            oFrm.ShowDialog()
            oFrm.Dispose()
        End If

        ' The list is rebuilt for the current QID after either path, and focus goes back to it.
        RefreshAssessmentList(CurrentQID)
        assDBList.Focus()
    End Sub
End Class
