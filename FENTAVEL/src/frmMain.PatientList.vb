' Manages the main form's patient and assessment lists: column sorting, a fixed first column,
' keeping the selected patient row in step with the patients table, starting assessment data
' entry, logging off and opening preferences. Selecting a patient runs checkForPats, which
' re-reads that patient, updates the row's cells and the labels, sets CurrentPatient, enables or
' disables controls and then refreshes the assessment list for CurrentQID. Data entry runs from
' EnterData_Button_Click, which checks whether the assessment is in use, records it in the
' employee row, calls enterData and then clears that record. The patSort/assSort sorter objects
' and lastSortMenu are shared by several handlers, and dialog-opening handlers dispose their form
' and call resort in a Finally block.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports FENTAVEL.basModuleShare
Imports FENTAVEL.basFENTAVEL
Imports FENTAVEL.basMain
Imports FENTAVEL.basExportSettings
Imports FENTAVEL.basAllExports
Imports FENTAVEL.basEncrypt
Imports FENTAVEL.Share
Imports FENTAVEL.Ver_Control
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the assessment-list column whose header text equals the sender's text and sorts by it.
    ''' Choosing the current sort column flips its order, and choosing another column switches to
    ''' that column ascending. If no header matches, nothing changes. If two headers share the text,
    ''' each match is applied in turn, so the last matching column wins.
    ''' </summary>
    Private Sub performAssSort(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The sender must be a ToolStripItem; any other type makes this cast throw.
        Dim menuSender As System.Windows.Forms.ToolStripItem = CType(sender, System.Windows.Forms.ToolStripItem)

        Dim index As Integer

        For index = 0 To assDBList.Columns.Count - 1

            If assDBList.Columns(index).Text = menuSender.Text Then

                ' Example: assSort is on column 2 ascending. Choosing column 2 again gives
                ' descending, and choosing column 3 gives column 3 ascending.
                If (index = assSort.SortColumn) Then

                    If (assSort.Order = SortOrder.Ascending) Then
                        assSort.Order = SortOrder.Descending
                    Else
                        assSort.Order = SortOrder.Ascending
                    End If

                Else
                    assSort.SortColumn = index
                    assSort.Order = SortOrder.Ascending
                End If

                ' The sort runs inside the loop, right after the sorter settings for the matching
                ' column have changed.
                assDBList.Sort()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Uses the same toggle logic as the sort menu, keyed on the clicked column index instead of
    ''' the header text.
    ''' </summary>
    Private Sub patientDBList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles patientDBList.ColumnClick
        If (e.Column = patSort.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (patSort.Order = SortOrder.Ascending) Then
                patSort.Order = SortOrder.Descending
            Else
                patSort.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            patSort.SortColumn = e.Column
            patSort.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        patientDBList.Sort()
    End Sub

    ''' <summary>
    ''' Handles both lists, so sender decides which user-changed flag is set.
    ''' </summary>
    Private Sub patientDBList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles patientDBList.ColumnWidthChanging, assDBList.ColumnWidthChanging
        ' This is set before the column check, so even an attempt to resize the hidden ID column
        ' counts as a user change of that list.
        If sender Is patientDBList Then userChangedPatCol = True Else userChangedAssCol = True

        ' Don't let them change Patient ID column
        Select Case e.ColumnIndex
            ' Column 0 is locked in both lists because this handler is shared. Any drag on it is
            ' cancelled, so its width stays as it was.
            Case 0
                e.NewWidth = 0
                e.Cancel = True
        End Select

    End Sub

    ''' <summary>
    ''' Opens the patient key that checkForPats stored in assessLab. The Finally block disposes
    ''' frmPatientInfo and re-sorts even if openPat throws, and the exception then continues to the
    ''' caller.
    ''' </summary>
    Private Sub patientDBList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles patientDBList.DoubleClick
        Try
            openPat(assessLab.Text, 1)
        Finally
            frmPatientInfo.Dispose()
            Call resort()
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the selected patient from the patients table by the key in column 10 and writes
    ''' back only the cells that differ. It then updates the name label, assessLab and
    ''' CurrentPatient and enables the patient controls. With no selection it disables assessment
    ''' controls instead. Both paths end by refreshing the assessment list.
    ''' </summary>
    Private Sub checkForPats()
        'Determines whether the selected patient entry needs to be refreshed; it is
        'checked by comparing the data of each column entry in a row to the data
        'corresponding to that row in the patient table.

        Dim comp_case As String
        Dim SQL As String
        Dim rst As DataSet
        Dim temp As String
        Dim temp2 As String
        Dim temp3 As String
        Dim temp4 As String
        Dim temp5 As String
        Dim temp6 As String
        Dim temp7 As String
        Dim temp8 As String
        Dim temp9 As String
        Dim temp10 As String
        Dim temp11 As String
        Dim intLoop As Integer

        If Me.patientDBList.SelectedItems.Count > 0 Then
            patientDBList.SelectedItems(0).EnsureVisible()
            Dim patID As String
            Dim LName As String
            Dim FName As String
            Dim middleInitial As String
            Dim unit As String
            Dim SSN As String
            Dim birthDate As String
            Dim medicare As String
            Dim medicaid As String
            Dim patientId As String
            ' The row layout read here is 0 hidden ID, 1 last name, 2 first name, 3 middle
            ' initial, 4 SSN, 5 unit, 6 medicare, 7 medicaid, 8 birth date, 9 patient ID and 10
            ' the case key used for lookups.
            patID = Me.patientDBList.SelectedItems(0).SubItems(0).Text
            LName = Me.patientDBList.SelectedItems(0).SubItems(1).Text
            FName = Me.patientDBList.SelectedItems(0).SubItems(2).Text
            middleInitial = Me.patientDBList.SelectedItems(0).SubItems(3).Text
            SSN = Me.patientDBList.SelectedItems(0).SubItems(4).Text
            unit = Me.patientDBList.SelectedItems(0).SubItems(5).Text
            medicare = Me.patientDBList.SelectedItems(0).SubItems(6).Text
            medicaid = Me.patientDBList.SelectedItems(0).SubItems(7).Text
            birthDate = Me.patientDBList.SelectedItems(0).SubItems(8).Text
            patientId = Me.patientDBList.SelectedItems(0).SubItems(9).Text
            comp_case = Me.patientDBList.SelectedItems(0).SubItems(10).Text

            ' The key is used with LIKE and no wildcards are added, so it acts as an equality test
            ' unless the key itself contains % or _. Single quotes are doubled so a key with an
            ' apostrophe stays inside the SQL literal.
            SQL = "SELECT IRF5B, IRF4, IRF5A, IRFMIDINIT, IRF7, UNIT, IRF2, IRF3, " & _
                  "DELETED, ARCHIVED, IRF6 " & _
                  "FROM patients WHERE FU_PATID LIKE '" & Replace(comp_case, "'", "''") & "'"

            Try
                rst = Transaction.OpenRecordset(SQL, basModuleShare.ModuleDataConn)
                ' With no matching row, the selected row's cells are left exactly as shown.
                If rst.Tables("BASE").Rows.Count > 0 Then

                    Dim vDataRow As DataRow
                    ' If several rows match, each one is written over the cells in turn, so the
                    ' last row returned decides what is shown.
                    For intLoop = 0 To rst.Tables("BASE").Rows.Count - 1
                        vDataRow = rst.Tables("BASE").Rows(intLoop)

                        'this checking is completed to avoid the operations done later or in
                        'other modules to stop working 
                        temp6 = PatientText(vDataRow.Item("IRF5B"))
                        temp2 = PatientText(vDataRow.Item("IRF4")) 'FName
                        temp = PatientText(vDataRow.Item("IRF5A")) 'LName
                        ' Middle initial, unit and IRF6 are read with ToString rather than
                        ' PatientText, so these three are compared in their raw text form.
                        temp3 = vDataRow.Item("IRFMIDINIT").ToString() 'midint
                        temp4 = PatientText(vDataRow.Item("IRF7")) 'SSN
                        temp5 = vDataRow.Item("UNIT").ToString()
                        temp7 = PatientText(vDataRow.Item("IRF2")) 'Medicare
                        temp8 = PatientText(vDataRow.Item("IRF3")) 'Medicaid
                        temp9 = vDataRow.Item("DELETED").ToString()
                        temp10 = vDataRow.Item("ARCHIVED").ToString()
                        temp11 = vDataRow.Item("IRF6").ToString()

                        ' Each cell is written only when it differs. For example, a list showing
                        ' SMITH with SMYTH in the table changes cell 1 to SMYTH. Column 9 is
                        ' compared with IRF5B, and column 8 with IRF6.
                        If LName <> temp Then
                            patientDBList.SelectedItems(0).SubItems(1).Text = temp
                        End If

                        If FName <> temp2 Then
                            patientDBList.SelectedItems(0).SubItems(2).Text = temp2
                        End If

                        If middleInitial <> temp3 Then
                            patientDBList.SelectedItems(0).SubItems(3).Text = temp3
                        End If

                        If SSN <> temp4 Then
                            patientDBList.SelectedItems(0).SubItems(4).Text = temp4
                        End If

                        If unit <> temp5 Then
                            patientDBList.SelectedItems(0).SubItems(5).Text = temp5
                        End If

                        If medicare <> temp7 Then
                            patientDBList.SelectedItems(0).SubItems(6).Text = temp7
                        End If

                        If medicaid <> temp8 Then
                            patientDBList.SelectedItems(0).SubItems(7).Text = temp8
                        End If

                        If birthDate <> temp11 Then
                            patientDBList.SelectedItems(0).SubItems(8).Text = temp11
                        End If

                        If patientId <> temp6 Then
                            patientDBList.SelectedItems(0).SubItems(9).Text = temp6
                        End If
                        vDataRow = Nothing
                    Next intLoop
                End If

                rst.Dispose()
            Catch ex As Exception
                ' A failed query only shows a message. The label and button updates below still
                ' run from whatever the row already holds.
                MessageBox.Show("Error: " & Chr(13) & Chr(10) & ex.Message)
            End Try

            'update the name label
            Me.patientNameLabel.Text = Me.patientDBList.SelectedItems(0).SubItems(2).Text & " " & Me.patientDBList.SelectedItems(0).SubItems(1).Text
            ' assessLab and CurrentPatient both take the column 10 key. The double-click and Enter
            ' handlers pass assessLab to openPat, and enterData and other handlers pass
            ' CurrentPatient to RefreshPatientList.
            Me.assessLab.Text = patientDBList.SelectedItems(0).SubItems(10).Text
            Me.search_Button.Enabled = True
            Me.archPatient_button.Enabled = True
            Me.addAss_button.Enabled = True
            Me.menuHideAllAss.Enabled = True
            Me.HideAllAss.Enabled = True

            CurrentPatient = (Me.patientDBList.SelectedItems(0).SubItems(10).Text)

        Else

            'disable all assessment functionality if no patient selected
            Me.correctAss_button.Enabled = False
            ' Nothing is enabled in this branch. The selected-patient branch above turns on only
            ' some of these controls, and EnableDisableAssUI decides the rest afterwards.
            Me.EnterData_Button.Enabled = False
            Me.CMG_button.Enabled = False
            Me.PrintForms_button.Enabled = False
            Me.printReport_button.Enabled = False
            Me.addAss_button.Enabled = False
            Me.menuDeleteAss.Enabled = False
            Me.deleteAss.Enabled = False

            Me.menuHideAllAss.Enabled = False
            Me.HideAllAss.Enabled = False

            Me.menuHideDisplayAss.Enabled = False
            Me.HideDisplayAss.Enabled = False
            Me.archPatient_button.Enabled = False

            resetLabs()

        End If

        ' Runs in both branches with whatever CurrentQID currently holds, then lets
        ' EnableDisableAssUI set the assessment controls for the new state.
        RefreshAssessmentList(CurrentQID)
        EnableDisableAssUI()

    End Sub

    Private Sub patientDBList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles patientDBList.GotFocus

    End Sub

    Private Sub patientDBList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles patientDBList.KeyDown

        ' Ctrl+Alt+Z opens the sort menu, Ctrl+Alt+Y toggles auto column sizing, Ctrl+Alt+D speaks
        ' the database status and Enter opens the patient. The Enter check comes last, so it also
        ' fires when Ctrl+Alt is held with Enter.
        If e.Alt And e.Control And e.KeyValue = Keys.Z Then
            ' Sort Columns
            Dim jawsMenu As System.Windows.Forms.ContextMenuStrip

            ' Disposing the previous menu keeps only one sort menu alive, tracked by lastSortMenu,
            ' so repeated shortcuts do not pile up menus.
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            jawsMenu = New System.Windows.Forms.ContextMenuStrip
            lastSortMenu = jawsMenu

            Call createSortMenu("Patient List", patientDBList, patSort, Me, jawsMenu)
            ' The menu is given the jawsColMsg text as its accessible name before it is shown.
            jawsMenu.AccessibleName = jawsColMsg
            ' There is no mouse position from a key press, so the menu is placed at the list's own
            ' location in Panel1 coordinates.
            jawsMenu.Show(Me.SplitContainer1.Panel1, patientDBList.Location)
        ElseIf e.Alt And e.Control And e.KeyValue = Keys.Y Then
            AutoResizeColumnsToggle()

        ElseIf e.Alt And e.Control And e.KeyValue = Keys.D Then
            ' Speak DB Health Status  
            SpeakDatabaseStatus()

        ElseIf e.KeyValue = Keys.Enter Then
            Try
                ' The same open-then-dispose-then-resort sequence as the double-click handler.
                openPat(assessLab.Text, 1)
            Finally
                frmPatientInfo.Dispose()
                Call resort()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Flips AutoResizeColumns and sets both user-changed flags to the opposite of the new value
    ''' before calling resizeColumns. Turning auto-size off marks both lists as user-sized, and
    ''' turning it on clears those marks.
    ''' </summary>
    Private Sub AutoResizeColumnsToggle()
        If (AutoResizeColumns) Then
            AutoResizeColumns = False
            userChangedAssCol = True
            userChangedPatCol = True
            resizeColumns()
            MessageBox.Show("The auto resizing of columns in the listviews is now turned off.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            AutoResizeColumns = True
            userChangedAssCol = False
            userChangedPatCol = False
            resizeColumns()
            MessageBox.Show("The auto resizing of columns in the listviews is now turned on.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub


    ''' <summary>
    ''' Right-click builds the same sort menu as Ctrl+Alt+Z but shows it at the mouse point, in the
    ''' list's own coordinates.
    ''' </summary>
    Private Sub patientDBList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles patientDBList.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim jawsMenu As System.Windows.Forms.ContextMenuStrip

            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            jawsMenu = New System.Windows.Forms.ContextMenuStrip
            lastSortMenu = jawsMenu

            Call createSortMenu("Patient List", patientDBList, patSort, Me, jawsMenu)
            jawsMenu.AccessibleName = jawsColMsg
            jawsMenu.Show(patientDBList, New System.Drawing.Point(e.X, e.Y))

        End If

    End Sub

    ''' <summary>
    ''' ListView raises this event on deselection as well as selection, so moving between rows can
    ''' run checkForPats once with no selection (the disabling branch) and again with the new row.
    ''' </summary>
    Private Sub patientDBList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles patientDBList.SelectedIndexChanged

        checkForPats()

    End Sub

    ''' <summary>
    ''' The two outer branches differ only in where the employee row is updated: ModuleDataConn when
    ''' oldEmpTabExists is true, otherwise ModuleEmpConn. With a signed-in user the logout is
    ''' recorded and archive mode is undone. Every path then clears and shows the login form and
    ''' disposes this form.
    ''' </summary>
    Private Sub logOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles logOff.Click, LogOffOnToolStripMenuItem.Click

        If oldEmpTabExists() Then
            If Not (CurrentUserName = vbNullString) Then

                Try
                    Dim EmpConn As New OleDb.OleDbConnection(ModuleDataConn)
                    EmpConn.Open()
                    ' OleDb binds "?" placeholders by position, so the logout time must be added
                    ' before the log name.
                    Dim empCmd As New OleDb.OleDbCommand("UPDATE EMPLOYEE SET LOGOUTTIME = ?, ISON = ' ' WHERE LOGNAME = ?", EmpConn)
                    empCmd.Parameters.AddWithValue("?", Now.ToShortTimeString)
                    empCmd.Parameters.AddWithValue("?", CStr(CurrentUserName))
                    empCmd.ExecuteNonQuery()
                    EmpConn.Close()

                    byPassExit = True

                    ' Leaving archive mode rebuilds the live connection from settings as the
                    ' qualified DataPath plus ModuleName plus ".mdb". It also restores the archive
                    ' connection, captions and every control that archive mode hid or disabled.
                    If ArchiveMode = True Then
                        ArchiveMode = False
                        ModuleDataConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(My.MySettings.Default.DataPath) & ModuleName & ".mdb"
                        ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & My.MySettings.Default.archiveInf
                        Me.archPatient_button.Text = "Arch&ive Patient"
                        Me.addPatient_Button.Enabled = True
                        Me.addAss_button.Enabled = True
                        Me.correctAss_button.Enabled = True
                        Me.AdministrationToolStripMenuItem1.Visible = True
                        Me.menuImport.Visible = True
                        Me.menuImport.Enabled = True
                        Me.menuExport.Visible = True
                        Me.menuExport.Enabled = True
                        Me.menuHideAllAss.Visible = True
                        Me.menuHideAllAss.Enabled = True
                        Me.menuHideDisplayAss.Visible = True
                        Me.menuHideDisplayAss.Enabled = True
                        Me.menuDeleteAss.Visible = True
                        Me.menuDeleteAss.Enabled = True
                        Me.hiddenAssCheckbox.Visible = True
                        Me.hiddenAssCheckbox.Enabled = True
                        Me.readOnlyCheckbox.Checked = False
                        Me.readOnlyCheckbox.Enabled = True
                        Me.Text = "FENTAVEL Management"
                        Me.menuOpenArchive.Text = "Open Archive"

                        Me.menuDeleteSeperator.Visible = True
                        Me.menuDeleteSeperator.Enabled = True

                        Me.ToolStripSeparator13.Visible = True
                        Me.ToolStripSeparator13.Enabled = True

                        Me.menuImpExpSep.Visible = True
                        Me.menuImpExpSep.Enabled = True

                    End If

                    ' Credentials are cleared before the login form is shown, so the previous
                    ' user's entries are not left in it.
                    frmLogin.Password.Text = ""
                    frmLogin.Username.Text = ""

                    frmLogin.Show()
                    frmLogin.Username.Select()

                    ' resort is still called after this form is disposed, matching the other
                    ' paths.
                    Me.Dispose()

                    Call resort()

                Catch ex As Exception
                    ' If the connection or update fails, Dispose is skipped, so the main form
                    ' stays open and the full exception text is shown.
                    MessageBox.Show(ex.ToString)
                End Try
            Else
                ' Without a signed-in user there is no employee row to update, so only the switch
                ' back to the login form happens.
                frmLogin.Password.Text = ""
                frmLogin.Username.Text = ""

                frmLogin.Show()
                frmLogin.Username.Select()

                Me.Dispose()

                resort()
            End If
        ElseIf oldEmpTabExists() = False Then
            If Not (CurrentUserName = vbNullString) Then

                Try
                    ' When oldEmpTabExists is false, the employee table is reached through
                    ' ModuleEmpConn rather than the module data connection.
                    Dim EmpConn As New OleDb.OleDbConnection(ModuleEmpConn)
                    EmpConn.Open()
                    Dim empCmd As New OleDb.OleDbCommand("UPDATE EMPLOYEE SET LOGOUTTIME = ?, ISON = ' ' WHERE LOGNAME = ?", EmpConn)
                    empCmd.Parameters.AddWithValue("?", Now.ToShortTimeString)
                    empCmd.Parameters.AddWithValue("?", CStr(CurrentUserName))
                    empCmd.ExecuteNonQuery()
                    EmpConn.Close()

                    byPassExit = True

                    If ArchiveMode = True Then
                        ArchiveMode = False
                        ModuleDataConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & QualifyPath(My.MySettings.Default.DataPath) & ModuleName & ".mdb"
                        ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & My.MySettings.Default.archiveInf
                        Me.archPatient_button.Text = "Arch&ive Patient"
                        Me.addPatient_Button.Enabled = True
                        Me.addAss_button.Enabled = True
                        Me.correctAss_button.Enabled = True
                        Me.AdministrationToolStripMenuItem1.Visible = True
                        Me.menuImport.Visible = True
                        Me.menuImport.Enabled = True
                        Me.menuExport.Visible = True
                        Me.menuExport.Enabled = True
                        Me.menuHideAllAss.Visible = True
                        Me.menuHideAllAss.Enabled = True
                        Me.menuHideDisplayAss.Visible = True
                        Me.menuHideDisplayAss.Enabled = True
                        Me.menuDeleteAss.Visible = True
                        Me.menuDeleteAss.Enabled = True
                        Me.hiddenAssCheckbox.Visible = True
                        Me.hiddenAssCheckbox.Enabled = True
                        Me.readOnlyCheckbox.Checked = False
                        Me.readOnlyCheckbox.Enabled = True
                        Me.Text = "FENTAVEL Management"
                        Me.menuOpenArchive.Text = "Open Archive"

                        Me.menuDeleteSeperator.Visible = True
                        Me.menuDeleteSeperator.Enabled = True

                        Me.ToolStripSeparator13.Visible = True
                        Me.ToolStripSeparator13.Enabled = True

                        Me.menuImpExpSep.Visible = True
                        Me.menuImpExpSep.Enabled = True

                    End If

                    frmLogin.Password.Text = ""
                    frmLogin.Username.Text = ""

                    frmLogin.Show()
                    frmLogin.Username.Select()

                    Me.Dispose()

                    Call resort()

                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            Else
                frmLogin.Password.Text = ""
                frmLogin.Username.Text = ""

                frmLogin.Show()
                frmLogin.Username.Select()

                Me.Dispose()

                Call resort()


            End If

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the patient list's header-click sort, using assSort for the assessment list.
    ''' </summary>
    Private Sub assDBList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles assDBList.ColumnClick
        If (e.Column = assSort.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (assSort.Order = SortOrder.Ascending) Then
                assSort.Order = SortOrder.Descending
            Else
                assSort.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            assSort.SortColumn = e.Column
            assSort.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        assDBList.Sort()

    End Sub


    Private Sub enterData()
        ' Any error jumps to the handler below, which shows the main form again with the error and
        ' skips the remaining steps.
        On Error GoTo ErrorHandler

        'move to the assessment form and begin data entry
        Dim oldCaption As String

        ' In archive mode, read-only mode, view-only mode or with correction number "99", the
        ' facility, patient and export checks are all skipped.
        If Not (ArchiveMode) Then

            ' before they can enter data, if assessment is in the exported state
            '   warn user and allow to back out
            If Not (ViewOnly) And Not (readOnlyCheckbox.Checked) And CurrentCorrNum <> "99" Then

                ' To check if any facility information has changed
                If DifferentFacilityData(CurrentQID) Then
                    If MsgBox("The facility information has changed.  Update the assessment?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' Correction number "00" passes "O" and any other value passes "M". The
                        ' same rule is used for the patient update below.
                        UpdateFacilityDataInAsmt(CurrentQID, IIf(CurrentCorrNum = "00", "O", "M"))
                    End If
                End If

                ' To check if any patient information has changed
                If DifferentPatientData(CurrentQID) Then
                    If MsgBox("The patient information has changed.  Update the assessment?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        UpdatePatientDataInAsmt(CurrentQID, IIf(CurrentCorrNum = "00", "O", "M"))
                    End If
                End If

                ' Column 4 holds the assessment status and is compared after trimming and
                ' uppercasing, so "exported " matches. Answering No resets the cursor and leaves
                ' without entering data.
                If (UCase(Trim(assDBList.SelectedItems(0).SubItems(4).Text)) = UCase("Exported")) Then
                    If MessageBox.Show("Assessment has already been exported.  Are you sure you would like to re-open an exported assessment?", "Exported Assessment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If
        End If

        oldCaption = vbNullString

        With patientDBList.SelectedItems(0)
            ' The read-only caption is used when either the checkbox or ViewOnly is set.
            If readOnlyCheckbox.Checked Or (ViewOnly = True) Then
                oldCaption = "FENTAVEL Data Entry (READ ONLY) - "
            Else
                oldCaption = "FENTAVEL Data Entry - "
            End If

            ' For example, with a correction number of "01" the caption reads "FENTAVEL Data Entry -
            ' Modification - Patient <column 2> <column 1> (SSN: <column 4>, Date Of Birth:
            ' <column 8>)".
            Dim sCaption As String = oldCaption & IIf(CurrentCorrNum = "00", "Original", IIf(CurrentCorrNum = "99", "Inactivation", "Modification")) & " - Patient " & Trim(.SubItems(2).Text) & Space(1) & Trim(.SubItems(1).Text) & " (SSN: " & Trim(.SubItems(4).Text) & ", Date Of Birth: " & Trim(.SubItems(8).Text) & ")"
            oldCaption = sCaption
        End With

        ' Unlike the export check, this comparison is case-sensitive after trimming. "Exported"
        ' sets AdmissionAlreadyCompleted, but "exported" does not.
        Select Case Trim(assDBList.SelectedItems(0).SubItems(4).Text)
            Case "Adm complete", "Export Ready", "Exported", "Completed"
                AdmissionAlreadyCompleted = True
            Case Else
                AdmissionAlreadyCompleted = False
        End Select

        ' The main form is hidden while data entry runs and shown again when
        ' BeginAssessmentDataEntry returns. The error handler also re-shows it so it never stays
        ' hidden.
        Me.Visible = False

        BeginAssessmentDataEntry(CurrentQID, oldCaption, Me, readOnlyCheckbox.Checked Or ViewOnly, CurrentCorrNum)
        Me.Visible = True

        ' Both lists are refreshed so any status changes made during data entry appear when the
        ' form returns.
        RefreshPatientList(CurrentPatient, Nothing)
        RefreshAssessmentList(CurrentQID)
        Cursor.Current = Cursors.Default
        Exit Sub

ErrorHandler:
        ' Steps after the failing line are skipped, including the list refresh and the cursor
        ' reset.
        Me.Visible = True
        MessageBox.Show("Error: " & vbCrLf & Err.Description)
    End Sub


    ''' <summary>
    ''' Shared by assessment double-click and the Enter Data button. On Error Resume Next means a
    ''' failing statement is skipped and the next one runs.
    ''' </summary>
    Private Sub EnterData_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles assDBList.DoubleClick, EnterData_Button.Click
        On Error Resume Next

        Dim dr As DataSet
        Dim openAss As Boolean = False
        Dim enterDataOK As Boolean = False
        Dim sqlCmd As String = Nothing

        ' make sure a patient is selected
        If patientDBList.SelectedItems.Count > 0 Then

            ' and an assessment
            If assDBList.SelectedItems.Count > 0 Then

                ' make sure assessment not currently open in question window
                dr = Transaction.OpenRecordset("SELECT isinuse FROM " & ModuleName & " WHERE qid = '" & Replace(CurrentQID, "'", "''") & "'", ModuleDataConn)

                ' An ISINUSE value of "*" marks the assessment as open elsewhere.
                If dr.Tables("BASE").Rows.Count > 0 Then
                    ' Concatenating with Nothing turns a null ISINUSE into an empty string, so a
                    ' null counts as not in use.
                    If Trim(dr.Tables("BASE").Rows(0).Item("ISINUSE") & Nothing) = "*" Then
                        openAss = True
                    End If
                Else
                    ' After this message openAss stays False, so enterDataOK becomes True below
                    ' and data entry still goes ahead.
                    MessageBox.Show("The selected assessment could not be found in the " & ModuleName & ".MDB.  " & "Please see your system administrator.", "Error", MessageBoxButtons.OK)
                End If

                dr.Dispose()
                dr = Nothing

                ' give them option of proceeding (overriding) or not

                If openAss Then
                    ' When stopFromEnteringOpenAss is set, an in-use assessment is refused
                    ' outright. Otherwise the user may override with OK.
                    If CBool(My.MySettings.Default.stopFromEnteringOpenAss) Then
                        MessageBox.Show("The assessment is currently in use by another employee.", "Error", MessageBoxButtons.OK)
                    Else
                        If MessageBox.Show("The assessment appears to be currently in use by another employee.  Select OK to proceed " & _
                        "with assessment data entry anyway, or select Cancel to return to the FENTAVEL Management screen.", "Error", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                            enterDataOK = True
                        End If
                    End If
                Else
                    enterDataOK = True
                End If

                ' enterdata if ok
                If enterDataOK Then
                    ' The user's employee row records CurrentQID as the current case while
                    ' enterData runs, and the row is set back to NULL once it returns. Both
                    ' updates use ModuleDataConn or ModuleEmpConn, depending on oldEmpTabExists.
                    sqlCmd = "UPDATE employee SET currcase = '" & Replace(CurrentQID, "'", "''") & "' WHERE logname = '" & Replace(CurrentUserName, "'", "''") & "'"
                    Transaction.TransactionExecute(IIf(oldEmpTabExists(), ModuleDataConn, ModuleEmpConn), sqlCmd)

                    Call enterData()
                    sqlCmd = "UPDATE employee SET currcase = NULL WHERE logname = '" & Replace(CurrentUserName, "'", "''") & "'"
                    Transaction.TransactionExecute(IIf(oldEmpTabExists(), ModuleDataConn, ModuleEmpConn), sqlCmd)

                Else
                    ' When entry is declined or blocked, both lists are refreshed so the user sees
                    ' the current data.
                    RefreshPatientList(CurrentPatient, Nothing)
                    RefreshAssessmentList(CurrentQID)
                End If

                ' With the comp508 setting on, a message names the selected patient from columns 2
                ' and 1 after returning to the list.
                If My.MySettings.Default.comp508 Then
                    MessageBox.Show("You are now back to the assessment list on the FENTAVEL Management screen.  " & _
                                        "The currently selected patient is " & Trim(patientDBList.SelectedItems(0).SubItems(2).Text) & Space(1) & Trim(patientDBList.SelectedItems(0).SubItems(1).Text), "Information", System.Windows.Forms.MessageBoxButtons.OK)
                End If
                ' Focus moves to the patient list and then to the assessment list, so the
                ' assessment list ends up focused.
                patientDBList.Focus()
                assDBList.Focus()
            Else
                MessageBox.Show("Please select an assessment for data entry.", "Error", MessageBoxButtons.OK)
            End If

        Else
            MessageBox.Show("Please select a patient and assessment for data entry.", "Error", MessageBoxButtons.OK)
        End If

    End Sub

    ''' <summary>
    ''' Preferences open as a modal dialog, and both lists are refreshed once it closes. The Finally
    ''' block disposes the dialog and re-sorts even if an error occurs.
    ''' </summary>
    Private Sub PreferencesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPref.Click

        Try
            frmPreferences.ShowDialog()
            Call RefreshPatientList(CurrentPatient, Nothing)
            Call RefreshAssessmentList(CurrentQID)
        Finally
            frmPreferences.Dispose()

            Call resort()
        End Try
    End Sub

End Class
