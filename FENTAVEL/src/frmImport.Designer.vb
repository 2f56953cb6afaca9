<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkCorrNum = New System.Windows.Forms.CheckBox
        Me.chkExpStatus = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkWarnInact = New System.Windows.Forms.CheckBox
        Me.chkWarnMod = New System.Windows.Forms.CheckBox
        Me.chkWarnNewPat = New System.Windows.Forms.CheckBox
        Me.chkSkipHeader = New System.Windows.Forms.CheckBox
        Me.chkIgnoreData = New System.Windows.Forms.CheckBox
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.browseButton = New System.Windows.Forms.Button
        Me.lblLocation = New System.Windows.Forms.Label
        Me.ButtonErrChk = New System.Windows.Forms.Button
        Me.ButtonImport = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.btnSelAll = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkCorrNum)
        Me.GroupBox1.Controls.Add(Me.chkExpStatus)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 44)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(503, 82)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import Options"
        '
        'chkCorrNum
        '
        Me.chkCorrNum.AccessibleName = "Import Options:  If necessary, change correction number to the next available val" & _
            "ue."
        Me.chkCorrNum.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCorrNum.Location = New System.Drawing.Point(5, 48)
        Me.chkCorrNum.Name = "chkCorrNum"
        Me.chkCorrNum.Size = New System.Drawing.Size(387, 19)
        Me.chkCorrNum.TabIndex = 1
        Me.chkCorrNum.Text = "If necessary, change correction number to the next available value." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkCorrNum.UseVisualStyleBackColor = True
        '
        'chkExpStatus
        '
        Me.chkExpStatus.AccessibleName = "Import Options:  Assign exported status to assessments without errors (instead o" & _
            "f Export Ready)"
        Me.chkExpStatus.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExpStatus.Location = New System.Drawing.Point(6, 21)
        Me.chkExpStatus.Name = "chkExpStatus"
        Me.chkExpStatus.Size = New System.Drawing.Size(469, 30)
        Me.chkExpStatus.TabIndex = 0
        Me.chkExpStatus.Text = "Assign exported status to assessments without errors (instead of Export Ready)."
        Me.chkExpStatus.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkWarnInact)
        Me.GroupBox2.Controls.Add(Me.chkWarnMod)
        Me.GroupBox2.Controls.Add(Me.chkWarnNewPat)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 130)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(300, 96)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Show Warning Messages When..."
        '
        'chkWarnInact
        '
        Me.chkWarnInact.AccessibleName = "Show warning messages when an inactivation request cannot be processed."
        Me.chkWarnInact.AutoSize = True
        Me.chkWarnInact.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarnInact.Location = New System.Drawing.Point(5, 71)
        Me.chkWarnInact.Name = "chkWarnInact"
        Me.chkWarnInact.Size = New System.Drawing.Size(268, 19)
        Me.chkWarnInact.TabIndex = 2
        Me.chkWarnInact.Text = "An inactivation request cannot be processed"
        Me.chkWarnInact.UseVisualStyleBackColor = True
        '
        'chkWarnMod
        '
        Me.chkWarnMod.AccessibleName = "Show warning messages when a modification request cannot be processed."
        Me.chkWarnMod.AutoSize = True
        Me.chkWarnMod.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarnMod.Location = New System.Drawing.Point(6, 46)
        Me.chkWarnMod.Name = "chkWarnMod"
        Me.chkWarnMod.Size = New System.Drawing.Size(267, 19)
        Me.chkWarnMod.TabIndex = 1
        Me.chkWarnMod.Text = "A modification request cannot be processed"
        Me.chkWarnMod.UseVisualStyleBackColor = True
        '
        'chkWarnNewPat
        '
        Me.chkWarnNewPat.AccessibleName = "Show warning messages when a new patient is added"
        Me.chkWarnNewPat.AutoSize = True
        Me.chkWarnNewPat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarnNewPat.Location = New System.Drawing.Point(6, 21)
        Me.chkWarnNewPat.Name = "chkWarnNewPat"
        Me.chkWarnNewPat.Size = New System.Drawing.Size(150, 19)
        Me.chkWarnNewPat.TabIndex = 0
        Me.chkWarnNewPat.Text = "A new patient is added"
        Me.chkWarnNewPat.UseVisualStyleBackColor = True
        '
        'chkSkipHeader
        '
        Me.chkSkipHeader.AccessibleName = "Skip the header check."
        Me.chkSkipHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSkipHeader.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSkipHeader.Location = New System.Drawing.Point(318, 132)
        Me.chkSkipHeader.Name = "chkSkipHeader"
        Me.chkSkipHeader.Size = New System.Drawing.Size(130, 19)
        Me.chkSkipHeader.TabIndex = 5
        Me.chkSkipHeader.Text = "Skip header check."
        Me.chkSkipHeader.UseVisualStyleBackColor = True
        '
        'chkIgnoreData
        '
        Me.chkIgnoreData.AccessibleName = "Ignore data in inactive fields."
        Me.chkIgnoreData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIgnoreData.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreData.Location = New System.Drawing.Point(318, 151)
        Me.chkIgnoreData.Name = "chkIgnoreData"
        Me.chkIgnoreData.Size = New System.Drawing.Size(194, 34)
        Me.chkIgnoreData.TabIndex = 6
        Me.chkIgnoreData.Text = "Ignore data in inactive fields."
        Me.chkIgnoreData.UseVisualStyleBackColor = True
        '
        'txtLocation
        '
        Me.txtLocation.AccessibleName = "Imported file path.  Press tab to browse for a location."
        Me.txtLocation.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocation.Location = New System.Drawing.Point(72, 16)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.Size = New System.Drawing.Size(370, 22)
        Me.txtLocation.TabIndex = 1
        '
        'browseButton
        '
        Me.browseButton.AccessibleName = "Browse button. To browse for the import file location, press space bar."
        Me.browseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.browseButton.Location = New System.Drawing.Point(448, 12)
        Me.browseButton.Name = "browseButton"
        Me.browseButton.Size = New System.Drawing.Size(67, 30)
        Me.browseButton.TabIndex = 2
        Me.browseButton.Text = "&Browse"
        Me.browseButton.UseVisualStyleBackColor = True
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(9, 19)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(63, 16)
        Me.lblLocation.TabIndex = 0
        Me.lblLocation.Text = "Location"
        '
        'ButtonErrChk
        '
        Me.ButtonErrChk.AccessibleName = "Error check the import file."
        Me.ButtonErrChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonErrChk.Location = New System.Drawing.Point(182, 232)
        Me.ButtonErrChk.Name = "ButtonErrChk"
        Me.ButtonErrChk.Size = New System.Drawing.Size(130, 29)
        Me.ButtonErrChk.TabIndex = 7
        Me.ButtonErrChk.Text = "&Error Check File"
        Me.ButtonErrChk.UseVisualStyleBackColor = True
        '
        'ButtonImport
        '
        Me.ButtonImport.AccessibleName = "Import button.  Press space bar to import."
        Me.ButtonImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonImport.Location = New System.Drawing.Point(359, 230)
        Me.ButtonImport.Name = "ButtonImport"
        Me.ButtonImport.Size = New System.Drawing.Size(75, 29)
        Me.ButtonImport.TabIndex = 8
        Me.ButtonImport.Text = "&Import"
        Me.ButtonImport.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.AccessibleName = "Close button.  Press space bar to close"
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(440, 230)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 29)
        Me.ButtonClose.TabIndex = 9
        Me.ButtonClose.Text = "&Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 273)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(524, 22)
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(45, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'btnSelAll
        '
        Me.btnSelAll.Location = New System.Drawing.Point(12, 232)
        Me.btnSelAll.Name = "btnSelAll"
        Me.btnSelAll.Size = New System.Drawing.Size(116, 30)
        Me.btnSelAll.TabIndex = 11
        Me.btnSelAll.Text = "Select All"
        Me.btnSelAll.UseVisualStyleBackColor = True
        '
        'frmImport
        '
        Me.AccessibleName = "You are currently in the assessment import screen. "
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 295)
        Me.Controls.Add(Me.btnSelAll)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonImport)
        Me.Controls.Add(Me.ButtonErrChk)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.browseButton)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.chkIgnoreData)
        Me.Controls.Add(Me.chkSkipHeader)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(540, 330)
        Me.Name = "frmImport"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Assessments"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCorrNum As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpStatus As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkWarnInact As System.Windows.Forms.CheckBox
    Friend WithEvents chkWarnMod As System.Windows.Forms.CheckBox
    Friend WithEvents chkWarnNewPat As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkipHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreData As System.Windows.Forms.CheckBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents browseButton As System.Windows.Forms.Button
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents ButtonErrChk As System.Windows.Forms.Button
    Friend WithEvents ButtonImport As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnSelAll As System.Windows.Forms.Button
End Class
