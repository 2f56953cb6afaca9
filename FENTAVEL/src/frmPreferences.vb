''' <summary>
''' The settings of My.Settings that the program reads and that no other form sets: speech and
''' Section 508 help, data entry layout, the checks on open assessments, imports and archive size,
''' printing, the folders and the PDF reader, and the backup folder that BackupMDBs zips the data
''' files into. frmMain opens it on TabPageBackup when the backup folder is missing.
''' </summary>
Public Class frmPreferences

    Private Sub frmPreferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Settings
            chkSAPI.Checked = .SAPI
            chk508.Checked = .comp508
            chkVerticalDE.Checked = .VerticalDE
            ' These four are kept as the texts "True" and "False".
            chkStopOpenAss.Checked = CBool(.stopFromEnteringOpenAss)
            chkShowWarnings.Checked = CBool(.showWarningMessages)
            chkSilentPrinting.Checked = CBool(.silentPrinting)
            chkWarnOnNumber.Checked = CBool(.warnOnNumberOfAssess)
            numWarnOnNumber.Value = .warnOnNumberOfAssessNumber
            numFontSize.Value = CDec(.FontSize)
            txtReportPath.Text = .ReportPath
            txtImportPath.Text = .ImportPath
            txtExportPath.Text = .ExportPath
            txtPrintFromFilePath.Text = .locationPrintFromFile
            txtAdobeLocation.Text = .adobeLocation
            txtBackupPath.Text = .BackupPath
            chkAllowBlankBackup.Checked = .allowBlankBackup
        End With
    End Sub

    Private Sub btnBrowseBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseBackup.Click
        Dim dlgDir As New FolderBrowserDialog
        dlgDir.SelectedPath = txtBackupPath.Text
        If dlgDir.ShowDialog() = DialogResult.OK Then txtBackupPath.Text = dlgDir.SelectedPath
    End Sub

    ''' <summary>
    ''' A backup folder, when given, must exist. Turning speech on starts the voice at once.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Trim(txtBackupPath.Text) <> vbNullString AndAlso Not System.IO.Directory.Exists(txtBackupPath.Text) Then
            MessageBox.Show("The backup folder does not exist.  Enter a folder that exists.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TabPreferences.SelectedTab = TabPageBackup
            txtBackupPath.Focus()
            Exit Sub
        End If
        With My.Settings
            .SAPI = chkSAPI.Checked
            .comp508 = chk508.Checked
            .VerticalDE = chkVerticalDE.Checked
            .stopFromEnteringOpenAss = chkStopOpenAss.Checked.ToString
            .showWarningMessages = chkShowWarnings.Checked.ToString
            .silentPrinting = chkSilentPrinting.Checked.ToString
            .warnOnNumberOfAssess = chkWarnOnNumber.Checked.ToString
            .warnOnNumberOfAssessNumber = CInt(numWarnOnNumber.Value)
            .FontSize = CSng(numFontSize.Value)
            .ReportPath = Trim(txtReportPath.Text)
            .ImportPath = Trim(txtImportPath.Text)
            .ExportPath = Trim(txtExportPath.Text)
            .locationPrintFromFile = Trim(txtPrintFromFilePath.Text)
            .adobeLocation = Trim(txtAdobeLocation.Text)
            .BackupPath = Trim(txtBackupPath.Text)
            .allowBlankBackup = chkAllowBlankBackup.Checked
            .Save()
        End With
        AccessOptions.UsingSAPI = My.Settings.SAPI
        If My.Settings.SAPI And Voice Is Nothing Then Voice = CreateVoice()
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
