' Runs the main window's startup and shutdown, plus a column-sort handler for the patient list. On
' load it shows or hides controls based on the role flags and fills the search choices and list
' columns. It then loads patients, checks the stored backup path (optionally opening preferences
' on the backup tab), builds the archive connection string and sorts patients by the first column.
' On close it asks for confirmation unless byPassExit is set, then calls BackupMDBs, stamps the
' user's logout in EMPLOYEE and ends the process. The loaded flag stays False during setup and
' becomes True only after resort has run.
Option Strict Off
Option Explicit On

Imports System.Array
Imports System.Data.OleDb
Imports ActiveReports
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls declared WithEvents so that handlers with Handles clauses can bind to them; the
    ''' search and filter pages sit inside Search_Filter_Tab.
    ''' </summary>
    Public WithEvents assessLab As System.Windows.Forms.Label
    Public WithEvents Search_Filter_Tab As System.Windows.Forms.TabControl
    Public WithEvents Search_TabPage As System.Windows.Forms.TabPage
    Public WithEvents searchCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents search_Button As System.Windows.Forms.Button
    Public WithEvents searchTextField As System.Windows.Forms.TextBox
    Public WithEvents Filter_TabPage As System.Windows.Forms.TabPage
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents filter_button As System.Windows.Forms.Button
    Public WithEvents filterText As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The two outer branches differ only in connection string: ModuleDataConn when
    ''' oldEmpTabExists() is True, ModuleEmpConn otherwise. Whichever runs, the same logout update
    ''' is applied.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If oldEmpTabExists() = True Then
            ' byPassExit is cleared in frmMain_Load, so closing skips the prompt only if it was
            ' set True afterwards.
            If byPassExit = True Then
                e.Cancel = False
                Exit Sub
            Else
                If MessageBox.Show("Are you sure you would like to exit FENTAVEL?", "Exit FENTAVEL?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' With no current user there is no row to update. The sub returns without
                    ' touching e.Cancel, so the close goes ahead without the logout update or the
                    ' End below.
                    If CurrentUserName = vbNullString Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    Else
                        ' BackupMDBs runs inside the same Try as the update, so if it throws, the
                        ' logout row is never written. Any exception is only shown, and shutdown
                        ' continues regardless.
                        Try
                            Dim cmd As OleDbCommand
                            Call BackupMDBs()
                            Dim cnnEmp As New OleDbConnection(ModuleDataConn)
                            cnnEmp.Open()
                            With cnnEmp
                                Dim tmp As String
                                tmp = "UPDATE EMPLOYEE SET LOGOUTTIME = ?, ISON = ' ' WHERE LOGNAME = ?"
                                cmd = New OleDbCommand(tmp, cnnEmp)
                                ' OLE DB uses positional "?" markers, so the parameter names are
                                ' ignored and the two AddWithValue calls must stay in the same
                                ' order as the markers. LOGOUTTIME receives a short time string,
                                ' not a date value, and ISON is reset to a single space.
                                cmd.Parameters.AddWithValue("@LOGOUTTIME", Now.ToShortTimeString)
                                cmd.Parameters.AddWithValue("@LOGNAME", CurrentUserName)
                                cmd.ExecuteNonQuery()
                            End With
                            cnnEmp.Close()
                        Catch ex As Exception
                            MessageBox.Show(ex.ToString)
                        End Try
                        ' The tray icon is hidden before disposal so it does not linger in the
                        ' notification area. End then stops the process immediately, which skips
                        ' any remaining closing or closed handling.
                        frmLogin.NotifyFENTAVEL.Visible = False
                        frmLogin.NotifyFENTAVEL.Dispose()
                        End
                    End If
                Else
                    ' Answering No cancels the close and keeps the window open.
                    e.Cancel = True
                End If
            End If
        ElseIf oldEmpTabExists() = False Then
            If byPassExit = True Then
                e.Cancel = False
                Exit Sub
            Else
                If MessageBox.Show("Are you sure you would like to exit FENTAVEL?", "Exit FENTAVEL?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    If CurrentUserName = vbNullString Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    Else
                        Try
                            Dim cmd As OleDbCommand
                            Call BackupMDBs()
                            ' Same logout sequence as the branch above, but against ModuleEmpConn.
                            Dim cnnEmp As New OleDbConnection(ModuleEmpConn)
                            cnnEmp.Open()
                            With cnnEmp
                                Dim tmp As String
                                tmp = "UPDATE EMPLOYEE SET LOGOUTTIME = ?, ISON = ' ' WHERE LOGNAME = ?"
                                cmd = New OleDbCommand(tmp, cnnEmp)
                                cmd.Parameters.AddWithValue("@LOGOUTTIME", Now.ToShortTimeString)
                                cmd.Parameters.AddWithValue("@LOGNAME", CurrentUserName)
                                cmd.ExecuteNonQuery()
                            End With
                            cnnEmp.Close()
                        Catch ex As Exception
                            MessageBox.Show(ex.ToString)
                        End Try
                        frmLogin.NotifyFENTAVEL.Visible = False
                        frmLogin.NotifyFENTAVEL.Dispose()
                        End
                    End If
                Else
                    ' Answering No cancels the close here as well.
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub frmMain_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The wait cursor is reset to Default before every message box below and again at the end
        ' of load.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call Set508ForManagementScreen()
        ' loaded stays False until setup and resort have finished.
        loaded = False
        ' Each list gets its own column sorter; performPatSort changes patSort's column and order
        ' and then calls Sort.
        patSort = New clsListViewColumnSorter
        patientDBList.ListViewItemSorter = patSort
        assSort = New clsListViewColumnSorter
        assDBList.ListViewItemSorter = assSort

        fullDOB = True
        byPassExit = False
        readOnlyCheckbox.Checked = False

        ' Role visibility is applied in layers: first this shared block for DataEntry or ViewOnly,
        ' then one role-specific block, then the systemAdmin block. Later layers win. For example,
        ' a ViewOnly user who is not systemAdmin has readOnlyCheckbox hidden here and in the
        ' ViewOnly block, but it is shown again when systemAdmin is False.
        If DataEntry = True Or ViewOnly = True Then
            hiddenAssCheckbox.Visible = False
            hiddenAssCheckbox.Enabled = False

            AdministrationToolStripMenuItem1.Visible = False
            AdministrationToolStripMenuItem1.Enabled = False

            menuOpenArchive.Visible = False
            menuOpenArchive.Enabled = False
            menuHideDisplayAss.Visible = False
            menuHideDisplayAss.Enabled = False
            menuHideAllAss.Visible = False
            menuHideAllAss.Enabled = False
            maintainFacilityDB.Visible = False
            maintainFacilityDB.Enabled = False
            HideAllAss.Visible = False
            HideAllAss.Enabled = False
            HideDisplayAss.Visible = False
            HideDisplayAss.Enabled = False

            archPatient_button.Visible = False
            archPatient_button.Enabled = False
            deleteAss.Visible = False
            deleteAss.Enabled = False
            menuDeleteAss.Visible = False
            menuDeleteAss.Enabled = False
            menuDeleteSeperator.Visible = False
            menuDeleteSeperator.Enabled = False
            ToolStripSeparator8.Visible = False
            ToolStripSeparator8.Enabled = False
            hiddenAssCheckbox.Visible = False
            hiddenAssCheckbox.Enabled = False
            readOnlyCheckbox.Visible = False
            readOnlyCheckbox.Enabled = False
            ToolStripSeparator13.Visible = False
            ToolStripSeparator13.Enabled = False
        End If


        ' Only the first matching role in this chain gets its settings. A user flagged both
        ' DataEntry and ClinicalSupervisor gets only the DataEntry settings.
        If DataEntry = True Then
            deleteAss.Visible = False
            deleteAss.Enabled = False
            menuDeleteAss.Visible = False
            menuDeleteAss.Enabled = False
            menuDeleteSeperator.Visible = False
            menuDeleteSeperator.Enabled = False

            ' The add-patient button is moved into the slot of the hidden archive button, although
            ' in this branch it is hidden too.
            addPatient_Button.Left = archPatient_button.Left
            addPatient_Button.Visible = False
            addPatient_Button.Enabled = False
            maintainPatient.Visible = False
            maintainPatient.Enabled = False
        ElseIf ViewOnly = True Then
            readOnlyCheckbox.Visible = False
            readOnlyCheckbox.Enabled = False

            ' The data-entry button is relabelled for read-only use; the ampersand makes "e" its
            ' access key.
            EnterData_Button.Text = "Vi&ew Data"
            addAss_button.Visible = False
            addAss_button.Enabled = False
            correctAss_button.Visible = False
            correctAss_button.Enabled = False

            archPatient_button.Visible = False
            archPatient_button.Enabled = False
            addPatient_Button.Visible = False
            addPatient_Button.Enabled = False
            maintainPatient.Visible = False
            maintainPatient.Enabled = False


            menuImport.Visible = False
            menuImport.Enabled = False

            menuImpExpSep.Visible = False
            menuImpExpSep.Enabled = False

            menuExport.Visible = False
            menuExport.Enabled = False

            ' ViewOnly re-enables the employee maintenance items and the administration menu that
            ' the shared block hid.
            maintainEmpDB.Visible = True
            maintainEmpDB.Enabled = True

            menuEmp.Visible = True
            menuEmp.Enabled = True

            MaintainDatabaseToolStripMenuItem1.Visible = False
            MaintainDatabaseToolStripMenuItem1.Enabled = False

            MaintainDatabaseToolStripMenuItem2.Visible = False
            MaintainDatabaseToolStripMenuItem2.Enabled = False

            AdministrationToolStripMenuItem1.Visible = True
            AdministrationToolStripMenuItem1.Enabled = True

            ToolStripSeparator15.Visible = False
            ToolStripSeparator15.Enabled = False
            ListOpenAssessmentsToolStripMenuItem1.Visible = False
            ListOpenAssessmentsToolStripMenuItem1.Enabled = False
            menuReset.Visible = False
            menuReset.Enabled = False
            ToolStripSeparator16.Visible = False
            ToolStripSeparator16.Enabled = False
            ArchiveSetupToolStripMenuItem1.Visible = False
            ArchiveSetupToolStripMenuItem1.Enabled = False
            menuTracking.Visible = False
            menuTracking.Enabled = False
            menuPref.Visible = False
            menuPref.Enabled = False
            ToolStripSeparator13.Visible = False
            ToolStripSeparator13.Enabled = False
        ElseIf ClinicalSupervisor = True Then
            menuOpenArchive.Visible = False
            menuOpenArchive.Enabled = False
            deleteAss.Visible = False
            deleteAss.Enabled = False
            menuDeleteAss.Visible = False
            menuDeleteAss.Enabled = False
            menuDeleteSeperator.Visible = False
            menuDeleteSeperator.Enabled = False
            HideAllAss.Visible = False
            HideAllAss.Enabled = False
            HideDisplayAss.Visible = False
            HideDisplayAss.Enabled = False
            hiddenAssCheckbox.Visible = True
            hiddenAssCheckbox.Enabled = True
            menuHideDisplayAss.Visible = False
            menuHideDisplayAss.Enabled = False
            menuHideAllAss.Visible = False
            menuHideAllAss.Enabled = False
            ArchiveSetupToolStripMenuItem1.Visible = False
            ArchiveSetupToolStripMenuItem1.Enabled = False
            archPatient_button.Visible = False
            archPatient_button.Enabled = False
            ' The archive button is hidden, so the add-patient button takes its position.
            addPatient_Button.Left = archPatient_button.Left
            ToolStripSeparator10.Visible = False
            ToolStripSeparator10.Enabled = False
            ToolStripSeparator13.Visible = False
            ToolStripSeparator13.Enabled = False
            menuImpExpSep.Visible = False
            menuImpExpSep.Enabled = False
            ToolStripSeparator16.Visible = False
            ToolStripSeparator16.Enabled = False
            menuReset.Visible = True
            menuReset.Enabled = True

            readOnlyCheckbox.Visible = True
            readOnlyCheckbox.Enabled = True
        End If

        ' Non-admin users lose import, export, preferences and tracking. They also get
        ' readOnlyCheckbox shown, overriding earlier hiding; admins get menuReset shown.
        If systemAdmin = False Then
            ImportBtn.Visible = False
            ImportBtn.Enabled = False
            ExportBtn.Visible = False
            ExportBtn.Enabled = False

            menuImport.Visible = False
            menuImport.Enabled = False
            menuExport.Visible = False
            menuExport.Enabled = False

            toolBarImpExSeperator.Visible = False
            toolBarImpExSeperator.Enabled = False
            menuImpExpSep.Visible = False
            menuImpExpSep.Enabled = False
            menuPref.Visible = False
            menuPref.Enabled = False
            menuTracking.Visible = False
            menuTracking.Enabled = False
            readOnlyCheckbox.Visible = True
            readOnlyCheckbox.Enabled = True

        Else
            menuReset.Visible = True
            menuReset.Enabled = True
        End If

        ' Index 0, "Last Name", is the default search field.
        With searchCombo1
            .Items.Add("Last Name")
            .Items.Add("Medicare Number")
            .Items.Add("Medicaid Number")
            .Items.Add("Patient ID Number")
            .Items.Add("SSN")
            .SelectedIndex = 0
        End With

        With assDBList
            .Items.Clear()
            ' These header texts are also what performPatSort matches against menu item text, so
            ' renaming a header breaks that match.
            .Columns.Add("A#", 15, HorizontalAlignment.Left)
            .Columns.Add("Date", 60, HorizontalAlignment.Left)
            .Columns.Add("Type", 175, HorizontalAlignment.Left)
            .Columns.Add("#", 40, HorizontalAlignment.Left)
            .Columns.Add("Status", 85, HorizontalAlignment.Left)
            .Columns.Add("User", 85, HorizontalAlignment.Left)
            .Columns.Add("Open", 120, HorizontalAlignment.Left)
            .Columns.Add("FENTAVEL Internal ID #", 80, HorizontalAlignment.Left)
        End With

        With patientDBList
            .Items.Clear()
            .Columns.Add("P#", 15, HorizontalAlignment.Left)
            .Columns.Add("Last Name", 80, HorizontalAlignment.Left)
            .Columns.Add("First Name", 80, HorizontalAlignment.Left)
            .Columns.Add("MI", 35, HorizontalAlignment.Left)
            .Columns.Add("SSN", 75, HorizontalAlignment.Left)
            .Columns.Add("Unit", 40, HorizontalAlignment.Left)
            .Columns.Add("Medicare Number", 120, HorizontalAlignment.Left)
            .Columns.Add("Medicaid Number", 120, HorizontalAlignment.Left)
            .Columns.Add("Date of Birth", 80, HorizontalAlignment.Left)
            .Columns.Add("Patient ID #", 80, HorizontalAlignment.Left)
            .Columns.Add("FENTAVEL Internal ID #", 80, HorizontalAlignment.Left)
            ' The patient list is loaded only after its columns exist. resizeColumns then runs on
            ' the filled list.
            Call RefreshPatientList(Nothing, Nothing)
        End With
        resizeColumns()
        searchTextField.Select()

        ' Saved on every load, so the setting always holds the most recent user to open this
        ' window.
        My.Settings.LastUser = CurrentUserName
        My.Settings.Save()
        Dim openBackupTab As Boolean
        openBackupTab = False
        ' The backup checks run only while allowBlankBackup is False. A blank path is checked
        ' first; a non-empty path that is not an existing directory is checked second. Answering
        ' Yes to "ignore" in either case sets allowBlankBackup and skips both checks on later
        ' loads.
        If My.Settings.allowBlankBackup = False Then
            If Trim$(My.Settings.BackupPath) = vbNullString Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                If MessageBox.Show("Backup path is empty.  Would you like to set the backup path?", "Missing Path", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' openBackupTab marks that the preferences dialog should open on the backup tab after
                    ' these prompts.
                    openBackupTab = True
                Else
                    If MessageBox.Show("Would you like to ignore this warning in the future?", "Missing Path", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        My.Settings.allowBlankBackup = True
                        My.Settings.Save()
                    Else
                        My.Settings.allowBlankBackup = False
                        My.Settings.Save()
                    End If
                End If
            ElseIf System.IO.Directory.Exists(My.Settings.BackupPath) = False Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                If MessageBox.Show("Backup path stored is missing, invalid, or no longer exists.  Would you like to set the backup path?", "Missing Path", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    openBackupTab = True
                Else
                    If MessageBox.Show("Would you like to ignore this warning in the future?", "Missing Path", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        My.Settings.allowBlankBackup = True
                        My.Settings.Save()
                    Else
                        My.Settings.allowBlankBackup = False
                        My.Settings.Save()
                    End If

                End If
            End If
        End If

        ' The backup tab is selected before ShowDialog so the dialog opens on it. Finally disposes
        ' the form and calls resort even if the dialog throws.
        If openBackupTab = True Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Try
                frmPreferences.TabPreferences.SelectedTab = frmPreferences.TabPageBackup
                frmPreferences.ShowDialog()
            Finally
                Call frmPreferences.Dispose()
                resort()
            End Try
        End If

        ' A non-blank archiveInf is used as the full data source path. Otherwise the path is
        ' DataPath (through QualifyPath) plus ModuleName plus "arch.mdb".
        If Trim$(My.Settings.archiveInf) <> vbNullString Then
            ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & My.Settings.archiveInf
        Else
            ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(My.Settings.DataPath) & ModuleName & "arch.mdb"
        End If

        ' This is only a reminder; load continues whether or not facility data exists.
        If NoFacDataExists() Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox("Please select Maintain Facility Database from the menu and enter required facility information.", MessageBoxIcon.Hand)
        End If

        resort()
        loaded = True

        ' This compares the last four characters of archiveInf without regard to case and appends
        ' ".MDB" if they differ; for example, "arch" becomes "arch.MDB". It runs after
        ' ModuleArchiveConn was built, so the extended value takes effect only on a later load.
        If UCase(My.Settings.archiveInf.ToString.Substring(My.Settings.archiveInf.ToString.Length - 4, 4)) <> UCase(".MDB") Then
            My.Settings.archiveInf = My.Settings.archiveInf & ".MDB"
            My.Settings.Save()
        End If

        ' The initial sort is ascending on column 0, "P#", matching the state performPatSort
        ' toggles from.
        patSort.SortColumn = 0
        patSort.Order = SortOrder.Ascending
        patientDBList.Sort()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Sorts the patient list by the column whose header text equals the clicked ToolStripItem's
    ''' text. The CType fails if sender is not a ToolStripItem, and nothing is sorted if no header
    ''' matches.
    ''' </summary>
    Private Sub performPatSort(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim itm As ToolStripItem
        Dim i As Integer
        itm = CType(sender, ToolStripItem)
        For i = 0 To patientDBList.Columns.Count - 1
            If patientDBList.Columns(i).Text = itm.Text Then
                ' Clicking the current sort column flips the order; choosing a new column starts
                ' it ascending. For example, with column 0 ascending, clicking "SSN" (index 4)
                ' sorts ascending by SSN, and clicking it again switches to descending.
                If i = patSort.SortColumn Then
                    If patSort.Order = Windows.Forms.SortOrder.Ascending Then
                        patSort.Order = Windows.Forms.SortOrder.Descending
                    Else
                        patSort.Order = Windows.Forms.SortOrder.Ascending
                    End If
                Else
                    patSort.SortColumn = i
                    patSort.Order = Windows.Forms.SortOrder.Ascending
                End If
                patientDBList.Sort()
            End If
        Next
    End Sub


End Class
