Imports System.Windows.Forms
Imports FENTAVEL

' The data-entry jobs, from the main window's Enter Data / View Data on an assessment of the test patient, through the
' screens the dictionary paints, used through their own controls as a user would.
Public Class DataEntryTests

    ''' <summary>
    ''' Key of the single assessment row; the INSERT in WithAssessment and every query in Stored use
    ''' it, so all the tests read and write that one row.
    ''' </summary>
    Private Const Qid = "1-00001"

    ' A data folder with the test patient's assessment 1-00001: an original, New, with the facility's and the patient's
    ' data as the assessment was made, and the given column settings ("COLUMN = 'value', …"). The patient is female, with
    ' the Medicare, Medicaid, patient ID and Social Security numbers that the patient form stores in IRF2, IRF3, IRF5B and
    ' IRF7 (the record of the case is built when data entry ends). Speech, the vertical layout and the accessibility mode
    ' are off.
    Private Shared Function WithAssessment(ByVal columns As String) As String
        ' The returned folder is joined straight onto file names such as IRF.MDB, so it must end
        ' with a path separator; each test deletes it at its end.
        Dim dir = DataFolder()
        ' The three settings are set off before every test, so the speech and vertical-layout
        ' switches turned on by SpeechAndTheVerticalLayout do not carry over into the others.
        For Each setting In {"SAPI", "VerticalDE", "comp508"}
            Settings.Item(setting) = False
        Next
        ' The patient numbers are updated before the INSERT … SELECT so the copied IRF2, IRF3,
        ' IRF5B, IRF7 and IRF8 are the new values; IRF8 '2' is what the screen shows as Female.
        ' The SELECT pairs every current facility with patient '1', so one row appears only when
        ' one facility matches. The extra UPDATE IRF is appended only when columns is non-empty
        ' and sets the given columns on that row.
        Sql(dir & "IRF.MDB", "UPDATE PATIENTS SET IRF2 = 'MC100', IRF3 = 'MD2001', IRF8 = '2', IRF5B = 'PID100', IRF7 = '111223333', LAST_ASMT_ID = 1; INSERT INTO IRF (QID, REC_ID, CORR_NUM, ACTIONRS, REABSTRA, ABSTRAID, IRFSYSDT, VERSION, VERSIONI, IRF1A, IRF1B, STATE_CD, FAC_ID, SFT_VER, SFTW_ID," &
            " VERSION_CD1, VERSION_CD2, IRF2, IRF3, IRF4, IRF5A, IRF5B, IRF6, IRF7, IRF8, IRF9, IRF10, IRF11, FAC_DOC_CD) SELECT '" & Qid & "', 'B2', '00', '2', '0', 'admin'," &
            " '01/02/2024', '12', 'IRF22', FAC_NAME, FED_ID, FAC_ST, FAC_ID, SFT_VER, SFTW_ID, VERSION_CD1, VERSION_CD2, IRF2, IRF3, IRF4, IRF5A, IRF5B, IRF6, IRF7, IRF8, IRF9," &
            " IRF10, IRF11, FAC_DOC_CD FROM FACILITY, PATIENTS WHERE CURFACIL = '*' AND FU_PATID = '1'" & If(columns = "", "", "; UPDATE IRF SET " & columns))
        Return dir
    End Function

    ' A column of the assessment as stored ("" for Null).
    Private Shared Function Stored(ByVal dir As String, ByVal column As String) As String
        ' Tests call this while a screen is still open to see what has already been written; for
        ' example ISINUSE reads "*" while Enter Data runs and "" once it has ended.
        Return Sql(dir & "IRF.MDB", "SELECT " & column & " FROM IRF WHERE QID = '" & Qid & "'")
    End Function

    ' Starts the program and signs in; then on each tick, while no message box is up, gives the top window (the main
    ' window, a data-entry screen or a dialog) to the first step not yet done, which returns True once it has acted.
    ' After the last step (or one that failed) the user logs off from the main window and closes the login. Message
    ' boxes are answered with OK (or No) and their texts returned.
    Private Shared Function Run(ByVal dir As String, ByVal ParamArray steps() As Func(Of Form, Boolean)) As List(Of String)
        ' done is the index of the next step to run. signedIn and leaving make the sign-in and the
        ' log-off happen once each. failed keeps the first exception a step threw. Both the Tick
        ' handler and the RunMain callback share these locals.
        Dim done As Integer, signedIn As Boolean, leaving As Boolean, failed As Exception = Nothing
        ' A Windows Forms timer raises Tick on the thread that runs the forms, so steps may touch
        ' controls directly. Each tick runs at most one step, so a window that a step opens is
        ' seen on a later tick.
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               ' Hidden forms are left out. Application.OpenForms keeps forms in
                               ' the order they were opened, so the last visible one is taken as
                               ' the top window.
                               Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                               ' Until the login has been filled, and while any message box is
                               ' visible, the tick does nothing, so a message box is answered
                               ' before the next step runs. The box is matched by its type name.
                               If Not signedIn OrElse open.Any(Function(f) f.GetType().Name = "MessageBoxForm") Then Return
                               ' The login and loading windows are skipped, so with the main
                               ' window and a data-entry screen both visible, the screen is the
                               ' top window.
                               Dim top = open.LastOrDefault(Function(f) Not TypeOf f Is frmLogin AndAlso Not f.GetType().Name.StartsWith("frmLoadingNew"))
                               ' After a failure, each tick unwinds one window, until only the
                               ' main window is left. The RunMain callback then sees done =
                               ' steps.Length and logs off.
                               If failed IsNot Nothing Then
                                   ' A step that failed ends the run: the screens are left with Cancel, the dialogs closed.
                                   If TypeOf top Is frmDataEntry Then Click(top, CType(top, frmDataEntry).cmdcancel) Else If Not TypeOf top Is frmMain Then top?.Close()
                               ElseIf top IsNot Nothing AndAlso done < steps.Length Then
                                   Try
                                       ' A step that returns False because the top window is not
                                       ' the one it wants leaves done as it is. The same step is
                                       ' then tried again on the next tick, and this is how steps
                                       ' wait for a screen or dialog to appear.
                                       If steps(done)(top) Then done += 1
                                   Catch ex As Exception
                                       ' Only the first exception is kept. Setting done to
                                       ' steps.Length stops all later steps and lets the log-off
                                       ' branch in the RunMain callback fire.
                                       failed = ex
                                       done = steps.Length
                                   End Try
                               End If
                           End Sub
        ' The timer starts before RunMain so it is already ticking when the login appears; until
        ' SignIn has run, each tick returns at once.
        t.Start()
        Try
            ' The branches run in this order over the program's life: sign in once when the login
            ' shows, log off once all steps are done and the main window is there, and then cancel
            ' the login that comes back.
            Dim said = RunMain(dir, Sub(login, main)
                                    If Not signedIn AndAlso login IsNot Nothing Then
                                        signedIn = True
                                        SignIn(login, "admin", "admin123")
                                    ElseIf done = steps.Length AndAlso Not leaving AndAlso main IsNot Nothing Then
                                        leaving = True
                                        Click(main, main.logOff)
                                    ElseIf leaving AndAlso login IsNot Nothing Then
                                        Click(login, Ctl(login, "btnCancel"))
                                    End If
                                End Sub)
            ' The failure is rethrown with the message-box texts joined by " | ", so the test
            ' output shows what the program said before the step failed.
            If failed IsNot Nothing Then Throw New Exception(String.Join(" | ", said), failed)
            Return said
        Finally
            ' The timer is disposed even when RunMain throws, so it cannot tick into a later test.
            t.Dispose()
        End Try
    End Function

    ' In the main window: selects the patient and its assessment, sets Enable Read Only and presses Enter Data (or View
    ' Data).
    Private Shared Function Open(ByVal viewOnly As Boolean) As Func(Of Form, Boolean)
        ' Any other window returns False, so Run retries. Index 0 is the only patient and the only
        ' assessment that WithAssessment makes. The check box is set on every call, so Open(False)
        ' clears a Read Only left on by an earlier Open(True).
        Return Function(f)
                   Dim main = TryCast(f, frmMain)
                   If main Is Nothing Then Return False
                   main.patientDBList.Items(0).Selected = True
                   main.assDBList.Items(0).Selected = True
                   main.readOnlyCheckbox.Checked = viewOnly
                   Click(main, main.EnterData_Button)
                   Return True
               End Function
    End Function

    ' A data-entry screen showing the screen of that title: act is done on it (anything that may open a dialog or close
    ' the screen later, through Later).
    Private Shared Function OnScreen(ByVal title As String, ByVal act As Action(Of frmDataEntry)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' A step made here waits until a modal data-entry screen shows the wanted title
                   ' in its screen list; moving to another screen changes that text and lets the
                   ' next step match.
                   If Not TypeOf f Is frmDataEntry OrElse Not f.Modal OrElse Ctl(f, "cmbgoto").Text <> title Then Return False
                   act(f)
                   Return True
               End Function
    End Function

    ' A dialog of that type: act is done on it.
    Private Shared Function OnDialog(Of T As Form)(ByVal act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' The match is by type only, so the step acts on the first top window of type
                   ' T, even a dialog that a previous step already used.
                   If Not TypeOf f Is T Then Return False
                   act(f)
                   Return True
               End Function
    End Function

    Private Shared Sub Later(ByVal f As Form, ByVal act As Action)
        ' BeginInvoke queues act to run after the current tick handler returns. Run therefore
        ' counts the step as done before a modal dialog or screen change blocks inside act.
        f.BeginInvoke(act)
    End Sub

    Private Shared Sub Press(ByVal f As Form, ByVal name As String)
        ' A shorthand that clicks a control found by its name on the form.
        Click(f, Ctl(f, name))
    End Sub

    ' The controls painted for a field (its Tag), without its label and frame, in the order they were made.
    Private Shared Function Field(ByVal f As Form, ByVal name As String) As Control()
        ' Callers index into the result by creation order. For IRF21, (0) is the button that opens
        ' the code picker and (1) is the description box; Type uses Last() as the text box.
        Return All(f).Where(Function(c) CStr(c.Tag) = name AndAlso Not TypeOf c Is Label AndAlso Not TypeOf c Is GroupBox).ToArray()
    End Function

    ' The texts of a choice field's checked options.
    Private Shared Function Checked(ByVal f As Form, ByVal name As String) As String()
        ' Each option is read as a CheckBox when it is one, otherwise as a RadioButton. The texts
        ' keep creation order, so a stored IRF22 of '011' reads "Family,Friends" and '001' reads
        ' "Friends".
        Return Field(f, name).OfType(Of ButtonBase)().Where(Function(b) If(TryCast(b, CheckBox)?.Checked, CType(b, RadioButton).Checked)).Select(Function(b) b.Text).ToArray()
    End Function

    ' The main window, back after data entry: the assessment's status in its list is handed to found.
    Private Shared Function Listed(ByVal found As Action(Of String)) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is frmMain Then Return False
                   ' SubItems(4) of the first assessment is its status column, as shown by the
                   ' tests' "Adm complete" and "In Use".
                   found(CType(f, frmMain).assDBList.Items(0).SubItems(4).Text)
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub EnterAndViewDataPaintTheScreensWithTheStoredValues()
        ' DE_IMPAIR '77' is stored on purpose; the assertion expects the impairment box to show
        ' nothing for it.
        Dim dir = WithAssessment("IRF12 = '01/10/2024', IRF21 = '401.9', IRF22 = '011', DE_IMPAIR = '77'")
        Dim screens As String() = Nothing, first As String() = Nothing, inUse As String = Nothing
        Dim second As String() = Nothing, viewed As String() = Nothing, viewInUse As String = "?", locked As Boolean
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f)
                                                         ' The screen list holds one entry per screen in
                                                         ' order; its zero-based indexes are what the goto
                                                         ' changes in other tests use (index 2 is "3.
                                                         ' Status").
                                                         screens = CType(Ctl(f, "cmbgoto"), ComboBox).Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
                                                         first = {Field(f, "IRF4")(0).Text, Field(f, "IRF5A")(0).Text, String.Join(",", Checked(f, "IRF8"))}
                                                         ' Read while the screen is open; the expected "*"
                                                         ' shows the assessment is marked in use during Enter
                                                         ' Data.
                                                         inUse = Stored(dir, "ISINUSE")
                                                         ' Next is pressed directly because moving between
                                                         ' screens opens no dialog.
                                                         Press(f, "cmdnext")
                                                     End Sub),
                       OnScreen("2. Admission", Sub(f)
                                                    ' IRF21's second control holds the code with its
                                                    ' description, "(401.9) HYPERTENSION NOS", built
                                                    ' from the stored '401.9'.
                                                    second = {Field(f, "IRF12")(0).Text, Field(f, "IRF21")(1).Text, Field(f, "DE_IMPAIR")(0).Text, String.Join(",", Checked(f, "IRF22"))}
                                                    ' Cancel closes this screen; Open(True) then matches
                                                    ' on the main window that comes back.
                                                    Press(f, "cmdcancel")
                                                End Sub),
                       Open(True),
                       OnScreen("1. Identification", Sub(f)
                                                         ' The assertion expects IRF8's first control to read
                                                         ' Female in view mode.
                                                         viewed = {Field(f, "IRF4")(0).Text, Field(f, "IRF8")(0).Text}
                                                         locked = CType(Field(f, "IRF4")(0), TextBox).ReadOnly
                                                         ' Expected "": viewing alone does not mark the
                                                         ' assessment in use.
                                                         viewInUse = Stored(dir, "ISINUSE")
                                                         Press(f, "cmdok")
                                                     End Sub),
                       Function(f)
                           ' Final step: it only unchecks Enable Read Only on the main window
                           ' before the log-off.
                           If Not TypeOf f Is frmMain Then Return False
                           CType(f, frmMain).readOnlyCheckbox.Checked = False
                           Return True
                       End Function)
        ' Any message box text would show here, so the empty list proves that neither pass raised
        ' one.
        Assert.True(said.Count = 0, String.Join(" | ", said))
        Assert.Equal({"1. Identification", "2. Admission", "3. Status", "4. Discharge"}, screens)
        Assert.Equal({"ANN", "TESTPATIENT", "Female"}, first)
        Assert.Equal("*", inUse)
        Assert.Equal({"01/10/2024", "(401.9) HYPERTENSION NOS", "", "Family,Friends"}, second)
        Assert.Equal({"ANN", "Female"}, viewed)
        Assert.True(locked)
        Assert.Equal("", viewInUse)
        Assert.Equal("", Stored(dir, "ISINUSE"))
        IO.Directory.Delete(dir, True)
    End Sub

    ' Types text into a field's box and leaves it, as a user does with Tab.
    Private Shared Sub Type(ByVal f As Form, ByVal name As String, ByVal text As String)
        ' Focus goes in before the text is set, and then SelectNextControl moves on, wrapping if
        ' needed. The box's leave and validation events fire as they would for a user pressing
        ' Tab.
        Dim box = Field(f, name).Last()
        box.Focus()
        box.Text = text
        f.SelectNextControl(box, True, True, True, True)
    End Sub

    ' A key event (OnKeyPress, OnKeyUp) on a control that has the focus.
    Private Shared Sub Key(ByVal c As Control, ByVal name As String, ByVal args As EventArgs)
        c.Focus()
        ' OnKeyPress and OnKeyUp are protected members of Control, so they are reached through
        ' reflection with NonPublic and Instance; each raises its event as a real key would.
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {args})
    End Sub

    ' Clicks the option of a choice field that shows that text.
    Private Shared Sub Choose(ByVal f As Form, ByVal name As String, ByVal text As String)
        ' First throws if no option shows the text. A check box is toggled, so choosing it twice
        ' undoes it; a radio button is clicked and becomes the single choice.
        Dim choice = Field(f, name).OfType(Of ButtonBase)().First(Function(b) b.Text = text)
        choice.Focus()
        If TypeOf choice Is CheckBox Then CType(choice, CheckBox).Checked = Not CType(choice, CheckBox).Checked Else CType(choice, RadioButton).PerformClick()
    End Sub

    <Fact>
    Public Sub EachKindOfEntryIsSavedAndShownAgain()
        Dim dir = WithAssessment("IRF20A = '51'")
        Dim shown As New List(Of String)
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f)
                                                         Type(f, "IRF4", "BETH")
                                                         Choose(f, "IRF8", "Male")
                                                         Press(f, "cmdnext")
                                                     End Sub),
                       OnScreen("2. Admission", Sub(f)
                                                    Type(f, "IRF12", "01/10/2024")
                                                    Type(f, "DE_ADM_TM", "10:30")
                                                    ' Index 1 of the impairment list stores "09" and
                                                    ' reads back as "Cardiac condition".
                                                    CType(Field(f, "DE_IMPAIR")(0), ComboBox).SelectedIndex = 1
                                                    ' Friends on, then Family on and off again, leaves
                                                    ' only Friends; IRF22 is stored as "001".
                                                    Choose(f, "IRF22", "Friends")
                                                    Choose(f, "IRF22", "Family")
                                                    Choose(f, "IRF22", "Family")
                                                    ' The screen change is queued so it runs after this
                                                    ' step has been counted; index 2 is "3. Status".
                                                    Later(f, Sub() CType(Ctl(f, "cmbgoto"), ComboBox).SelectedIndex = 2)
                                                End Sub),
                       OnScreen("3. Status", Sub(f)
                                                 Type(f, "IRF30", "12")
                                                 Press(f, "cmdnext")
                                             End Sub),
                       OnScreen("4. Discharge", Sub(f)
                                                    ' The two-line remark is expected back byte for
                                                    ' byte, with its CR LF, from both the store and the
                                                    ' screen.
                                                    Type(f, "DE_REMARK", "Went home." & vbCrLf & "Walks alone.")
                                                    ' A '*' key on IRF20A's third control clears the
                                                    ' field; the stored value goes from '51' to "" and
                                                    ' no option is checked afterwards.
                                                    Key(Field(f, "IRF20A")(2), "OnKeyPress", New KeyPressEventArgs("*"c))
                                                    Press(f, "cmdcancel")
                                                End Sub),
                       Open(False),
                       OnScreen("1. Identification", Sub(f)
                                                         shown.AddRange({Field(f, "IRF4")(0).Text, String.Join(",", Checked(f, "IRF8"))})
                                                         ' Each number is read with its label, matched by
                                                         ' Tag, so the list shows that the patient numbers
                                                         ' copied by WithAssessment reach the screen.
                                                         shown.AddRange({"IRF2", "IRF3", "IRF5B", "IRF7"}.Select(Function(n) All(f).OfType(Of Label)().First(Function(l) CStr(l.Tag) = n).Text & " " & Field(f, n)(0).Text))
                                                         Press(f, "cmdnext")
                                                     End Sub),
                       OnScreen("2. Admission", Sub(f)
                                                    shown.AddRange({Field(f, "IRF12")(0).Text, Field(f, "DE_ADM_TM")(0).Text, Field(f, "DE_IMPAIR")(0).Text, String.Join(",", Checked(f, "IRF22"))})
                                                    ' Index 3 goes straight to "4. Discharge", skipping
                                                    ' Status.
                                                    Later(f, Sub() CType(Ctl(f, "cmbgoto"), ComboBox).SelectedIndex = 3)
                                                End Sub),
                       OnScreen("4. Discharge", Sub(f)
                                                    shown.AddRange({Field(f, "DE_REMARK")(0).Text, String.Join(",", Checked(f, "IRF20A"))})
                                                    Press(f, "cmdcancel")
                                                End Sub))
        Assert.Equal({"The patient information has changed.  Update the assessment?"}, said) ' the name and sex differ from the patient's now
        Assert.Equal({"BETH", "1", "01/10/2024", "10:30", "09", "001", "12", "Went home." & vbCrLf & "Walks alone.", ""},
                     {"IRF4", "IRF8", "IRF12", "DE_ADM_TM", "DE_IMPAIR", "IRF22", "IRF30", "DE_REMARK", "IRF20A"}.Select(Function(c) Stored(dir, c)))
        Assert.Equal({"BETH", "Male", "Medicare number MC100", "Medicaid number MD2001", "Patient ID number PID100", "Social security number 111223333",
                      "01/10/2024", "10:30", "Cardiac condition", "Friends", "Went home." & vbCrLf & "Walks alone.", ""}, shown)
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AnswersSkipClearAndDeriveOtherFields()
        Dim dir = WithAssessment("DE_PAIN = '1', DE_PAIN_SC = '5', IRF20B = '02'")
        Dim seen As New List(Of String)
        ' Gives the field's first control text, with " (off)" added when that control is disabled,
        ' so an emptied, disabled score reads " (off)".
        Dim score = Function(f As Form, name As String) Field(f, name)(0).Text & If(Field(f, name)(0).Enabled, "", " (off)")
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f) Later(f, Sub() CType(Ctl(f, "cmbgoto"), ComboBox).SelectedIndex = 2)),
                       OnScreen("3. Status", Sub(f)
                                                 seen.Add(score(f, "DE_PAIN_SC"))
                                                 ' Answering No to pain disables the pain score and
                                                 ' empties it: seen goes from "5" to " (off)", and
                                                 ' DE_PAIN_SC is stored as "".
                                                 Choose(f, "DE_PAIN", "No")
                                                 seen.Add(score(f, "DE_PAIN_SC"))
                                                 ' DE_TOTAL follows the scores, 4 after the first and
                                                 ' 4 + 3 = 7 after the second, and it is stored as
                                                 ' "7".
                                                 Type(f, "DE_SCORE1", "4")
                                                 seen.Add(score(f, "DE_TOTAL"))
                                                 Type(f, "DE_SCORE2", "3")
                                                 seen.Add(score(f, "DE_TOTAL"))
                                                 Press(f, "cmdnext")
                                             End Sub),
                       OnScreen("4. Discharge", Sub(f)
                                                    ' Home disables IRF20B with nothing checked; Other
                                                    ' enables it again with its Other option checked,
                                                    ' and both fields are stored as "51".
                                                    Choose(f, "IRF20A", "Home")
                                                    seen.Add(String.Join(",", Checked(f, "IRF20B")) & If(Field(f, "IRF20B")(0).Enabled, "", " (off)"))
                                                    Choose(f, "IRF20A", "Other")
                                                    seen.Add(String.Join(",", Checked(f, "IRF20B")) & If(Field(f, "IRF20B")(0).Enabled, "", " (off)"))
                                                    Press(f, "cmdcancel")
                                                End Sub))
        Assert.True(said.Count = 0, String.Join(" | ", said))
        Assert.Equal({"5", " (off)", "4", "7", " (off)", "Other"}, seen)
        Assert.Equal({"0", "", "4", "3", "7", "51", "51"}, {"DE_PAIN", "DE_PAIN_SC", "DE_SCORE1", "DE_SCORE2", "DE_TOTAL", "IRF20A", "IRF20B"}.Select(Function(c) Stored(dir, c)))
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ValidationShowsMessagesListsTheErrorsAndSetsTheStatus()
        Dim dir = WithAssessment("IRF12 = '01/10/2024', IRF13 = '01/12/2024', IRF20A = '01', IRF21 = '401.9', IRF22 = '100', IRF40 = '01/20/2024'")
        Dim seen As New List(Of String), errors As String() = Nothing, status As String = Nothing
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f)
                                                         ' Too few digits: the message "Please enter all
                                                         ' digits for this field." appears, and seen records
                                                         ' whether the box kept the focus and what was stored
                                                         ' then.
                                                         Type(f, "IRF7", "123")
                                                         seen.Add(Field(f, "IRF7")(0).Focused & " " & Stored(dir, "IRF7"))
                                                         Type(f, "IRF7", "123456789")
                                                         Press(f, "cmdnext")
                                                     End Sub),
                       OnScreen("2. Admission", Sub(f)
                                                    ' An assessment date before the admission date
                                                    ' brings up its message and empties the masked box;
                                                    ' the trimmed text is "/  /" and IRF13 is stored as
                                                    ' "".
                                                    Type(f, "IRF13", "01/05/2024")
                                                    seen.Add(Field(f, "IRF13")(0).Focused & " " & Trim(Field(f, "IRF13")(0).Text) & " " & Stored(dir, "IRF13"))
                                                    Type(f, "IRF13", "01/12/2024")
                                                    ' OK on screen 2 checks the whole assessment; the
                                                    ' missing IRF30 on screen 3 is listed in the
                                                    ' frmmessage dialog, read by the next step.
                                                    Press(f, "cmdok")
                                                End Sub),
                       OnDialog(Of frmmessage)(Sub(f)
                                                   errors = CType(Ctl(f, "ListBox1"), ListBox).Items.Cast(Of Object)().Select(Function(e) e.ToString()).ToArray()
                                                   ' Closing the error list lands on screen 3 with the
                                                   ' focus on the field in error, IRF30.
                                                   Press(f, "Button1")
                                               End Sub),
                       OnScreen("3. Status", Sub(f)
                                                 seen.Add(CStr(f.ActiveControl.Tag))
                                                 Type(f, "IRF30", "10")
                                                 ' With IRF30 filled in, OK reaches frmActionReason,
                                                 ' and the next step records its enabled options.
                                                 Press(f, "cmdok")
                                             End Sub),
                       OnDialog(Of frmActionReason)(Sub(f)
                                                        seen.Add(String.Join(",", All(f).OfType(Of RadioButton)().Where(Function(b) b.Enabled).Select(Function(b) b.Text.Trim())))
                                                        ' This choice is stored as ACTIONRS "1" with
                                                        ' ADM_COMP "Y", and the main window then lists the
                                                        ' status "Adm complete".
                                                        CType(Ctl(f, "RB3Actionrs"), RadioButton).Checked = True
                                                        Press(f, "ButtonOK")
                                                    End Sub),
                       Listed(Sub(s) status = s))
        Assert.Equal({"Please enter all digits for this field.", "The assessment reference date cannot be before the admission date."}, said)
        Assert.Equal({"True 123", "True /  / ", "IRF30", "Admission completed,Case in active use"}, seen)
        Assert.Equal({"ERROR:  A value is required for this field. (30.Days of therapy) "}, errors)
        Assert.Equal("Adm complete", status)
        Assert.Equal({"123456789", "01/12/2024", "10", "1", "Y", ""}, {"IRF7", "IRF13", "IRF30", "ACTIONRS", "ADM_COMP", "ISINUSE"}.Select(Function(c) Stored(dir, c)))
        ' The right side of a rule such as "IRF13-IRF12 < -1" is the number itself, not the days between two fields.
        Assert.Equal("-1", ProgramSession.Run("Inference", "GetRightSideValue", New Collection, "-1", 7, False, "", False, "", ""))
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TheIcd9PickerFindsPicksAndClearsACode()
        Dim dir = WithAssessment("")
        Dim seen As New List(Of String), found As String() = Nothing
        Dim diagnosis = Sub(f As Form) seen.Add(Field(f, "IRF21")(1).Text & "|" & Stored(dir, "IRF21"))
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f) Press(f, "cmdnext")),
                       OnScreen("2. Admission", Sub(f) Click(f, Field(f, "IRF21")(0))),
                       OnDialog(Of frmICD9)(Sub(f) Later(f, Sub() Ctl(f, "txtICD9Desc").Text = "ZZZ")),
                       OnDialog(Of frmICD9)(Sub(f)
                                                Ctl(f, "txtICD9Desc").Text = ""
                                                Dim code = Ctl(f, "MaskedTextBox1")
                                                ' Key-up events are raised around setting the text,
                                                ' and the list is read afterwards; the expected list
                                                ' holds one entry with the code and description
                                                ' separated by a tab.
                                                Key(code, "OnKeyUp", New KeyEventArgs(Keys.Home))
                                                code.Text = "40"
                                                Key(code, "OnKeyUp", New KeyEventArgs(Keys.D0))
                                                Dim list = CType(Ctl(f, "lbICD9"), ListBox)
                                                found = list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
                                                ' Choosing the first entry and OK fills IRF21 with
                                                ' "(401.9) HYPERTENSION NOS" and stores "401.9".
                                                list.SelectedIndex = 0
                                                Press(f, "ButtonOK")
                                            End Sub),
                       OnScreen("2. Admission", Sub(f)
                                                    diagnosis(f)
                                                    Click(f, Field(f, "IRF21")(0))
                                                End Sub),
                       OnDialog(Of frmICD9)(Sub(f) Press(f, "btnClearValue")),
                       OnScreen("2. Admission", Sub(f)
                                                    diagnosis(f)
                                                    Press(f, "cmdcancel")
                                                End Sub))
        Assert.Equal({"No ICD-9 descriptions matched the search text ZZZ"}, said)
        Assert.Equal({"401.9" & vbTab & "HYPERTENSION NOS"}, found)
        Assert.Equal({"(401.9) HYPERTENSION NOS|401.9", "|"}, seen)
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub HelpOnAFieldAndTheEditMenuOfADateBox()
        Dim dir = WithAssessment("IRF12 = '01/10/2024'")
        Dim help As String() = Nothing, menu As String() = Nothing, copied As String = Nothing, edited As New List(Of String)
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f) Press(f, "cmdnext")),
                       OnScreen("2. Admission", Sub(f)
                                                    Field(f, "IRF12")(0).Focus()
                                                    ' Help is opened through Later because it shows
                                                    ' frmVarHelp as a dialog; its help is for the
                                                    ' focused IRF12, titled "Help - Admission date".
                                                    Later(f, Sub() f.Menu.MenuItems(1).MenuItems(0).PerformClick()) ' Help on this item (F1)
                                                End Sub),
                       OnDialog(Of frmVarHelp)(Sub(f)
                                                   help = {f.Text, Ctl(f, "txtHelp").Text}
                                                   Press(f, "cmdOK")
                                               End Sub),
                       OnScreen("2. Admission", Sub(f)
                                                    Dim admitted = CType(Field(f, "IRF12")(0), MaskedTextBox)
                                                    ' The menu indexes used below follow this expected
                                                    ' order: 1 Cut, 2 Copy, 3 Paste.
                                                    menu = admitted.ContextMenu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray()
                                                    ' The clipboard is cleared first, so copied can only
                                                    ' come from this Copy.
                                                    Clipboard.Clear()
                                                    admitted.Focus()
                                                    admitted.SelectAll()
                                                    admitted.ContextMenu.MenuItems(2).PerformClick() ' Copy
                                                    copied = Clipboard.GetText()
                                                    ' Three characters in comes after the first two
                                                    ' digits and the slash. Cut puts the two digits
                                                    ' there on the clipboard ("10"), and the digits
                                                    ' after them move left into the gap.
                                                    admitted.Select(3, 2)
                                                    admitted.ContextMenu.MenuItems(1).PerformClick() ' Cut
                                                    edited.Add(admitted.Text & "|" & Clipboard.GetText())
                                                    ' With an empty selection at the same place, Paste
                                                    ' puts the two digits back and the text is whole
                                                    ' again.
                                                    admitted.Select(3, 0)
                                                    admitted.ContextMenu.MenuItems(3).PerformClick() ' Paste it back
                                                    edited.Add(admitted.Text)
                                                    ' Pasting over the first two characters puts 10 in
                                                    ' the month. Leaving the box stores the changed
                                                    ' date, and Stored confirms it.
                                                    admitted.Select(0, 2)
                                                    admitted.ContextMenu.MenuItems(3).PerformClick() ' Paste over the month
                                                    f.SelectNextControl(admitted, True, True, True, True)
                                                    edited.Add(Stored(dir, "IRF12"))
                                                    Press(f, "cmdcancel")
                                                End Sub))
        Assert.True(said.Count = 0, String.Join(" | ", said))
        Assert.Equal({"Help - Admission date", "Date the patient was admitted."}, help)
        Assert.Equal({"Undo", "Cut", "Copy", "Paste", "Delete"}, menu)
        Assert.Equal("01/10/2024", copied)
        Assert.Equal({"01/20/24|10", "01/10/2024", "10/10/2024"}, edited)
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub NextBackAndTheScreenListMoveBetweenScreens()
        Dim dir = WithAssessment("")
        Dim seen As New List(Of String)
        ' Each visit logs the title with " <" when Back is on and " >" when Next is on; the first
        ' screen has no Back and the last no Next.
        Dim visit = Function(title As String, act As Action(Of frmDataEntry)) OnScreen(title, Sub(f)
                                                                                                 seen.Add(title & If(Ctl(f, "cmdprev").Enabled, " <", "") & If(Ctl(f, "cmdnext").Enabled, " >", ""))
                                                                                                 act(f)
                                                                                             End Sub)
        Dim said = Run(dir, Open(False),
                       visit("1. Identification", Sub(f) Press(f, "cmdnext")),
                       visit("2. Admission", Sub(f) Press(f, "cmdprev")),
                       visit("1. Identification", Sub(f) Later(f, Sub() CType(Ctl(f, "cmbgoto"), ComboBox).SelectedIndex = 3)),
                       visit("4. Discharge", Sub(f) Press(f, "cmdcancel")))
        Assert.True(said.Count = 0, String.Join(" | ", said))
        Assert.Equal({"1. Identification >", "2. Admission < >", "1. Identification >", "4. Discharge <"}, seen)
        IO.Directory.Delete(dir, True)
    End Sub

    ' FENTAVEL starts data entry without a password (it passes False), so the screen's Lock item stays off. There is no
    ' printer here: the screen is handed to printing, which answers so.
    <Fact>
    Public Sub PrintTheScreenAndLockIt()
        Dim dir = WithAssessment("")
        Dim printed As String = Nothing, started As Integer, locked As Boolean
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f) Later(f, Sub() f.Menu.MenuItems(0).MenuItems(0).PerformClick())), ' Print screen...
                       Function(f) ' the print dialog
                           ' The print dialog is matched as any top window that is not a
                           ' data-entry screen, since its form type is not named here.
                           If TypeOf f Is frmDataEntry Then Return False
                           ' The dialog window keeps its PrintDialog in a non-public field named
                           ' owner, read by reflection to reach the document being printed.
                           Dim doc = CType(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), PrintDialog).Document
                           printed = doc.DocumentName
                           ' BeginPrint is expected exactly once, even though the print then fails
                           ' with the no-printer message.
                           AddHandler doc.BeginPrint, Sub(o, e) started += 1
                           Click(f, All(f).OfType(Of Button)().First(Function(b) b.Text = "OK"))
                           Return True
                       End Function,
                       OnScreen("1. Identification", Sub(f) Later(f, Sub() f.Menu.MenuItems(0).MenuItems(1).PerformClick())), ' Lock screen
                       OnDialog(Of frmsecure)(Sub(f)
                                                  locked = Not Application.OpenForms.OfType(Of frmDataEntry)().Any(Function(d) d.Visible)
                                                  ' A wrong password brings up "The password is not
                                                  ' correct.", and a frmsecure is expected for the
                                                  ' next step.
                                                  Ctl(f, "txtPassword").Text = "wrong"
                                                  Press(f, "cmdOK")
                                              End Sub),
                       OnDialog(Of frmsecure)(Sub(f)
                                                  Ctl(f, "txtPassword").Text = "False" ' the password basAssessment gives
                                                  Press(f, "cmdOK")
                                              End Sub),
                       OnScreen("1. Identification", Sub(f) Press(f, "cmdcancel")))
        Assert.Equal({"The screen could not be printed: No printers are installed.", "The password is not correct."}, said)
        Assert.Equal("1. Identification", printed) ' the screen's title
        Assert.Equal(1, started)
        Assert.True(locked)
        Assert.Equal("", Stored(dir, "ISINUSE"))
        IO.Directory.Delete(dir, True)
    End Sub

    ' Leaving with Cancel (OK: ValidationShowsMessagesListsTheErrorsAndSetsTheStatus) runs the save rules of the screen left.
    <Fact>
    Public Sub CancelRunsTheExitRulesReleasesTheAssessmentAndShowsItsStatus()
        Dim dir = WithAssessment("IRF20A = '51'")
        Dim before As String = Nothing, status As String = Nothing
        Dim said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f) Later(f, Sub() CType(Ctl(f, "cmbgoto"), ComboBox).SelectedIndex = 3)),
                       OnScreen("4. Discharge", Sub(f)
                                                    ' Before leaving, IRF20B is still empty and ISINUSE
                                                    ' is "*", so the values checked after Cancel come
                                                    ' from the exit.
                                                    before = Stored(dir, "IRF20B") & "|" & Stored(dir, "ISINUSE")
                                                    Press(f, "cmdcancel")
                                                End Sub),
                       Listed(Sub(s) status = s))
        Assert.True(said.Count = 0, String.Join(" | ", said))
        Assert.Equal("|*", before)
        Assert.Equal("In Use", status)
        ' After Cancel, IRF20B has been derived as "51" from IRF20A, the in-use mark is cleared,
        ' and IRFSYSDT holds the current date as MM/dd/yyyy.
        Assert.Equal({"51", "", Format(Now, "MM/dd/yyyy")}, {"IRF20B", "ISINUSE", "IRFSYSDT"}.Select(Function(c) Stored(dir, c)))
        IO.Directory.Delete(dir, True)
    End Sub

    ' With the SAPI setting on, the voice (made here as basMain makes it) speaks each field that gets the focus; with
    ' VerticalDE on, the fields stand in one column.
    <Fact>
    Public Sub SpeechAndTheVerticalLayout()
        Dim dir = WithAssessment("")
        ' before keeps the real console writer so the Finally can put it back; spoken collects
        ' what is written while the run lasts.
        Dim spoken As New IO.StringWriter, before = Console.Out, column As String = Nothing, said As List(Of String)
        Settings.Item("SAPI") = True
        Settings.Item("VerticalDE") = True
        SetField("PublicDeclares", "Voice", New SpeechLib.SpVoice)
        Console.SetOut(spoken)
        Try
            said = Run(dir, Open(False),
                       OnScreen("1. Identification", Sub(f)
                                                         ' In the vertical layout these four fields share one
                                                         ' left edge, expected at 10 each.
                                                         column = String.Join(",", {"IRF4", "IRF5A", "IRF5B", "IRF3"}.Select(Function(n) Field(f, n)(0).Left))
                                                         ' Each focus is expected to give one spoken line,
                                                         ' the field's label and its value, such as "First
                                                         ' name, ANN".
                                                         Field(f, "IRF4")(0).Focus()
                                                         Field(f, "IRF8")(0).Focus()
                                                         Press(f, "cmdcancel")
                                                     End Sub))
        Finally
            ' Restoring the console, the voice and both settings, then saving the settings, stops
            ' this test's state from reaching later tests even when the run throws.
            Console.SetOut(before)
            SetField("PublicDeclares", "Voice", Nothing)
            Settings.Item("SAPI") = False
            Settings.Item("VerticalDE") = False
            Settings.Save()
        End Try
        Assert.True(said.Count = 0, String.Join(" | ", said))
        Assert.Equal({"First name, ANN", "Sex, Female"}, spoken.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal("10,10,10,10", column)
        IO.Directory.Delete(dir, True)
    End Sub

End Class
