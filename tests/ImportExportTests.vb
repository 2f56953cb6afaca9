Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports FENTAVEL

' Import and export of assessment files from the main window, through frmImport and frmExport as a user opens them.
Public Class ImportExportTests

    ' Signs in as the administrator, then takes the steps in turn: a step gets the main window and the dialog on top
    ' (Nothing when none) on every tick until it returns True. When all are taken and no dialog is open, logs off and
    ' closes the login window. Message boxes are answered as RunMain does (Yes where answerYes says so); their texts are
    ' returned. An exception in a step ends the session and is thrown. Tracking and warnings are off; the list of exports
    ' is a copy in the data folder.
    Private Shared Function Session(ByVal dir As String, ByVal answerYes As Func(Of String, Boolean), ByVal ParamArray steps() As Func(Of frmMain, Form, Boolean)) As List(Of String)
        Dim stage As Integer, done As Integer, failure As Exception = Nothing
        Settings.Item("trackingEnabled") = "False"
        Settings.Item("showWarningMessages") = "False"
        Dim said = RunMain(dir, Sub(login, main)
                                    If stage = 0 AndAlso login IsNot Nothing Then ' sign in
                                        stage = 1
                                        SignIn(login, "admin", "admin123")
                                    ElseIf stage = 1 AndAlso main IsNot Nothing Then
                                        If Not File.Exists(dir & "export.mdb") Then
                                            File.Copy(Path.Combine(BinFolder, "export.mdb"), dir & "export.mdb")
                                            SetField("basModuleShare", "ModuleExportConn", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "export.mdb")
                                        End If
                                        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                                        If top Is main Then top = Nothing
                                        Try
                                            If done < steps.Length Then
                                                If steps(done)(main, top) Then done += 1
                                                Return
                                            ElseIf top IsNot Nothing Then
                                                Return
                                            End If
                                        Catch ex As Exception
                                            failure = ex
                                            Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot main AndAlso TypeOf f IsNot frmLogin).Reverse().ToList().ForEach(Sub(f) f.Close())
                                        End Try
                                        stage = 2
                                        Click(main, main.logOff)
                                    ElseIf stage = 2 AndAlso login IsNot Nothing AndAlso main Is Nothing Then
                                        stage = 3
                                        Click(login, Ctl(login, "btnCancel"))
                                    End If
                                End Sub, If(answerYes Is Nothing, Nothing, New Func(Of String, String)(Function(t) If(answerYes(t), "Yes", Nothing))))
        If failure IsNot Nothing Then Throw New InvalidOperationException("A step of the session failed.", failure)
        Return said
    End Function

    ' A step taken once a dialog of type T is on top (and ready, when that is given).
    Private Shared Function Once(Of T As Form)(ByVal act As Action(Of T), Optional ByVal ready As Func(Of T, Boolean) = Nothing) As Func(Of frmMain, Form, Boolean)
        Return Function(main, top)
                   If TypeOf top IsNot T OrElse (ready IsNot Nothing AndAlso Not ready(top)) Then Return False
                   act(CType(top, T))
                   Return True
               End Function
    End Function

    ' A step taken on the main window, once the one before has run.
    Private Shared Function OnMain(ByVal act As Action(Of frmMain)) As Func(Of frmMain, Form, Boolean)
        Return Function(main, top)
                   main.BeginInvoke(act, main)
                   Return True
               End Function
    End Function

    ' Whether frmImport's run has ended.
    Private Shared Function Idle(ByVal f As frmImport) As Boolean
        Return Not FormField(f, "_BackgroundWorker1").IsBusy AndAlso Ctl(f, "ButtonClose").Enabled
    End Function

    ' An assessment of patient 1 made as the main window's Add Assessment makes it, with the given column values and, when
    ' stored, its record stored as data entry stores it at its end.
    Private Shared Function NewAssessment(ByVal dir As String, ByVal values As String, ByVal stored As Boolean) As String
        Dim args As Object() = {"1", Nothing, Nothing, "00"}
        Run("basAssessment", "InsertAssessmentRecords", args)
        Run("basAssessment", "InitNewAsmt", "1", args(1))
        Sql(dir & "IRF.MDB", "UPDATE IRF SET " & values & " WHERE QID = '" & args(1) & "'")
        If stored Then Program.GetType("IrfPaiValidation.basModuleValidate").GetMethod("ModuleValidate_CaseSaves").Invoke(Nothing,
            {ModuleField("basModuleShare", "ModuleDataConn"), ModuleField("basModuleShare", "ModuleDictConn"), "5", False, "admin", args(1)})
        Return CStr(args(1))
    End Function

    ' The values of an assessment ready for export.
    Private Const Ready As String = "IRF2 = 'PC0001', IRF3 = 'MD2001', IRF8 = '2', IRF11 = '01000', IRF12 = '01/02/2024', IRF13 = '01/04/2024', IRF20A = '01', " &
        "IRF21 = '123.4', IRF22 = '010', IRF30 = '10', IRF40 = '01/20/2024', ACTIONRS = '5'"

    Private Shared Function Items(ByVal list As Control) As String()
        Return CType(list, ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    ' The lines of an error list (frmDiag), which is then closed.
    Private Shared Function Closed(ByVal diag As frmDiag) As String()
        Closed = CType(Ctl(diag, "lstWarnings"), ListBox).Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
        diag.Close()
    End Function

    ' A field of a form that the program keeps private.
    Private Shared Function FormField(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ' Whether frmExport's export has ended (it clears the file name).
    Private Shared Function Written(ByVal f As frmExport) As Boolean
        Return Ctl(f, "TextBox1").Text = ""
    End Function

    ' Selects all assessments listed in frmExport and exports them to IRF.TXT in dir.
    Private Shared Sub ExportAll(ByVal f As frmExport, ByVal dir As String)
        Click(f, Ctl(f, "ButtonSelectAll"))
        Ctl(f, "TextBox2").Text = dir.TrimEnd("/"c)
        Ctl(f, "TextBox1").Text = "IRF.TXT"
        Click(f, Ctl(f, "ButtonExport"))
    End Sub

    ' Job 1: the assessments ready for export are listed and checked; the export writes the file from the one whose
    ' record was stored (the other is reported), marks it exported and lists the file; the list is printed.
    <Fact>
    Public Sub ExportWritesTheSubmissionFileAndMarksTheAssessments()
        Dim dir = DataFolder()
        Dim good As String = Nothing, bad As String = Nothing, started As Integer
        Dim listed, checkShown, previous, exported As String(), printed As String = Nothing
        Dim said = Session(dir, Nothing,
            OnMain(Sub(main)
                       good = NewAssessment(dir, Ready, True)
                       bad = NewAssessment(dir, Ready.Replace("'2'", "'7'").Replace("/2024", "/2025"), False)
                       main.ExportBtn.PerformClick()
                   End Sub),
            Once(Of frmExport)(Sub(f)
                                   listed = Items(Ctl(f, "expList"))
                                   Click(f, Ctl(f, "ButtonSelectAll"))
                                   Click(f, Ctl(f, "ButtonErrChk"))
                               End Sub),
            Once(Of frmDiag)(Sub(f) checkShown = Closed(f)),
            Once(Of frmExport)(Sub(f) ExportAll(f, dir)),
            Once(Of frmExport)(Sub(f)
                                   CType(Ctl(f, "chkPrevExport"), RadioButton).Checked = True
                                   previous = Items(Ctl(f, "lvPrevExp"))
                                   CType(Ctl(f, "lvPrevExp"), ListView).Items(0).Selected = True
                                   exported = Items(Ctl(f, "expList"))
                                   ' there is no printer here: the printing starts and gives no page
                                   AddHandler CType(FormField(f, "_PrintDocument1"), System.Drawing.Printing.PrintDocument).BeginPrint, Sub(o, e) started += 1
                                   Click(f, Ctl(f, "ButtonPrintAsmtList"))
                               End Sub, AddressOf Written),
            Once(Of Form)(Sub(d) Click(d, d.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK")), Function(d) TypeOf d IsNot frmExport), ' the print dialog
            Once(Of frmExport)(Sub(f)
                                   printed = CStr(FormField(f, "PrintTxt"))
                                   f.Close()
                               End Sub))
        Assert.Equal({"The assessment cannot be exported because the submission string is not the correct length (" & bad & " for patient TESTPATIENT)  ",
                      "Export process complete - 1 assessments were exported.  Please submit the file to the National Assessment Collection Database. (IRF.TXT)" &
                      "   NOTE:  There were 1 assessments that were selected but could not be exported."}, said)
        Assert.Equal({"1|ANN TESTPATIENT|" & Format(Now, "MM/dd/yyyy") & "|B1001|Export Ready|" & good,
                      "2|ANN TESTPATIENT|" & Format(Now, "MM/dd/yyyy") & "||Export Ready|" & bad}, listed)
        Assert.Equal({"No errors were found for assessment " & good, "Errors for assessment " & bad & ":" & vbCrLf, "ERROR:  The value is out of range. (7) (8.Sex)"}, checkShown)
        Dim lines = File.ReadAllLines(dir & "IRF.TXT")
        Assert.Equal(3, lines.Length)
        Assert.True(lines.All(Function(l) l.Length = 1258))
        Assert.StartsWith("A21234567890", lines(0))
        Assert.Equal(Left(CStr(Sql(dir & "IRF.MDB", "SELECT IRFEXPRT FROM IRF WHERE QID = '" & good & "'")), 1258), lines(1))
        Assert.Equal(TrailerRecord(3), lines(2))
        Assert.Equal("3", Sql(dir & "IRF.MDB", "SELECT ACTIONRS FROM IRF WHERE QID = '" & good & "'"))
        Assert.Equal("5", Sql(dir & "IRF.MDB", "SELECT ACTIONRS FROM IRF WHERE QID = '" & bad & "'"))
        Assert.Equal({"1|2 assessments|" & dir.TrimEnd("/"c) & "\IRF.TXT|" & Format(Now, "MM/dd/yyyy")}, previous)
        Assert.Equal({"1|ANN TESTPATIENT|" & Format(Now, "MM/dd/yyyy") & "|B1001|Exported|" & good}, exported)
        Assert.Equal("Assessments Available to be included in Export" & vbCrLf & vbCrLf & "Name[ANN TESTPATIENT" & Space(15) & "]" & vbTab &
                     "Date[" & Format(Now, "MM/dd/yyyy") & "]   CMG[B1001]" & vbTab & "QID[" & good & "]", printed)
        Assert.Equal(1, started)
        Directory.Delete(dir, True)
    End Sub

    ' Job 2: a file is checked (the report lists its bad record) and a good one imported: the patient and the assessment
    ' are made and the facility, named otherwise in the header, is updated; a file with a bad record, a line that is no
    ' record and the assessment already imported takes the code's error paths.
    <Fact>
    Public Sub ImportChecksAndImportsAFile()
        Dim dir = DataFolder()
        Settings.Item("ImportPath") = dir
        File.WriteAllLines(dir & "good.txt", {HeaderRecord("FAC_NAME=NEW NAME HOSPITAL"), DataRecord(), TrailerRecord(3)})
        File.WriteAllLines(dir & "bad.txt", {HeaderRecord("FAC_NAME=NEW NAME HOSPITAL"), DataRecord("4=BOB", "8=7"), "B2 short", DataRecord(), TrailerRecord(5)})
        Dim report As String() = Nothing
        Dim import = Function(file As String) Once(Of frmImport)(Sub(f)
                                                                     Ctl(f, "txtLocation").Text = dir & file
                                                                     Click(f, Ctl(f, If(file = "", "ButtonClose", "ButtonImport")))
                                                                 End Sub, AddressOf Idle)
        Dim said = Session(dir, Function(t) t.StartsWith("Facility data is different") OrElse t.EndsWith("Continue?"),
            OnMain(Sub(main) main.ImportBtn.PerformClick()),
            Once(Of frmImport)(Sub(f)
                                   Ctl(f, "txtLocation").Text = dir & "bad.txt"
                                   Click(f, Ctl(f, "ButtonErrChk"))
                               End Sub),
            Once(Of frmDiag)(Sub(f) report = Closed(f)),
            import("good.txt"), import("bad.txt"), import(""))
        Assert.Equal({"Facility data is different than that currently in facility database, update facility database?",
                      "Import complete." & vbCrLf & "Records processed:  3" & vbCrLf & "Records imported:  1",
                      "The data on line 3 is not 1260 in length.  Ignoring.Continue?",
                      "The assessment could not be imported because it is a duplicate assessment.",
                      "Import complete." & vbCrLf & "Records processed:  5" & vbCrLf & "Records imported:  1"}, said)
        Assert.Equal({"Error(s) occurred for an assessment record - Original assessment for EXAMPLE" & Space(11) & " at line 2:",
                      "ERROR:  The value is out of range. (7) (8.Sex)", "The data on line 3 is not 1260 in length.  Ignoring.",
                      "Error check complete.  Records checked:  5"}, report)
        Assert.Equal("NEW NAME HOSPITAL", Sql(dir & "IRF.MDB", "SELECT FAC_NAME FROM FACILITY"))
        ' the new patients, each with the assessment of its record: as imported, or with status 0 for the one in error
        Assert.Equal("JANE EXAMPLE 2 01/01/1950 01000;BOB EXAMPLE 7 01/01/1950 01000",
                     Sql(dir & "IRF.MDB", "SELECT group_concat(IRF4 || ' ' || IRF5A || ' ' || IRF8 || ' ' || IRF6 || ' ' || IRF7, ';') FROM PATIENTS WHERE FU_PATID > '1'"))
        Assert.Equal("2-00001 00 5 01/02/2024 01/04/2024 010 10;3-00001 00 0 01/02/2024 01/04/2024 010 10",
                     Sql(dir & "IRF.MDB", "SELECT group_concat(QID || ' ' || CORR_NUM || ' ' || ACTIONRS || ' ' || IRF12 || ' ' || IRFSYSDT || ' ' || IRF22 || ' ' || IRF30, ';') FROM IRF"))
        Assert.Equal(DataRecord() & vbCrLf, Sql(dir & "IRF.MDB", "SELECT IRFEXPRT FROM IRF WHERE QID = '2-00001'"))
        Directory.Delete(dir, True)
    End Sub

    ' Job 3: an assessment exported to a file is checked without errors and imported again into a data file without
    ' patients: the patient and the assessment come back with the same values.
    <Fact>
    Public Sub AnExportedFileImportsWithTheSameValues()
        Dim dir = DataFolder()
        Session(dir, Nothing,
            OnMain(Sub(main)
                       NewAssessment(dir, Ready, True)
                       main.ExportBtn.PerformClick()
                   End Sub),
            Once(Of frmExport)(Sub(f) ExportAll(f, dir)),
            Once(Of frmExport)(Sub(f) f.Close(), AddressOf Written))
        Dim columns = String.Join(" || '|' || ", LoadedDictionary().IRFPAIVars.Cast(Of IRF_PAI_Validation.clsIRFPAIVar)().Select(Function(v) "ifnull(" & v.fieldname & ", '')").Distinct()) & " || IRFEXPRT"
        Dim exported = Sql(dir & "IRF.MDB", "SELECT " & columns & " FROM IRF")
        Dim patient = Sql(dir & "IRF.MDB", "SELECT IRF4 || IRF5A || IRF6 || IRF7 FROM PATIENTS")

        Dim empty = DataFolder()
        Sql(empty & "IRF.MDB", "DELETE FROM PATIENTS; UPDATE FACILITY SET LAST_PAT_ID = NULL")
        Settings.Item("ImportPath") = empty
        Dim report As String() = Nothing
        Session(empty, Nothing,
            OnMain(Sub(main) main.ImportBtn.PerformClick()),
            Once(Of frmImport)(Sub(f)
                                   Ctl(f, "txtLocation").Text = dir & "IRF.TXT"
                                   Click(f, Ctl(f, "ButtonErrChk"))
                               End Sub),
            Once(Of frmDiag)(Sub(f) report = Closed(f)),
            Once(Of frmImport)(Sub(f) Click(f, Ctl(f, "ButtonImport")), AddressOf Idle),
            Once(Of frmImport)(Sub(f) f.Close(), AddressOf Idle))
        Assert.Equal({"Error check complete.  Records checked:  3"}, report)
        Assert.Equal(exported, Sql(empty & "IRF.MDB", "SELECT " & columns & " FROM IRF"))
        Assert.Equal(patient, Sql(empty & "IRF.MDB", "SELECT IRF4 || IRF5A || IRF6 || IRF7 FROM PATIENTS"))
        Directory.Delete(dir, True)
        Directory.Delete(empty, True)
    End Sub

    ' The correction number of an imported modification: with the option to change it, a modification that has the next
    ' number keeps it and one with another number gets the next; without the option, a wrong number is refused. Each
    ' modification replaces the assessment it corrects.
    <Fact>
    Public Sub ImportedModificationsTakeTheNextCorrectionNumber()
        Dim dir = DataFolder()
        File.WriteAllLines(dir & "a.txt", {HeaderRecord(), DataRecord(), DataRecord("CORRECTION_NUM=01"), DataRecord("CORRECTION_NUM=05", "30=020"), TrailerRecord(5)})
        File.WriteAllLines(dir & "b.txt", {HeaderRecord(), DataRecord("CORRECTION_NUM=07"), TrailerRecord(3)})
        Dim import = Function(file As String, options As String()) Once(Of frmImport)(Sub(f)
                                                                                         For Each c In {"chkExpStatus", "chkCorrNum", "chkWarnMod"}
                                                                                             CType(Ctl(f, c), CheckBox).Checked = options.Contains(c)
                                                                                         Next
                                                                                         Ctl(f, "txtLocation").Text = dir & file
                                                                                         Click(f, Ctl(f, "ButtonImport"))
                                                                                     End Sub, AddressOf Idle)
        Dim said = Session(dir, Nothing,
            OnMain(Sub(main) main.ImportBtn.PerformClick()),
            import("a.txt", {"chkExpStatus", "chkCorrNum"}), import("b.txt", {"chkWarnMod"}),
            Once(Of frmImport)(Sub(f) f.Close(), AddressOf Idle))
        Assert.Equal({"Import complete." & vbCrLf & "Records processed:  5" & vbCrLf & "Records imported:  3",
                      "The modification request could not be processed.  The correction number for the incoming assessment is not the next available correction number.",
                      "Import complete." & vbCrLf & "Records processed:  3" & vbCrLf & "Records imported:  0"}, said)
        ' number, the assessment corrected, whether corrected itself, status, a value, the number in the stored record
        Assert.Equal("2-00001 00 - Y 3 10 00;2-00002 01 2-00001 Y 3 10 01;2-00003 02 2-00002 - 3 20 02",
                     Sql(dir & "IRF.MDB", "SELECT group_concat(QID || ' ' || CORR_NUM || ' ' || ifnull(P_QID, '-') || ' ' || ifnull(CORRECTED, '-') || ' ' || ACTIONRS || ' ' || IRF30 || ' ' || substr(IRFEXPRT, 58, 2), ';') FROM IRF"))
        Directory.Delete(dir, True)
    End Sub

    ' Only a system administrator is offered import and export (the buttons and menu items shown and enabled); a data entry
    ' user is not.
    <Fact>
    Public Sub OnlyTheAdministratorImportsAndExports()
        Dim dir = DataFolder(), offered As New List(Of Boolean)
        Sql(dir & "IRF.MDB", "INSERT INTO EMPLOYEE (LOGNAME, PASSWORD, FULLNAME, TAG) VALUES ('clerk', 'clerk123', 'Data Clerk', 'D;')")
        Dim stage As Integer, users = {"admin", "clerk"}
        RunMain(dir, Sub(login, main)
                         If stage Mod 2 = 0 AndAlso login IsNot Nothing AndAlso main Is Nothing Then
                             If stage = 4 Then Click(login, Ctl(login, "btnCancel")) : Return
                             SignIn(login, users(stage \ 2), users(stage \ 2) & "123")
                         ElseIf stage Mod 2 = 1 AndAlso main IsNot Nothing Then
                             offered.AddRange(New ToolStripItem() {main.ImportBtn, main.ExportBtn, main.menuImport, main.menuExport}.Select(Function(c) c.Available AndAlso c.Enabled))
                             Click(main, main.logOff)
                         Else
                             Return
                         End If
                         stage += 1
                     End Sub)
        Assert.Equal({True, True, True, True, False, False, False, False}, offered)
        Directory.Delete(dir, True)
    End Sub

End Class
