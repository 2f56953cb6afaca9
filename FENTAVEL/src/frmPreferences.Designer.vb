<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabPreferences = New System.Windows.Forms.TabControl()
        Me.TabPageGeneral = New System.Windows.Forms.TabPage()
        Me.TabPagePaths = New System.Windows.Forms.TabPage()
        Me.TabPageBackup = New System.Windows.Forms.TabPage()
        Me.chkSAPI = New System.Windows.Forms.CheckBox()
        Me.chk508 = New System.Windows.Forms.CheckBox()
        Me.chkVerticalDE = New System.Windows.Forms.CheckBox()
        Me.chkStopOpenAss = New System.Windows.Forms.CheckBox()
        Me.chkShowWarnings = New System.Windows.Forms.CheckBox()
        Me.chkSilentPrinting = New System.Windows.Forms.CheckBox()
        Me.chkWarnOnNumber = New System.Windows.Forms.CheckBox()
        Me.numWarnOnNumber = New System.Windows.Forms.NumericUpDown()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.numFontSize = New System.Windows.Forms.NumericUpDown()
        Me.lblReportPath = New System.Windows.Forms.Label()
        Me.txtReportPath = New System.Windows.Forms.TextBox()
        Me.lblImportPath = New System.Windows.Forms.Label()
        Me.txtImportPath = New System.Windows.Forms.TextBox()
        Me.lblExportPath = New System.Windows.Forms.Label()
        Me.txtExportPath = New System.Windows.Forms.TextBox()
        Me.lblPrintFromFilePath = New System.Windows.Forms.Label()
        Me.txtPrintFromFilePath = New System.Windows.Forms.TextBox()
        Me.lblAdobeLocation = New System.Windows.Forms.Label()
        Me.txtAdobeLocation = New System.Windows.Forms.TextBox()
        Me.lblBackupPath = New System.Windows.Forms.Label()
        Me.txtBackupPath = New System.Windows.Forms.TextBox()
        Me.btnBrowseBackup = New System.Windows.Forms.Button()
        Me.chkAllowBlankBackup = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TabPreferences
        '
        Me.TabPreferences.Controls.Add(Me.TabPageGeneral)
        Me.TabPreferences.Controls.Add(Me.TabPagePaths)
        Me.TabPreferences.Controls.Add(Me.TabPageBackup)
        Me.TabPreferences.Location = New System.Drawing.Point(12, 12)
        Me.TabPreferences.Name = "TabPreferences"
        Me.TabPreferences.Size = New System.Drawing.Size(436, 270)
        Me.TabPreferences.TabIndex = 0
        '
        'TabPageGeneral
        '
        Me.TabPageGeneral.Controls.Add(Me.chkSAPI)
        Me.TabPageGeneral.Controls.Add(Me.chk508)
        Me.TabPageGeneral.Controls.Add(Me.chkVerticalDE)
        Me.TabPageGeneral.Controls.Add(Me.chkStopOpenAss)
        Me.TabPageGeneral.Controls.Add(Me.chkShowWarnings)
        Me.TabPageGeneral.Controls.Add(Me.chkSilentPrinting)
        Me.TabPageGeneral.Controls.Add(Me.chkWarnOnNumber)
        Me.TabPageGeneral.Controls.Add(Me.numWarnOnNumber)
        Me.TabPageGeneral.Controls.Add(Me.lblFontSize)
        Me.TabPageGeneral.Controls.Add(Me.numFontSize)
        Me.TabPageGeneral.Name = "TabPageGeneral"
        Me.TabPageGeneral.TabIndex = 0
        Me.TabPageGeneral.Text = "General"
        Me.TabPageGeneral.UseVisualStyleBackColor = True
        '
        'TabPagePaths
        '
        Me.TabPagePaths.Controls.Add(Me.lblReportPath)
        Me.TabPagePaths.Controls.Add(Me.txtReportPath)
        Me.TabPagePaths.Controls.Add(Me.lblImportPath)
        Me.TabPagePaths.Controls.Add(Me.txtImportPath)
        Me.TabPagePaths.Controls.Add(Me.lblExportPath)
        Me.TabPagePaths.Controls.Add(Me.txtExportPath)
        Me.TabPagePaths.Controls.Add(Me.lblPrintFromFilePath)
        Me.TabPagePaths.Controls.Add(Me.txtPrintFromFilePath)
        Me.TabPagePaths.Controls.Add(Me.lblAdobeLocation)
        Me.TabPagePaths.Controls.Add(Me.txtAdobeLocation)
        Me.TabPagePaths.Name = "TabPagePaths"
        Me.TabPagePaths.TabIndex = 1
        Me.TabPagePaths.Text = "Paths"
        Me.TabPagePaths.UseVisualStyleBackColor = True
        '
        'TabPageBackup
        '
        Me.TabPageBackup.Controls.Add(Me.lblBackupPath)
        Me.TabPageBackup.Controls.Add(Me.txtBackupPath)
        Me.TabPageBackup.Controls.Add(Me.btnBrowseBackup)
        Me.TabPageBackup.Controls.Add(Me.chkAllowBlankBackup)
        Me.TabPageBackup.Name = "TabPageBackup"
        Me.TabPageBackup.TabIndex = 2
        Me.TabPageBackup.Text = "Backup"
        Me.TabPageBackup.UseVisualStyleBackColor = True
        '
        'chkSAPI
        '
        Me.chkSAPI.AutoSize = True
        Me.chkSAPI.Location = New System.Drawing.Point(12, 12)
        Me.chkSAPI.Name = "chkSAPI"
        Me.chkSAPI.TabIndex = 0
        Me.chkSAPI.Text = "Use &speech (SAPI)"
        '
        'chk508
        '
        Me.chk508.AutoSize = True
        Me.chk508.Location = New System.Drawing.Point(12, 37)
        Me.chk508.Name = "chk508"
        Me.chk508.TabIndex = 1
        Me.chk508.Text = "Section &508 messages and screen reader help"
        '
        'chkVerticalDE
        '
        Me.chkVerticalDE.AutoSize = True
        Me.chkVerticalDE.Location = New System.Drawing.Point(12, 62)
        Me.chkVerticalDE.Name = "chkVerticalDE"
        Me.chkVerticalDE.TabIndex = 2
        Me.chkVerticalDE.Text = "&Vertical data entry screens"
        '
        'chkStopOpenAss
        '
        Me.chkStopOpenAss.AutoSize = True
        Me.chkStopOpenAss.Location = New System.Drawing.Point(12, 87)
        Me.chkStopOpenAss.Name = "chkStopOpenAss"
        Me.chkStopOpenAss.TabIndex = 3
        Me.chkStopOpenAss.Text = "Do not &enter an assessment that is open elsewhere"
        '
        'chkShowWarnings
        '
        Me.chkShowWarnings.AutoSize = True
        Me.chkShowWarnings.Location = New System.Drawing.Point(12, 112)
        Me.chkShowWarnings.Name = "chkShowWarnings"
        Me.chkShowWarnings.TabIndex = 4
        Me.chkShowWarnings.Text = "Show &warnings when importing"
        '
        'chkSilentPrinting
        '
        Me.chkSilentPrinting.AutoSize = True
        Me.chkSilentPrinting.Location = New System.Drawing.Point(12, 137)
        Me.chkSilentPrinting.Name = "chkSilentPrinting"
        Me.chkSilentPrinting.TabIndex = 5
        Me.chkSilentPrinting.Text = "Print IRF-PAI forms &without showing the PDF reader"
        '
        'chkWarnOnNumber
        '
        Me.chkWarnOnNumber.AutoSize = True
        Me.chkWarnOnNumber.Location = New System.Drawing.Point(12, 162)
        Me.chkWarnOnNumber.Name = "chkWarnOnNumber"
        Me.chkWarnOnNumber.TabIndex = 6
        Me.chkWarnOnNumber.Text = "Warn when the archive holds at least this many &assessments:"
        '
        'numWarnOnNumber
        '
        Me.numWarnOnNumber.Location = New System.Drawing.Point(340, 160)
        Me.numWarnOnNumber.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.numWarnOnNumber.Name = "numWarnOnNumber"
        Me.numWarnOnNumber.Size = New System.Drawing.Size(80, 20)
        Me.numWarnOnNumber.TabIndex = 7
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.Location = New System.Drawing.Point(12, 194)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.TabIndex = 8
        Me.lblFontSize.Text = "Data entry &font size (0 for the default):"
        '
        'numFontSize
        '
        Me.numFontSize.Location = New System.Drawing.Point(340, 192)
        Me.numFontSize.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.numFontSize.Name = "numFontSize"
        Me.numFontSize.Size = New System.Drawing.Size(80, 20)
        Me.numFontSize.TabIndex = 9
        '
        'lblReportPath
        '
        Me.lblReportPath.AutoSize = True
        Me.lblReportPath.Location = New System.Drawing.Point(12, 18)
        Me.lblReportPath.Name = "lblReportPath"
        Me.lblReportPath.TabIndex = 0
        Me.lblReportPath.Text = "&Reports folder:"
        '
        'txtReportPath
        '
        Me.txtReportPath.Location = New System.Drawing.Point(150, 15)
        Me.txtReportPath.Name = "txtReportPath"
        Me.txtReportPath.Size = New System.Drawing.Size(270, 20)
        Me.txtReportPath.TabIndex = 1
        '
        'lblImportPath
        '
        Me.lblImportPath.AutoSize = True
        Me.lblImportPath.Location = New System.Drawing.Point(12, 48)
        Me.lblImportPath.Name = "lblImportPath"
        Me.lblImportPath.TabIndex = 2
        Me.lblImportPath.Text = "&Import folder:"
        '
        'txtImportPath
        '
        Me.txtImportPath.Location = New System.Drawing.Point(150, 45)
        Me.txtImportPath.Name = "txtImportPath"
        Me.txtImportPath.Size = New System.Drawing.Size(270, 20)
        Me.txtImportPath.TabIndex = 3
        '
        'lblExportPath
        '
        Me.lblExportPath.AutoSize = True
        Me.lblExportPath.Location = New System.Drawing.Point(12, 78)
        Me.lblExportPath.Name = "lblExportPath"
        Me.lblExportPath.TabIndex = 4
        Me.lblExportPath.Text = "&Export folder:"
        '
        'txtExportPath
        '
        Me.txtExportPath.Location = New System.Drawing.Point(150, 75)
        Me.txtExportPath.Name = "txtExportPath"
        Me.txtExportPath.Size = New System.Drawing.Size(270, 20)
        Me.txtExportPath.TabIndex = 5
        '
        'lblPrintFromFilePath
        '
        Me.lblPrintFromFilePath.AutoSize = True
        Me.lblPrintFromFilePath.Location = New System.Drawing.Point(12, 108)
        Me.lblPrintFromFilePath.Name = "lblPrintFromFilePath"
        Me.lblPrintFromFilePath.TabIndex = 6
        Me.lblPrintFromFilePath.Text = "&Print from file folder:"
        '
        'txtPrintFromFilePath
        '
        Me.txtPrintFromFilePath.Location = New System.Drawing.Point(150, 105)
        Me.txtPrintFromFilePath.Name = "txtPrintFromFilePath"
        Me.txtPrintFromFilePath.Size = New System.Drawing.Size(270, 20)
        Me.txtPrintFromFilePath.TabIndex = 7
        '
        'lblAdobeLocation
        '
        Me.lblAdobeLocation.AutoSize = True
        Me.lblAdobeLocation.Location = New System.Drawing.Point(12, 138)
        Me.lblAdobeLocation.Name = "lblAdobeLocation"
        Me.lblAdobeLocation.TabIndex = 8
        Me.lblAdobeLocation.Text = "PDF &reader program:"
        '
        'txtAdobeLocation
        '
        Me.txtAdobeLocation.Location = New System.Drawing.Point(150, 135)
        Me.txtAdobeLocation.Name = "txtAdobeLocation"
        Me.txtAdobeLocation.Size = New System.Drawing.Size(270, 20)
        Me.txtAdobeLocation.TabIndex = 9
        '
        'lblBackupPath
        '
        Me.lblBackupPath.AutoSize = True
        Me.lblBackupPath.Location = New System.Drawing.Point(12, 15)
        Me.lblBackupPath.Name = "lblBackupPath"
        Me.lblBackupPath.TabIndex = 0
        Me.lblBackupPath.Text = "&Backup folder:"
        '
        'txtBackupPath
        '
        Me.txtBackupPath.Location = New System.Drawing.Point(12, 35)
        Me.txtBackupPath.Name = "txtBackupPath"
        Me.txtBackupPath.Size = New System.Drawing.Size(320, 20)
        Me.txtBackupPath.TabIndex = 1
        '
        'btnBrowseBackup
        '
        Me.btnBrowseBackup.Location = New System.Drawing.Point(340, 33)
        Me.btnBrowseBackup.Name = "btnBrowseBackup"
        Me.btnBrowseBackup.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowseBackup.TabIndex = 2
        Me.btnBrowseBackup.Text = "B&rowse..."
        '
        'chkAllowBlankBackup
        '
        Me.chkAllowBlankBackup.AutoSize = True
        Me.chkAllowBlankBackup.Location = New System.Drawing.Point(12, 70)
        Me.chkAllowBlankBackup.Name = "chkAllowBlankBackup"
        Me.chkAllowBlankBackup.TabIndex = 3
        Me.chkAllowBlankBackup.Text = "Do not warn at the start when the backup folder is &missing"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(292, 292)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 27)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(373, 292)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 27)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(460, 331)
        Me.Controls.Add(Me.TabPreferences)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabPreferences As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePaths As System.Windows.Forms.TabPage
    Friend WithEvents TabPageBackup As System.Windows.Forms.TabPage
    Friend WithEvents chkSAPI As System.Windows.Forms.CheckBox
    Friend WithEvents chk508 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVerticalDE As System.Windows.Forms.CheckBox
    Friend WithEvents chkStopOpenAss As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowWarnings As System.Windows.Forms.CheckBox
    Friend WithEvents chkSilentPrinting As System.Windows.Forms.CheckBox
    Friend WithEvents chkWarnOnNumber As System.Windows.Forms.CheckBox
    Friend WithEvents numWarnOnNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents numFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblReportPath As System.Windows.Forms.Label
    Friend WithEvents txtReportPath As System.Windows.Forms.TextBox
    Friend WithEvents lblImportPath As System.Windows.Forms.Label
    Friend WithEvents txtImportPath As System.Windows.Forms.TextBox
    Friend WithEvents lblExportPath As System.Windows.Forms.Label
    Friend WithEvents txtExportPath As System.Windows.Forms.TextBox
    Friend WithEvents lblPrintFromFilePath As System.Windows.Forms.Label
    Friend WithEvents txtPrintFromFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblAdobeLocation As System.Windows.Forms.Label
    Friend WithEvents txtAdobeLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblBackupPath As System.Windows.Forms.Label
    Friend WithEvents txtBackupPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseBackup As System.Windows.Forms.Button
    Friend WithEvents chkAllowBlankBackup As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
