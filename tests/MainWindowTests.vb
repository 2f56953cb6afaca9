Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FENTAVEL

' The main window's jobs from the program's start: patients, assessments, archive, roles, preferences, help, about, exit.
Public Class MainWindowTests

    ''' <summary>
    ''' Joins one column of every row, in list order, with commas. In the patient list index 1 is
    ''' the last name and 10 the internal ID; in the assessment list the tests read 7 for the QID, 4
    ''' for the status, 3 for the correction number and 2 for the type.
    ''' </summary>
    Private Shared Function Column(ByVal list As ListView, ByVal index As Integer) As String
        Return String.Join(",", list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(index).Text))
    End Function

    ' An action of the user's, run from the message loop; the session's next step waits until it has returned (with
    ' the dialogs it opened closed).
    Private Shared busy As Integer

    ''' <summary>
    ''' busy is raised before the action is queued, so the session's next tick already sees it as
    ''' pending. If the action opens a modal dialog, its Finally runs only after the dialog closes,
    ''' so busy stays above zero for the whole dialog. The Finally keeps the count balanced when the
    ''' action throws.
    ''' </summary>
    Private Shared Sub Act(ByVal f As Form, ByVal action As Action)
        busy += 1
        f.BeginInvoke(New MethodInvoker(Sub()
                                            Try
                                                action()
                                            Finally
                                                busy -= 1
                                            End Try
                                        End Sub))
    End Sub

    ''' <summary>
    ''' button is an Object, so PerformClick is bound late and the same call works for a Button and
    ''' for a ToolStripItem.
    ''' </summary>
    Private Shared Sub Press(ByVal f As Form, ByVal button As Object)
        Act(f, Sub() button.PerformClick())
    End Sub

    ' A step that records what the window shows, then presses a button.
    Private Shared Function LookAndPress(ByVal look As Action(Of frmMain), ByVal button As Func(Of frmMain, Object)) As Action(Of frmMain)
        ' look runs before the press is queued, so it records what the previous step left on the
        ' window and not the result of this press.
        Return Sub(main)
                   look(main)
                   Press(main, button(main))
               End Sub
    End Function

    ' Raises a control's event (On<name>), as the user's mouse or key would.
    Private Shared Sub Raise(ByVal f As Form, ByVal ctl As Control, ByVal name As String, ByVal e As EventArgs)
        ' Control's On<name> methods are protected, so reflection with NonPublic and Instance
        ' finds them; "DoubleClick" finds OnDoubleClick, which takes EventArgs.
        Act(f, Sub() GetType(Control).GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e}))
    End Sub

    ' Signs in as admin and takes each step on the main window, one a tick (after the last action); a dialog the program shows modally is given
    ' to onDialog once. Then logs off and closes the login window. Returns the message boxes' texts; a step's failure
    ' ends the session and is thrown.
    Private Shared Function Session(ByVal dir As String, ByVal onDialog As Action(Of Form), ByVal answerYes As Func(Of String, Boolean),
                                    ByVal ParamArray steps() As Action(Of frmMain)) As List(Of String)
        ' seen makes each modal dialog go to onDialog once. A dialog stays in OpenForms until it
        ' closes, and onDialog's own Press is only queued, so without seen the same dialog would
        ' be handed over again on the next ticks.
        Dim stage As Integer, seen As New HashSet(Of Form), failure As Exception = Nothing
        Dim said = RunMain(dir, Sub(login, main)
                                    Try
                                        ' Dialogs are looked for before anything else and even
                                        ' while busy > 0, because a dialog opened by an Act keeps
                                        ' busy up until it closes. Handling it only after busy
                                        ' fell would wait forever. When onDialog is Nothing, a
                                        ' dialog found here makes the call throw, which ends the
                                        ' session as a failure.
                                        Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso
                                                         Not TypeOf f Is frmMain AndAlso Not TypeOf f Is frmLogin AndAlso Not seen.Contains(f))
                                        If dialog IsNot Nothing Then
                                            seen.Add(dialog)
                                            onDialog(dialog)
                                        ElseIf stage = 0 AndAlso login IsNot Nothing Then
                                            stage = 1
                                            ' Stages are counted as follows: 0 signs in, 1 to
                                            ' steps.Length run steps(stage - 2) after the
                                            ' increment, then one stage logs off and the next
                                            ' cancels the login window. With two steps, stage 1
                                            ' runs steps(0), 2 runs steps(1), 3 logs off, 4
                                            ' cancels, and stage ends at 5.
                                            SignIn(login, "admin", "admin123")
                                        ElseIf busy > 0 Then
                                        ElseIf stage >= 1 AndAlso stage <= steps.Length AndAlso main IsNot Nothing Then
                                            stage += 1
                                            ' The increment comes before the call, so a step that
                                            ' throws still leaves stage past it.
                                            steps(stage - 2)(main)
                                        ElseIf stage = steps.Length + 1 AndAlso main IsNot Nothing Then
                                            stage += 1
                                            Click(main, main.logOff)
                                        ElseIf stage = steps.Length + 2 AndAlso login IsNot Nothing AndAlso main Is Nothing Then
                                            stage += 1
                                            Click(login, Ctl(login, "btnCancel"))
                                        End If
                                    Catch ex As Exception
                                        ' Clearing busy drops the count of actions that will never
                                        ' run once their forms are disposed. The new stage matches
                                        ' no branch, so later ticks do nothing while the windows
                                        ' close.
                                        failure = ex
                                        busy = 0
                                        stage = steps.Length + 3
                                        ' Closing the main window (and its dialogs) ends the login window's run.
                                        Application.OpenForms.Cast(Of Form)().Where(Function(f) Not TypeOf f Is frmLogin).ToList().ForEach(Sub(f) f.Dispose())
                                    End Try
                                End Sub, If(answerYes Is Nothing, Nothing, New Func(Of String, String)(Function(t) If(answerYes(t), "Yes", Nothing))))
        ' The failure is thrown on the test's thread after RunMain has returned, together with the
        ' message texts gathered so far, so the test's asserts never run after a failed session.
        If failure IsNot Nothing Then Throw New Exception("step " & stage & " failed after " & String.Join(" | ", said), failure)
        Return said
    End Function

    ''' <summary>
    ''' The first step runs every search choice and the unit filter on the plain data; the second
    ''' encrypts the patients' columns and repeats two searches, which must find the same patients.
    ''' </summary>
    <Fact>
    Public Sub FindPatientsByEachSearchChoiceAndByUnit()
        Dim dir = DataFolder()
        ' The two patients get different values in each searched column, so each search finds one
        ' of them. For example "1 MC2" finds OTHERMAN, whose IRF2 is MC222, and "2 MD1" finds
        ' TESTPATIENT, whose IRF3 is MD111.
        Sql(dir & "IRF.MDB", "UPDATE PATIENTS SET IRF2 = 'MC111', IRF3 = 'MD111', UNIT = 'EAST';" &
             "INSERT INTO PATIENTS (FU_PATID, IRF4, IRF5A, IRF6, IRF7, IRF5B, IRF2, IRF3, UNIT) VALUES ('2', 'BOB', 'OTHERMAN', '02/02/1940', '000000002', 'PC0002', 'MC222', 'MD222', 'WEST')")
        Dim found As New List(Of String)
        Dim said = Session(dir, Nothing, Nothing,
                           Sub(main)
                               ' Each entry is "choice text": the number before the space is the
                               ' combo's index and the rest is the search text. "0 " searches with
                               ' empty text and lists both patients.
                               For Each search In {"0 test", "1 MC2", "2 MD1", "3 PC0002", "4 000000001", "0 "}
                                   main.searchCombo1.SelectedIndex = CInt(search.Split(" "c)(0))
                                   main.searchTextField.Text = search.Split(" "c)(1)
                                   main.search_Button.PerformClick()
                                   found.Add(Column(main.patientDBList, 1))
                               Next
                               main.Search_Filter_Tab.SelectedTab = main.Filter_TabPage
                               ' "we" matches OTHERMAN's unit WEST and not EAST.
                               main.filterText.Text = "we"
                               main.filter_button.PerformClick()
                               found.Add(Column(main.patientDBList, 1))
                           End Sub,
                           Sub(main)
                               ' With the patients' identifying columns encrypted the searches find the same patients.
                               Using enc As New frmEncrypt
                                   ' The encrypting form is only used for this call and is
                                   ' disposed by the Using.
                                   enc.encryptCurrentPatTab()
                               End Using
                               main.Search_Filter_Tab.SelectedTab = main.Search_TabPage
                               ' The filter text is cleared so the searches below are not narrowed
                               ' by the earlier "we".
                               main.filterText.Text = ""
                               For Each search In {"0 test", "4 000000002"}
                                   main.searchCombo1.SelectedIndex = CInt(search.Split(" "c)(0))
                                   main.searchTextField.Text = search.Split(" "c)(1)
                                   main.search_Button.PerformClick()
                                   found.Add(Column(main.patientDBList, 1))
                               Next
                           End Sub)
        Assert.Empty(said)
        Assert.Equal({"TESTPATIENT", "OTHERMAN", "TESTPATIENT", "OTHERMAN", "TESTPATIENT", "OTHERMAN,TESTPATIENT", "OTHERMAN", "TESTPATIENT", "OTHERMAN"}, found)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AddAPatientSeeItSelectedAndViewItsDetails()
        Dim dir = DataFolder()
        Dim selected As String = Nothing, shownName As String = Nothing, viewed As String = Nothing, viewReadOnly As Boolean
        ' Two dialogs come up: the add dialog, known by its title, is filled and saved; the other
        ' is the view opened by the double click, which is read and cancelled.
        Dim said = Session(dir, Sub(dialog)
                                    If dialog.Text = "Add Patient" Then
                                        Ctl(dialog, "txtLastName").Text = "NEWMAN"
                                        Ctl(dialog, "txtFirstName").Text = "JOHN"
                                        Ctl(dialog, "txtDOB").Text = "03/04/1945"
                                        CType(Ctl(dialog, "cmbSex"), ComboBox).SelectedIndex = 0
                                        Press(dialog, Ctl(dialog, "btnSave"))
                                    Else
                                        viewed = dialog.Text & ": " & Ctl(dialog, "txtLastName").Text & " " & Ctl(dialog, "txtDOB").Text
                                        viewReadOnly = CType(Ctl(dialog, "txtLastName"), TextBox).ReadOnly
                                        Press(dialog, Ctl(dialog, "btnCancel"))
                                    End If
                                End Sub, Nothing,
                           Sub(main) Press(main, main.addPatient_Button),
                           Sub(main)
                               ' After the save the new patient is listed first and selected, and
                               ' its internal ID (SubItems(10)) is 2, the next after TESTPATIENT's
                               ' 1.
                               selected = Column(main.patientDBList, 1) & " / " & main.patientDBList.SelectedItems(0).SubItems(10).Text
                               shownName = main.patientNameLabel.Text
                               ' A double click on the patient list opens the selected patient in
                               ' the read-only view.
                               Raise(main, main.patientDBList, "DoubleClick", EventArgs.Empty)
                           End Sub)
        Assert.Empty(said)
        Assert.Equal("NEWMAN,TESTPATIENT / 2", selected)
        Assert.Equal("JOHN NEWMAN", shownName)
        Assert.Equal("View Patient: NEWMAN 03/04/1945", viewed)
        Assert.True(viewReadOnly)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub SelectAPatientToSeeItsAssessmentsAndAnAssessmentToWorkOn()
        Dim dir = DataFolder()
        ' Two assessments of patient 1 are inserted with different types and statuses, so
        ' selecting the second must show its own QID and correction number.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, CORR_NUM, ACTIONRS, IRFSYSDT, ABSTRAID) VALUES ('1-00001', '00', '2', '01/02/2020', 'admin'), ('1-00002', '01', '3', '01/03/2020', 'admin')")
        Dim assessments As String = Nothing, current As String = Nothing, spoken As New StringWriter, before = Console.Out
        ' The final check looks for the spoken announcement in what was written to Console.Out, so
        ' the writer is swapped before the session and put back after it.
        Console.SetOut(spoken)
        SetField("PublicDeclares", "Voice", New SpeechLib.SpVoice)
        Dim said = Session(dir, Nothing, Nothing,
                           Sub(main)
                               ' With speech turned on, selecting a patient gives the spoken text
                               ' checked at the end.
                               CType(ModuleField("basModuleShare", "AccessOptions"), clsAccessibility).UsingSAPI = True
                               main.patientDBList.Items(0).Selected = True
                               assessments = Column(main.assDBList, 7) & " " & Column(main.assDBList, 2) & " " & Column(main.assDBList, 4)
                               main.assDBList.Items(1).Selected = True
                               ' The module's current patient, QID and correction number are
                               ' joined with the enabled state of the two buttons. For example "1
                               ' 1-00002 01 TrueTrue" means the second assessment is current and
                               ' both buttons are usable.
                               current = ModuleField("basModuleShare", "CurrentPatient") & " " & ModuleField("basModuleShare", "CurrentQID") & " " &
                                         ModuleField("basModuleShare", "CurrentCorrNum") & " " & main.correctAss_button.Enabled & main.CMG_button.Enabled
                           End Sub)
        Console.SetOut(before)
        SetField("PublicDeclares", "Voice", Nothing)
        Assert.Empty(said)
        ' Column 2 gives Original and Modification for CORR_NUM 00 and 01; column 4 gives New and
        ' Exported for ACTIONRS 2 and 3.
        Assert.Equal("1-00001,1-00002 Original,Modification New,Exported", assessments)
        Assert.Equal("1 1-00002 01 TrueTrue", current)
        Assert.Contains("Selected patient ANN TESTPATIENT", spoken.ToString())
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AddDeleteHideAndDisplayAssessments()
        Dim dir = DataFolder()
        ' LAST_ASMT_ID = 3 makes the added assessment 1-00004. The statuses 2, 3 and 6 show as
        ' New, Exported and Completed, which the lists below trace.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, CORR_NUM, ACTIONRS, IRFSYSDT) VALUES ('1-00001', '00', '2', '01/02/2020'), ('1-00002', '00', '3', '01/03/2020'), ('1-00003', '00', '6', '01/04/2020');" &
             "UPDATE PATIENTS SET LAST_ASMT_ID = 3")
        Dim lists As New List(Of String)
        Dim look = Sub(main As frmMain) lists.Add(Column(main.assDBList, 7) & " " & Column(main.assDBList, 4))
        ' Only the delete question is answered Yes.
        Dim said = Session(dir, Nothing, Function(text) text.StartsWith("Delete the"),
                           Sub(main)
                               main.patientDBList.Items(0).Selected = True
                               Press(main, main.addAss_button)
                           End Sub,
                           Sub(main)
                               look(main)
                               ' With no facility name, the second add is refused with the
                               ' facility message, and the list the next step records is
                               ' unchanged.
                               Sql(dir & "IRF.MDB", "UPDATE FACILITY SET FAC_NAME = NULL")
                               Press(main, main.addAss_button)
                           End Sub,
                           Sub(main)
                               SetField("basFENTAVEL", "ClinicalSupervisor", True)
                               SelectRow(main.assDBList, 7, "1-00001")
                               ' This click is made directly, inside the step, with the supervisor
                               ' flag set; the list recorded next still holds 1-00001, so it
                               ' deletes nothing.
                               main.menuDeleteAss.PerformClick()
                               SetField("basFENTAVEL", "ClinicalSupervisor", False)
                               look(main)
                               ' With the flag cleared again, the queued press asks the delete
                               ' question and deletes 1-00001, which is gone from the third list.
                               Press(main, main.menuDeleteAss)
                           End Sub,
                           Sub(main)
                               SelectRow(main.assDBList, 7, "1-00002")
                               ' 1-00002 is Exported, so this delete is refused with the message
                               ' about Exported, Completed and Hidden assessments.
                               Press(main, main.menuDeleteAss)
                           End Sub,
                           LookAndPress(look, Function(m) m.menuHideDisplayAss),
                           Sub(main)
                               look(main)
                               ' Ticking the box lists hidden assessments too. 1-00002, hidden by
                               ' the step before, comes back with status Hidden, and pressing
                               ' Hide/Display unhides it.
                               main.hiddenAssCheckbox.Checked = True
                               SelectRow(main.assDBList, 7, "1-00002")
                               look(main)
                               Press(main, main.menuHideDisplayAss)
                           End Sub,
                           Sub(main)
                               main.hiddenAssCheckbox.Checked = False
                               ' Hide All with the box cleared leaves only 1-00004 (New) in the
                               ' last list, so the second Hide All finds nothing to hide.
                               Press(main, main.menuHideAllAss)
                           End Sub,
                           LookAndPress(look, Function(m) m.menuHideAllAss))
        Assert.Equal({"The new assessment for patient TESTPATIENT was successfully added.",
                      "Please enter facility information prior to adding an assessment.",
                      "Delete the 01/02/2020 assessment for patient ?", "The assessment was successfully deleted.",
                      "Exported, Completed, and Hidden assessments cannot be deleted.",
                      "The selected assessment was successfully hidden.", "The selected assessment was successfully unhidden.",
                      "No Exported or Completed assessments were found for the currently selected patient."}, said)
        Assert.Equal({"1-00001,1-00002,1-00003,1-00004 New,Exported,Completed,New",
                      "1-00001,1-00002,1-00003,1-00004 New,Exported,Completed,New",
                      "1-00002,1-00003,1-00004 Exported,Completed,New",
                      "1-00003,1-00004 Completed,New",
                      "1-00002,1-00003,1-00004 Hidden,Completed,New",
                      "1-00004 New"}, lists)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub CorrectAnAssessmentByModificationInactivationAndFromAnInactivation()
        Dim dir = DataFolder()
        ' One Completed assessment (status 6) with a stored record is the one to correct.
        ' LAST_ASMT_ID = 1 makes the corrections 1-00002 onward.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, CORR_NUM, ACTIONRS, IRFSYSDT, IRF5A, IRFEXPRT) VALUES ('1-00001', '00', '6', '01/02/2020', 'TESTPATIENT', 'B2 RECORD');" &
             "UPDATE PATIENTS SET LAST_ASMT_ID = 1")
        Dim lists As New List(Of String), corrections As Integer
        Dim look = Sub(main As frmMain) lists.Add(Column(main.assDBList, 7) & " " & Column(main.assDBList, 3) & " " & Column(main.assDBList, 4) & " " &
                                                  CStr(ModuleField("basModuleShare", "CurrentQID")))
        Dim said = Session(dir, Sub(dialog)
                                    corrections += 1
                                    ' The first correction dialog takes reclassification and the
                                    ' second provider error. The lists show them giving a
                                    ' modification (01, New) and an inactivation (99, Export
                                    ' Ready).
                                    CType(Ctl(dialog, If(corrections = 1, "RBReclassification", "RBProviderError")), RadioButton).Checked = True
                                    Press(dialog, Ctl(dialog, "ButtonOK"))
                                End Sub, Nothing,
                           Sub(main)
                               main.patientDBList.Items(0).Selected = True
                               SelectRow(main.assDBList, 7, "1-00001")
                               Press(main, main.correctAss_button)
                           End Sub,
                           LookAndPress(look, Function(m) m.correctAss_button),
                           LookAndPress(look, Function(m) m.correctAss_button),
                           Sub(main) look(main))
        Assert.Equal({"The correction assessment was successfully added.", "The correction assessment was successfully added.",
                      "Create a new assessment containing data from the inactivated assessment?"}, said)
        Assert.Equal({"1-00001,1-00002 00,01 Completed,New 1-00002",
                      "1-00001,1-00002,1-00003 00,01,99 Completed,New,Export Ready 1-00003",
                      "1-00001,1-00002,1-00003,1-00004 00,01,99,00 Completed,New,Export Ready,New 1-00004"}, lists)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub CmgShowsWhatTheGrouperComputedFromTheRecord()
        Dim dir = DataFolder()
        ' The assessment's stored record is a full data record, from which the CMG dialog's values
        ' are computed.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, CORR_NUM, ACTIONRS, IRFSYSDT, IRFEXPRT) VALUES ('1-00001', '00', '6', '01/02/2024', '" & DataRecord() & "')")
        Dim shown As String = Nothing, enabledAfter As Boolean
        Dim said = Session(dir, Sub(dialog)
                                    ' The dialog's seven text boxes are joined with spaces, in the
                                    ' order of the names, and compared with one expected string.
                                    shown = String.Join(" ", {"txtCMG", "txtCMGVer", "txtCMGErrorcode", "txtMotor", "txtCognitive", "txtAge", "txtDLLVer"}.Select(Function(n) Ctl(dialog, n).Text))
                                    Press(dialog, Ctl(dialog, "ButtonOK"))
                                End Sub, Nothing,
                           Sub(main)
                               main.patientDBList.Items(0).Selected = True
                               main.assDBList.Items(0).Selected = True
                               Press(main, main.CMG_button)
                           End Sub,
                           Sub(main) enabledAfter = main.Enabled)
        Assert.Empty(said)
        Assert.Equal("B1001 STUB 2.60 0 10 1 74 CMG stand-in 2.60", shown)
        Assert.True(enabledAfter)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ReadOnlyModeAndArchivingAPatientAndRestoringItThroughTheArchive()
        Dim dir = DataFolder()
        ' TESTPATIENT's assessments are Exported (3) and Completed (6); OTHERMAN's one is New (2),
        ' which is why archiving OTHERMAN is refused.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, CORR_NUM, ACTIONRS) VALUES ('1-00001', '00', '3'), ('1-00002', '00', '6'), ('2-00001', '00', '2');" &
             "INSERT INTO PATIENTS (FU_PATID, IRF4, IRF5A, IRF6) VALUES ('2', 'BOB', 'OTHERMAN', '02/02/1940')")
        Dim seen As New List(Of String)
        Dim look = Sub(main As frmMain) seen.Add(main.Text & ": " & Column(main.patientDBList, 1) & " / " & main.patientNameLabel.Text & " / " & main.archPatient_button.Text)
        ' Records the Visible state of the four buttons, the Administration menu's Visible and the
        ' data button's text. With read-only on, all are hidden and the button reads View Data.
        Dim controls = Sub(main As frmMain) seen.Add(String.Join(",", {main.addPatient_Button, main.addAss_button, main.correctAss_button, main.archPatient_button}.Select(Function(c) c.Visible)) &
                                                     " " & main.AdministrationToolStripMenuItem1.Visible & " " & main.EnterData_Button.Text)
        Dim said = Session(dir, Nothing, Nothing,
                           Sub(main)
                               main.readOnlyCheckbox.Checked = True
                               controls(main)
                               main.readOnlyCheckbox.Checked = False
                               controls(main)
                               SelectRow(main.patientDBList, 10, "2")
                               Press(main, main.archPatient_button)
                           End Sub,
                           Sub(main)
                               ' TESTPATIENT is archived, so the list recorded next holds only
                               ' OTHERMAN.
                               SelectRow(main.patientDBList, 10, "1")
                               Press(main, main.archPatient_button)
                           End Sub,
                           LookAndPress(look, Function(m) m.menuOpenArchive),
                           Sub(main)
                               look(main)
                               ' Selecting the archived patient fills the name label; Restore then
                               ' takes the patient out of the archive, leaving the list empty.
                               main.patientDBList.Items(0).Selected = True
                               look(main)
                               Press(main, main.archPatient_button)
                           End Sub,
                           LookAndPress(look, Function(m) m.menuOpenArchive),
                           Sub(main)
                               SelectRow(main.patientDBList, 10, "1")
                               look(main)
                               ' The restored patient has both assessments back.
                               seen.Add(Column(main.assDBList, 7))
                           End Sub)
        Assert.Equal({"This patient either has no assessments or has assessments that are not Exported.  Therefore, the patient cannot be archived."}, said)
        Assert.Equal({"False,False,False,False False Vi&ew Data", "True,True,True,True True &Enter Data",
                      "FENTAVEL Management: OTHERMAN / None / Arch&ive Patient",
                      "FENTAVEL Management - Archive - " & dir & "IRFARCH.MDB: TESTPATIENT / None / Res&tore Patient",
                      "FENTAVEL Management - Archive - " & dir & "IRFARCH.MDB: TESTPATIENT / ANN TESTPATIENT / Res&tore Patient",
                      "FENTAVEL Management - Archive - " & dir & "IRFARCH.MDB:  / None / Res&tore Patient",
                      "FENTAVEL Management: OTHERMAN,TESTPATIENT / ANN TESTPATIENT / Arch&ive Patient", "1-00001,1-00002"}, seen)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub LogOffAndOnAsEachRoleShowsWhatTheRoleMayUse()
        Dim dir = DataFolder()
        ' Three more users, one for each role tag, are added alongside the admin.
        Sql(dir & "IRF.MDB", "INSERT INTO EMPLOYEE (LOGNAME, PASSWORD, TAG) VALUES ('super', 'pw1', 'A;'), ('entry', 'pw2', 'D;'), ('viewer', 'pw3', 'V;')")
        Dim users = {"admin admin123", "super pw1", "entry pw2", "viewer pw3"}, signedIn As Integer, shown As New List(Of String)
        ' RunMain is used directly because Session signs in only as admin. signedIn and
        ' shown.Count take turns: a sign-in raises signedIn above shown.Count, and the main window
        ' is then recorded and logged off, which brings the counts level again. The fifth turn,
        ' past the four users, cancels the login window.
        Dim said = RunMain(dir, Sub(login, main)
                                    If main IsNot Nothing AndAlso signedIn > shown.Count Then
                                        ' Each control gives "1" or "0". Buttons and check boxes
                                        ' use Visible; menu items use Available, because a
                                        ' ToolStripItem's Visible is False while its drop-down is
                                        ' not shown, even when the item itself is set to show.
                                        shown.Add(ModuleField("basFENTAVEL", "CurrentUserName") & ": " &
                                                  String.Join("", {main.addPatient_Button, main.archPatient_button, main.addAss_button, main.correctAss_button,
                                                                   main.readOnlyCheckbox, main.hiddenAssCheckbox}.Select(Function(c) If(c.Visible, "1", "0"))) & " " &
                                                  String.Join("", {main.deleteAss, main.HideAllAss, main.ImportBtn, main.maintainPatient, main.maintainEmpDB, main.logOff,
                                                                   main.AdministrationToolStripMenuItem1, main.menuOpenArchive, main.menuReset, main.menuPref,
                                                                   main.menuEmp, main.ArchiveSetupToolStripMenuItem1}.Select(Function(c) If(c.Available, "1", "0"))) & " " &
                                                  main.EnterData_Button.Text)
                                        Click(main, main.logOff)
                                    ElseIf login IsNot Nothing AndAlso main Is Nothing AndAlso signedIn = shown.Count Then
                                        signedIn += 1
                                        If signedIn > users.Length Then
                                            Click(login, Ctl(login, "btnCancel"))
                                        Else
                                            SignIn(login, users(signedIn - 1).Split(" "c)(0), users(signedIn - 1).Split(" "c)(1))
                                        End If
                                    End If
                                End Sub)
        Assert.Empty(said)
        Assert.Equal({"admin: 111111 111111111111 &Enter Data", "super: 101111 000111101010 &Enter Data",
                      "entry: 001100 000011000011 &Enter Data", "viewer: 000000 000011100010 Vi&ew Data"}, shown)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PreferencesTurnOnSection508MessagesThatTheHiddenAssessmentsBoxThenGives()
        Dim dir = DataFolder()
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, CORR_NUM, ACTIONRS) VALUES ('1-00001', '00', '4'), ('1-00002', '00', '2')")
        Try
            ' The preferences dialog ticks the 508 option and presses OK; the hidden-assessments
            ' box then answers with a message.
            Dim said = Session(dir, Sub(dialog)
                                        CType(Ctl(dialog, "chk508"), CheckBox).Checked = True
                                        Press(dialog, Ctl(dialog, "btnOK"))
                                    End Sub, Nothing,
                               Sub(main) Press(main, main.menuPref),
                               Sub(main)
                                   main.patientDBList.Items(0).Selected = True
                                   ' The box is ticked through Act, so the message it shows comes
                                   ' from the message loop and the session waits until it is
                                   ' closed.
                                   Act(main, Sub() main.hiddenAssCheckbox.Checked = True)
                               End Sub)
            Assert.Equal({"One hidden assessment found."}, said)
            Assert.True(CBool(Settings.Item("comp508")))
        Finally
            ' The option is set back and saved whatever the outcome, so later tests do not start
            ' with these messages turned on.
            Settings.Item("comp508") = False
            Settings.Save()
        End Try
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AboutNamesTheProgramTheLogoShowsUtilitiesAndExitAsks()
        Dim dir = DataFolder()
        Dim utilities As Boolean, stillOpen As Boolean
        Dim said = Session(dir, Nothing, Nothing,
                           Sub(main) Press(main, main.AboutToolStripMenuItem1),
                           Sub(main)
                               ' The logo is double-clicked before the Utilities menu is read in
                               ' the next step.
                               Raise(main, main.PictureBox1, "DoubleClick", EventArgs.Empty)
                               ' The exit question gets no Yes, so the program keeps running and
                               ' the main window is still visible next step.
                               Press(main, main.Exit_button)
                           End Sub,
                           Sub(main)
                               Dim menu = CType(Ctl(main, "MenuStrip1"), MenuStrip).Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "&Utilities")
                               utilities = menu.Available AndAlso menu.Enabled
                               stillOpen = main.Visible
                           End Sub)
        Assert.Equal({"FENTAVEL version 2.5 (10/01/2011)", "Are you sure you would like to exit FENTAVEL?"}, said)
        Assert.True(utilities)
        Assert.True(stillOpen)
        Directory.Delete(dir, True)
    End Sub

    ' Runs xdotool (on the test's display) and returns what it printed; a window it waits for must come within 30 s.
    Private Shared Function XDo(ByVal args As String) As String
        ' Output is read asynchronously before waiting, so a child that fills the pipe cannot
        ' block on it. A run that does not end within 30 s is killed and fails the test.
        Using p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(30000) Then
                p.Kill()
                Throw New TimeoutException("xdotool " & args)
            End If
            Return output.Result.Trim()
        End Using
    End Function

    ' Waits for the program's window titled title (the test's own closed windows may still show with that title) and
    ' does there with the keyboard what the user does.
    Private Shared Sub UserAt(ByVal ours As HashSet(Of String), ByVal title As String, ByVal ParamArray actions() As String)
        ' ours holds the window IDs that existed before the program started, so a window of the
        ' test's own with the same title is passed over. The title is a regular expression
        ' anchored at both ends, which is why the exit title's question mark is escaped.
        Dim window As String = Nothing, waited = Stopwatch.StartNew()
        Do While window Is Nothing
            If waited.Elapsed.TotalSeconds > 30 Then Throw New TimeoutException(title)
            window = XDo("search --onlyvisible --name ""^" & title & "$""").Split(CChar(vbLf)).FirstOrDefault(Function(w) w <> "" AndAlso Not ours.Contains(w))
        Loop
        ' --sync waits until the window has the focus, and the half-second pause lets it take keys
        ' before the actions are typed.
        XDo("windowfocus --sync " & window & " sleep 0.5")
        For Each action In actions
            XDo(action)
        Next
    End Sub

    <Fact>
    Public Sub AsTheUserStartsItF1ShowsHelpAndExitAsksBacksUpAndEndsTheProgram()
        ' A copy of the program's folder, with its shipped data files, and settings of its own: the first start.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "program_" & Guid.NewGuid().ToString("N"))).FullName
        ' The program's build output is copied next to its data files, so the run works on its own
        ' copy.
        For Each f In Directory.GetFiles(Path.Combine(BinFolder, "../../../../FENTAVEL/src/bin/Debug/net48"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        Dim backup = Directory.CreateDirectory(Path.Combine(dir, "backup")).FullName
        Dim info As New ProcessStartInfo("mono", "FENTAVEL.exe") With {.WorkingDirectory = dir, .UseShellExecute = False, .RedirectStandardOutput = True}
        ' MONO_IOMAP=all lets Mono find files whatever their case and with backslashes in paths.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(dir, "settings")
        ' The windows open before the program starts are collected here, before Process.Start.
        Dim ours As New HashSet(Of String)(XDo("search --onlyvisible --name .").Split(CChar(vbLf)))
        Using program = Process.Start(info)
            Try
                ' Each window is waited for in the order the program shows them: the upgrade
                ' question is declined, the login is typed, the missing path is accepted, the
                ' backup folder is set in Preferences, and F1 then Alt+X are pressed on the main
                ' window.
                UserAt(ours, "Database Upgrade", "key n")
                UserAt(ours, "FENTAVEL Login", "type admin", "key Tab", "type admin123", "key Return")
                UserAt(ours, "Missing Path", "key Return")
                UserAt(ours, "Preferences", "key alt+b", "type " & backup, "key Return")
                UserAt(ours, "FENTAVEL Management", "key F1", "key alt+x")
                UserAt(ours, "Exit FENTAVEL\?", "key Return")
                Assert.True(program.WaitForExit(30000))
            Finally
                ' A program still running after a failure is killed, so it cannot outlive the
                ' test.
                If Not program.HasExited Then program.Kill()
            End Try
            Assert.Equal(0, program.ExitCode)
            ' Standard output is read only after the program has exited; it must hold the single
            ' line written for F1.
            Assert.Equal("Help: " & dir & "\IRFHELP32.CHM, topic 41", program.StandardOutput.ReadToEnd().Trim())
        End Using
        ' Exactly one backup archive must have been made. Zip entry names are stored as plain
        ' bytes, so the data file's name is found in the file's ASCII text.
        Dim zip = Directory.GetFiles(backup, "IRF_backup_*.zip").Single()
        Assert.Contains("IRF.MDB", Text.Encoding.ASCII.GetString(File.ReadAllBytes(zip)))
        ' dir has no trailing separator here, so one is added before Employee appends the file
        ' name.
        Assert.Equal(" ", Employee(dir & "/", "ISON"))
        Directory.Delete(dir, True)
    End Sub

End Class
