' Shows one report in a viewer form and exports or prints it. Each RunModule…Report method follows
' the same steps: store the report in its own field, record its kind in pubRptType, bind its
' document to Viewer1, run it, and build a default PDF path from ModuleName, the kind and the
' current time. When speech or the comp508 setting is on, the path goes to frmSpeakPath, the PDF
' may be written there, and the form closes without being shown; otherwise the form is centered
' and shown. The menu handlers later read pubRptType and pubdatafile to pick the stored report, so
' a Run method must be called before any menu is used.
Option Strict Off
Option Explicit On

Public Class frmAR3Viewer
    Private PubAppPath As String
    Private pubdatafile As String
    ''' <summary>
    ''' Each Run method sets one of the four tags in the trailing comment, and every menu handler
    ''' switches on it. Before any Run it is Nothing, which matches no Case, so print and export
    ''' then do nothing.
    ''' </summary>
    Private pubRptType As String 'FORM,DATA, HISTORY, PATCH
    ''' <summary>
    ''' Each run sets only the field for its own kind. The other report fields keep whatever they
    ''' held before, possibly Nothing, and are reached only through a matching pubRptType.
    ''' </summary>
    Private pubRpt As ar3DataReport
    Private pubHistRpt As ar3HistoryReport
    Private pubPatchRpt As ar3PatchReport
    Private pubFormRpt As ar3FormReport
    ''' <summary>
    ''' The document is bound to the viewer before Run is called. The On Error handler set just
    ''' below covers everything after it: a failure shows the message and leaves the form in
    ''' whatever state it had reached.
    ''' </summary>
    Public Sub RunModuleFormReport(ByVal rpt As ar3FormReport, ByVal AppPath As String, ByVal HelpFile As String, ByVal landscape As Boolean, ByVal title As String)
        pubFormRpt = rpt
        Dim OK As Boolean
        pubRptType = "FORM"
        On Error GoTo handle
        PubAppPath = AppPath
        Me.Text = title

        Viewer1.Document = rpt.Document

        rpt.Run()
        ' The general date/time text is made usable as a file name by turning slashes and colons
        ' into hyphens and spaces into underscores. Any other character the current culture puts
        ' in that text passes through unchanged, and the part between "_report_" and the extension
        ' depends on the culture.
        Dim filestring1 As String = ModuleName & "_form_report_" & Replace(Replace(Replace(Now.ToString("G"), "/", "-"), " ", "_"), ":", "-")
        Dim filestring As String
        ' Appending vbNullString turns a Nothing setting into an empty string before Trim. A
        ' missing ReportPath and one of only spaces both fall back to the startup folder.
        If Trim(My.Settings.ReportPath & vbNullString) = vbNullString Then
            filestring = Application.StartupPath & "\" & filestring1 & ".pdf"
        Else
            ' Nothing is added between QualifyPath's result and the file name here, so the path
            ' separator must come from QualifyPath.
            filestring = QualifyPath(My.Settings.ReportPath) & filestring1 & ".pdf"
        End If
        ' Kept so that every export menu can propose this name, with its extension swapped.
        pubdatafile = filestring

        ' Or evaluates both operands, so the setting is read even when UsingSAPI is already True.
        If AccessOptions.UsingSAPI Or My.Settings.comp508 Then
            Dim x As New frmSpeakPath
            ' OK must come back False from LoadMe for the PDF to be written to filestring;
            ' otherwise nothing is exported here.
            x.LoadMe(OK, filestring)
            x.Dispose()
            If OK = False Then
                PdfExport1.Export(rpt.Document, filestring)
            End If

            ' Close runs whether or not the export happened, so in this mode the viewer is never
            ' shown.
            Me.Close()

        Else
            CenterForm(Me)
            Me.Show()
        End If
        ' Stops the success path before it falls into the error handler below.
        Exit Sub
