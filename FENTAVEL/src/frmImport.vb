''' <summary>
''' Lets the user pick a text file and either import it or only error-check it, running the chosen
''' work on BackgroundWorker1 so the form stays responsive. Each start button validates the path,
''' locks the input controls, changes its own caption to &amp;Cancel and hands the worker a
''' clsImportArgs built from the check boxes. The ReportType field is set before the worker starts,
''' and it tells DoWork which routine to run and RunWorkerCompleted how to finish.
''' RunWorkerCompleted unlocks the controls again and, after an error check, lists each line of
''' ASMTERRS.TXT from the import folder in a frmDiag dialog.
''' </summary>
Public Class frmImport
    ''' <summary>
    ''' Written on the UI thread before RunWorkerAsync, then read by DoWork on the worker thread and
    ''' by RunWorkerCompleted; it holds "IMPORT" or "ERRCHK".
    ''' </summary>
    Dim ReportType As String

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ButtonImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImport.Click
        ' Any runtime error below, such as RunWorkerAsync throwing while the worker is still busy,
        ' jumps to the label at the end and is shown in a message box.
        On Error GoTo ButtonImportClick_Error
        ' The caption doubles as the state flag: "&Import" starts work and "&Cancel" requests a
        ' stop, so these literals must match the captions set elsewhere in this form.
        If ButtonImport.Text = "&Import" Then
            ReportType = "IMPORT"
            ' In VB, comparing a String with Nothing by = is also true for an empty string, so a
            ' blank box lands here.
            If txtLocation.Text = Nothing Then
                Share.MsgBox("Please enter a file path/name.", MessageBoxIcon.Hand)
                txtLocation.Focus()
            Else
                If IO.File.Exists(txtLocation.Text) = False Then
                    Share.MsgBox("The file could not be found. (" & txtLocation.Text & ")", MessageBoxIcon.Hand)
                    txtLocation.Focus()
                Else
                    ' This is a case-insensitive substring match, so a path such as
                    ' C:\x\OLDASMTERRS.TXT is rejected too. ASMTERRS.TXT is the name
                    ' RunWorkerCompleted reads error-check results from.
                    If InStr(UCase(txtLocation.Text), "ASMTERRS.TXT") > 0 Then
                        Share.MsgBox("The file name cannot be ASMTERRS.TXT.  Please rename the file.", MessageBoxIcon.Hand)
                        txtLocation.Focus()
                    Else
                        ' The Import button stays enabled because it becomes the Cancel button.
                        ' The error-check button and Close stay locked until RunWorkerCompleted
                        ' restores them.
                        txtLocation.Enabled = False
                        browseButton.Enabled = False
                        GroupBox1.Enabled = False
                        GroupBox2.Enabled = False
                        chkSkipHeader.Enabled = False
                        chkIgnoreData.Enabled = False
                        ButtonErrChk.Enabled = False
                        ButtonClose.Enabled = False
                        ButtonImport.Text = "&Cancel"

                        Dim import As clsImportArgs = Nothing
                        import = New clsImportArgs

                        With import
                            .ImportFile = Trim(txtLocation.Text)
                            .SkipHeader = chkSkipHeader.Checked
                            .IgnoreData = chkIgnoreData.Checked
                            .WarnNewPat = chkWarnNewPat.Checked
                            .WarnMod = chkWarnMod.Checked
                            .WarnInact = chkWarnInact.Checked
                            .ExpStatus = chkExpStatus.Checked
                            .IncCorrNum = chkCorrNum.Checked
                        End With

                        ' ReportType must already be set at this point, because DoWork reads it to
                        ' choose the routine.
                        BackgroundWorker1.RunWorkerAsync(import)
                        import = Nothing
                    End If
                End If
            End If
        ElseIf ButtonImport.Text = "&Cancel" Then
            ' CancelAsync only sets a request flag, and the running routine must notice it and
            ' stop. Disabling the button blocks a second click until RunWorkerCompleted re-enables
            ' it.
            BackgroundWorker1.CancelAsync()
            ButtonImport.Enabled = False
        End If

        Cursor.Current = Cursors.Default
        Exit Sub

ButtonImportClick_Error:
        Share.MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmImport_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' The form's window handle is narrowed to a 32-bit integer for the help call.
        GetGeneralHelp(Me.Handle.ToInt32, gintGeneralHelpOption.eImportAssessments)
    End Sub

    Private Sub frmImport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Close does not leave this handler, so the saved import path below is still loaded even
        ' when the form is closing.
        If facExists() = False Then
            MessageBox.Show("Please enter facility information prior to importing assessments.", _
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Me.Close()
        End If

        txtLocation.Text = My.Settings.ImportPath
    End Sub

    Private Sub ButtonErrChk_Click(sender As System.Object, e As System.EventArgs) Handles ButtonErrChk.Click
        ' Mirrors the import handler, but locks the Import button instead, since this button
        ' becomes the Cancel button for the check.
        If ButtonErrChk.Text = "&Error Check File" Then
            ReportType = "ERRCHK"
            If txtLocation.Text = Nothing Then
                Share.MsgBox("Please enter a file path/name.", MessageBoxIcon.Hand)
                txtLocation.Focus()
            Else
                If IO.File.Exists(txtLocation.Text) = False Then
                    Share.MsgBox("The file could not be found. (" & txtLocation.Text & ")", MessageBoxIcon.Hand)
                    txtLocation.Focus()
                Else
                    If InStr(UCase(txtLocation.Text), "ASMTERRS.TXT") > 0 Then
                        Share.MsgBox("The file name cannot be ASMTERRS.TXT.  Please rename the file.", MessageBoxIcon.Hand)
                        txtLocation.Focus()
                    Else
                        txtLocation.Enabled = False
                        browseButton.Enabled = False
                        GroupBox1.Enabled = False
                        GroupBox2.Enabled = False
                        chkSkipHeader.Enabled = False
                        chkIgnoreData.Enabled = False
                        ButtonImport.Enabled = False
                        ButtonClose.Enabled = False
                        ButtonErrChk.Text = "&Cancel"

                        Dim import As clsImportArgs = Nothing
                        import = New clsImportArgs

                        With import
                            .ImportFile = Trim(txtLocation.Text)
                            .SkipHeader = chkSkipHeader.Checked
                            .IgnoreData = chkIgnoreData.Checked
                            .WarnNewPat = chkWarnNewPat.Checked
                            .WarnMod = chkWarnMod.Checked
                            .WarnInact = chkWarnInact.Checked
                            .ExpStatus = chkExpStatus.Checked
                            .IncCorrNum = chkCorrNum.Checked
                        End With

                        BackgroundWorker1.RunWorkerAsync(import)
                        import = Nothing
                    End If
                End If
            End If
        ElseIf ButtonErrChk.Text = "&Cancel" Then
            BackgroundWorker1.CancelAsync()
            ButtonErrChk.Enabled = False
            ' The message appears as soon as cancellation is requested, before the worker has
            ' actually stopped.
            Share.MsgBox("The error check was cancelled by the user.", MessageBoxIcon.Hand)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub browseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browseButton.Click
        Dim fdlg As New OpenFileDialog

        With fdlg
            ' Only a folder path is reused as the starting folder. A file path such as
            ' C:\data\a.txt is not a directory, so the dialog opens in the saved data path
            ' instead.
            If IO.Directory.Exists(txtLocation.Text) = True Then
                .InitialDirectory = txtLocation.Text
            Else
                .InitialDirectory = My.Settings.DataPath
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtLocation.Text = .FileName
            End If
        End With
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim bw As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' Runs on the worker thread. The routine's return value becomes e.Result, and the
        ' DoWorkEventArgs is passed on so the routine can mark the run as cancelled.
        If ReportType = "IMPORT" Then
            e.Result = ImportFromFile(CType(e.Argument, clsImportArgs), bw, e)
        ElseIf ReportType = "ERRCHK" Then
            e.Result = ErrorCheckFile(CType(e.Argument, clsImportArgs), bw, e)
        End If
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' A progress report with no state object keeps the previous status text and only moves the
        ' bar.
        If e.UserState Is Nothing Then
        Else
            ToolStripStatusLabel1.Text = e.UserState.ToString
        End If

        ToolStripProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' A cancelled error check, or one that left no results file, shows no results.
        If ReportType = "IMPORT" Then
            ButtonErrChk.Enabled = True
            ButtonImport.Text = "&Import"
        ElseIf ReportType = "ERRCHK" AndAlso e.Cancelled = False AndAlso System.IO.File.Exists(Share.QualifyPath(My.Settings.ImportPath) & "ASMTERRS.TXT") Then
            ' Each line of the results file becomes one entry in the dialog's warning list, with
            ' no form object attached.
            Dim objReader As New System.IO.StreamReader(Share.QualifyPath(My.Settings.ImportPath) & "ASMTERRS.TXT")
            Dim sLine As String = Nothing
            Dim itmError As clsDiagItem
            Dim frmWarn As frmDiag = New frmDiag

            Do While objReader.EndOfStream = False
                sLine = objReader.ReadLine
                itmError = New clsDiagItem
                itmError.Name = sLine
                itmError.FormObjectName = Nothing
                frmWarn.lstWarnings.Items.Add(itmError)

                itmError = Nothing
            Loop
            objReader.Close()

            ' The dialog is modal, so the controls below are unlocked only after the user closes
            ' it.
            frmWarn.ShowDialog()

            ButtonImport.Enabled = True
            ButtonErrChk.Text = "&Error Check File"
        ElseIf ReportType = "ERRCHK" Then
            ButtonErrChk.Text = "&Error Check File"
        End If

        ' This runs for both modes and for cancelled runs: it re-enables every control the start
        ' handlers locked and resets the status strip.
        ButtonImport.Enabled = True
        ButtonErrChk.Enabled = True
        ToolStripStatusLabel1.Text = "Ready:"
        ToolStripProgressBar1.Value = 0
        txtLocation.Enabled = True
        browseButton.Enabled = True
        GroupBox1.Enabled = True
        GroupBox2.Enabled = True
        chkSkipHeader.Enabled = True
        chkIgnoreData.Enabled = True
        ButtonClose.Enabled = True
    End Sub

    Private Sub btnSelAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelAll.Click
        ' Checks all seven option boxes; this button never clears any of them.
        chkCorrNum.Checked = True
        chkExpStatus.Checked = True
        chkIgnoreData.Checked = True
        chkSkipHeader.Checked = True
        chkWarnInact.Checked = True
        chkWarnMod.Checked = True
        chkWarnNewPat.Checked = True
    End Sub
End Class
