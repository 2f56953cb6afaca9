''' <summary>
''' Shows the employee table as a sortable list, reading from whichever employee database
''' oldEmpTabExists selects, and lets users add, view, edit, delete or reset the logon flags of the
''' selected employee. The selected login name is copied into empLab whenever the selection changes,
''' and empLab is the value the edit, delete and reset handlers act on. Add, view and edit go
''' through the shared frmAddEditEmp instance, which is disposed after each use, and refreshEmpList
''' reloads the list after a change is saved. Admin rights (systemAdmin) and the current user's name
''' (CurrentUserName) decide which actions are allowed. The sort context menus share the empSort
''' sorter, and only the most recent menu is kept in lastSortMenu until the form closes.
''' </summary>
Public Class frmEmp
    ''' <summary>
    ''' Column sorter attached to empDBList in emp_Load; it holds the sort column and direction
    ''' between header clicks and the sort menus.
    ''' </summary>
    Private empSort As clsListViewColumnSorter
    ''' <summary>
    ''' Holds the sort menu most recently built by KeyDown or MouseUp, so it can be disposed when
    ''' the next one is built or when the form closes.
    ''' </summary>
    Private lastSortMenu As ContextMenuStrip

    Private Sub newEmpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles newEmpButton.Click
        'CREATING A NEW EMPLOYEE
        Try
            ' The shared instance may still hold another employee's data, so every text box and
            ' rights checkbox is cleared before the dialog is shown in NEW mode.
            With frmAddEditEmp
                .userIDtxt.AccessibleName = ""
                .pwTxt.AccessibleName = ""
                .titleTxt.AccessibleName = ""
                .firstNametxt.AccessibleName = ""
                .LastNameTxt.AccessibleName = ""
                .miTxt.AccessibleName = ""
                .rightsTxt.AccessibleName = ""
                .cancelBtn.AccessibleName = ""
                .userIDtxt.Text = ""
                .pwTxt.Text = ""
                .titleTxt.Text = ""
                .firstNametxt.Text = ""
                .LastNameTxt.Text = ""
                .miTxt.Text = ""
                .rightsTxt.Text = ""
                .allowMLcheckBox.Checked = False
                .ChKdataEntryRight.Checked = False
                .ChKsysAdminRight.Checked = False
                .ChKclinSuperRight.Checked = False
                .ChKviewOnlyright.Checked = False
                .Text = "Add a New Employee"

                .userIDtxt.AccessibleName = "Enter the User ID name the employee will use to log on to the system with."
                .pwTxt.AccessibleName = "Enter the password the employee will use to log on to the system with. The password must be at least six characters in length."
                .titleTxt.AccessibleName = "Please enter the title of the employee."
                .firstNametxt.AccessibleName = "Please enter the first name of the employee."
                .LastNameTxt.AccessibleName = "Please enter the last name of the employee."
                .miTxt.AccessibleName = "Please enter the employee's middle initial."
                .ChKdataEntryRight.AccessibleName = "You have selected to grant this employee the right of Data Entry. Data entry is the default right.  To change, press the up and down arrow keys."
                .ChKsysAdminRight.AccessibleName = "You have selected to grant this employee the right of System Administrator."
                .ChKclinSuperRight.AccessibleName = "You have selected to grant this employee the right of a Clinical Supervisor."
                .ChKviewOnlyright.AccessibleName = "You have selected to grant this employee the right to only view data."
                .allowMLcheckBox.AccessibleName = "To allow multiple logons from this user, press space bar."
                .saveBtn.AccessibleName = "To save the information, press space bar."
                .cancelBtn.AccessibleName = "To cancel changes, press space bar."
                .modeLab.Text = "NEW"
                ' ShowDialog blocks until the dialog closes, so its DialogResult can be read below
                ' before the Finally disposes the form.
                .ShowDialog()
            End With
            ' The list is reloaded only when the dialog ended with OK, so a cancelled add leaves
            ' the current list and selection unchanged.
            If frmAddEditEmp.DialogResult = Windows.Forms.DialogResult.OK Then refreshEmpList()
        Finally
            ' Disposing the default instance means the next use of frmAddEditEmp gets a fresh
            ' form, with no state left over from this add.
            frmAddEditEmp.Dispose()
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewDetEmpButton.Click, menuView.Click
        ' Both the label and the real selection are checked, because empLab can say a name while
        ' no row is selected.
        If empLab.Text = "None" Or empDBList.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an employee. ", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        'Find out which user id is currently logged in
        'VIEW EMPLOYEE DETAILS
        Try
            ' The compare ignores case, so "JSmith" and "jsmith" both count as the logged-on user;
            ' isCurUsr is the flag that openEmp can read.
            If UCase(CurrentUserName) = UCase(empDBList.SelectedItems(0).SubItems(1).Text) Then
                isCurUsr = True
            End If
            With frmAddEditEmp
                ' Mode 1 is used for viewing, while the edit handler passes 0 for the same form.
                .openEmp(empLab.Text, 1)
            End With
        Finally
            ' Runs even if openEmp throws, so isCurUsr is always set back to False and never
            ' carries over to the next employee opened.
            frmAddEditEmp.Dispose()
            'set the variable back to false now
            isCurUsr = False
        End Try
    End Sub

    Private Sub empDBList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles empDBList.ColumnWidthChanging
        ' Column 0 is the hidden column whose width emp_Load sets to 0; cancelling the resize
        ' keeps the user from dragging it open.
        Select Case e.ColumnIndex
            Case 0 ' ID number
                e.NewWidth = 0
                e.Cancel = True
        End Select
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editEmpButton.Click, empDBList.DoubleClick, menuEdit.Click

        ' Only empLab is tested here; a double-click on the list also lands in this handler.
        If empLab.Text = "None" Then
            MessageBox.Show("Please select an employee. ", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        'EDIT AN EMPLOYEE
        If Not systemAdmin Then
            ' A non-admin may open only the record whose login name matches their own, ignoring
            ' case; admins skip this check.
            If UCase(CurrentUserName) <> UCase(empLab.Text) Then
                MessageBox.Show("You are not an admin.  You may only edit your own information.", "Insuficient Privileges", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        End If
        Try
            With frmAddEditEmp
                ' Mode 0 is the edit mode; DialogResult is read after openEmp returns, so the list
                ' is reloaded only when the edit was saved.
                .openEmp(empLab.Text, 0)
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    refreshEmpList()
                End If
            End With
        Finally
            frmAddEditEmp.Dispose()
        End Try

    End Sub

    Private Sub emp_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged

    End Sub

    Private Sub emp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Disposes the last sort menu built by KeyDown or MouseUp, since nothing else owns it.
        If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
    End Sub

    Private Sub emp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while the add or edit dialog is on screen, so the list can't go away
        ' under an open edit.
        If frmAddEditEmp.Visible Then e.Cancel = True
    End Sub

    Private Sub frmEmp_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 17)
    End Sub

    Private Sub emp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The sorter is attached before the list is filled, so later Sort calls and the sort menus
        ' use empSort.
        empSort = New clsListViewColumnSorter
        empDBList.ListViewItemSorter = empSort
        'Make sure only system administrators can view this screen
        'Setting the access of voPanel.visible to true = access
        'setting the access of voPanel.visible to false = no access
        If systemAdmin Then voPanel.Visible = True

        With Me.empDBList
            ' Column 0 matches the item's own Text, which refreshEmpList leaves empty; columns 1
            ' to 8 line up with SubItems 1 to 8 as refreshEmpList builds them.
            .Columns.Add("", -5, HorizontalAlignment.Left)
            .Columns.Add("User ID", 85, HorizontalAlignment.Left)
            .Columns.Add("On", 40, HorizontalAlignment.Left)
            .Columns.Add("Login Time", 90, HorizontalAlignment.Left)
            .Columns.Add("Location", 80, HorizontalAlignment.Left)
            .Columns.Add("Phone", 80, HorizontalAlignment.Left)
            .Columns.Add("Patient", 115, HorizontalAlignment.Left)
            .Columns.Add("Assessment", 85, HorizontalAlignment.Left)
            .Columns.Add("Status", 140, HorizontalAlignment.Left)
        End With

        refreshEmpList()


        Cursor.Current = Cursors.Default

        ' The width is set to 0 after the list is filled, so the empty column 0 is hidden no
        ' matter what width it was given when added.
        empDBList.Columns(0).Width = 0
    End Sub

    '----------------------------------------------------------------------------------------
    ' Public entry point - refresh the list
    '----------------------------------------------------------------------------------------
    Public Sub refreshEmpList()
        'Re-fill the list with employees from the database
        Dim listEmpItemsArray As System.Array
        ' Loop index for the logged-on highlight pass run after each load.
        Dim j As Integer

        '------------------------------------------------------------------------------------
        ' Check - do we want to use the old empdata.mdb or empnew.mdb
        '------------------------------------------------------------------------------------
        If oldEmpTabExists() Then
            'Ok - we have to use the old data
            '--------------------------------------------------------------------------------
            ' This is lines for empdata.mdb
            '--------------------------------------------------------------------------------
            empDBList.Items.Clear()


            ' Both objects start as Nothing so the Finally can close only what was actually
            ' opened, even if the connection fails.
            Dim cn As OleDb.OleDbConnection = Nothing
            Dim returnpatientvalue As OleDb.OleDbDataReader = Nothing
            Try
                ' EndUpdate sits in the Finally, so the list is always repainted even when the
                ' query throws.
                empDBList.BeginUpdate()
                cn = New OleDb.OleDbConnection(ModuleDataConn)
                cn.Open()

                'This holds the variable data coming back from the database.
                Dim sLoginName, sIsOn, sLoginTime, sLocation, sPhone, sCurrCase, sSavBy, sTag As String

                ' Rows come back sorted by login name, which is their order in the list until the
                ' user sorts a column.
                Dim cmdpatient As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM EMPLOYEE ORDER BY logname", cn)

                returnpatientvalue = cmdpatient.ExecuteReader()
                Dim list As New System.Collections.ArrayList

                ' Each row becomes one ListViewItem whose Text stays empty; the fields go into
                ' SubItems 1 to 7 in column order.
                While returnpatientvalue.Read()

                    'Set the values returned from the database
                    sLoginName = returnpatientvalue.Item("LOGNAME").ToString
                    sIsOn = returnpatientvalue.Item("ISON").ToString
                    sLoginTime = returnpatientvalue.Item("LOGINTIME").ToString
                    sLocation = returnpatientvalue.Item("LOCATION").ToString
                    sPhone = returnpatientvalue.Item("PHONE").ToString
                    sCurrCase = returnpatientvalue.Item("CURRCASE").ToString
                    sSavBy = returnpatientvalue.Item("IV_REVIEW").ToString
                    sTag = returnpatientvalue.Item("TAG").ToString

                    Dim noteItem As New ListViewItem
                    With noteItem
                        .SubItems.Add(sLoginName)
                        .SubItems.Add(sIsOn)
                        .SubItems.Add(sLoginTime)
                        .SubItems.Add(sLocation)
                        .SubItems.Add(sPhone)
                        .SubItems.Add(sCurrCase)
                        .SubItems.Add(sSavBy)
                        'Determine when displaying the actual privileges which one to show
                        If sTag = "A;" Then
                            .SubItems.Add("Clinical Supervisor")
                        ElseIf sTag = "D;" Then
                            .SubItems.Add("Data Entry")
                        ElseIf sTag = "V;" Then
                            .SubItems.Add("View Only")
                        ElseIf sTag = "S;" Then
                            .SubItems.Add("System Administrator")
                        End If
                        .SubItems.Add(sTag)
                    End With
                    ' Items are gathered in an ArrayList and added with one AddRange, rather than
                    ' added to the ListView one at a time.
                    list.Add(noteItem)

                End While
                cn.Close()
                listEmpItemsArray = list.ToArray(GetType(ListViewItem))
                ' The ArrayList is turned into a typed ListViewItem array, because AddRange needs
                ' a ListViewItem() and not an Object array.
                empDBList.Items.AddRange(CType(listEmpItemsArray, ListViewItem()))

                listEmpItemsArray = Nothing
                list = Nothing
            Catch ex As Exception
                ' The list was cleared before the Try, so after an error it stays empty, and the
                ' user sees only the message.
                MessageBox.Show("Error: " & vbNewLine & ex.Message)
            Finally
                empDBList.EndUpdate()
                If returnpatientvalue IsNot Nothing Then returnpatientvalue.Close()
                If cn IsNot Nothing Then cn.Dispose()
            End Try

            'Now check to see if someone is logged on. If so, do something.
            With empDBList
                ' SubItem 2 is the ISON field; "*" marks an employee who is logged on, and that
                ' row is tinted light yellow.
                For j = .Items.Count - 1 To 0 Step -1
                    If .Items(j).SubItems(2).Text = "*" Then
                        .Items(j).BackColor = Color.LightYellow
                    End If
                Next
            End With
            Cursor.Current = Cursors.Default
        ElseIf Not oldEmpTabExists() Then
            'We must be using the new one
            '--------------------------------------------------------------------------------
            ' This is lines for empnew.mdb
            '--------------------------------------------------------------------------------
            empDBList.Items.Clear()


            Dim cn As OleDb.OleDbConnection = Nothing
            Dim returnpatientvalue As OleDb.OleDbDataReader = Nothing
            Try
                empDBList.BeginUpdate()
                ' The same steps as above, but connecting through ModuleEmpConn instead of
                ' ModuleDataConn.
                cn = New OleDb.OleDbConnection(ModuleEmpConn)
                cn.Open()

                'This holds the variable data coming back from the database.
                Dim sLoginName, sIsOn, sLoginTime, sLocation, sPhone, sCurrCase, sSavBy, sTag As String

                Dim cmdpatient As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM EMPLOYEE ORDER BY logname", cn)

                returnpatientvalue = cmdpatient.ExecuteReader()
                Dim list As New System.Collections.ArrayList

                ' The rows are built exactly as in the branch above, so both sources give the same
                ' SubItem layout that delete and the highlight pass rely on.
                While returnpatientvalue.Read()

                    'Set the values returned from the database
                    sLoginName = returnpatientvalue.Item("LOGNAME").ToString
                    sIsOn = returnpatientvalue.Item("ISON").ToString
                    sLoginTime = returnpatientvalue.Item("LOGINTIME").ToString
                    sLocation = returnpatientvalue.Item("LOCATION").ToString
                    sPhone = returnpatientvalue.Item("PHONE").ToString
                    sCurrCase = returnpatientvalue.Item("CURRCASE").ToString
                    sSavBy = returnpatientvalue.Item("IV_REVIEW").ToString
                    sTag = returnpatientvalue.Item("TAG").ToString

                    Dim noteItem As New ListViewItem
                    With noteItem
                        .SubItems.Add(sLoginName)
                        .SubItems.Add(sIsOn)
                        .SubItems.Add(sLoginTime)
                        .SubItems.Add(sLocation)
                        .SubItems.Add(sPhone)
                        .SubItems.Add(sCurrCase)
                        .SubItems.Add(sSavBy)
                        'Determine when displaying the actual privileges which one to show
                        If sTag = "A;" Then
                            .SubItems.Add("Clinical Supervisor")
                        ElseIf sTag = "D;" Then
                            .SubItems.Add("Data Entry")
                        ElseIf sTag = "V;" Then
                            .SubItems.Add("View Only")
                        ElseIf sTag = "S;" Then
                            .SubItems.Add("System Administrator")
                        End If
                        .SubItems.Add(sTag)
                    End With
                    list.Add(noteItem)

                End While
                cn.Close()
                listEmpItemsArray = list.ToArray(GetType(ListViewItem))
                empDBList.Items.AddRange(CType(listEmpItemsArray, ListViewItem()))

                listEmpItemsArray = Nothing
                list = Nothing
            Catch ex As Exception
                MessageBox.Show("Error: " & vbNewLine & ex.Message)
            Finally
                empDBList.EndUpdate()
                If returnpatientvalue IsNot Nothing Then returnpatientvalue.Close()
                If cn IsNot Nothing Then cn.Dispose()
            End Try

            'Now check to see if someone is logged on. If so, do something.
            With empDBList
                ' Same logged-on highlight as in the branch above, keyed on "*" in SubItem 2.
                For j = .Items.Count - 1 To 0 Step -1
                    If .Items(j).SubItems(2).Text = "*" Then
                        .Items(j).BackColor = Color.LightYellow
                    End If
                Next
            End With
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub empDBList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles empDBList.ColumnClick
        ' Determine whether clicked column is already the column that is
        ' being sorted. 

        If e.Column = empSort.SortColumn Then
            ' Reverse the current sort direction for this column.
            If empSort.Order = SortOrder.Ascending Then
                empSort.Order = SortOrder.Descending
            Else
                empSort.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            empSort.SortColumn = e.Column
            empSort.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        empDBList.Sort()

    End Sub

    Private Sub empDBList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles empDBList.DoubleClick

    End Sub

    Private Sub empDBList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles empDBList.SelectedIndexChanged
        If empDBList.SelectedItems.Count > 0 Then
            ' SubItem 1 holds the login name, so empLab always shows a login name or the word
            ' "None", which the other handlers test for.
            empLab.Text = empDBList.SelectedItems(0).SubItems(1).Text
        Else
            empLab.Text = "None"
        End If

    End Sub

    Private Sub delEmpButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles delEmpButton.Click, menuDelete.Click

        Try
            'DELETE AN EMPLOYEE
            If systemAdmin Then
                If empLab.Text = "None" Then
                    MessageBox.Show("Please select an employee.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
                ' An admin can't delete their own account; the compare ignores case.
                If UCase(empDBList.SelectedItems(0).SubItems(1).Text) = UCase(CurrentUserName) Then
                    MessageBox.Show("You may not delete yourself!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                'Do not allow deletion of employees with * right now
                If Trim(empDBList.SelectedItems(0).SubItems(2).Text) = "*" Then
                    MessageBox.Show("You may not delete an employee that is currently logged on.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                'If this is the last admin, alert the user of that fact and prevent the delete
                'Get the name of the person we going to delete
                If empDBList.SelectedItems(0).SubItems(8).Text = "System Administrator" Then
                    ' LastAdmin returns True when no other "S;" account exists, and in that case
                    ' the delete is stopped.
                    If LastAdmin(empDBList.SelectedItems(0).SubItems(1).Text) = True Then
                        MessageBox.Show("The system must have at least one Administrator. If you wish you delete this user, create a new user with System Administrator access rights before proceeding.", "Error: Last Admin", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If

                If MessageBox.Show("Are you sure you wish to delete " & empLab.Text & "?", "Delete?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' Ok - we have permissions to delete the record.
                    Dim cn As OleDb.OleDbConnection = Nothing
                    Try

                        '------------------------------------------------------------------------------------
                        ' Check - do we want to use the old empdata.mdb or empnew.mdb
                        '------------------------------------------------------------------------------------
                        If oldEmpTabExists() Then
                            'Ok - we have to use the old data
                            cn = New OleDb.OleDbConnection(ModuleDataConn)
                        ElseIf Not oldEmpTabExists() Then
                            'We must be using the new  one
                            cn = New OleDb.OleDbConnection(ModuleEmpConn)
                        End If


                        Dim cmd As OleDb.OleDbCommand
                        cn.Open()

                        ' OleDb binds parameters by position, so the one value fills the single ?
                        ' placeholder; the name "@LOGNAME" is only a label.
                        cmd = New OleDb.OleDbCommand("DELETE FROM EMPLOYEE WHERE LOGNAME = ?", cn)
                        cmd.Parameters.AddWithValue("@LOGNAME", empLab.Text)
                        cmd.ExecuteNonQuery()

                        cn.Close()

                        'Add an event to the tracking database
                        If CType(My.Settings.trackingEnabled, Boolean) = True Then
                            ' The tracking event is written only after the delete has run and only
                            ' when the trackingEnabled setting is on; it records the deleted login
                            ' name.
                            InsertEvent(EMP_DEL, empLab.Text, Nothing)
                        End If

                        ' Reloading the list drops the deleted row and sets the selection back.
                        refreshEmpList()
                    Catch ex As Exception
                        MessageBox.Show("Error: " & vbNewLine & ex.Message)
                    Finally
                        If cn IsNot Nothing Then cn.Dispose()
                    End Try
                Else
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            Else
                If Not systemAdmin Then
                    MessageBox.Show("You do not have sufficient privileges.", "STOP!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' The outer Catch picks up anything not handled inside, such as reading
            ' SelectedItems(0) when no row is selected, and shows one general message.
            MessageBox.Show("An error occured.  Either you do not have sufficient privileges, you are trying to delete yourself, or there has been a database error.  Please contact your system administrator." & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub resetFlagButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles resetFlagButton.Click, menuReset.Click

        'Changes all flags back to off from login at point
        If empLab.Text = "None" Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' Users can't reset their own logon flags; the compare trims and ignores case.
        If UCase(Trim(empLab.Text)) = UCase(CurrentUserName) Then
            Share.MsgBox("You may only reset other employees.", MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        Dim cn As OleDb.OleDbConnection = Nothing
        Try

            '------------------------------------------------------------------------------------
            ' Check - do we want to use the old empdata.mdb or empnew.mdb
            '------------------------------------------------------------------------------------
            If oldEmpTabExists() Then
                'Ok - we have to use the old data
                cn = New OleDb.OleDbConnection(ModuleDataConn)
            ElseIf Not oldEmpTabExists() Then
                'We must be using the new  one
                cn = New OleDb.OleDbConnection(ModuleEmpConn)
            End If

            Dim cmd As OleDb.OleDbCommand
            cn.Open()

            'Reset times
            cmd = New OleDb.OleDbCommand("UPDATE EMPLOYEE SET LOGINTIME = null, " _
                                & "LOGOUTTIME = null, " _
                                & "ISON = null " _
                                & "WHERE LOGNAME = ?", cn)
            cmd.Parameters.AddWithValue("@LOGNAME", empLab.Text)
            cmd.ExecuteNonQuery()

            cn.Close()
            refreshEmpList()
            ' changesMade is cleared only after the update and the refresh have both succeeded.
            changesMade = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Sub

    Private Sub Btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnclose.Click

        ' Close raises FormClosing, which refuses to close while frmAddEditEmp is visible.
        Close()
    End Sub

    ''' <summary>
    ''' Returns True when no employee other than loclogname has the tag 'S;'. For example, with
    ''' admins "bob" and "ann", LastAdmin("bob") finds one row ("ann") and returns False.
    ''' </summary>
    Private Function LastAdmin(ByVal loclogname As String) As Boolean
        Dim rs As DataSet = Nothing
        'Need to determine here if we are using old Employee DB or new one
        Try
            If oldEmpTabExists() Then
                ' The name is trimmed and any single quotes are doubled before it goes into the
                ' SQL string, so a name such as O'Neil keeps the literal intact.
                rs = Transaction.OpenRecordset("SELECT logname FROM employee WHERE tag = 'S;' AND logname <> '" & Replace(Trim(loclogname), "'", "''") & "'", ModuleDataConn)
            ElseIf Not oldEmpTabExists() Then
                rs = Transaction.OpenRecordset("SELECT logname FROM employee WHERE tag = 'S;' AND logname <> '" & Replace(Trim(loclogname), "'", "''") & "'", ModuleEmpConn)
            End If

            ' The result is read from the table named "BASE" in the DataSet that
            ' Transaction.OpenRecordset returns.
            If rs.Tables("BASE").Rows.Count = 0 Then
                LastAdmin = True
            Else
                LastAdmin = False
            End If
            ' If anything above throws, the empty Catch leaves the function at its default value
            ' False, so the delete is allowed to go on.
            rs.Dispose()
        Catch ex As Exception

        End Try
    End Function

    Private Sub empDBList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles empDBList.KeyDown
        'Ctrl+Alt+Z opens the sort menu
        If e.Alt = True AndAlso e.Control = True AndAlso e.KeyValue = Keys.Z Then
            Dim cxmColHead As New ContextMenuStrip
            ' The menu from the previous keypress or right-click is disposed before the new one
            ' replaces it in lastSortMenu, so only one menu is kept.
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            lastSortMenu = cxmColHead
            createSortMenu("Employee List", empDBList, empSort, Me, cxmColHead)
            cxmColHead.AccessibleName = jawsColMsg
            ' The menu is placed using the list's Location as a point inside the list, in the
            ' list's own coordinates.
            cxmColHead.Show(empDBList, empDBList.Location)
        End If
    End Sub

    Private Sub empDBList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles empDBList.MouseUp
        ' Only a right-click opens a menu, shown at the mouse position inside the list.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cntxtMnuHist As New ContextMenuStrip
            ' Same handling as the keyboard path: the old menu is disposed and the new one becomes
            ' lastSortMenu, which FormClosed disposes.
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            lastSortMenu = cntxtMnuHist
            createSortMenu("Employee List", empDBList, empSort, Me, cntxtMnuHist)
            cntxtMnuHist.AccessibleName = jawsColMsg
            cntxtMnuHist.Show(empDBList, New Point(e.X, e.Y))
        End If
    End Sub
End Class