handle:
        MsgBox("Error in RunModuleFormReport:  " & Err.Description, MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Same steps as RunModuleFormReport, with pubRpt, the "DATA" tag and "_data_report_" in the
    ''' default file name.
    ''' </summary>
    Public Sub RunModuleDataReport(ByVal rpt As ar3DataReport, ByVal AppPath As String, ByVal HelpFile As String, ByVal landscape As Boolean, ByVal title As String)
        pubRpt = rpt
        Dim OK As Boolean
        pubRptType = "DATA"
        On Error GoTo handle
        PubAppPath = AppPath
        Me.Text = title

        Viewer1.Document = rpt.Document

        rpt.Run()
        Dim filestring1 As String = ModuleName & "_data_report_" & Replace(Replace(Replace(Now.ToString("G"), "/", "-"), " ", "_"), ":", "-")
        Dim filestring As String
        If Trim(My.Settings.ReportPath & vbNullString) = vbNullString Then
            filestring = Application.StartupPath & "\" & filestring1 & ".pdf"
        Else
            filestring = QualifyPath(My.Settings.ReportPath) & filestring1 & ".pdf"
        End If
        pubdatafile = filestring

        If AccessOptions.UsingSAPI Or My.Settings.comp508 Then

            Dim x As New frmSpeakPath
            x.LoadMe(OK, filestring)
            x.Dispose()
            If OK = False Then
                PdfExport1.Export(rpt.Document, filestring)
            End If

            Me.Close()

        Else
            CenterForm(Me)
            Me.Show()
        End If
        Exit Sub
handle:
        MsgBox("Error in RunModuleDataReport:  " & Err.Description, MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Same steps as RunModuleFormReport, with pubHistRpt, the "HISTORY" tag and "_history_report_"
    ''' in the default file name.
    ''' </summary>
    Public Sub RunModuleHistoryReport(ByVal rpt As ar3HistoryReport, ByVal AppPath As String, ByVal HelpFile As String, ByVal landscape As Boolean, ByVal title As String)
        pubHistRpt = rpt
        Dim OK As Boolean
        pubRptType = "HISTORY"
        On Error GoTo handle
        PubAppPath = AppPath
        Me.Text = title

        Viewer1.Document = rpt.Document

        rpt.Run()
        Dim filestring1 As String = ModuleName & "_history_report_" & Replace(Replace(Replace(Now.ToString("G"), "/", "-"), " ", "_"), ":", "-")
        Dim filestring As String
        If Trim(My.Settings.ReportPath & vbNullString) = vbNullString Then
            filestring = Application.StartupPath & "\" & filestring1 & ".pdf"
        Else
            filestring = QualifyPath(My.Settings.ReportPath) & filestring1 & ".pdf"
        End If
        pubdatafile = filestring

        If AccessOptions.UsingSAPI Or My.Settings.comp508 Then
            Dim x As New frmSpeakPath
            x.LoadMe(OK, filestring)
            x.Dispose()
            If OK = False Then
                PdfExport1.Export(rpt.Document, filestring)
            End If

            Me.Close()

        Else
            CenterForm(Me)
            Me.Show()
        End If
        Exit Sub
handle:
        MsgBox("Error in RunModuleHistoryReport:  " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub PDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PDFToolStripMenuItem.Click
        Dim filename As String
        ' Proposes the path built by the last Run method, which already ends in ".pdf".
        SaveFileDialog1.FileName = pubdatafile
        Dim retval As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog
        Select Case retval
            Case Windows.Forms.DialogResult.OK
            Case Else
                Exit Sub
        End Select
        filename = SaveFileDialog1.FileName
        'FIle must be a pdf
        If Trim(filename) = vbNullString Then
            MsgBox("You must enter a file name (and path if applicable) to save the report as.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' InStr finds ".PDF" anywhere in the upper-cased name, so "report.pdf.bak" passes this
        ' test as well as "report.PDF".
        If InStr(UCase(filename), ".PDF") = 0 Then
            MsgBox("You can only save the file in PDF format.  The file must have an extension of PDF.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' GetDirectoryName returns an empty string for a name with no folder part, and
        ' DirectoryExists is False for that, so such a name is turned away here.
        If My.Computer.FileSystem.DirectoryExists(System.IO.Path.GetDirectoryName(filename)) = False Then
            MsgBox("The directory entered does not exist.  Enter a directory that exists.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' These Export calls are outside any On Error handler, unlike Run and Print, so an
        ' exception from them is not caught in this method.
        Select Case pubRptType
            Case "DATA"
                PdfExport1.Export(pubRpt.Document, filename)
            Case "HISTORY"
                PdfExport1.Export(pubHistRpt.Document, filename)
            Case "PATCH"
                PdfExport1.Export(pubPatchRpt.Document, filename)
            Case "FORM"
                PdfExport1.Export(pubFormRpt.Document, filename)
        End Select
    End Sub

    Private Sub HTMLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTMLToolStripMenuItem.Click
        Dim filename As String
        ' Replace is case-sensitive and changes every ".pdf" in the path, including one that
        ' appears in a folder name taken from ReportPath, not only the extension.
        SaveFileDialog1.FileName = Replace(pubdatafile, ".pdf", ".htm")
        Dim retval As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog
        Select Case retval
            Case Windows.Forms.DialogResult.OK
            Case Else
                Exit Sub
        End Select
        filename = SaveFileDialog1.FileName
        'FIle must be a htm or html
        If Trim(filename) = vbNullString Then
            MsgBox("You must enter a file name (and path if applicable) to save the report as.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' ".HTM" also matches ".HTML", so both extensions pass, as the message says.
        If InStr(UCase(filename), ".HTM") = 0 Then
            MsgBox("You can only save the file in HTML format.  The file must have an extension of HTM or HTML.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If My.Computer.FileSystem.DirectoryExists(System.IO.Path.GetDirectoryName(filename)) = False Then
            MsgBox("The directory entered does not exist.  Enter a directory that exists.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Select Case pubRptType
            Case "DATA"
                HtmlExport1.Export(pubRpt.Document, filename)
            Case "HISTORY"
                HtmlExport1.Export(pubHistRpt.Document, filename)
            Case "PATCH"
                HtmlExport1.Export(pubPatchRpt.Document, filename)
            Case "FORM"
                HtmlExport1.Export(pubFormRpt.Document, filename)
        End Select
    End Sub

    Private Sub RTFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RTFToolStripMenuItem.Click
        Dim filename As String
        ' Builds the proposed name the same way as the HTML menu, with ".rtf" in place of ".pdf".
        SaveFileDialog1.FileName = Replace(pubdatafile, ".pdf", ".rtf")
        Dim retval As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog
        Select Case retval
            Case Windows.Forms.DialogResult.OK
            Case Else
                Exit Sub
        End Select
        filename = SaveFileDialog1.FileName
        'FIle must be a RTF
        If Trim(filename) = vbNullString Then
            MsgBox("You must enter a file name (and path if applicable) to save the report as.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Like the PDF test, this accepts ".rtf" in any position and in any letter case.
        If InStr(UCase(filename), ".RTF") = 0 Then
            MsgBox("You can only save the file in RTF format.  The file must have an extension of RTF.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If My.Computer.FileSystem.DirectoryExists(System.IO.Path.GetDirectoryName(filename)) = False Then
            MsgBox("The directory entered does not exist.  Enter a directory that exists.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Select Case pubRptType
            Case "DATA"
                RtfExport1.Export(pubRpt.Document, filename)
            Case "HISTORY"
                RtfExport1.Export(pubHistRpt.Document, filename)
            Case "PATCH"
                RtfExport1.Export(pubPatchRpt.Document, filename)
            Case "FORM"
                RtfExport1.Export(pubFormRpt.Document, filename)
        End Select

    End Sub

    Private Sub TextToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolStripMenuItem1.Click
        Dim filename As String
        ' The default name is derived from pubdatafile, so "x_data_report_….pdf" is proposed as
        ' "x_data_report_….txt".
        SaveFileDialog1.FileName = Replace(pubdatafile, ".pdf", ".txt")
        Dim retval As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog
        Select Case retval
            Case Windows.Forms.DialogResult.OK
            Case Else
                Exit Sub
        End Select
        filename = SaveFileDialog1.FileName
        'FIle must be a TXT
        If Trim(filename) = vbNullString Then
            MsgBox("You must enter a file name (and path if applicable) to save the report as.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' A name such as "notes.txt.old" still passes, because only the presence of ".TXT" is
        ' tested.
        If InStr(UCase(filename), ".TXT") = 0 Then
            MsgBox("You can only save the file in TXT format.  The file must have an extension of TXT.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If My.Computer.FileSystem.DirectoryExists(System.IO.Path.GetDirectoryName(filename)) = False Then
            MsgBox("The directory entered does not exist.  Enter a directory that exists.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Select Case pubRptType
            Case "DATA"
                TextExport1.Export(pubRpt.Document, filename)
            Case "HISTORY"
                TextExport1.Export(pubHistRpt.Document, filename)
            Case "PATCH"
                TextExport1.Export(pubPatchRpt.Document, filename)
            Case "FORM"
                TextExport1.Export(pubFormRpt.Document, filename)
        End Select
    End Sub
    Private Sub ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuItem.Click
        Dim filename As String
        ' Proposes the report name with ".xls"; the check below requires ".XLS" and turns away a
        ' name ending in .xlsx.
        SaveFileDialog1.FileName = Replace(pubdatafile, ".pdf", ".xls")
        Dim retval As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog
        Select Case retval
            Case Windows.Forms.DialogResult.OK
            Case Else
                Exit Sub
        End Select
        filename = SaveFileDialog1.FileName
        'FIle must be a xls
        If Trim(filename) = vbNullString Then
            MsgBox("You must enter a file name (and path if applicable) to save the report as.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Or evaluates both sides. A name containing ".xls" that ends in something other than
        ' ".xlsx", such as "r.xls.bak", still passes.
        If InStr(UCase(filename), ".XLS") = 0 Or UCase(filename).EndsWith(".XLSX") Then
            MsgBox("You can only save the file in XLS format.  The file must have an extension of XLS.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' The directory check runs only after the name checks, so a bad extension is reported
        ' first even when the folder is also missing.
        If My.Computer.FileSystem.DirectoryExists(System.IO.Path.GetDirectoryName(filename)) = False Then
            MsgBox("The directory entered does not exist.  Enter a directory that exists.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Select Case pubRptType
            Case "DATA"
                XlsExport1.Export(pubRpt.Document, filename)
            Case "HISTORY"
                XlsExport1.Export(pubHistRpt.Document, filename)
            Case "PATCH"
                XlsExport1.Export(pubPatchRpt.Document, filename)
            Case "FORM"
                XlsExport1.Export(pubFormRpt.Document, filename)
        End Select
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Closes the viewer form; in the speech or comp508 path the Run methods already close it
    ''' themselves.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sends the stored report's document straight to Print. Any error it raises is caught below
    ''' and shown as a message instead of propagating.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click

        On Error GoTo handle
        Select Case pubRptType
            Case "DATA"
                pubRpt.Document.Print()
            Case "HISTORY"
                pubHistRpt.Document.Print()
            Case "PATCH"
                pubPatchRpt.Document.Print()
            Case "FORM"
                pubFormRpt.Document.Print()
        End Select
        Exit Sub
handle:
        MsgBox("Error in Print:  " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Same steps as RunModuleFormReport, with pubPatchRpt, the "PATCH" tag and "_patch_report_" in
    ''' the default file name.
    ''' </summary>
    Public Sub RunModulePatchReport(ByVal rpt As ar3PatchReport, ByVal AppPath As String, ByVal HelpFile As String, ByVal landscape As Boolean, ByVal title As String)
        pubPatchRpt = rpt
        Dim OK As Boolean
        pubRptType = "PATCH"
        On Error GoTo handle
        PubAppPath = AppPath
        Me.Text = title

        Viewer1.Document = rpt.Document

        rpt.Run()
        ' The same file-name clean-up as in the other Run methods, so patch report names follow
        ' the same pattern.
        Dim filestring1 As String = ModuleName & "_patch_report_" & Replace(Replace(Replace(Now.ToString("G"), "/", "-"), " ", "_"), ":", "-")
        Dim filestring As String
        If Trim(My.Settings.ReportPath & vbNullString) = vbNullString Then
            filestring = Application.StartupPath & "\" & filestring1 & ".pdf"
        Else
            filestring = QualifyPath(My.Settings.ReportPath) & filestring1 & ".pdf"
        End If
        pubdatafile = filestring

        If AccessOptions.UsingSAPI Or My.Settings.comp508 Then
            Dim x As New frmSpeakPath
            x.LoadMe(OK, filestring)
            x.Dispose()
            If OK = False Then
                PdfExport1.Export(rpt.Document, filestring)
            End If

            Me.Close()

        Else
            CenterForm(Me)
            Me.Show()
        End If
        Exit Sub
handle:
        MsgBox("Error in RunModulePatchReport:  " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Handles help requests for the whole form by passing its window handle, narrowed to Int32,
    ''' together with the fixed value 1 to GetGeneralHelp.
    ''' </summary>
    Private Sub frmAR3Viewer_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 1)
    End Sub

End Class
