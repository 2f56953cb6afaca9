Imports System.Data.OleDb

Public Class frmAddEditEmp

  ''' <summary>
  '''   Opens the employee for editing
  ''' </summary>
  ''' <param name="emp">The UserName</param>
  ''' <param name="eOrV">0 for edit mode, 1 for view mode</param>
  Public Sub openEmp(ByVal emp As String, ByVal eOrV As Integer)
    Dim objConn As OleDbConnection
    Dim ObjConn2 As OleDbConnection = Nothing
    Dim objDR As OleDbDataReader = Nothing
    Try
      Dim objCMD As OleDbCommand
      Dim userName As String
      Dim pw As String = Nothing
      Dim fName As String
      Dim lName As String
      Dim middleInit As String
      Dim title As String
      Dim tag As String
      Dim multipleLogins As String
      ObjConn2 = Nothing
      ' The employee table is read through ModuleDataConn when basEncrypt.oldEmpTabExists is True,
      ' where PASSWORD holds text, and through ModuleEmpConn otherwise, where PASSWORD holds bytes
      ' that TripleDES decrypts; saveBtn_Click makes the same choice, so a record is read back
      ' from the same store it was written to.
      If basEncrypt.oldEmpTabExists = True Then
        ObjConn2 = New OleDbConnection(ModuleDataConn)
      ElseIf basEncrypt.oldEmpTabExists = False Then
        ObjConn2 = New OleDbConnection(ModuleEmpConn)
      End If
      ObjConn2.Open()
      objConn = ObjConn2
      ' The login name is bound as a parameter rather than joined into the SQL; a Nothing argument
      ' is sent as an empty string, which matches no row, so no dialog is shown.
      objCMD = New OleDbCommand("SELECT * FROM EMPLOYEE WHERE LOGNAME = ?", objConn)
      objCMD.Parameters.AddWithValue("@logname", If(emp, ""))
      objDR = objCMD.ExecuteReader()
      Dim pWord() As Byte
      Dim des As New TripleDES
      ' The form is filled and shown once for each row with this login name, with ShowDialog
      ' inside the loop. The reader and the connection therefore stay open until the dialog
      ' closes, and no row means no dialog at all.
      While objDR.Read()
        userName = objDR("LOGNAME").ToString
        fName = objDR("FIRSTNAME").ToString
        lName = objDR("LASTNAME").ToString
        If basEncrypt.oldEmpTabExists = True Then
          pw = objDR("PASSWORD").ToString
        ElseIf basEncrypt.oldEmpTabExists = False Then
          pWord = objDR("PASSWORD")
          pw = des.Decrypt(pWord)
        End If
        middleInit = objDR("MIDDLEINIT").ToString
        title = objDR("TITLE").ToString
        tag = objDR("TAG").ToString
        multipleLogins = objDR("SPECIALFLAG").ToString
        ' Any eOrV other than 0 or 1 fills neither mode, yet the form is still shown with its
        ' designer defaults.
        If eOrV = 1 Then
          'VIEW_MODE
          Dim rights As String = ""
          ' The tag codes map to rights as A; Clinical Supervisor, D; Data Entry, V; View Only and
          ' S; System Administrator. Any other tag leaves rights blank here and leaves every right
          ' box unchecked in edit mode.
          If tag = "A;" Then
            rights = "Clinical Supervisor"
          End If
          If tag = "D;" Then
            rights = "Data Entry"
          End If
          If tag = "V;" Then
            rights = "View Only"
          End If
          If tag = "S;" Then
            rights = "System Administrator"
          End If
          ' In view mode the accessible names end with "is", so that a screen reader reads each
          ' field's value straight after its name.
          Me.userIDtxt.AccessibleName = "This user's login name is "
          Me.pwTxt.AccessibleName = "The password is hidden"
          Me.titleTxt.AccessibleName = "The employee's title is ."
          Me.firstNametxt.AccessibleName = "The employee's first name is"
          Me.LastNameTxt.AccessibleName = "The employee's last name is "
          Me.miTxt.AccessibleName = "The employee's middle initial is "
          Me.rightsTxt.AccessibleName = "The employee's rights are "
          Me.cancelBtn.AccessibleName = "When you're finished viewing this information, press space bar to exit."

          Me.userIDtxt.Text = userName
          Me.pwTxt.Text = pw
          Me.titleTxt.Text = title
          Me.firstNametxt.Text = fName
          Me.LastNameTxt.Text = lName
          Me.miTxt.Text = middleInit
          Me.rightsTxt.Text = rights

          ' Only "1" and "0" change the box; any other SPECIALFLAG value leaves it as the designer
          ' set it.
          If multipleLogins = "1" Then
            Me.allowMLcheckBox.Checked = True
          End If
          If multipleLogins = "0" Then
            Me.allowMLcheckBox.Checked = False
          End If
          ' Both "VO" in modeLab and "&OK" on cancelBtn are markers for later code:
          ' addEditEmp_Load reads modeLab, and cancelBtn_Click closes at once with OK, with no
          ' unsaved-change prompt.
          Me.saveBtn.Visible = False
          Me.cancelBtn.Text = "&OK"
          Me.userIDtxt.ReadOnly = True
          Me.pwTxt.ReadOnly = True
          Me.titleTxt.ReadOnly = True
          Me.firstNametxt.ReadOnly = True
          Me.LastNameTxt.ReadOnly = True
          Me.miTxt.ReadOnly = True
          Me.rightsTxt.ReadOnly = True
          viewOnlyLab.Visible = True
          rightsTxt.Visible = True
          ChKdataEntryRight.Visible = False
          ChKsysAdminRight.Visible = False
          ChKclinSuperRight.Visible = False
          ChKviewOnlyright.Visible = False
          allowMLcheckBox.Visible = False
          Me.modeLab.Text = "VO"
        ElseIf eOrV = 0 Then
          'EDIT_MODE
          Me.userIDtxt.AccessibleName = "User ID.  Enter the User ID name the employee will use to log on to the system with."
          Me.pwTxt.AccessibleName = "Password.  Enter the password the employee will use to log on to the system with. The password must be at least six characters in length."
          Me.titleTxt.AccessibleName = "Title.  Please enter the title of the employee."
          Me.firstNametxt.AccessibleName = "First name.  Please enter the first name of the employee."
          Me.LastNameTxt.AccessibleName = "Last name.  Please enter the last name of the employee."
          Me.miTxt.AccessibleName = "Middle initial.  Please enter the employee's middle initial."

          ' Checking a right box raises its CheckedChanged handler, which sets changesMade and
          ' changes allowMLcheckBox. That is why the stored multiple-login flag is applied further
          ' down, after the rights, so that the handlers cannot overwrite it.
          If tag = "A;" Then
            Me.ChKclinSuperRight.Checked = True
          End If
          If tag = "D;" Then
            Me.ChKdataEntryRight.Checked = True
          End If
          If tag = "V;" Then
            Me.ChKviewOnlyright.Checked = True
          End If
          If tag = "S;" Then
            Me.ChKsysAdminRight.Checked = True
          End If
          Me.ChKdataEntryRight.AccessibleName = "You have selected to grant this employee the right of Data Entry. Data entry is the default right.  To change, press the up and down arrow keys."
          Me.ChKsysAdminRight.AccessibleName = "You have selected to grant this employee the right of System Administrator."
          Me.ChKclinSuperRight.AccessibleName = "You have selected to grant this employee the right of a Clinical Supervisor."
          Me.ChKviewOnlyright.AccessibleName = "You have selected to grant this employee the right to only view data."
          Me.allowMLcheckBox.AccessibleName = "To allow multiple logons from this user, press space bar."
          Me.saveBtn.AccessibleName = "To save the information, press space bar."
          Me.cancelBtn.AccessibleName = "To cancel changes, press space bar."

          Me.userIDtxt.Text = userName
          ' An employee cannot rename their own login, and nameLab, filled from this box on load,
          ' keeps the old name for the WHERE clause of the update.
          If UCase(userName) = UCase(CurrentUserName) Then
            Me.userIDtxt.ReadOnly = True
          End If
          ' Editing yourself, or editing while not a system administrator, locks GroupBox2 and the
          ' multiple-login box, so the rights and that flag stay as stored.
          If UCase(Me.userIDtxt.Text) = UCase(CurrentUserName) Or systemAdmin = False Then
            Me.GroupBox2.Enabled = False
            Me.allowMLcheckBox.Enabled = False
          End If
          Me.pwTxt.Text = pw
          Me.titleTxt.Text = title
          Me.firstNametxt.Text = fName
          Me.LastNameTxt.Text = lName
          Me.miTxt.Text = middleInit

          If multipleLogins = "1" Then
            Me.allowMLcheckBox.Checked = True
          End If
          If multipleLogins = "0" Then
            Me.allowMLcheckBox.Checked = False
          End If
          ' "EDIT" selects the UPDATE statement in saveBtn_Click and makes addEmpParameters add
          ' the old login name as the last parameter.
          Me.modeLab.Text = "EDIT"
        End If
        ' Setting the Text properties above has already raised each TextChanged handler and set
        ' changesMade to True; addEditEmp_Load runs during ShowDialog and resets it, so only the
        ' user's own edits count as changes.
        Me.ShowDialog()
      End While
      objConn.Close()
    Catch ex As Exception
      MessageBox.Show("Error: " & vbCrLf & ex.Message)
    Finally
      ' Closing in Finally also covers the case where an exception is raised while the dialog is
      ' open or the reader is being read.
      If objDR IsNot Nothing Then objDR.Close()
      If ObjConn2 IsNot Nothing Then ObjConn2.Close()
    End Try
  End Sub

  ''' <summary>
  '''   Warns when a read-only field is edited
  ''' </summary>
  Private Sub LastNameTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LastNameTxt.KeyPress
    ' This warns in Section 508 mode only, because a screen-reader user may not otherwise notice
    ' that the typed key was ignored.
    If My.Settings.comp508 = True And Me.LastNameTxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  Private Sub TextBox15_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LastNameTxt.TextChanged
    changesMade = True
  End Sub

  Private Sub frmAddEditEmp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

  End Sub

  Private Sub frmAddEditEmp_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    ' GetGeneralHelp gets the form's window handle and a fixed help index.
    Call GetGeneralHelp(Me.Handle.ToInt32(), 17)
  End Sub

  ''' <summary>
  '''   Sets Cursor to default
  ''' </summary>
  Private Sub addEditEmp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' The password is masked only when a user who is not an administrator views someone else's
    ' record; in edit mode and for administrators it shows as plain text.
    If systemAdmin = False And Me.modeLab.Text = "VO" And isCurUsr = False Then
      pwTxt.PasswordChar = "*"c
    End If
    ' nameLab keeps the login name as it was on load. addEmpParameters uses it to find the row in
    ' an update even after userIDtxt has been edited.
    nameLab.Text = userIDtxt.Text
    changesMade = False
    showWarning = False
    errorFound = False
    ' The first branch is empty on purpose, so only a non-administrator in view mode reaches the
    ' lock below; edit mode already applied its own lock in openEmp.
    If Not Me.modeLab.Text = "VO" And systemAdmin = False Then
    ElseIf systemAdmin = False Then
      GroupBox2.Enabled = False
      allowMLcheckBox.Enabled = False
    End If
    If viewOnlyLab.Visible = True And My.Settings.comp508 = True Then
      MessageBox.Show("While in View Only mode, you will not be able to make changes to this user. ", "View Only", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If
    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' CheckedChanged runs on both checking and unchecking. For a system administrator, multiple
  ''' logins are forced on and the choice is locked.
  ''' </summary>
  Private Sub sysAdminRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChKsysAdminRight.CheckedChanged
    changesMade = True
    allowMLcheckBox.Checked = True
    allowMLcheckBox.Enabled = False
  End Sub

  ''' <summary>
  ''' Data entry leaves multiple logins open to choose but clears the box, so that the choice must
  ''' be made again.
  ''' </summary>
  Private Sub dataEntryRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChKdataEntryRight.CheckedChanged
    changesMade = True
    allowMLcheckBox.Enabled = True
    allowMLcheckBox.Checked = False
  End Sub

  Private Sub clinSuperRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChKclinSuperRight.CheckedChanged
    changesMade = True
    allowMLcheckBox.Enabled = True
    allowMLcheckBox.Checked = False
  End Sub

  ''' <summary>
  ''' A view-only employee always gets the multiple-login flag off, and the box cannot be changed.
  ''' </summary>
  Private Sub viewOnlyright_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChKviewOnlyright.CheckedChanged
    changesMade = True
    allowMLcheckBox.Enabled = False
    allowMLcheckBox.Checked = False
  End Sub

  Private Sub saveBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveBtn.Click
    Dim diag As New frmDiag
    Dim controlName As String = Nothing
    Dim username As String = userIDtxt.Text
    Dim password As String = pwTxt.Text
    Dim firstName As String = firstNametxt.Text
    Dim lastName As String = LastNameTxt.Text
    Dim middleInit As String = miTxt.Text
    Dim title As String = titleTxt.Text
    Dim tag As String = ("S;")
    Dim specFlag0 As String = ("1")
    Dim sql As String

    ' The copies with doubled quotes feed the whatsHappening text and the tracking events, while
    ' the SQL parameters in addEmpParameters read the text boxes directly.
    username = Replace(username, "'", "''")
    password = Replace(password, "'", "''")
    firstName = Replace(firstName, "'", "''")
    lastName = Replace(lastName, "'", "''")
    middleInit = Replace(middleInit, "'", "''")
    title = Replace(title, "'", "''")

    ' validEmp only adds items to diag.lstWarnings; errorFound is tested straight after it, and
    ' when set, the save stops and the flag is reset so that the next click starts clean.
    validEmp(diag)

    If errorFound = True Then
      errorFound = False
      System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
      Return
    End If

    With diag
      Try
        ' Any warning at all blocks the save. The warnings are shown, and the control left named
        ' in controlName, which must match a control name passed to validEmp, gets the focus.
        If .lstWarnings.Items.Count > 0 Then
          .ShowWarnings(controlName)
          Dim ctrl As Control = FindControl(controlName, Me)
          If ctrl Is Nothing Then
          ElseIf TypeOf ctrl Is RadioButton Then
            ' AutoCheck is switched off while a radio button takes the focus, so moving the focus
            ' there does not also select it.
            With DirectCast(ctrl, RadioButton)
              .AutoCheck = False
              .Focus()
              .AutoCheck = True
              .TabStop = True
            End With
          Else
            ctrl.Focus()
          End If
        Else
          ' These checks run in order, so a later box wins: with both Data Entry and View Only
          ' checked, the tag becomes "V;". The "S;" default is not reached with no box checked,
          ' because validEmp warns in that case and warnings block the save.
          If ChKdataEntryRight.Checked = True Then
            tag = ("D;")
          End If
          If ChKclinSuperRight.Checked = True Then
            tag = ("A;")
          End If
          If ChKsysAdminRight.Checked = True Then
            tag = ("S;")
          End If
          If ChKviewOnlyright.Checked = True Then
            tag = ("V;")
          End If
          If allowMLcheckBox.Checked = True Then
            specFlag0 = "1"
          ElseIf allowMLcheckBox.Checked = False Then
            specFlag0 = "0"
          End If
          sql = ""

          ' The table type picks both the connection and the password form: text in the old
          ' EMPLOYEE table, an encrypted blob in the newer one. openEmp reads each back in the
          ' matching way.
          If basEncrypt.oldEmpTabExists = True Then
            If modeLab.Text = "NEW" Then
              sql = "INSERT INTO EMPLOYEE (LOGNAME, [PASSWORD], FIRSTNAME, LASTNAME, MIDDLEINIT, TITLE, TAG, SPECIALFLAG) VALUES (?, ?, ?, ?, ?, ?, ?, ?)"
              whatsHappening = CurrentUserName & " added new employee: " & username
            ElseIf modeLab.Text = "EDIT" Then
              sql = "UPDATE EMPLOYEE SET LOGNAME = ?, [PASSWORD] = ?, FIRSTNAME = ?, LASTNAME = ?, " & _
                    "MIDDLEINIT = ?, TITLE = ?, TAG = ?, SPECIALFLAG = ? WHERE LOGNAME = ?"
              whatsHappening = CurrentUserName & " updated employee information: " & username
            End If

            Dim conn As New OleDbConnection(ModuleDataConn)
            Try
              Dim userConn As OleDbConnection
              Dim userCMD As OleDbCommand
              conn.Open()
              userConn = conn
              userCMD = New OleDbCommand(sql, userConn)
              ' In the old table the password parameter is the raw pwTxt text, so the stored value
              ' equals what openEmp shows again.
              addEmpParameters(userCMD, New OleDbParameter("@pword", pwTxt.Text), tag, specFlag0)
              userCMD.ExecuteNonQuery()
              userConn.Close()
              ' Tracking events are written only after ExecuteNonQuery succeeds and only when
              ' trackingEnabled is on; NEW and EDIT give different event kinds.
              If modeLab.Text = "NEW" Then
                If My.MySettings.Default.trackingEnabled Then
                  Call basTracking.InsertEvent(basTracking.Events.AddUser, username, Trim(firstName) & Space(1) & Trim(lastName))
                End If
              Else
                If My.MySettings.Default.trackingEnabled Then
                  Call basTracking.InsertEvent(basTracking.Events.EditUser, username, Trim(firstName) & Space(1) & Trim(lastName))
                End If
              End If

              ' Clearing changesMade before Close keeps cancel logic from asking about changes
              ' that are already saved.
              changesMade = False
              Me.DialogResult = DialogResult.OK
              Me.Close()
            Catch ex As Exception
              ' Any failure of the insert or update, such as a duplicate LOGNAME, lands here, the
              ' form stays open for correction, and Finally closes the connection.
              Call MessageBox.Show("An error occurred.  Probably duplicate username.  Check the information entered and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
              conn.Close()
            End Try
          ElseIf basEncrypt.oldEmpTabExists = False Then
            Dim p As OleDbParameter
            Dim blob As Byte()
            Dim des As New TripleDES
            ' TripleDES.Encrypt turns the password string into the byte array stored in PASSWORD,
            ' which openEmp later passes to Decrypt.
            blob = des.Encrypt(password)
            p = New OleDbParameter("@pword", blob)
            If Me.modeLab.Text = "NEW" Then
              sql = "INSERT INTO EMPLOYEE (LOGNAME, [PASSWORD], FIRSTNAME, LASTNAME, MIDDLEINIT, TITLE, TAG, SPECIALFLAG) VALUES (?, ?, ?, ?, ?, ?, ?, ?)"
              whatsHappening = CurrentUserName & " added new employee: " & username
            ElseIf Me.modeLab.Text = "EDIT" Then
              sql = "UPDATE EMPLOYEE SET LOGNAME = ?, [PASSWORD] = ?, FIRSTNAME = ?, LASTNAME = ?, " & _
                    "MIDDLEINIT = ?, TITLE = ?, TAG = ?, SPECIALFLAG = ? WHERE LOGNAME = ?"
              whatsHappening = CurrentUserName & " updated employee information: " & username
            End If
            ' The newer employee table sits behind ModuleEmpConn, a different connection string
            ' from the old table's ModuleDataConn.
            Dim conn As New OleDbConnection(ModuleEmpConn)
            Try
              Dim userConn As OleDbConnection
              Dim userCMD As OleDbCommand
              conn.Open()
              userConn = conn
              userCMD = New OleDbCommand(sql, userConn)
              addEmpParameters(userCMD, p, tag, specFlag0)
              userCMD.ExecuteNonQuery()
              userConn.Close()
              If modeLab.Text = "NEW" Then
                If My.MySettings.Default.trackingEnabled Then
                  Call basTracking.InsertEvent(basTracking.Events.AddUser, username, Trim(firstName) & Space(1) & Trim(lastName))
                End If
              Else
                If My.MySettings.Default.trackingEnabled Then
                  Call basTracking.InsertEvent(basTracking.Events.EditUser, username, Trim(firstName) & Space(1) & Trim(lastName))
                End If
              End If

              changesMade = False
              Me.DialogResult = DialogResult.OK
              Me.Close()
            Catch ex As Exception
              Call MessageBox.Show(ex.Message & ex.ToString)
            Finally
              conn.Close()
            End Try
          End If
        End If
      Finally
        ' This runs on every path through the block, whether it saved, warned or failed, so the
        ' flags and the diagnostics form never carry over to the next click.
        errorFound = False
        showWarning = False
        .Dispose()
      End Try
      System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End With
  End Sub

  ''' <summary>
  '''   Adds the employee values as command parameters, in the order of the placeholders
  ''' </summary>
  Private Sub addEmpParameters(ByVal cmd As OleDbCommand, ByVal pwParam As OleDbParameter, ByVal tag As String, ByVal specFlag As String)
    ' OleDb binds parameters by position, not by name, so the names here are labels only and the
    ' order must follow the ? placeholders: login, password, first name, last name, middle
    ' initial, title, tag, flag. Clearing first means a command is never left with extra
    ' parameters.
    cmd.Parameters.Clear()
    cmd.Parameters.AddWithValue("@logname", userIDtxt.Text)
    cmd.Parameters.Add(pwParam)
    cmd.Parameters.AddWithValue("@firstname", firstNametxt.Text)
    cmd.Parameters.AddWithValue("@lastname", LastNameTxt.Text)
    cmd.Parameters.AddWithValue("@middleinit", miTxt.Text)
    cmd.Parameters.AddWithValue("@title", titleTxt.Text)
    cmd.Parameters.AddWithValue("@tag", tag)
    cmd.Parameters.AddWithValue("@specialflag", specFlag)
    ' Only UPDATE has a ninth placeholder, in WHERE LOGNAME = ?; it gets the name as loaded, kept
    ' in nameLab, so a renamed login still updates its own row. INSERT has eight.
    If modeLab.Text = "EDIT" Then
      cmd.Parameters.AddWithValue("@oldlogname", nameLab.Text)
    End If
  End Sub

  Private Sub cancelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelBtn.Click
    ' The button's text tells the modes apart: "&Cancel" in edit mode asks before discarding
    ' changes, and "&OK", set by view mode, simply closes with OK.
    If cancelBtn.Text = "&Cancel" Then
      If changesMade = True Then
        If MessageBox.Show("Changes have been made. " & vbCrLf & "Are you sure you wish to exit?", "Exit?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          Me.DialogResult = DialogResult.Cancel
          Me.Close()
        Else
          System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
          Return
        End If
      ElseIf changesMade = False Then
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
      End If
    ElseIf cancelBtn.Text = "&OK" Then
      Me.DialogResult = DialogResult.OK
      Me.Close()
    End If
    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
  End Sub

  Private Sub userIDtxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles userIDtxt.KeyPress
    If My.Settings.comp508 = True And Me.userIDtxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
    ' A True result from regex sets Handled and drops the key, so only characters that pass
    ' reg_alphaNumeric reach the box; validEmp reads a True result the same way, as a failed
    ' check.
    e.Handled = regex(CStr(e.KeyChar), reg_alphaNumeric)
  End Sub

  Private Sub userIDtxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles userIDtxt.TextChanged
    changesMade = True
    ' Non-breaking spaces (character 160) are removed as they appear. Setting Text raises
    ' TextChanged once more, and that second pass finds nothing to remove, so the handler does not
    ' loop.
    userIDtxt.Text = userIDtxt.Text.Replace(ChrW(160), "")
  End Sub

  Private Sub pwTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles pwTxt.KeyPress
    If My.Settings.comp508 = True And Me.pwTxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
    ' Keys are filtered with reg_password2 as they are typed; the whole password is checked
    ' against reg_Password only on save, in validEmp.
    e.Handled = regex(CStr(e.KeyChar), reg_password2)
  End Sub

  Private Sub pwTxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pwTxt.TextChanged
    changesMade = True
    pwTxt.Text = pwTxt.Text.Replace(ChrW(160), "")
  End Sub

  Private Sub titleTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles titleTxt.KeyPress
    If My.Settings.comp508 = True And Me.titleTxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  Private Sub titleTxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles titleTxt.TextChanged
    changesMade = True
    titleTxt.Text = titleTxt.Text.Replace(ChrW(160), "")
  End Sub

  Private Sub firstNametxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles firstNametxt.KeyPress
    If My.Settings.comp508 = True And Me.firstNametxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  Private Sub firstNametxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles firstNametxt.TextChanged
    changesMade = True
    firstNametxt.Text = firstNametxt.Text.Replace(ChrW(160), "")
  End Sub

  Private Sub miTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles miTxt.KeyPress
    If My.Settings.comp508 = True And Me.miTxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  Private Sub miTxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles miTxt.TextChanged
    changesMade = True
    miTxt.Text = miTxt.Text.Replace(ChrW(160), "")
  End Sub

  Private Sub allowMLcheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles allowMLcheckBox.CheckedChanged
    changesMade = True
  End Sub

  Private Sub validEmp(ByRef locfrmdiag As frmDiag)
    ' FieldValidationCheck gets the username with its blank and short messages, a minimum length
    ' of 3 and the control name that saveBtn_Click uses to focus it; the password call passes 0
    ' for the length.
    FieldValidationCheck(userIDtxt.Text, "The employee username cannot be blank.", Nothing, _
                         "The employee username must be at least 3 characters long.", Nothing, _
                         True, False, False, 3, locfrmdiag, "userIDtxt")

    FieldValidationCheck(pwTxt.Text, "The employee password cannot be blank.", "The employee password must contain either numbers and letters, special characters and letters, or special characters and numbers.  The password must be between 6-8 characters in length.  Special characters that can be used are : -, ', "", ?, !, @, #, $, %, ^, &, *, (, ), and _. ", _
                         Nothing, Nothing, True, False, False, 0, locfrmdiag, "pwTxt")

    ' With no right chosen, the warning points at the data-entry box, so the focus goes to the
    ' first right to pick.
    If Me.ChKclinSuperRight.Checked = False And Me.ChKdataEntryRight.Checked = False And Me.ChKsysAdminRight.Checked = False And Me.ChKviewOnlyright.Checked = False Then
      'No rights selected - warning 
      Dim item8 As New clsDiagItem
      item8.Name = ("The employee has no access rights assigned.")
      item8.FormObjectName = "ChKdataEntryRight"
      locfrmdiag.lstWarnings.Items.Add(item8)
      item8 = Nothing
    End If

    ' Comparing with Nothing treats Nothing as an empty string, so each check below runs only for
    ' a field that is not blank after trimming; a blank username gives "ab " trimmed "ab", length
    ' 2, a warning.
    If Not Trim(userIDtxt.Text) = Nothing Then
      If Len(Trim(userIDtxt.Text)) < 3 Then
        Dim item28 As New clsDiagItem
        item28.Name = ("The username must be at least three characters in length.")
        item28.FormObjectName = "userIDtxt"
        locfrmdiag.lstWarnings.Items.Add(item28)
        item28 = Nothing
      End If
    End If

    If Not Trim(pwTxt.Text) = Nothing Then
      If regex(pwTxt.Text, reg_Password) Then
        Dim item27 As New clsDiagItem
        ' In Section 508 mode the special characters are spelled out as words, such as dashes and
        ' apostrophes, because a screen reader may skip bare punctuation.
        If My.Settings.comp508 = True Then
          item27.Name = ("The password must be 6 to 8 characters in length.  " & _
                         "It must contain either numbers and letters, " & _
                         "special characters and letters, or special characters and numbers. " & _
                         "Special characters that may be used include : dashes, apostrophes, quotation marks, question marks, exclamation points, @, #, $, %, ^, &, *, (, ), and _.")
        ElseIf My.Settings.comp508 = False Then
          item27.Name = ("The password must be 6 to 8 characters in length.  " & _
                         "It must contain either numbers and letters, " & _
                         "special characters and letters, or special characters and numbers. " & _
                         "Special characters that may be used include : -, ', "", ?, !, @, #, $, %, ^, &, *, (, ), and _.")
        End If
        item27.FormObjectName = "pwTxt"
        locfrmdiag.lstWarnings.Items.Add(item27)
        item27 = Nothing
      End If
    End If
    ' Title, first name and last name share the reg_validString check, and each adds its own
    ' warning that names its control.
    If Not Trim(titleTxt.Text) = Nothing Then
      If regex(titleTxt.Text, reg_validString) Then
        Dim item33 As New clsDiagItem
        item33.Name = ("The Title contains one or more inappropriate characters. " & _
                       " Available characters include alphanumeric characters, along with -, #, ', "", (, and ).")
        item33.FormObjectName = "titleTxt"
        locfrmdiag.lstWarnings.Items.Add(item33)
        item33 = Nothing
      End If
    End If
    If Not Trim(firstNametxt.Text) = Nothing Then
      If regex(firstNametxt.Text, reg_validString) Then
        Dim item34 As New clsDiagItem
        item34.Name = ("The First Name contains one or more inappropriate characters. " & _
                       " Available characters include alphanumeric characters, along with -, #, ', "", (, and ).")
        item34.FormObjectName = "firstNametxt"
        locfrmdiag.lstWarnings.Items.Add(item34)
        item34 = Nothing
      End If
    End If
    If Not Trim(LastNameTxt.Text) = Nothing Then
      If regex(LastNameTxt.Text, reg_validString) Then
        Dim item35 As New clsDiagItem
        item35.Name = ("The Last Name contains one or more inappropriate characters. " & _
                       " Available characters include alphanumeric characters, along with -, #, ', "", (, and ).")
        item35.FormObjectName = "LastNameTxt"
        locfrmdiag.lstWarnings.Items.Add(item35)
        item35 = Nothing
      End If
    End If
    ' The middle initial is checked with reg_Alpha, so any character other than a letter adds a
    ' warning.
    If Not Trim(miTxt.Text) = Nothing Then
      If regex(miTxt.Text, reg_Alpha) Then
        Dim item36 As New clsDiagItem
        item36.Name = ("The Middle Initial contains an inappropriate character.  Only alpha characters are allowed.")
        item36.FormObjectName = "miTxt"
        locfrmdiag.lstWarnings.Items.Add(item36)
        item36 = Nothing
      End If
    End If
  End Sub

  Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

  End Sub

  ''' <summary>
  ''' rightsTxt is shown only in view mode, where it is read-only, so in 508 mode any key typed here
  ''' brings up the read-only message.
  ''' </summary>
  Private Sub rightsTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rightsTxt.KeyPress
    If My.Settings.comp508 = True And Me.rightsTxt.ReadOnly = True Then
      Call MessageBox.Show("The text field you have tried to edit is read only, and can not be changed.", "Read Only", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub
End Class
