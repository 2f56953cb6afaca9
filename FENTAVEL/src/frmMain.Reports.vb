Imports System.ComponentModel
Imports System.Data.OleDb

''' <summary>
''' Reports and printing from the main window: the data report of the selected assessment (Print
''' Report), the reports offered by View / Print Reports, the printed forms (Print Forms) and
''' printing from a submission file.
''' </summary>
Partial Public Class frmMain

    ' The reports View / Print Reports offers, made on first use.
    Private reportMenu As ContextMenuStrip

    ''' <summary>
    ''' Runs a report builder on a BackgroundWorker, as the builders' worker and DoWorkEventArgs
    ''' parameters call for, and hands the collection it returns to show on this thread.
    ''' </summary>
    Private Sub RunReportWorker(ByVal build As Func(Of BackgroundWorker, DoWorkEventArgs, Collection), ByVal show As Action(Of Collection))
        ' Progress and cancellation are switched on here so that a builder can report progress
        ' through the worker it is given and check for a cancel request.
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        ' DoWork runs off the UI thread. Whatever build returns is placed in e.Result, which
        ' RunWorkerCompleted reads. An exception thrown inside build arrives there as e.Error
        ' instead.
        AddHandler worker.DoWork, Sub(sender As Object, e As DoWorkEventArgs) e.Result = build(worker, e)
        AddHandler worker.RunWorkerCompleted,
            Sub(sender As Object, e As RunWorkerCompletedEventArgs)
                ' The cursor is restored before either branch runs, so it comes back after a
                ' failure as well as after a success.
                Me.Cursor = Cursors.Default
                ' show is not called when the builder threw, so a display step never sees a
                ' missing result.
                If e.Error IsNot Nothing Then Share.MsgBox(e.Error.Message, MessageBoxIcon.Hand) Else show(e.Result)
            End Sub
        Me.Cursor = Cursors.WaitCursor
        worker.RunWorkerAsync()
    End Sub

    ' The selected assessment's row of the module table.
    Private Function SelectedAssessment() As DataRow
        Dim ds As New DataSet
        Using da As New OleDbDataAdapter
            ' The table name is joined into the SQL from ModuleName, while the qid is bound as a
            ' parameter. Fill opens and closes the new connection by itself.
            da.SelectCommand = New OleDbCommand("SELECT * FROM " & ModuleName & " WHERE qid = ?", New OleDbConnection(ModuleDataConn))
            da.SelectCommand.Parameters.AddWithValue("?", CurrentQID)
            da.Fill(ds, "BASE")
        End Using
        ' If no row has CurrentQID, Rows(0) throws, so this must be called only while an
        ' assessment is selected.
        Return ds.Tables("BASE").Rows(0)
    End Function

    Private Sub printReport_button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles printReport_button.Click
        Dim args As New clsDataReportArgs With {.prn_qids = New String() {CurrentQID}}
        RunReportWorker(Function(w, ev) GenerateModuleDataReports(args, w, ev),
            Sub(rows)
                Dim rpt As New ar3DataReport, viewer As New frmAR3Viewer
                rpt.LoadReportData(ModuleName & " Data Report", vbNullString, CurrentQID, rows)
                viewer.RunModuleDataReport(rpt, My.Settings.DataPath, vbNullString, False, ModuleName & " Data Report")
            End Sub)
    End Sub

    Private Sub ViewPrintReports_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewPrintReportsBtn.Click, ViewPrintReportsToolStripMenuItem1.Click
        ' The menu is built on the first click and reused on later ones. That is why the enabling
        ' loop below runs on every click.
        If reportMenu Is Nothing Then
            reportMenu = New ContextMenuStrip
            reportMenu.Items.Add("&Data Report", Nothing, AddressOf printReport_button_Click)
            reportMenu.Items.Add("&Form Report", Nothing, AddressOf FormReport_Click)
            reportMenu.Items.Add("&XML Data Report", Nothing, AddressOf XMLDataReport_Click)
            Dim history As New ToolStripMenuItem("&History Report")
            For Each objectType As String In New String() {"PATIENT", "ASSESSMENT", "EMPLOYEE", "FACILITY"}
                ' The Tag keeps the upper-case type that HistoryReport_Click switches on, while
                ' the text is shown in proper case, for example "PATIENT" shown as "Patient".
                history.DropDownItems.Add(StrConv(objectType, VbStrConv.ProperCase), Nothing, AddressOf HistoryReport_Click).Tag = objectType
            Next
            reportMenu.Items.Add(history)
            reportMenu.Items.Add("&Patch History Report", Nothing, Sub() RunPatchReport(vbNullString))
        End If
        ' The assessment reports need a selected assessment, as Print Report does.
        For i As Integer = 0 To 2
            ' Items 0 to 2 are the Data, Form and XML reports, in the order they are added above.
            ' Adding a new item ahead of them would change which items this loop enables.
            reportMenu.Items(i).Enabled = printReport_button.Enabled
        Next
        ' The menu opens at the mouse pointer rather than next to the button that was clicked.
        reportMenu.Show(Cursor.Position)
    End Sub

    Private Sub FormReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As DataRow = SelectedAssessment()
        ' Concatenating vbNullString turns a DBNull column into "". For CORR_NUM, exactly "00"
        ' selects IRFSS000, and any other value, blank included, selects IRFSS001.
        Dim args As New clsFormReportArgs With {.ExportString = row("IRFEXPRT") & vbNullString, .FacilityName = row("IRF1A") & vbNullString,
            .FacilityMdcrProvId = row("IRF1B") & vbNullString, .PatientId = row("IRF5B") & vbNullString, .ScreenArr = New String() {"ALL"},
            .CorrNum = row("CORR_NUM") & vbNullString, .ScreensetName = IIf(row("CORR_NUM") & vbNullString = "00", "IRFSS000", "IRFSS001")}
        RunReportWorker(Function(w, ev) GenerateModuleFormReports(args, w, ev),
            Sub(rows)
                Dim header As New Collection, footer As New Collection, rpt As New ar3FormReport, viewer As New frmAR3Viewer
                ' args is captured by the lambda, so the header and footer are built from the same
                ' row values that the builder was given.
                Build_Header(args.ExportString, header, args.CorrNum, args.PatientId)
                Build_Footer(footer, args.FacilityName, args.FacilityMdcrProvId)
                rpt.LoadReportData(ModuleName & " Assessment Form", header, footer, rows)
                viewer.RunModuleFormReport(rpt, My.Settings.DataPath, vbNullString, False, ModuleName & " Form Report")
            End Sub)
    End Sub

    Private Sub XMLDataReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim args As New clsXMLReportArgs With {.SelectedQID = CurrentQID}
        ' A Collection is 1-based, so this message joins the first and second items returned by
        ' GenerateXMLDataReport.
        RunReportWorker(Function(w, ev) GenerateXMLDataReport(args, w, ev), Sub(saved) Share.MsgBox(saved(1) & saved(2), MessageBoxIcon.Information))
    End Sub

    ''' <summary>
    ''' The tracking history of the selected patient or assessment, of the signed-in employee or
    ''' of the current facility; the menu item's Tag names the object type.
    ''' </summary>
    Private Sub HistoryReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is late bound here. Its Tag is the object type that the History submenu item was
        ' given.
        Dim args As New clsHistoryReportArgs With {.ObjectType = sender.Tag}
        Select Case args.ObjectType
            Case "PATIENT"
                args.ObjectIDs = New String() {CurrentPatient}
            Case "ASSESSMENT"
                args.ObjectIDs = New String() {CurrentQID}
            Case "EMPLOYEE"
                args.ObjectIDs = New String() {CurrentUserName}
            Case Else
                ' Case Else covers FACILITY and uses the facility row marked with curfacil = '*'.
                ' If no row is marked, Rows(0) throws.
                args.ObjectIDs = New String() {Transaction.OpenRecordset("SELECT facilityid FROM facility WHERE curfacil = '*'", ModuleDataConn).Tables("BASE").Rows(0)(0) & vbNullString}
        End Select
        ' The title uses the item's shown text, for example ModuleName & " Patient History Report"
        ' for the Patient item.
        Dim title As String = ModuleName & " " & sender.Text & " History Report"
        RunReportWorker(Function(w, ev) GenerateModuleHistoryReports(args, w, ev),
            Sub(rows)
                Dim rpt As New ar3HistoryReport, viewer As New frmAR3Viewer
                ' The header shows one label and value, the first and only ID placed in ObjectIDs
                ' above.
                rpt.LoadReportData(title, New clsHistoryHeader With {.Var1Lbl = sender.Text, .Var1Val = args.ObjectIDs(0)}, rows)
                viewer.RunModuleHistoryReport(rpt, My.Settings.DataPath, vbNullString, False, title)
            End Sub)
    End Sub

    Private Sub PrintForms_button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintForms_button.Click
        PrintIRFPAIForms(CurrentQID)
    End Sub

    Private Sub PrintFromFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles printAssessments.Click, PrintAssessmentsFromFileToolStripMenuItem1.Click
        Dim oFrm As New frmPrintFromFile
        oFrm.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' the dialog returns.
        oFrm.Dispose()
    End Sub

End Class
