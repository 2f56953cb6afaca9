Imports System.IO
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports FENTAVEL

' The administration jobs of the main window, from the program's start, through its menus and the forms they open.
Public Class AdministrationTests

    ' The steps of a session, taken one after the other on RunMain's ticks: each gets the topmost window shown and
    ' returns True once it has acted (False, or a row not found, to wait for the next tick).
    Private Shared Function Steps(ByVal ParamArray s() As Func(Of Form, Boolean)) As Action(Of frmLogin, frmMain)
        ' The step counter is captured by the closure, so it keeps its place between ticks; each
        ' call to Steps starts its own counter at 0.
        Dim i As Integer
        Return Sub(login, main)
                   ' OpenForms lists forms in the order they were opened, so the last visible one
                   ' is the newest window. A modal box opened from the main window therefore
                   ' counts as on top, not its owner.
                   Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                   Try
                       ' The session moves to the next step only when the current one returns
                       ' True. After the last step, later ticks do nothing. If a step throws
                       ' InvalidOperationException, its index does not change and the whole step,
                       ' including any act it has already started, runs again from the start on
                       ' the next tick.
                       If i < s.Length AndAlso s(i)(top) Then i += 1
                   Catch ex As InvalidOperationException ' a row the list does not show yet
                   End Try
               End Sub
    End Function

    ''' <summary>
    ''' The step waits until the login window is on top, so a sign-in placed after logOff waits for
    ''' the login form to reappear.
    ''' </summary>
    Private Shared Function SignIn(ByVal user As String, ByVal password As String) As Func(Of Form, Boolean)
        Return Function(top)
                   If Not TypeOf top Is frmLogin Then Return False
                   ProgramSession.SignIn(top, user, password)
                   Return True
               End Function
    End Function

    ' Clicks the control (or tool strip item) of the main window or of the form on top, once a form of type T is on top.
    Private Shared Function Press(Of T As Form)(ByVal name As String, Optional ByVal act As Action(Of Form) = Nothing) As Func(Of Form, Boolean)
        ' The type test lets a Press wait for the right window, for example a frmEmp that only
        ' returns after the edit form has closed.
        Return Function(top)
                   If Not TypeOf top Is T Then Return False
                   ' act runs before the click so the handler behind the button reads the values
                   ' act has typed or selected.
                   If act IsNot Nothing Then act(top)
                   ' On frmMain the member is fetched as an instance property, public or not,
                   ' because VB exposes WithEvents designer fields as properties. This also
                   ' reaches menu and tool strip items, which are not in the Controls tree that
                   ' other forms are searched through with Ctl.
                   Click(top, If(TypeOf top Is frmMain, GetType(frmMain).GetProperty(name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(top), Ctl(top, name)))
                   Return True
               End Function
    End Function

    ' Answers the file dialog on top with the file's path.
    Private Shared Function Choose(ByVal file As String) As Func(Of Form, Boolean)
        Return Function(top)
                   ' A file dialog is recognised by its editable (DropDown-style) combo box, which
                   ' holds the file name. Until one is on top, the step waits.
                   Dim box = All(top).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If box Is Nothing Then Return False
                   box.Text = file
                   ' The step succeeds only if an "Open" button is found and pressed.
                   Return Dialog(top, "Open")
               End Function
    End Function

    ' Presses the button of a dialog of the system (a file or folder dialog) on top.
    Private Shared Function Dialog(ByVal top As Form, ByVal button As String) As Boolean
        ' Button text must match exactly, for example "OK" or "Open". When no button matches,
        ' False keeps the step waiting.
        Dim b = All(top).OfType(Of Button)().FirstOrDefault(Function(x) x.Text = button)
        If b IsNot Nothing Then Click(top, b)
        Return b IsNot Nothing
    End Function

    Private Shared Function Rows(ByVal f As Form, ByVal list As String) As String()
        ' Each row becomes its subitems from index 1 on, joined by "|". Subitem 0 is the item's
        ' own text, so the first column is dropped. For example, an employee row starts with the
        ' login name, as in "NURSE1|||||||Data Entry|D;".
        Return CType(Ctl(f, list), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub EmployeesAreAddedCheckedEditedViewedResetAndDeletedAndTheNewOneSignsIn()
        Dim dir = DataFolder()
        Dim warnings As New List(Of String), listed As String() = Nothing, viewed As String = Nothing, signedIn As String = Nothing
        ' This step is used after the first two saves. Each time it copies the warnings from
        ' frmDiag's list and closes it with OK, so all four messages end up in warnings in order.
        Dim diag = Function(top As Form)
                       If Not TypeOf top Is frmDiag Then Return False
                       warnings.AddRange(CType(Ctl(top, "lstWarnings"), ListBox).Items.Cast(Of Object)().Select(Function(o) o.ToString()))
                       Click(top, Ctl(top, "OK_Button"))
                       Return True
                   End Function
        ' The first save has every field empty and gives three warnings. The second has NURSE1
        ' with "abcdef" and data entry rights, and fails only the password rule. The third, with
        ' "abc123", saves, so frmEmp comes back on top.
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("maintainEmpDB"),
            Press(Of frmEmp)("newEmpButton"),
            Press(Of frmAddEditEmp)("saveBtn"), diag,
            Press(Of frmAddEditEmp)("saveBtn", Sub(f)
                                                   ' "abcdef" holds letters only, which breaks the
                                                   ' mixed-character rule quoted in the fourth expected
                                                   ' warning.
                                                   Ctl(f, "userIDtxt").Text = "NURSE1"
                                                   Ctl(f, "pwTxt").Text = "abcdef"
                                                   CType(Ctl(f, "ChKdataEntryRight"), RadioButton).Checked = True
                                               End Sub), diag,
            Press(Of frmAddEditEmp)("saveBtn", Sub(f)
                                                   ' "abc123" has six characters mixing letters and
                                                   ' numbers, so it meets the rule and the save goes
                                                   ' through without a diag window.
                                                   Ctl(f, "pwTxt").Text = "abc123"
                                                   Ctl(f, "LastNameTxt").Text = "Nurse"
                                               End Sub),
            Press(Of frmEmp)("Btnclose", Sub(f)
                                             SelectRow(Ctl(f, "empDBList"), 1, "NURSE1") ' waits for the list that the save refreshes
                                             ' This first capture holds the list with both admin
                                             ' and NURSE1. The delete step later appends the list
                                             ' as it stands after the delete.
                                             listed = Rows(f, "empDBList")
                                         End Sub),
            Press(Of frmMain)("logOff"),
            SignIn("nurse1", "abc123"),
            Press(Of frmMain)("logOff", Sub(f) signedIn = ModuleField("basFENTAVEL", "CurrentUserName") & If(ModuleField("basFENTAVEL", "DataEntry"), " data entry", "")),
            SignIn("admin", "admin123"),
            Press(Of frmMain)("menuEmp"),
            Press(Of frmEmp)("editEmpButton", Sub(f) SelectRow(Ctl(f, "empDBList"), 1, "NURSE1")),
            Press(Of frmAddEditEmp)("saveBtn", Sub(f)
                                                   Ctl(f, "titleTxt").Text = "Charge Nurse"
                                                   CType(Ctl(f, "ChKclinSuperRight"), RadioButton).Checked = True
                                               End Sub),
            Press(Of frmEmp)("viewDetEmpButton", Sub(f) SelectRow(Ctl(f, "empDBList"), 1, "NURSE1")),
            Press(Of frmAddEditEmp)("cancelBtn", Sub(f) viewed = Ctl(f, "titleTxt").Text & "|" & Ctl(f, "rightsTxt").Text),
            Press(Of frmEmp)("resetFlagButton", Sub(f)
                                                    ' The flag is set directly in the data file so the
                                                    ' reset button has a set flag to clear.
                                                    Sql(dir & "IRF.MDB", "UPDATE EMPLOYEE SET ISON = '*' WHERE LOGNAME = 'NURSE1'")
                                                    SelectRow(Ctl(f, "empDBList"), 1, "NURSE1")
                                                End Sub),
            Press(Of frmEmp)("delEmpButton", Sub(f)
                                                 ' This runs after the reset click, so quote() shows
                                                 ' whether ISON is now SQL NULL, which quote writes
                                                 ' as NULL, rather than text.
                                                 viewed &= "|" & Sql(dir & "IRF.MDB", "SELECT quote(ISON) FROM EMPLOYEE WHERE LOGNAME = 'NURSE1'")
                                                 SelectRow(Ctl(f, "empDBList"), 1, "NURSE1")
                                             End Sub),
            Press(Of frmEmp)("Btnclose", Sub(f) listed = listed.Concat(Rows(f, "empDBList")).ToArray()),
            Press(Of frmMain)("logOff"),
            Press(Of frmLogin)("btnCancel")), answer:=Function(t) If(t.Contains("delete"), "Yes", Nothing))
        ' The answer function says Yes only to the delete question. The validation messages went
        ' through frmDiag, so this confirmation is the only text recorded.
        Assert.Equal({"Are you sure you wish to delete NURSE1?"}, said)
        Assert.Equal({"The employee username cannot be blank.", "The employee password cannot be blank.", "The employee has no access rights assigned.",
                      "The password must be 6 to 8 characters in length.  It must contain either numbers and letters, special characters and letters, or special characters and numbers. Special characters that may be used include : -, ', "", ?, !, @, #, $, %, ^, &, *, (, ), and _."}, warnings)
        ' This is the first column of each captured row: admin and NURSE1 before the delete, then
        ' only admin after it.
        Assert.Equal({"admin", "NURSE1", "admin"}, listed.Select(Function(r) r.Split("|"c)(0)))
        Assert.Equal("NURSE1|||||||Data Entry|D;", listed(1))
        ' signedIn is read at the nurse's logOff, so it reflects the nurse's session. The
        ' DataEntry module flag adds " data entry".
        Assert.Equal("NURSE1 data entry", signedIn)
        ' The value is title|rights text from the view window, followed by the ISON value read
        ' after the reset.
        Assert.Equal("Charge Nurse|Clinical Supervisor|NULL", viewed)
        Assert.Equal("0", Sql(dir & "IRF.MDB", "SELECT count(*) FROM EMPLOYEE WHERE LOGNAME = 'NURSE1'"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TheFacilityAndAgentDataComeFromAFileHeaderAndNewAssessmentsUseThem()
        Dim dir = DataFolder()
        ' The keys are the location names used by the header layout. Any location not listed here
        ' is written as blanks.
        Dim values As New Dictionary(Of String, String) From {{"REC_ID", "A2"}, {"FED_ID", "9876543210"}, {"FAC_ID", "FAC0002"}, {"FAC_NAME", "MERCY REHAB"},
            {"FAC_ADDR_1", "2 SAMPLE STREET"}, {"FAC_CITY", "SHELBYVILLE"}, {"FAC_ST", "ME"}, {"FAC_ZIP", "04000"}, {"AGT_ID", "AGT01"}, {"AGT_NAME", "O'NEIL BILLING"}}
        Dim header As String = ""
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(BinFolder, "IRFdict.mdb"))
            cn.Open()
            Using cmd = cn.CreateCommand()
                ' The layout comes from the dictionary file next to the program: each field's
                ' location and width, in export order.
                cmd.CommandText = "SELECT location, Len FROM IRF_h100 ORDER BY export_order"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        ' Each value is padded to its field width, so fields line up by position.
                        ' A 7-character FAC_ID in a 10-wide field, for example, gets three
                        ' trailing spaces. PadRight never shortens a value longer than the width.
                        header &= If(values.ContainsKey(r.GetString(0)), values(r.GetString(0)), "").PadRight(r.GetInt32(1))
                    End While
                End Using
            End Using
        End Using
        ' The header line ends with CRLF, so the file reads as a single line.
        File.WriteAllText(dir & "header.txt", header & vbCrLf)
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("maintainFacilityDB"),
            Choose(dir & "header.txt"),
            Press(Of frmMain)("addAss_button", Sub(f) CType(f, frmMain).patientDBList.Items(0).Selected = True),
            Press(Of frmMain)("logOff"),
            Press(Of frmLogin)("btnCancel")), answer:=Function(t) If(t.Contains("update facility database"), "Yes", Nothing))
        ' Both "update facility database?" questions match the answer function and get Yes, so
        ' both the facility and the agent parts are written.
        Assert.Equal({"Facility data is different than that currently in facility database, update facility database?",
                      "Agent data is different than that currently in facility database, update facility database?",
                      "The new assessment for patient TESTPATIENT was successfully added."}, said)
        Assert.Equal("9876543210|FAC0002|MERCY REHAB|2 SAMPLE STREET|SHELBYVILLE|ME|04000|AGT01|O'NEIL BILLING|NULL",
                     Sql(dir & "IRF.MDB", "SELECT FED_ID||'|'||FAC_ID||'|'||FAC_NAME||'|'||FAC_ADDR_1||'|'||FAC_CITY||'|'||FAC_ST||'|'||FAC_ZIP||'|'||AGT_ID||'|'||AGT_NAME||'|'||quote(AGT_CNTCT) FROM FACILITY"))
        ' The new assessment 1-00001 carries the facility name, federal ID, facility ID and state
        ' taken from the header.
        Assert.Equal("MERCY REHAB|9876543210|FAC0002|ME", Sql(dir & "IRF.MDB", "SELECT IRF1A||'|'||IRF1B||'|'||FAC_ID||'|'||STATE_CD FROM IRF WHERE QID = '1-00001'"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PatientsAreFoundFilteredAddedEditedViewedDeletedAndTheirArchiveFlagReset()
        Dim dir = DataFolder()
        ' Patient 1 gets unit EAST and M111. ARCHER is archived, in WEST with M222. HIDDEN is
        ' marked deleted, in WEST with M333. The IRF row gives patient 1 an assessment, which is
        ' why deleting TESTPATIENT is refused later.
        Sql(dir & "IRF.MDB", "UPDATE PATIENTS SET UNIT = 'EAST', IRF2 = 'M111' WHERE FU_PATID = '1';" &
            "INSERT INTO PATIENTS (FU_PATID, IRF4, IRF5A, IRF6, IRF7, IRF5B, UNIT, IRF2, ARCHIVED, DELETED) VALUES " &
            "('2', 'BOB', 'ARCHER', '02/02/1940', '000000002', 'PC0002', 'WEST', 'M222', '1', 0), ('3', 'CAL', 'HIDDEN', '03/03/1930', '000000003', 'PC0003', 'WEST', 'M333', '0', 1);" &
            "UPDATE FACILITY SET LAST_PAT_ID = '3'; INSERT INTO IRF (QID, ACTIONRS, CORR_NUM) VALUES ('1-00001', '2', '00')")
        Dim shown As New List(Of String), viewed As String = Nothing
        ' This joins the first column of each row in the patient list, for example
        ' "ARCHER,TESTPATIENT".
        Dim names = Function(f As Form) String.Join(",", Rows(f, "patientDBList").Select(Function(r) r.Split("|"c)(0)))
        Dim list = Function(f As Form) CType(Ctl(f, "patientDBList"), ListView)
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("maintainPatient"),
            Press(Of frmPatients)("newPatButton", Sub(f)
                                                      ' By default only TESTPATIENT shows. viewArch adds
                                                      ' ARCHER, and viewHid then adds HIDDEN.
                                                      shown.Add(names(f))
                                                      CType(Ctl(f, "viewArch"), CheckBox).Checked = True
                                                      shown.Add(names(f))
                                                      CType(Ctl(f, "viewHid"), CheckBox).Checked = True
                                                      shown.Add(names(f))
                                                      ' The search field chosen by index 1 with "M2"
                                                      ' matches only ARCHER's M222, so the fourth entry is
                                                      ' "ARCHER".
                                                      CType(Ctl(f, "searchCombo1"), ComboBox).SelectedIndex = 1
                                                      Ctl(f, "searchTextField").Text = "M2"
                                                      CType(Ctl(f, "search_Button"), Button).PerformClick()
                                                      shown.Add(names(f))
                                                      Ctl(f, "searchTextField").Text = ""
                                                      CType(Ctl(f, "search_Button"), Button).PerformClick()
                                                      CType(Ctl(f, "Search_Filter_Tab"), TabControl).SelectedIndex = 1
                                                      ' Filtering on WEST keeps ARCHER and HIDDEN. The box
                                                      ' is cleared before the click so the next list is
                                                      ' not filtered.
                                                      Ctl(f, "filterText").Text = "WEST"
                                                      CType(Ctl(f, "filter_button"), Button).PerformClick()
                                                      shown.Add(names(f))
                                                      Ctl(f, "filterText").Text = ""
                                                  End Sub),
            Press(Of frmPatientInfo)("btnSave", Sub(f)
                                                     Ctl(f, "txtLastName").Text = "NEWMAN"
                                                     Ctl(f, "txtFirstName").Text = "DAN"
                                                     Ctl(f, "txtDOB").Text = "04/04/1944"
                                                     CType(Ctl(f, "cmbSex"), ComboBox).SelectedIndex = 0
                                                 End Sub),
            Press(Of frmPatients)("editPatButton", Sub(f)
                                                       ' The view checkboxes are still on, so all four
                                                       ' names show, NEWMAN included.
                                                       shown.Add(names(f))
                                                       SelectRow(Ctl(f, "patientDBList"), 1, "NEWMAN")
                                                   End Sub),
            Press(Of frmPatientInfo)("btnSave", Sub(f) Ctl(f, "txtUnit").Text = "NORTH"),
            Press(Of frmPatients)("viewDetPatBtn", Sub(f) SelectRow(Ctl(f, "patientDBList"), 1, "NEWMAN")),
            Press(Of frmPatientInfo)("btnCancel", Sub(f) viewed = Ctl(f, "txtUnit").Text & "|" & CType(Ctl(f, "txtUnit"), TextBox).ReadOnly),
            Press(Of frmPatients)("delBtn", Sub(f) SelectRow(Ctl(f, "patientDBList"), 1, "TESTPATIENT")),
            Press(Of frmPatients)("delBtn", Sub(f) SelectRow(Ctl(f, "patientDBList"), 1, "NEWMAN")),
            Function(top)
                If Not TypeOf top Is frmPatients Then Return False
                ' This is taken after NEWMAN's delete and TESTPATIENT's refused delete, giving
                ' ARCHER,HIDDEN,TESTPATIENT.
                shown.Add(names(top))
                SelectRow(Ctl(top, "patientDBList"), 1, "ARCHER")
                ' Ctrl+R as it reaches the list
                top.BeginInvoke(New MethodInvoker(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list(top), {New KeyEventArgs(Keys.Control Or Keys.R)})))
                Return True
            End Function,
            Press(Of frmPatients)("Button1", Sub(f) shown.Add(Rows(f, "patientDBList").First(Function(r) r.StartsWith("ARCHER")).Split("|"c)(8))),
            Press(Of frmMain)("logOff", Sub(f) shown.Add(names(f))),
            Press(Of frmLogin)("btnCancel")), answer:=Function(t) If(t.StartsWith("Are you sure") Or t.StartsWith("Reset"), "Yes", Nothing))
        Assert.Equal({"Are you sure you wish to delete ANN TESTPATIENT from the database?" & vbCrLf & "Click YES to delete, click NO to cancel.",
                      "The patient cannot be deleted.  The patient has assessments.",
                      "Are you sure you wish to delete DAN NEWMAN from the database?" & vbCrLf & "Click YES to delete, click NO to cancel.",
                      "The patient has been deleted.",
                      "Reset the archive flag for patient BOB ARCHER so that the patient is no longer considered to be archived?",
                      "The archive flag value was successfully reset for patient BOB ARCHER.  The patient is no longer archived."}, said)
        Assert.Equal({"TESTPATIENT", "ARCHER,TESTPATIENT", "ARCHER,HIDDEN,TESTPATIENT", "ARCHER", "ARCHER,HIDDEN", "ARCHER,HIDDEN,NEWMAN,TESTPATIENT",
                      "ARCHER,HIDDEN,TESTPATIENT", "Visible", "ARCHER,TESTPATIENT"}, shown)
        Assert.Equal("NORTH|True", viewed)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TheUserListShowsWhoHasWhatOpenAndAStuckInUseFlagIsListedAndReset()
        Dim dir = DataFolder()
        ' This seeds NURSE2 as signed on, with assessment 1-00001 open and flagged in use, so both
        ' the user list and the open-assessment list have something to show.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, IRF5A, ACTIONRS, CORR_NUM, ABSTRAID, ISINUSE) VALUES ('1-00001', 'TESTPATIENT', '0', '00', 'NURSE2', '*');" &
            "INSERT INTO EMPLOYEE (LOGNAME, PASSWORD, TAG, ISON, LOGINTIME, CURRCASE) VALUES ('NURSE2', 'abc123', 'D;', '*', '08:00', '1-00001')")
        Dim users As String() = Nothing, openShown As String = Nothing
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("UserListToolStripMenuItem1"),
            Press(Of frmUserList)("Button1", Sub(f) users = Rows(f, "empDBList")),
            Press(Of frmMain)("ListOpenAssessmentsToolStripMenuItem1"),
            Press(Of frmMain)("menuReset", Sub(f)
                                               ' A patient and one of its assessments must be
                                               ' selected before the in-use reset can act on that
                                               ' assessment.
                                               CType(f, frmMain).patientDBList.Items(0).Selected = True
                                               CType(f, frmMain).assDBList.Items(0).Selected = True
                                           End Sub),
            Press(Of frmMain)("ListOpenAssessmentsToolStripMenuItem1", Sub(f) openShown = CType(f, frmMain).assDBList.Items(0).SubItems(6).Text),
            Press(Of frmMain)("logOff"),
            Press(Of frmLogin)("btnCancel")))
        ' The first list shows the open assessment and its abstractor. After the reset, nothing is
        ' open.
        Assert.Equal({"Open assessments:" & vbCrLf & "1-00001  TESTPATIENT  (NURSE2)", "No assessments are open."}, said)
        ' The admin row's login time is read from the data file, because it is set at this run's
        ' sign-in. NURSE2's row keeps the seeded values.
        Assert.Equal({"*|" & Employee(dir, "LOGINTIME") & "|||||S;", "*|08:00|||TESTPATIENT|1-00001|D;"}, users)
        Assert.Equal("", openShown)
        Assert.Equal("NULL", Sql(dir & "IRF.MDB", "SELECT quote(ISINUSE) FROM IRF"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ANewArchiveIsAddedAndMadeActiveAndArchivingAPatientUsesIt()
        Dim dir = DataFolder()
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, ACTIONRS, CORR_NUM) VALUES ('1-00001', '3', '00')")
        ' The archive file already exists, so setup asks whether to use it, and the Yes answer
        ' keeps the copied empty file.
        File.Copy(Path.Combine(BinFolder, "IRFempty.mdb"), dir & "ARCH2.MDB")
        Settings.Item("warnOnNumberOfAssess") = "False"
        Settings.Item("trackingEnabled") = "False"
        Dim listed As New List(Of String)
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("ArchiveSetupToolStripMenuItem1"),
            Press(Of frmArchiveSetup)("ButtonNew"),
            Press(Of frmArchiveSetup)("dataLocationButton", Sub(f)
                                                                Ctl(f, "txtArcName").Text = "ARCH2"
                                                                Ctl(f, "txtArcDesc").Text = "SECOND"
                                                            End Sub),
            Function(top) Dialog(top, "OK"),
            Press(Of frmArchiveSetup)("ButtonSave"),
            Press(Of frmArchiveSetup)("ButtonActive", Sub(f) SelectRow(Ctl(f, "archDB"), 1, "ARCH2")),
            Press(Of frmArchiveSetup)("ButtonClose", Sub(f) listed.AddRange(Rows(f, "archDB"))),
            Function(top)
                If Not TypeOf top Is frmMain Then Return False
                ' BeginInvoke runs the archive after this step has returned True, so any window it
                ' opens does not re-enter the step.
                top.BeginInvoke(New MethodInvoker(Sub() Run("basPatient", "ArchiveRestorePatient", Nothing, "1"))) ' as the archive button does
                Return True
            End Function,
            Press(Of frmMain)("logOff"),
            Press(Of frmLogin)("btnCancel")), answer:=Function(t) If(t.Contains("use it?"), "Yes", Nothing))
        Assert.Equal({"The archive MDB already exists, use it?", "The archive entry was successfully added to the list.", "The archive was set as active."}, said)
        ' The default archive sits in the program's folder. ARCH2 carries the active mark "*" and
        ' points at the data folder.
        Assert.Equal({"IRFARCH||" & Application.StartupPath & "\|Default archive", "ARCH2|*|" & dir & "\|SECOND"}, listed)
        Assert.Equal(dir & "\ARCH2.MDB", Settings.Item("archiveInf"))
        Assert.Equal("1-00001", Sql(dir & "ARCH2.MDB", "SELECT QID FROM IRF"))
        ' After archiving, IRF.MDB has no assessments left, and the patient is marked archived
        ' with archive ID 2.
        Assert.Equal("0|1|2", Sql(dir & "IRF.MDB", "SELECT (SELECT count(*) FROM IRF)||'|'||ARCHIVED||'|'||ARC_ID FROM PATIENTS"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TrackingIsTurnedOnAndAnEnabledEventIsWrittenWhenItHappens()
        Dim dir = DataFolder()
        File.Copy(Path.Combine(BinFolder, "IRFdict.mdb"), dir & "IRFdict.mdb")
        Settings.Item("trackingEnabled") = "False"
        Dim shown As New List(Of String), tracking As String = Nothing
        Dim combo = Function(f As Form) CType(Ctl(f, "paramComboBox"), ComboBox)
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("menuTracking", Sub(f) SetField("basModuleShare", "ModuleDictConn", "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & dir & "IRFdict.mdb")),
            Press(Of frmTracking)("Button1", Sub(f)
                                                 CType(Ctl(f, "checkEnableTracking"), CheckBox).Checked = True
                                                 combo(f).SelectedIndex = 3
                                                 ' "User deleted" is selected before Button1's text
                                                 ' is captured. The text is "&Disable this Event", so
                                                 ' the click disables that event.
                                                 SelectRow(Ctl(f, "eventList"), 1, "User deleted")
                                                 shown.Add(Ctl(f, "Button1").Text)
                                             End Sub),
            Press(Of frmTracking)("cancelBtn", Sub(f)
                                                   shown.AddRange(Rows(f, "eventList"))
                                                   tracking = Settings.Item("trackingEnabled")
                                               End Sub),
            Press(Of frmMain)("maintainEmpDB"),
            Press(Of frmEmp)("newEmpButton"),
            Press(Of frmAddEditEmp)("saveBtn", Sub(f)
                                                   Ctl(f, "userIDtxt").Text = "NURSE1"
                                                   Ctl(f, "pwTxt").Text = "abc123"
                                                   CType(Ctl(f, "ChKdataEntryRight"), RadioButton).Checked = True
                                               End Sub),
            Press(Of frmEmp)("delEmpButton", Sub(f) SelectRow(Ctl(f, "empDBList"), 1, "NURSE1")),
            Press(Of frmEmp)("Btnclose"),
            Press(Of frmMain)("logOff"),
            Press(Of frmLogin)("btnCancel")), answer:=Function(t) If(t.Contains("delete"), "Yes", Nothing))
        Assert.Equal({"Are you sure you wish to delete NURSE1?"}, said)
        ' After the click, only "User deleted" shows Disabled.
        Assert.Equal({"&Disable this Event", "User added|Enabled", "User deleted|Disabled", "User changed|Enabled"}, shown)
        Assert.Equal("True", tracking)
        ' Only the add is tracked, so exactly one row for NURSE1 is written, by admin. The delete
        ' leaves no row because its event was disabled.
        Assert.Equal("NURSE1|25|1|admin", Sql(dir & "IRFTRACK.MDB", "SELECT LOGNAME||'|'||EVENT_ID||'|'||OCCURRENCE||'|'||USERNAME FROM EMPLOYEE"))
        ' The setting is stored as off again so later runs do not start with tracking enabled.
        Settings.Item("trackingEnabled") = "False"
        Settings.Save()
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TheStartOffersTheUpgradeWhichMovesTheEmployeesIntoAnEncryptedFileAndSigningInStillWorks()
        Dim dir = DataFolder()
        Dim signedIn As String = Nothing
        ' frmEncrypt opens before the login window shows, where RunMain's steps do not run yet.
        Dim encrypt As New Timer With {.Interval = 100, .Enabled = True}
        ' The timer is stopped before the click so a dialog the click opens does not start a
        ' second click.
        AddHandler encrypt.Tick, Sub()
                                     Dim f = Application.OpenForms.OfType(Of frmEncrypt)().FirstOrDefault(Function(x) x.Visible)
                                     If f Is Nothing Then Return
                                     encrypt.Stop()
                                     Click(f, Ctl(f, "btnEnc"))
                                 End Sub
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("logOff", Sub(f) signedIn = CStr(ModuleField("basFENTAVEL", "CurrentUserName"))),
            Press(Of frmLogin)("btnCancel")), answer:=Function(t) If(t = Upgrade, "Yes", Nothing))
        encrypt.Dispose()
        Assert.Equal({"The first step will extract the current employee information into it's own database file called EMP.MDB."}, said)
        Assert.Equal("admin", signedIn)
        ' After the upgrade, IRF.MDB no longer has an EMPLOYEE table.
        Assert.Equal("0", Sql(dir & "IRF.MDB", "SELECT count(*) FROM sqlite_master WHERE name = 'EMPLOYEE'"))
        Using cn As New SqliteConnection("Data Source=" & dir & "EMP.MDB")
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = "SELECT PASSWORD FROM EMPLOYEE WHERE LOGNAME = 'admin'"
                ' The stored password is cipher bytes that decrypt to the password admin signed in
                ' with.
                Assert.Equal("admin123", New TripleDES().Decrypt(CType(cmd.ExecuteScalar(), Byte())))
            End Using
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TheConverterCompactsAChosenDataFileIntoANewOne()
        Dim dir = DataFolder()
        Dim said = RunMain(dir, Steps(
            SignIn("admin", "admin123"),
            Press(Of frmMain)("AccessDatabaseConverterToolStripMenuItem"),
            Press(Of FENTAVEL.frmConvert)("btnSourceBrs"),
            Choose(dir & "IRF.MDB"),
            Press(Of FENTAVEL.frmConvert)("btnLocationBrs"),
            Function(top) Dialog(top, "OK"),
            Press(Of FENTAVEL.frmConvert)("Button3", Sub(f) Ctl(f, "txtTargetName").Text = "CONV1"),
            Press(Of FENTAVEL.frmConvert)("Button4"),
            Press(Of frmMain)("logOff"),
            Press(Of frmLogin)("btnCancel")))
        ' The converted file is written as CONV1.MDB in the chosen folder.
        Assert.Equal({"Success.  File has been converted and saved to: " & vbNewLine & dir & "\CONV1.MDB"}, said)
        Assert.Equal("TESTPATIENT", Sql(dir & "CONV1.MDB", "SELECT IRF5A FROM PATIENTS"))
        Directory.Delete(dir, True)
    End Sub

End Class

