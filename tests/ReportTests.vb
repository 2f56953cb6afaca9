Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FENTAVEL

' The reports and printing of the main window, as a user does them: the administrator signs in, selects the test
' patient's assessment and uses Print Report, View / Print Reports, Print Forms or Print Assessment(s) From File; the
' viewer's menu, the file dialogs and the message boxes are answered as a user would.
Public Class ReportTests

    ''' <summary>
    ''' Full path of the program every script written by UseReader runs: four folders up from the
    ''' test binaries, then stubs/Acrobat; GetFullPath resolves the ".." parts.
    ''' </summary>
    Private Shared ReadOnly StandIn As String = Path.GetFullPath(Path.Combine(BinFolder, "../../../../stubs/Acrobat/ACRORD32.EXE"))

    ' A data folder holding an assessment of the test patient with values on each screen and its export record; the
    ' reports are written to it.
    Private Shared Function AssessmentFolder() As String
        Dim dir = DataFolder()
        ' The ? is bound to DataRecord(), so IRFEXPRT holds a whole export line for the
        ' assessment. QID '1-1' gives the XML report its file name, and DE_REMARK is the text that
        ' every export is checked for. ExportAndFormPrintingSayWhatTheyCannotDo changes ACTIONRS
        ' to '1' and then hears the incomplete-assessment warning.
        Sql(dir & "IRF.MDB", "INSERT INTO IRF (QID, REC_ID, CORR_NUM, ACTIONRS, ABSTDATE, IRFSYSDT, REVTIME, IRF1A, IRF1B, IRF4, IRF5A, IRF5B, " &
            "IRF8, IRF20A, IRF22, DE_IMPAIR, DE_PAIN, DE_REMARK, IRFEXPRT) VALUES ('1-1', 'B2', '00', '3', '01/20/2024', '01/04/2024', '10:15', " &
            "'GENERAL HOSPITAL', '1234567890', 'JANE', 'EXAMPLE', 'PC0001', '2', '01', '010', '08', '1', 'Walks with a cane', ?)", DataRecord())
        ' Reports are saved under ReportPath, so this puts every written report inside dir, which
        ' each test deletes at its end.
        Settings.Item("ReportPath") = dir
        Return dir
    End Function

    ' Signs in, selects the assessment and takes the steps in turn, one a timer tick, each again until it returns True;
    ' then logs off and closes the login window, which ends the program. Returns the message boxes' texts.
    Private Shared Function Session(ByVal dir As String, ByVal answer As Func(Of String, String), ByVal ParamArray steps() As Func(Of frmMain, Boolean)) As List(Of String)
        ' stage runs -2 (waiting for login), -1 (signed in, waiting for the main window), 0 to
        ' steps.Length-1 (the steps), steps.Length (log off), steps.Length+1 (waiting for the
        ' login window again) and ends at steps.Length+2; for two steps that is -2, -1, 0, 1, 2,
        ' 3, 4.
        Dim stage = -2
        ' The callback gets whichever of the login and main windows is present and Nothing for the
        ' other, so each branch tests for the window it needs.
        Dim said = RunMain(dir, Sub(login, main)
                                    If stage = -2 AndAlso login IsNot Nothing Then
                                        stage = -1
                                        SignIn(login, "admin", "admin123")
                                    ElseIf stage = -1 AndAlso main IsNot Nothing Then
                                        stage = 0
                                        ' This relies on the test patient and its one assessment
                                        ' being the first items of their lists.
                                        main.patientDBList.Items(0).Selected = True
                                        main.assDBList.Items(0).Selected = True
                                    ElseIf stage >= 0 AndAlso stage < steps.Length AndAlso main IsNot Nothing Then
                                        ' A step that returns False is called again on the next
                                        ' tick, and stage moves on only when it returns True, so a
                                        ' step can wait for a window or a file.
                                        If steps(stage)(main) Then stage += 1
                                    ElseIf stage = steps.Length AndAlso main IsNot Nothing Then
                                        stage += 1
                                        Click(main, main.logOff)
                                    ElseIf stage = steps.Length + 1 AndAlso login IsNot Nothing AndAlso main Is Nothing Then
                                        stage += 1
                                        Click(login, Ctl(login, "btnCancel"))
                                    End If
                                End Sub, answer)
        ' If the program ended before every stage was reached, stage is below steps.Length + 2 and
        ' this fails.
        Assert.Equal(steps.Length + 2, stage)
        Return said
    End Function

    ''' <summary>
    ''' Always True, so a step that only clicks counts as done on its first tick.
    ''' </summary>
    Private Shared Function Press(ByVal f As Form, ByVal item As Object) As Boolean
        Click(f, item)
        Return True
    End Function

    Private Shared Function Shown(Of T As Form)() As T
        ' The first visible open form of type T, or Nothing; hidden instances are skipped.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ' Every item of a menu, at any depth.
    Private Shared Function AllItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        ' Depth-first: each item comes before its own drop-down items, and items without a
        ' drop-down add only themselves.
        Return items.Cast(Of ToolStripItem)().SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, AllItems(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ' Picks a command of the shown viewer's menu; False while no viewer is shown.
    Private Shared Function Use(ByVal name As String) As Boolean
        Dim v = Shown(Of frmAR3Viewer)()
        ' First throws when no item has that name, so a misspelled command fails the test instead
        ' of being retried.
        Return v IsNot Nothing AndAlso Press(v, AllItems(CType(Ctl(v, "MenuStrip1"), MenuStrip).Items).First(Function(i) i.Name = name))
    End Function

    ' Picks a report from the menu View / Print Reports shows; False before it is shown.
    Private Shared Function Choose(ByVal main As frmMain, ByVal text As String) As Boolean
        ' reportMenu is a private field of frmMain, so it is read by reflection.
        Dim menu = CType(GetType(frmMain).GetField("reportMenu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), ContextMenuStrip)
        If menu Is Nothing OrElse Not menu.Visible Then Return False
        menu.Close()
        ' Items are matched on their raw Text, & mnemonic marker included, which is why callers
        ' pass names such as "&Form Report".
        Return Press(main, AllItems(menu.Items).First(Function(i) i.Text = text))
    End Function

    ' The text the shown viewer shows (Nothing while none is shown), then its Exit.
    Private Shared Function ViewerText() As String
        Dim v = Shown(Of frmAR3Viewer)()
        If v Is Nothing Then Return Nothing
        ' The text is taken from the first child control of Viewer1; assigning the function name
        ' sets the result before Exit runs.
        ViewerText = Ctl(v, "Viewer1").Controls(0).Text
        ' Exit closes the viewer, which later steps wait for before they open another.
        Use("ExitToolStripMenuItem")
    End Function

    ' Types the file name into the shown file dialog whose button has that text and presses it; False while none is shown.
    Private Shared Function FileDialog(ByVal button As String, ByVal fileName As String) As Boolean
        ' Only visible modal forms are searched; the button text picks the dialog, "Save" for
        ' exports and "Open" for choosing a file.
        For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Modal)
            Dim ok = All(d).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = button)
            If ok Is Nothing Then Continue For
            ' The name box is the first ComboBox of exactly that type (not a derived one) in
            ' DropDown style; First throws if there is none.
            All(d).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
            ok.PerformClick()
            Return True
        Next
        Return False
    End Function

    ' Sets the program's Acrobat Reader location to a folder holding the Acrobat stand-in under the names the program
    ' uses, its output added to the file printed, and printing with the reader shown.
    Private Shared Sub UseReader(ByVal dir As String, ByVal printed As String)
        ' The folder ends with "/" so that the file names can be appended to it.
        Dim folder = Directory.CreateDirectory(dir & "Acrobat").FullName & "/"
        ' Both spellings are written because the script starts with #!/bin/sh, and on a
        ' case-sensitive file system each name needs its own file.
        For Each name In {"ACRORD32.EXE", "AcroRd32.EXE"}
            ' Each script execs the StandIn program with all its arguments and appends its output
            ' to printed, which the tests read back line by line.
            File.WriteAllText(folder & name, "#!/bin/sh" & vbLf & "exec """ & StandIn & """ ""$@"" >> """ & printed & """" & vbLf)
            ' WaitForExit makes the scripts executable before the program can start one.
            Process.Start("chmod", "+x " & folder & name).WaitForExit()
        Next
        Settings.Item("adobeLocation") = folder
        Settings.Item("silentPrinting") = "False"
    End Sub

    ' The forms are printed from the blank form in Application.StartupPath, in a test the test host's folder: it is put
    ' there while act runs.
    Private Shared Sub WithBlankForm(ByVal act As Action)
        ' put is True only when no blank form was there yet, so only a copied form is deleted and
        ' a form already present is kept.
        Dim blank = Path.Combine(Application.StartupPath, "IRFPAIFORM.PDF"), put = Not File.Exists(blank)
        If put Then File.Copy(Path.Combine(BinFolder, "IRFPAIFORM.PDF"), blank)
        Try
            act()
        Finally
            ' Runs even when act throws, so a failed test leaves no copied form behind.
            If put Then File.Delete(blank)
        End Try
    End Sub

    Private Shared Function ReaderDone(ByVal file As String) As Boolean
        ' Output is appended line by line, and "form=" is the last field line checked, so its
        ' presence means the reader has finished; until then the step is retried.
        Return IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Contains("form=")
    End Function

    <Fact>
    Public Sub PrintReportShowsTheDataReportWhichPrintsAndExports()
        Dim dir = AssessmentFolder(), text As String = Nothing
        ' The steps are collected in a list because the five export pairs are added in a loop.
        Dim steps As New List(Of Func(Of frmMain, Boolean)) From {
            Function(main) Press(main, main.printReport_button),
            Function(main) Use("PrintToolStripMenuItem")}
        Dim exports = {"PDFToolStripMenuItem", "HTMLToolStripMenuItem", "RTFToolStripMenuItem", "TextToolStripMenuItem1", "ExcelToolStripMenuItem"}
        Dim names = {"report.pdf", "report.htm", "report.rtf", "report.txt", "report.xls"}
        For i = 0 To 4
            ' n is copied because every lambda would otherwise share the one For variable and see
            ' its final value.
            Dim n = i
            steps.Add(Function(main) Use(exports(n)))
            steps.Add(Function(main) FileDialog("Save", dir & names(n)))
        Next
        steps.Add(Function(main)
                      text = ViewerText()
                      Return text IsNot Nothing
                  End Function)
        Dim said = Session(dir, Nothing, steps.ToArray())
        ' No printers are installed, so Print only reports this error and is still counted as
        ' done; it is the only message of the session.
        Assert.Equal({"Error in Print:  No printers are installed."}, said)
        ' Coded values are shown as words, e.g. IRF8 '2' as Female and DE_PAIN '1' as Yes.
        For Each line In {"DATA REPORT FOR Patient EXAMPLE", "Assessment Reference Date 01/04/2024", "Requested By:                 admin",
                          "Sex                           Female", "Impairment group              Orthopedic condition",
                          "Support                       : Family", "Pain in the last week?        Yes",
                          "Discharged to                 Home", "Remarks                       Walks with a cane"}
            Assert.Contains(line, text)
        Next
        ' All five export formats carry the remark; the HTML export also wraps the text in a pre
        ' block.
        For Each name In names
            Assert.Contains("Walks with a cane", File.ReadAllText(dir & name))
        Next
        Assert.StartsWith("<html><body><pre>", File.ReadAllText(dir & "report.htm"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ViewPrintReportsShowsTheFormHistoryAndPatchReports()
        Dim dir = AssessmentFolder(), texts As New List(Of String)
        ' A PATIENT tracking row by admin, which the patient history report must list.
        Sql(dir & "IRFTRACK.MDB", "INSERT INTO PATIENT VALUES ('1', 1, 1, 'admin', '01/02/2024 09:00:00 AM', 'EXAMPLE')")
        ' A PATCH_HISTORY row, which the patch history report must list.
        Sql(dir & "IRF.MDB", "INSERT INTO PATCH_HISTORY (VERSION, APPLYSTAMP, TARGET, ACTION, USERACTION) VALUES ('2.5', '10/02/2011 08:00:00', 'IRF.MDB', 'Added the VERSION table', 'N/A')")
        Dim steps As New List(Of Func(Of frmMain, Boolean))
        For Each report In {"&Form Report", "Patient", "&Patch History Report"}
            Dim r = report
            ' Waits until the previous viewer has closed before View / Print Reports is pressed
            ' again.
            steps.Add(Function(main) Shown(Of frmAR3Viewer)() Is Nothing AndAlso Press(main, main.ViewPrintReportsBtn))
            steps.Add(Function(main) Choose(main, r))
            steps.Add(Function(main)
                          Dim text = ViewerText()
                          If text IsNot Nothing Then texts.Add(text)
                          Return text IsNot Nothing
                      End Function)
        Next
        ' The three reports raise no message box; texts holds them in the order of the loop.
        Assert.Empty(Session(dir, Nothing, steps.ToArray()))
        For Each line In {"IRF Assessment Form", "Patient: EXAMPLE, JANE   Patient ID: PC0001   SSN: 000000001", "Correction Number: 00",
                          "Sex", "[ ]  Male", "[X]  Female", "Birth date", "01/01/1950", "GENERAL HOSPITAL"}
            Assert.Contains(line, texts(0))
        Next
        Assert.Contains("IRF Patient History Report", texts(1))
        Assert.Contains("01/02/2024 09:00:00 AM PAT_ADD admin    1         EXAMPLE", texts(1))
        Assert.Contains("Version 2.5   Version Date: 10/01/2011   Dictionary Date: 10/01/2011", texts(2))
        Assert.Contains("10/02/2011 08:00:00 IRF.MDB        Added the VERSION table N/A", texts(2))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TheXmlDataReportIsWrittenToTheReportFolder()
        ' heard takes every message except Upgrade, and the answer Nothing leaves each box to its
        ' default.
        Dim dir = AssessmentFolder(), heard As New List(Of String)
        ' The impairment's external list is looked for beside the program (Application.StartupPath), in a test the test
        ' host's folder: the impairment is left empty.
        Sql(dir & "IRF.MDB", "UPDATE IRF SET DE_IMPAIR = NULL")
        Dim said = Session(dir, Function(text)
                                    If text <> Upgrade Then heard.Add(text)
                                    Return Nothing
                                End Function,
                           Function(main) Press(main, main.ViewPrintReportsToolStripMenuItem1),
                           Function(main) Choose(main, "&XML Data Report"),
                           Function(main) heard.Count > 0)
        Assert.Equal({"The XML PBP Data Report for 1-1 has been saved to " & dir & "\PBPXMLData_1-1.xml"}, said)
        ' The file is named from QID '1-1'.
        Dim xml = File.ReadAllText(dir & "PBPXMLData_1-1.xml")
        For Each part In {"<FieldName>ABSTDATE</FieldName>", "<ReptDisplayData>01/20/2024   </ReptDisplayData>", "<ReptHeadr>IDENTIFICATION: 1. IDENTIFICATION</ReptHeadr>",
                          "<FieldName>IRF8</FieldName>", "<ReptDisplayData>Female</ReptDisplayData>", "<ReptRawData>Walks with a cane</ReptRawData>",
                          "<FieldName>pbpver</FieldName>"}
            Assert.Contains(part, xml)
        Next
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PrintFormsHandsTheAssessmentsFdfToTheReader()
        Dim dir = AssessmentFolder(), printed = dir & "printed.txt", said As List(Of String) = Nothing
        UseReader(dir, printed)
        ' The session runs inside WithBlankForm, so the blank form exists for as long as the
        ' program may print.
        WithBlankForm(Sub() said = Session(dir, Nothing, Function(main) Press(main, main.PrintForms_button), Function(main) ReaderDone(printed)))
        Assert.Empty(said)
        ' The FDF is written to a Temp folder under the report folder.
        Dim fdf = File.ReadAllLines(dir & "Temp/ACROIRF.FDF")
        ' The first six lines: the FDF header and the first field, 1A, with its value padded with
        ' spaces.
        Assert.Equal({"%FDF-1.2", "1 0 obj", "<<", "/FDF << /Fields [ ", "<< /T (1A)/V (", "GENERAL HOSPITAL           ) >> "}, fdf.Take(6))
        ' The tenth line from the end names the blank form that the fields fill.
        Assert.Equal(" ] /F (IRFPAIFORM.PDF) >>", fdf(fdf.Length - 10))
        Dim lines = File.ReadAllLines(printed)
        Assert.Equal("Acrobat Reader stand-in: /p " & dir & "/Temp/ACROIRF.FDF", lines(0))
        ' Each expected value is a whole line of the output, padding included.
        For Each field In {"4=JANE        ", "5A=EXAMPLE           ", "5B=PC0001", "8=2", "22A=x", "22B= ", "20A_SS1=0", "20A_SS2=1", "30=10", "form=IRFPAIFORM.PDF"}
            Assert.Contains(field, lines)
        Next
        ' The blank form is copied byte for byte into Temp beside the FDF.
        Assert.Equal(File.ReadAllBytes(Path.Combine(BinFolder, "IRFPAIFORM.PDF")), File.ReadAllBytes(dir & "Temp/IRFPAIFORM.PDF"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PrintFormsWithoutShowingTheReaderGivesItThePrinter()
        Dim dir = AssessmentFolder(), printed = dir & "printed.txt", said As List(Of String) = Nothing
        UseReader(dir, printed)
        ' Restored in Finally, so tests that run later print with the reader shown.
        Settings.Item("silentPrinting") = "True"
        Try
            WithBlankForm(Sub() said = Session(dir, Nothing, Function(main) Press(main, main.PrintForms_button), Function(main) ReaderDone(printed)))
        Finally
            Settings.Item("silentPrinting") = "False"
        End Try
        Assert.Empty(said)
        ' No printer is installed here: the printer name, driver and port are empty.
        Assert.Equal("Acrobat Reader stand-in: /t " & dir & "/Temp/ACROIRF.FDF   ", File.ReadAllLines(printed)(0))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PrintFromFileAsksForEachAssessmentAndCancelStops()
        Dim dir = AssessmentFolder(), printed = dir & "printed.txt", submission = dir & "submission.txt", said As List(Of String) = Nothing
        File.WriteAllLines(submission, {HeaderRecord(), DataRecord(), DataRecord("CORRECTION_NUM=01", "5A=SECOND"), DataRecord("5A=THIRD"), TrailerRecord(3)})
        UseReader(dir, printed)
        WithBlankForm(Sub() said = Session(dir, Function(text) If(text.Contains("SECOND"), "Cancel", If(text.StartsWith("Print the"), "Yes", Nothing)),
                                           Function(main) Press(main, main.printAssessments),
                                           Function(main) Shown(Of frmPrintFromFile)() IsNot Nothing AndAlso Press(main, Ctl(Shown(Of frmPrintFromFile)(), "browseButton")),
                                           Function(main) FileDialog("Open", submission),
                                           Function(main) Press(main, Ctl(Shown(Of frmPrintFromFile)(), "ButtonPrint")),
                                           Function(main) ReaderDone(printed) AndAlso Ctl(Shown(Of frmPrintFromFile)(), "ButtonClose").Enabled AndAlso
                                               Press(main, Ctl(Shown(Of frmPrintFromFile)(), "ButtonClose")),
                                           Function(main) Shown(Of frmPrintFromFile)() Is Nothing))
        Assert.Equal({"Print the Original assessment for EXAMPLE at line 2?", "Print the Modification assessment for SECOND at line 3?",
                      "The print from file process has been cancelled."}, said)
        Dim lines = File.ReadAllLines(printed)
        Assert.Equal({"5A=EXAMPLE           "}, lines.Where(Function(l) l.StartsWith("5A=")))
        ' The records in the file set no 5B, so its field line is empty.
        Assert.Contains("5B=", lines)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub With508TheReportIsSavedAsPdfWhereFrmSpeakPathSays()
        Dim dir = AssessmentFolder(), pdf As String = Nothing, said As List(Of String)
        ' With comp508 on, Print Report asks for a save path in frmSpeakPath instead of opening
        ' the viewer.
        Settings.Item("comp508") = True
        Try
            said = Session(dir, Nothing, Function(main) Press(main, main.printReport_button),
                           Function(main)
                               Dim ask = Shown(Of frmSpeakPath)()
                               If ask Is Nothing Then Return False
                               ' The path the form proposes is kept so that the last step can wait
                               ' for the file.
                               pdf = Ctl(ask, "txtPath").Text
                               Return Press(ask, Ctl(ask, "btnSave"))
                           End Function,
                           Function(main) File.Exists(pdf))
        Finally
            Settings.Item("comp508") = False
            ' Save keeps the reset value in the stored settings as well.
            Settings.Save()
        End Try
        Assert.Empty(said)
        ' The report is saved in dir under IRF_data_report_ plus a stamp made of digits, dashes,
        ' underscores and A, P or M.
        Assert.Matches("^" & dir & "\\IRF_data_report_[-0-9_APM]+\.pdf$", pdf)
        Assert.Contains("DATA REPORT FOR Patient EXAMPLE", File.ReadAllText(pdf))
        Assert.Empty(Application.OpenForms.OfType(Of frmAR3Viewer)())
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ExportAndFormPrintingSayWhatTheyCannotDo()
        Dim dir = AssessmentFolder(), heard As New List(Of String)
        ' ACTIONRS '1' makes form printing warn that the assessment is incomplete.
        Sql(dir & "IRF.MDB", "UPDATE IRF SET ACTIONRS = '1'")
        ' An empty adobeLocation turns form printing off with a message.
        Settings.Item("adobeLocation") = ""
        Dim said = Session(dir, Function(text)
                                    If text <> Upgrade Then heard.Add(text)
                                    Return Nothing
                                End Function,
                           Function(main) Press(main, main.printReport_button),
                           Function(main) Use("TextToolStripMenuItem1"),
                           Function(main) FileDialog("Save", dir & "report.doc"),
                           Function(main) heard.Count = 1 AndAlso Use("ExitToolStripMenuItem"),
                           Function(main) Shown(Of frmAR3Viewer)() Is Nothing AndAlso Press(main, main.PrintForms_button),
                           Function(main) heard.Count = 3)
        Assert.Equal({"You can only save the file in TXT format.  The file must have an extension of TXT.",
                      "Assessment is not complete, printing will proceed with incomplete data.",
                      "Printing disabled; the location of the Acrobat Reader must be specified by the Systems Administrator."}, said)
        ' The refused name wrote no file, and with printing disabled no Temp folder or FDF was
        ' made.
        Assert.False(File.Exists(dir & "report.doc"))
        Assert.False(Directory.Exists(dir & "Temp"))
        Directory.Delete(dir, True)
    End Sub

End Class
