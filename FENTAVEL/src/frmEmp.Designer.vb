<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmp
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmp))
        Me.empDBList = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.newEmpButton = New System.Windows.Forms.Button()
        Me.viewDetEmpButton = New System.Windows.Forms.Button()
        Me.resetFlagButton = New System.Windows.Forms.Button()
        Me.editEmpButton = New System.Windows.Forms.Button()
        Me.delEmpButton = New System.Windows.Forms.Button()
        Me.voPanel = New System.Windows.Forms.Panel()
        Me.empLab = New System.Windows.Forms.Label()
        Me.Btnclose = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.voPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'empDBList
        '
        Me.empDBList.AccessibleName = "Employee database list."
        Me.empDBList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.empDBList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.empDBList.FullRowSelect = True
        Me.empDBList.GridLines = True
        Me.empDBList.HideSelection = False
        Me.empDBList.Location = New System.Drawing.Point(6, 23)
        Me.empDBList.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.empDBList.MultiSelect = False
        Me.empDBList.Name = "empDBList"
        Me.empDBList.Size = New System.Drawing.Size(674, 327)
        Me.empDBList.TabIndex = 1
        Me.empDBList.UseCompatibleStateImageBehavior = False
        Me.empDBList.View = System.Windows.Forms.View.Details
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.menuEdit, Me.menuDelete, Me.menuView, Me.menuReset})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(210, 114)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        Me.NewToolStripMenuItem.Visible = False
        '
        'menuEdit
        '
        Me.menuEdit.Name = "menuEdit"
        Me.menuEdit.Size = New System.Drawing.Size(209, 22)
        Me.menuEdit.Text = "&Edit"
        '
        'menuDelete
        '
        Me.menuDelete.Name = "menuDelete"
        Me.menuDelete.Size = New System.Drawing.Size(209, 22)
        Me.menuDelete.Text = "&Delete"
        '
        'menuView
        '
        Me.menuView.Name = "menuView"
        Me.menuView.Size = New System.Drawing.Size(209, 22)
        Me.menuView.Text = "&View Details"
        '
        'menuReset
        '
        Me.menuReset.Name = "menuReset"
        Me.menuReset.Size = New System.Drawing.Size(209, 22)
        Me.menuReset.Text = "&Reset User Logon Flag"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.empDBList)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(686, 358)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select an Employee"
        '
        'newEmpButton
        '
        Me.newEmpButton.AccessibleName = "New button. To add a new employee to the database, press space bar."
        Me.newEmpButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.newEmpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.newEmpButton.Location = New System.Drawing.Point(3, 1)
        Me.newEmpButton.Name = "newEmpButton"
        Me.newEmpButton.Size = New System.Drawing.Size(70, 28)
        Me.newEmpButton.TabIndex = 3
        Me.newEmpButton.Text = "&New"
        Me.newEmpButton.UseVisualStyleBackColor = True
        '
        'viewDetEmpButton
        '
        Me.viewDetEmpButton.AccessibleName = "View details button. To view the details of the selected employee, press space ba" & _
            "r. "
        Me.viewDetEmpButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.viewDetEmpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.viewDetEmpButton.Location = New System.Drawing.Point(18, 379)
        Me.viewDetEmpButton.Name = "viewDetEmpButton"
        Me.viewDetEmpButton.Size = New System.Drawing.Size(106, 28)
        Me.viewDetEmpButton.TabIndex = 2
        Me.viewDetEmpButton.Text = "&View Details"
        Me.viewDetEmpButton.UseVisualStyleBackColor = True
        '
        'resetFlagButton
        '
        Me.resetFlagButton.AccessibleName = "Reset logon flag button. To reset the logon flag for the selected user, press spa" & _
            "ce bar. "
        Me.resetFlagButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.resetFlagButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resetFlagButton.Location = New System.Drawing.Point(154, 1)
        Me.resetFlagButton.Name = "resetFlagButton"
        Me.resetFlagButton.Size = New System.Drawing.Size(153, 28)
        Me.resetFlagButton.TabIndex = 6
        Me.resetFlagButton.Text = "&Reset User Logon Flag"
        Me.resetFlagButton.UseVisualStyleBackColor = True
        '
        'editEmpButton
        '
        Me.editEmpButton.AccessibleName = "Edit button. To edit the selected employee's information, press space bar."
        Me.editEmpButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.editEmpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.editEmpButton.Location = New System.Drawing.Point(565, 379)
        Me.editEmpButton.Name = "editEmpButton"
        Me.editEmpButton.Size = New System.Drawing.Size(64, 28)
        Me.editEmpButton.TabIndex = 5
        Me.editEmpButton.Text = "&Edit"
        Me.editEmpButton.UseVisualStyleBackColor = True
        '
        'delEmpButton
        '
        Me.delEmpButton.AccessibleName = "Delete button. To delete the selected employee press space bar. "
        Me.delEmpButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.delEmpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.delEmpButton.Location = New System.Drawing.Point(78, 1)
        Me.delEmpButton.Name = "delEmpButton"
        Me.delEmpButton.Size = New System.Drawing.Size(70, 28)
        Me.delEmpButton.TabIndex = 4
        Me.delEmpButton.Text = "&Delete"
        Me.delEmpButton.UseVisualStyleBackColor = True
        '
        'voPanel
        '
        Me.voPanel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.voPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.voPanel.Controls.Add(Me.newEmpButton)
        Me.voPanel.Controls.Add(Me.resetFlagButton)
        Me.voPanel.Controls.Add(Me.delEmpButton)
        Me.voPanel.Location = New System.Drawing.Point(253, 378)
        Me.voPanel.Name = "voPanel"
        Me.voPanel.Size = New System.Drawing.Size(309, 39)
        Me.voPanel.TabIndex = 3
        Me.voPanel.Visible = False
        '
        'empLab
        '
        Me.empLab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.empLab.AutoSize = True
        Me.empLab.Location = New System.Drawing.Point(130, 384)
        Me.empLab.Name = "empLab"
        Me.empLab.Size = New System.Drawing.Size(38, 16)
        Me.empLab.TabIndex = 4
        Me.empLab.Text = "None"
        '
        'Btnclose
        '
        Me.Btnclose.AccessibleName = "Close button.  Press space bar to close the screen."
        Me.Btnclose.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Btnclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btnclose.Location = New System.Drawing.Point(635, 379)
        Me.Btnclose.Name = "Btnclose"
        Me.Btnclose.Size = New System.Drawing.Size(64, 28)
        Me.Btnclose.TabIndex = 5
        Me.Btnclose.Text = "&Close"
        Me.Btnclose.UseVisualStyleBackColor = True
        '
        'frmEmp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 415)
        Me.Controls.Add(Me.empLab)
        Me.Controls.Add(Me.viewDetEmpButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.editEmpButton)
        Me.Controls.Add(Me.Btnclose)
        Me.Controls.Add(Me.voPanel)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(650, 450)
        Me.Name = "frmEmp"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maintain Employee Database"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.voPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents empDBList As System.Windows.Forms.ListView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents newEmpButton As System.Windows.Forms.Button
    Friend WithEvents viewDetEmpButton As System.Windows.Forms.Button
    Friend WithEvents resetFlagButton As System.Windows.Forms.Button
    Friend WithEvents editEmpButton As System.Windows.Forms.Button
    Friend WithEvents delEmpButton As System.Windows.Forms.Button
    Friend WithEvents voPanel As System.Windows.Forms.Panel
    Friend WithEvents empLab As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btnclose As System.Windows.Forms.Button
End Class
