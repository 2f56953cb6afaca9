<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEditEmp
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
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddEditEmp))
    Me.Label8 = New System.Windows.Forms.Label
    Me.Label26 = New System.Windows.Forms.Label
    Me.userIDtxt = New System.Windows.Forms.TextBox
    Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.WhatCharactersCanBeUsedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
    Me.miTxt = New System.Windows.Forms.TextBox
    Me.Label16 = New System.Windows.Forms.Label
    Me.LastNameTxt = New System.Windows.Forms.TextBox
    Me.pwTxt = New System.Windows.Forms.TextBox
    Me.firstNametxt = New System.Windows.Forms.TextBox
    Me.Label17 = New System.Windows.Forms.Label
    Me.Label23 = New System.Windows.Forms.Label
    Me.titleTxt = New System.Windows.Forms.TextBox
    Me.Label20 = New System.Windows.Forms.Label
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.ChKviewOnlyright = New System.Windows.Forms.RadioButton
    Me.ChKsysAdminRight = New System.Windows.Forms.RadioButton
    Me.ChKclinSuperRight = New System.Windows.Forms.RadioButton
    Me.ChKdataEntryRight = New System.Windows.Forms.RadioButton
    Me.viewOnlyLab = New System.Windows.Forms.Label
    Me.rightsTxt = New System.Windows.Forms.TextBox
    Me.saveBtn = New System.Windows.Forms.Button
    Me.cancelBtn = New System.Windows.Forms.Button
    Me.allowMLcheckBox = New System.Windows.Forms.CheckBox
    Me.nameLab = New System.Windows.Forms.Label
    Me.modeLab = New System.Windows.Forms.Label
    Me.ContextMenuStrip1.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label8
    '
    Me.Label8.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(63, 135)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(22, 16)
    Me.Label8.TabIndex = 20
    Me.Label8.Text = "MI"
    '
    'Label26
    '
    Me.Label26.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.Label26.AutoSize = True
    Me.Label26.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label26.Location = New System.Drawing.Point(34, 20)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(53, 16)
    Me.Label26.TabIndex = 19
    Me.Label26.Text = "User ID"
    '
    'userIDtxt
    '
    Me.userIDtxt.AccessibleName = "User ID.  Enter a user ID and press tab."
    Me.userIDtxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.userIDtxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.userIDtxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
    Me.userIDtxt.ContextMenuStrip = Me.ContextMenuStrip1
    Me.userIDtxt.Location = New System.Drawing.Point(91, 20)
    Me.userIDtxt.MaxLength = 8
    Me.userIDtxt.Name = "userIDtxt"
    Me.userIDtxt.Size = New System.Drawing.Size(257, 22)
    Me.userIDtxt.TabIndex = 1
    Me.userIDtxt.Tag = "UN"
    '
    'ContextMenuStrip1
    '
    Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WhatCharactersCanBeUsedToolStripMenuItem})
    Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
    Me.ContextMenuStrip1.Size = New System.Drawing.Size(231, 26)
    '
    'WhatCharactersCanBeUsedToolStripMenuItem
    '
    Me.WhatCharactersCanBeUsedToolStripMenuItem.Image = My.Resources.Resources.help
    Me.WhatCharactersCanBeUsedToolStripMenuItem.Name = "WhatCharactersCanBeUsedToolStripMenuItem"
    Me.WhatCharactersCanBeUsedToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
    Me.WhatCharactersCanBeUsedToolStripMenuItem.Text = "What characters can be used?"
    '
    'miTxt
    '
    Me.miTxt.AccessibleName = "Employee's middle initial."
    Me.miTxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.miTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.miTxt.ContextMenuStrip = Me.ContextMenuStrip1
    Me.miTxt.Location = New System.Drawing.Point(91, 132)
    Me.miTxt.MaxLength = 1
    Me.miTxt.Name = "miTxt"
    Me.miTxt.Size = New System.Drawing.Size(257, 22)
    Me.miTxt.TabIndex = 5
    Me.miTxt.Tag = "MI"
    '
    'Label16
    '
    Me.Label16.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.Label16.AutoSize = True
    Me.Label16.Location = New System.Drawing.Point(14, 163)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(71, 16)
    Me.Label16.TabIndex = 13
    Me.Label16.Text = "Last Name"
    '
    'LastNameTxt
    '
    Me.LastNameTxt.AccessibleName = "Employee's last name."
    Me.LastNameTxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.LastNameTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LastNameTxt.ContextMenuStrip = Me.ContextMenuStrip1
    Me.LastNameTxt.Location = New System.Drawing.Point(91, 160)
    Me.LastNameTxt.MaxLength = 25
    Me.LastNameTxt.Name = "LastNameTxt"
    Me.LastNameTxt.Size = New System.Drawing.Size(257, 22)
    Me.LastNameTxt.TabIndex = 6
    '
    'pwTxt
    '
    Me.pwTxt.AccessibleName = "Password field.  "
    Me.pwTxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.pwTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pwTxt.ContextMenuStrip = Me.ContextMenuStrip1
    Me.pwTxt.Location = New System.Drawing.Point(91, 48)
    Me.pwTxt.MaxLength = 8
    Me.pwTxt.Name = "pwTxt"
    Me.pwTxt.Size = New System.Drawing.Size(257, 22)
    Me.pwTxt.TabIndex = 2
    Me.pwTxt.Tag = "PW"
    '
    'firstNametxt
    '
    Me.firstNametxt.AccessibleName = "Employee's First name."
    Me.firstNametxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.firstNametxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.firstNametxt.ContextMenuStrip = Me.ContextMenuStrip1
    Me.firstNametxt.Location = New System.Drawing.Point(91, 104)
    Me.firstNametxt.MaxLength = 10
    Me.firstNametxt.Name = "firstNametxt"
    Me.firstNametxt.Size = New System.Drawing.Size(257, 22)
    Me.firstNametxt.TabIndex = 4
    '
    'Label17
    '
    Me.Label17.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.Label17.AutoSize = True
    Me.Label17.Location = New System.Drawing.Point(13, 104)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(72, 16)
    Me.Label17.TabIndex = 11
    Me.Label17.Text = "First Name"
    '
    'Label23
    '
    Me.Label23.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.Label23.AutoSize = True
    Me.Label23.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label23.Location = New System.Drawing.Point(20, 48)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(69, 16)
    Me.Label23.TabIndex = 16
    Me.Label23.Text = "Password"
    '
    'titleTxt
    '
    Me.titleTxt.AccessibleName = "Employee Title."
    Me.titleTxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.titleTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.titleTxt.ContextMenuStrip = Me.ContextMenuStrip1
    Me.titleTxt.Location = New System.Drawing.Point(91, 76)
    Me.titleTxt.MaxLength = 20
    Me.titleTxt.Name = "titleTxt"
    Me.titleTxt.Size = New System.Drawing.Size(257, 22)
    Me.titleTxt.TabIndex = 3
    '
    'Label20
    '
    Me.Label20.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.Label20.AutoSize = True
    Me.Label20.Location = New System.Drawing.Point(53, 76)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(32, 16)
    Me.Label20.TabIndex = 14
    Me.Label20.Text = "Title"
    '
    'GroupBox1
    '
    Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox1.Controls.Add(Me.Label8)
    Me.GroupBox1.Controls.Add(Me.Label20)
    Me.GroupBox1.Controls.Add(Me.titleTxt)
    Me.GroupBox1.Controls.Add(Me.Label26)
    Me.GroupBox1.Controls.Add(Me.Label23)
    Me.GroupBox1.Controls.Add(Me.userIDtxt)
    Me.GroupBox1.Controls.Add(Me.Label17)
    Me.GroupBox1.Controls.Add(Me.miTxt)
    Me.GroupBox1.Controls.Add(Me.firstNametxt)
    Me.GroupBox1.Controls.Add(Me.Label16)
    Me.GroupBox1.Controls.Add(Me.pwTxt)
    Me.GroupBox1.Controls.Add(Me.LastNameTxt)
    Me.GroupBox1.Location = New System.Drawing.Point(11, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(356, 193)
    Me.GroupBox1.TabIndex = 2
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "User Information"
    '
    'GroupBox2
    '
    Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.GroupBox2.Controls.Add(Me.ChKviewOnlyright)
    Me.GroupBox2.Controls.Add(Me.ChKsysAdminRight)
    Me.GroupBox2.Controls.Add(Me.ChKclinSuperRight)
    Me.GroupBox2.Controls.Add(Me.ChKdataEntryRight)
    Me.GroupBox2.Controls.Add(Me.viewOnlyLab)
    Me.GroupBox2.Controls.Add(Me.rightsTxt)
    Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GroupBox2.Location = New System.Drawing.Point(373, 12)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(174, 126)
    Me.GroupBox2.TabIndex = 3
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Access Rights"
    '
    'ChKviewOnlyright
    '
    Me.ChKviewOnlyright.AutoSize = True
    Me.ChKviewOnlyright.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ChKviewOnlyright.Location = New System.Drawing.Point(6, 99)
    Me.ChKviewOnlyright.Name = "ChKviewOnlyright"
    Me.ChKviewOnlyright.Size = New System.Drawing.Size(85, 20)
    Me.ChKviewOnlyright.TabIndex = 3
    Me.ChKviewOnlyright.TabStop = True
    Me.ChKviewOnlyright.Text = "View Only"
    Me.ChKviewOnlyright.UseVisualStyleBackColor = True
    '
    'ChKsysAdminRight
    '
    Me.ChKsysAdminRight.AutoSize = True
    Me.ChKsysAdminRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ChKsysAdminRight.Location = New System.Drawing.Point(6, 73)
    Me.ChKsysAdminRight.Name = "ChKsysAdminRight"
    Me.ChKsysAdminRight.Size = New System.Drawing.Size(159, 20)
    Me.ChKsysAdminRight.TabIndex = 2
    Me.ChKsysAdminRight.TabStop = True
    Me.ChKsysAdminRight.Text = "Systems Administrator"
    Me.ChKsysAdminRight.UseVisualStyleBackColor = True
    '
    'ChKclinSuperRight
    '
    Me.ChKclinSuperRight.AutoSize = True
    Me.ChKclinSuperRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ChKclinSuperRight.Location = New System.Drawing.Point(6, 47)
    Me.ChKclinSuperRight.Name = "ChKclinSuperRight"
    Me.ChKclinSuperRight.Size = New System.Drawing.Size(132, 20)
    Me.ChKclinSuperRight.TabIndex = 1
    Me.ChKclinSuperRight.TabStop = True
    Me.ChKclinSuperRight.Text = "Clinical Supervisor"
    Me.ChKclinSuperRight.UseVisualStyleBackColor = True
    '
    'ChKdataEntryRight
    '
    Me.ChKdataEntryRight.AutoSize = True
    Me.ChKdataEntryRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ChKdataEntryRight.Location = New System.Drawing.Point(6, 21)
    Me.ChKdataEntryRight.Name = "ChKdataEntryRight"
    Me.ChKdataEntryRight.Size = New System.Drawing.Size(88, 20)
    Me.ChKdataEntryRight.TabIndex = 0
    Me.ChKdataEntryRight.TabStop = True
    Me.ChKdataEntryRight.Text = "Data Entry"
    Me.ChKdataEntryRight.UseVisualStyleBackColor = True
    '
    'viewOnlyLab
    '
    Me.viewOnlyLab.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.viewOnlyLab.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.viewOnlyLab.Location = New System.Drawing.Point(5, 52)
    Me.viewOnlyLab.Name = "viewOnlyLab"
    Me.viewOnlyLab.Size = New System.Drawing.Size(165, 69)
    Me.viewOnlyLab.TabIndex = 5
    Me.viewOnlyLab.Text = "While in View Only mode, you will not be able to make changes to this user. "
    Me.viewOnlyLab.Visible = False
    '
    'rightsTxt
    '
    Me.rightsTxt.AccessibleName = ""
    Me.rightsTxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.rightsTxt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rightsTxt.Location = New System.Drawing.Point(6, 19)
    Me.rightsTxt.Name = "rightsTxt"
    Me.rightsTxt.ReadOnly = True
    Me.rightsTxt.Size = New System.Drawing.Size(164, 21)
    Me.rightsTxt.TabIndex = 4
    Me.rightsTxt.Visible = False
    '
    'saveBtn
    '
    Me.saveBtn.AccessibleName = "To save employee info, press space bar."
    Me.saveBtn.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.saveBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.saveBtn.Location = New System.Drawing.Point(373, 175)
    Me.saveBtn.Name = "saveBtn"
    Me.saveBtn.Size = New System.Drawing.Size(83, 28)
    Me.saveBtn.TabIndex = 5
    Me.saveBtn.Text = "&Save"
    Me.saveBtn.UseVisualStyleBackColor = True
    '
    'cancelBtn
    '
    Me.cancelBtn.AccessibleName = "To cancel changes, press space bar."
    Me.cancelBtn.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.cancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cancelBtn.Location = New System.Drawing.Point(462, 175)
    Me.cancelBtn.Name = "cancelBtn"
    Me.cancelBtn.Size = New System.Drawing.Size(83, 28)
    Me.cancelBtn.TabIndex = 6
    Me.cancelBtn.Text = "&Cancel"
    Me.cancelBtn.UseVisualStyleBackColor = True
    '
    'allowMLcheckBox
    '
    Me.allowMLcheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.allowMLcheckBox.AutoSize = True
    Me.allowMLcheckBox.Checked = True
    Me.allowMLcheckBox.CheckState = System.Windows.Forms.CheckState.Checked
    Me.allowMLcheckBox.Location = New System.Drawing.Point(381, 144)
    Me.allowMLcheckBox.Name = "allowMLcheckBox"
    Me.allowMLcheckBox.Size = New System.Drawing.Size(149, 20)
    Me.allowMLcheckBox.TabIndex = 4
    Me.allowMLcheckBox.Text = "Allow &Multiple Logins"
    Me.allowMLcheckBox.UseVisualStyleBackColor = True
    '
    'nameLab
    '
    Me.nameLab.AutoSize = True
    Me.nameLab.Location = New System.Drawing.Point(223, -7)
    Me.nameLab.Name = "nameLab"
    Me.nameLab.Size = New System.Drawing.Size(61, 16)
    Me.nameLab.TabIndex = 15
    Me.nameLab.Text = "nameLab"
    Me.nameLab.Visible = False
    '
    'modeLab
    '
    Me.modeLab.AutoSize = True
    Me.modeLab.Location = New System.Drawing.Point(162, -7)
    Me.modeLab.Name = "modeLab"
    Me.modeLab.Size = New System.Drawing.Size(61, 16)
    Me.modeLab.TabIndex = 16
    Me.modeLab.Text = "modeLab"
    Me.modeLab.Visible = False
    '
    'frmAddEditEmp
    '
    Me.AccessibleName = "Employee Information"
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(568, 214)
    Me.Controls.Add(Me.modeLab)
    Me.Controls.Add(Me.nameLab)
    Me.Controls.Add(Me.allowMLcheckBox)
    Me.Controls.Add(Me.cancelBtn)
    Me.Controls.Add(Me.saveBtn)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.HelpButton = True
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.MaximizeBox = False
    Me.Name = "frmAddEditEmp"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Employee Information"
    Me.ContextMenuStrip1.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label26 As System.Windows.Forms.Label
  Friend WithEvents userIDtxt As System.Windows.Forms.TextBox
  Friend WithEvents miTxt As System.Windows.Forms.TextBox
  Friend WithEvents Label16 As System.Windows.Forms.Label
  Friend WithEvents LastNameTxt As System.Windows.Forms.TextBox
  Friend WithEvents pwTxt As System.Windows.Forms.TextBox
  Friend WithEvents firstNametxt As System.Windows.Forms.TextBox
  Friend WithEvents Label17 As System.Windows.Forms.Label
  Friend WithEvents Label23 As System.Windows.Forms.Label
  Friend WithEvents titleTxt As System.Windows.Forms.TextBox
  Friend WithEvents Label20 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents saveBtn As System.Windows.Forms.Button
  Friend WithEvents cancelBtn As System.Windows.Forms.Button
  Friend WithEvents ChKviewOnlyright As System.Windows.Forms.RadioButton
  Friend WithEvents ChKsysAdminRight As System.Windows.Forms.RadioButton
  Friend WithEvents ChKclinSuperRight As System.Windows.Forms.RadioButton
  Friend WithEvents ChKdataEntryRight As System.Windows.Forms.RadioButton
  Friend WithEvents allowMLcheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents viewOnlyLab As System.Windows.Forms.Label
  Friend WithEvents rightsTxt As System.Windows.Forms.TextBox
  Friend WithEvents nameLab As System.Windows.Forms.Label
  Friend WithEvents modeLab As System.Windows.Forms.Label

  Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents WhatCharactersCanBeUsedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
