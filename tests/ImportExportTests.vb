Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports FENTAVEL

' Import and export of assessment files from the main window, through frmImport and frmExport as a user opens them.
Public Class ImportExportTests

    ' Signs in as the administrator, then calls act with the main window and the open dialog on top (Nothing when none) on
    ' every tick until act returns True; then logs off and closes the login window. Message boxes are answered as RunMain
    ' does (Yes where answerYes says so). Returns their texts; an exception in act ends the session and is thrown.
    Private Shared Function Session(ByVal dir As String, ByVal act As Func(Of frmMain, Form, Boolean), Optional ByVal answerYes As Func(Of String, Boolean) = Nothing) As List(Of String)
        Dim stage As Integer, failure As Exception = Nothing
        Dim said = RunMain(dir, Sub(login, main)
                                    If stage = 0 AndAlso login IsNot Nothing Then ' sign in
                                        stage = 1
                                        Ctl(login, "Username").Text = "admin" : Ctl(login, "Password").Text = "admin123" : Click(login, Ctl(login, "btnOK"))
                                    ElseIf stage = 1 AndAlso main IsNot Nothing Then
                                        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                                        Try
                                            If Not act(main, If(top Is main, Nothing, top)) Then Return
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
                                End Sub, answerYes)
        If failure IsNot Nothing Then Throw New InvalidOperationException("The session's step failed.", failure)
        Return said
    End Function

    Private Shared Function Sql(ByVal dir As String, ByVal text As String) As Object
        Using cn As New SqliteConnection("Data Source=" & dir & "IRF.MDB")
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = text
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ' An assessment of patient 1 made as the main window's Add Assessment makes it, with the given column values.
    Private Shared Function NewAssessment(ByVal dir As String, ByVal values As String) As String
        Dim args As Object() = {"1", Nothing, Nothing, "00"}
        Run("basAssessment", "InsertAssessmentRecords", args)
        Run("basAssessment", "InitNewAsmt", "1", args(1))
        Sql(dir, "UPDATE IRF SET " & values & " WHERE QID = '" & args(1) & "'")
        Return CStr(args(1))
    End Function

    Private Shared Function Items(ByVal list As Control) As String()
        Return CType(list, ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    ' The lines of the error list (frmDiag) on top, which is then closed.
    Private Shared Function Closed(ByVal diag As Form) As String()
        Closed = CType(Ctl(diag, "lstWarnings"), ListBox).Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
        diag.Close()
    End Function

    ' The controls of type T within c, at any depth.
    Private Shared Function Inner(Of T As Control)(ByVal c As Control) As IEnumerable(Of T)
        Return c.Controls.OfType(Of T)().Concat(c.Controls.Cast(Of Control)().SelectMany(Function(x) Inner(Of T)(x)))
    End Function

    ' A field of a form that the program keeps private.
    Private Shared Function FormField(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ' Job 1: the assessments ready for export are listed and checked; the export writes the file from the one whose
    ' record was stored (the other is reported), marks it exported and lists the file; the list is printed.
    <Fact>
    Public Sub ExportWritesTheSubmissionFileAndMarksTheAssessments()
        Dim dir = DataFolder()
        Settings.Item("trackingEnabled") = "False"
        Dim stage As Integer, good As String = Nothing, bad As String = Nothing, started As Integer
        Dim listed, checkShown, previous, exported As String(), printed As String = Nothing
        Dim said = Session(dir, Function(main, top)
                                    Select Case stage
                                        Case 0
                                            stage = 1
                                            main.BeginInvoke(New MethodInvoker(
                                                Sub()
                                                    File.Copy(Path.Combine(BinFolder, "export.mdb"), dir & "export.mdb")
                                                    SetField("basModuleShare", "ModuleExportConn", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "export.mdb")
                                                    good = NewAssessment(dir, "IRF2 = 'PC0001', IRF8 = '2', IRF11 = '01000', IRF12 = '01/02/2024', IRF13 = '01/04/2024', " &
                                                        "IRF20A = '01', IRF21 = '123.4', IRF22 = '010', IRF30 = '10', IRF40 = '01/20/2024', ACTIONRS = '5'")
                                                    ' the record is stored as data entry stores it at its end
                                                    Program.GetType("IrfPaiValidation.basModuleValidate").GetMethod("ModuleValidate_CaseSaves").Invoke(Nothing,
                                                        {ModuleField("basModuleShare", "ModuleDataConn"), ModuleField("basModuleShare", "ModuleDictConn"), "5", False, "admin", good})
                                                    bad = NewAssessment(dir, "IRF2 = 'PC0001', IRF8 = '7', IRF11 = '01000', IRF12 = '03/01/2024', IRF13 = '03/02/2024', " &
                                                        "IRF20A = '01', IRF21 = '123.4', IRF22 = '010', IRF30 = '10', IRF40 = '03/20/2024', ACTIONRS = '5'")
                                                    main.ExportBtn.PerformClick()
                                                End Sub))
                                        Case 1
                                            If TypeOf top IsNot frmExport Then Return False
                                            listed = Items(Ctl(top, "expList"))
                                            Click(top, Ctl(top, "ButtonSelectAll"))
                                            Ctl(top, "TextBox2").Text = dir.TrimEnd("/"c)
                                            Ctl(top, "TextBox1").Text = "IRF.TXT"
                                            Click(top, Ctl(top, "ButtonErrChk"))
                                            stage = 2
                                        Case 2
                                            If TypeOf top IsNot frmDiag Then Return False
                                            checkShown = Closed(top)
                                            stage = 3
                                        Case 3
                                            If TypeOf top IsNot frmExport Then Return False
                                            Click(top, Ctl(top, "ButtonExport"))
                                            stage = 4
                                        Case 4
                                            If TypeOf top IsNot frmExport OrElse Ctl(top, "TextBox1").Text <> "" Then Return False
                                            CType(Ctl(top, "chkPrevExport"), RadioButton).Checked = True
                                            previous = Items(Ctl(top, "lvPrevExp"))
                                            CType(Ctl(top, "lvPrevExp"), ListView).Items(0).Selected = True
                                            exported = Items(Ctl(top, "expList"))
                                            ' there is no printer here: the printing starts and gives no page
                                            AddHandler CType(FormField(top, "_PrintDocument1"), System.Drawing.Printing.PrintDocument).BeginPrint, Sub(o, e) started += 1
                                            Click(top, Ctl(top, "ButtonPrintAsmtList"))
                                            stage = 5
                                        Case 5
                                            If TypeOf top Is frmExport Then Return False
                                            Click(top, Inner(Of Button)(top).First(Function(b) b.Text = "OK")) ' the print dialog
                                            stage = 6
                                        Case 6
                                            If TypeOf top IsNot frmExport Then Return False
                                            printed = CStr(FormField(top, "PrintTxt"))
                                            top.Close()
                                            stage = 7
                                        Case 7
                                            Return top Is Nothing
                                    End Select
                                    Return False
                                End Function)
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
        Assert.Equal(Left(CStr(Sql(dir, "SELECT IRFEXPRT FROM IRF WHERE QID = '" & good & "'")), 1258), lines(1))
        Assert.Equal(TrailerRecord(3), lines(2))
        Assert.Equal("3", Sql(dir, "SELECT ACTIONRS FROM IRF WHERE QID = '" & good & "'"))
        Assert.Equal("5", Sql(dir, "SELECT ACTIONRS FROM IRF WHERE QID = '" & bad & "'"))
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
        Settings.Item("trackingEnabled") = "False"
        Settings.Item("ImportPath") = dir
        Settings.Item("showWarningMessages") = "False"
        File.WriteAllLines(dir & "good.txt", {HeaderRecord("FAC_NAME=NEW NAME HOSPITAL"), DataRecord(), TrailerRecord(3)})
        File.WriteAllLines(dir & "bad.txt", {HeaderRecord("FAC_NAME=NEW NAME HOSPITAL"), DataRecord("4=BOB", "8=7"), "B2 short", DataRecord(), TrailerRecord(5)})
        Dim stage As Integer, report As String() = Nothing
        Dim said = Session(dir, Function(main, top)
                                    Select Case stage
                                        Case 0
                                            stage = 1
                                            Click(main, main.ImportBtn)
                                        Case 1
                                            If TypeOf top IsNot frmImport Then Return False
                                            Ctl(top, "txtLocation").Text = dir & "bad.txt"
                                            Click(top, Ctl(top, "ButtonErrChk"))
                                            stage = 2
                                        Case 2
                                            If TypeOf top Is frmDiag Then report = Closed(top) : stage = 3
                                        Case 3, 4, 5
                                            If TypeOf top IsNot frmImport OrElse FormField(top, "_BackgroundWorker1").IsBusy OrElse Not Ctl(top, "ButtonClose").Enabled Then Return False
                                            If stage = 5 Then
                                                top.Close()
                                            Else
                                                Ctl(top, "txtLocation").Text = dir & If(stage = 3, "good.txt", "bad.txt")
                                                Click(top, Ctl(top, "ButtonImport"))
                                            End If
                                            stage += 1
                                        Case 6
                                            Return top Is Nothing
                                    End Select
                                    Return False
                                End Function, Function(t) t.StartsWith("Facility data is different") OrElse t.EndsWith("Continue?"))
        Assert.Equal({"Facility data is different than that currently in facility database, update facility database?",
                      "Import complete." & vbCrLf & "Records processed:  3" & vbCrLf & "Records imported:  1",
                      "The data on line 3 is not 1260 in length.  Ignoring.Continue?",
                      "The assessment could not be imported because it is a duplicate assessment.",
                      "Import complete." & vbCrLf & "Records processed:  5" & vbCrLf & "Records imported:  1"}, said)
        Assert.Equal({"Error(s) occurred for an assessment record - Original assessment for EXAMPLE" & Space(11) & " at line 2:",
                      "ERROR:  The value is out of range. (7) (8.Sex)", "Error check complete.  Records checked:  5"}, report)
        Assert.Equal("NEW NAME HOSPITAL", Sql(dir, "SELECT FAC_NAME FROM FACILITY"))
        ' the new patients, each with the assessment of its record: as imported, or with status 0 for the one in error
        Assert.Equal("JANE EXAMPLE 2 01/01/1950 000000001;BOB EXAMPLE 7 01/01/1950 000000001",
                     Sql(dir, "SELECT group_concat(IRF4 || ' ' || IRF5A || ' ' || IRF8 || ' ' || IRF6 || ' ' || IRF7, ';') FROM PATIENTS WHERE FU_PATID > '1'"))
        Assert.Equal("2-00001 00 5 01/02/2024 01/04/2024 010 10;3-00001 00 0 01/02/2024 01/04/2024 010 10",
                     Sql(dir, "SELECT group_concat(QID || ' ' || CORR_NUM || ' ' || ACTIONRS || ' ' || IRF12 || ' ' || IRFSYSDT || ' ' || IRF22 || ' ' || IRF30, ';') FROM IRF"))
        Assert.Equal(DataRecord() & vbCrLf, Sql(dir, "SELECT IRFEXPRT FROM IRF WHERE QID = '2-00001'"))
        Directory.Delete(dir, True)
    End Sub

End Class
