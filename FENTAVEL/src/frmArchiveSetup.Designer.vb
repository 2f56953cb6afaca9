<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArchiveSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArchiveSetup))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dataLocationButton = New System.Windows.Forms.Button
        Me.txtArcDesc = New System.Windows.Forms.TextBox
        Me.txtArcPath = New System.Windows.Forms.TextBox
        Me.txtArcName = New System.Windows.Forms.TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.lblPath = New System.Windows.Forms.Label
        Me.lblDotMDB = New System.Windows.Forms.Label
        Me.lblDBName = New System.Windows.Forms.Label
        Me.ButtonNew = New System.Windows.Forms.Button
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.archDB = New System.Windows.Forms.ListView
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ButtonActive = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.dataLocationButton)
        Me.GroupBox1.Controls.Add(Me.txtArcDesc)
        Me.GroupBox1.Controls.Add(Me.txtArcPath)
        Me.GroupBox1.Controls.Add(Me.txtArcName)
        Me.GroupBox1.Controls.Add(Me.lblDesc)
        Me.GroupBox1.Controls.Add(Me.lblPath)
        Me.GroupBox1.Controls.Add(Me.lblDotMDB)
        Me.GroupBox1.Controls.Add(Me.lblDBName)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(647, 114)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enter Archive Information"
        '
        'dataLocationButton
        '
        Me.dataLocationButton.AccessibleName = "Location browse button. Press space bar to browse for an archive database locatio" & _
            "n."
        Me.dataLocationButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.dataLocationButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dataLocationButton.Enabled = False
        Me.dataLocationButton.Location = New System.Drawing.Point(566, 45)
        Me.dataLocationButton.Name = "dataLocationButton"
        Me.dataLocationButton.Size = New System.Drawing.Size(70, 30)
        Me.dataLocationButton.TabIndex = 5
        Me.dataLocationButton.Text = "&Browse"
        Me.dataLocationButton.UseVisualStyleBackColor = True
        '
        'txtArcDesc
        '
        Me.txtArcDesc.AccessibleName = "Description field. Please enter a description for the archive database"
        Me.txtArcDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArcDesc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtArcDesc.Location = New System.Drawing.Point(113, 77)
        Me.txtArcDesc.MaxLength = 50
        Me.txtArcDesc.Name = "txtArcDesc"
        Me.txtArcDesc.ReadOnly = True
        Me.txtArcDesc.Size = New System.Drawing.Size(523, 22)
        Me.txtArcDesc.TabIndex = 7
        '
        'txtArcPath
        '
        Me.txtArcPath.AccessibleName = "Location path field. The location path where the archive database will be saved. " & _
            " Tab to the Browse button to select the location."
        Me.txtArcPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArcPath.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtArcPath.Location = New System.Drawing.Point(113, 49)
        Me.txtArcPath.MaxLength = 100
        Me.txtArcPath.Name = "txtArcPath"
        Me.txtArcPath.ReadOnly = True
        Me.txtArcPath.Size = New System.Drawing.Size(447, 22)
        Me.txtArcPath.TabIndex = 4
        '
        'txtArcName
        '
        Me.txtArcName.AccessibleName = "Database name field. Please enter a file name for the database and press tab.  P" & _
            "lease note, you do not need to manually enter a file extension."
        Me.txtArcName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArcName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtArcName.Location = New System.Drawing.Point(113, 21)
        Me.txtArcName.MaxLength = 8
        Me.txtArcName.Name = "txtArcName"
        Me.txtArcName.ReadOnly = True
        Me.txtArcName.Size = New System.Drawing.Size(446, 22)
        Me.txtArcName.TabIndex = 1
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Location = New System.Drawing.Point(6, 80)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(73, 16)
        Me.lblDesc.TabIndex = 6
        Me.lblDesc.Text = "Description"
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(6, 52)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(104, 16)
        Me.lblPath.TabIndex = 3
        Me.lblPath.Text = "Location (Path)"
        '
        'lblDotMDB
        '
        Me.lblDotMDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDotMDB.AutoSize = True
        Me.lblDotMDB.Location = New System.Drawing.Point(563, 21)
        Me.lblDotMDB.Name = "lblDotMDB"
        Me.lblDotMDB.Size = New System.Drawing.Size(41, 16)
        Me.lblDotMDB.TabIndex = 2
        Me.lblDotMDB.Text = ".MDB"
        '
        'lblDBName
        '
        Me.lblDBName.AutoSize = True
        Me.lblDBName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBName.Location = New System.Drawing.Point(6, 24)
        Me.lblDBName.Name = "lblDBName"
        Me.lblDBName.Size = New System.Drawing.Size(108, 16)
        Me.lblDBName.TabIndex = 0
        Me.lblDBName.Text = "Database Name"
        '
        'ButtonNew
        '
        Me.ButtonNew.AccessibleName = "New archive button. Press space bar to add a new archive database."
        Me.ButtonNew.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ButtonNew.Location = New System.Drawing.Point(12, 6)
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(75, 29)
        Me.ButtonNew.TabIndex = 0
        Me.ButtonNew.Text = "&New"
        Me.ButtonNew.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.AccessibleName = "Delete button. Press space bar to delete the currently selected archive database" & _
            " entry."
        Me.ButtonDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ButtonDelete.Location = New System.Drawing.Point(174, 6)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(75, 29)
        Me.ButtonDelete.TabIndex = 2
        Me.ButtonDelete.Text = "&Delete"
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.AccessibleName = "Save button. Press space bar to save the current archive database."
        Me.ButtonSave.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ButtonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSave.Location = New System.Drawing.Point(490, 6)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 29)
        Me.ButtonSave.TabIndex = 3
        Me.ButtonSave.Text = "&Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        Me.ButtonSave.Visible = False
        '
        'ButtonClose
        '
        Me.ButtonClose.AccessibleName = "Close button. Press space bar to close the Archive Setup screen."
        Me.ButtonClose.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(572, 6)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 29)
        Me.ButtonClose.TabIndex = 4
        Me.ButtonClose.Text = "C&lose"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'archDB
        '
        Me.archDB.AccessibleName = "Available archive database list.  Use up or down to select an archive entry.  In" & _
            "formation will automatically be pulled as each item is selected. "
        Me.archDB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.archDB.FullRowSelect = True
        Me.archDB.GridLines = True
        Me.archDB.HideSelection = False
        Me.archDB.Location = New System.Drawing.Point(6, 21)
        Me.archDB.MultiSelect = False
        Me.archDB.Name = "archDB"
        Me.archDB.Size = New System.Drawing.Size(639, 211)
        Me.archDB.TabIndex = 1
        Me.archDB.UseCompatibleStateImageBehavior = False
        Me.archDB.View = System.Windows.Forms.View.Details
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.archDB)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(651, 238)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select an Archive Database"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonEdit)
        Me.Panel1.Controls.Add(Me.ButtonClose)
        Me.Panel1.Controls.Add(Me.ButtonNew)
        Me.Panel1.Controls.Add(Me.ButtonDelete)
        Me.Panel1.Controls.Add(Me.ButtonSave)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 398)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(659, 41)
        Me.Panel1.TabIndex = 2
        '
        'ButtonEdit
        '
        Me.ButtonEdit.AccessibleName = "Edit button. Press space bar to edit the currently selected archive database ent" & _
            "ry."
        Me.ButtonEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ButtonEdit.Location = New System.Drawing.Point(93, 6)
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(75, 29)
        Me.ButtonEdit.TabIndex = 1
        Me.ButtonEdit.Text = "&Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(651, 238)
        Me.Panel3.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ButtonActive)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 250)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(659, 148)
        Me.Panel2.TabIndex = 2
        '
        'ButtonActive
        '
        Me.ButtonActive.AccessibleName = "Active archive toggle button.  Press space bar to make the currently selected da" & _
            "tabase the active archive database."
        Me.ButtonActive.Location = New System.Drawing.Point(12, 120)
        Me.ButtonActive.Name = "ButtonActive"
        Me.ButtonActive.Size = New System.Drawing.Size(324, 25)
        Me.ButtonActive.TabIndex = 1
        Me.ButtonActive.Text = "Make this database the &active archive database."
        Me.ButtonActive.UseVisualStyleBackColor = True
        '
        'frmArchiveSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(659, 439)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(675, 475)
        Me.Name = "frmArchiveSetup"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archive Setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents lblDBName As System.Windows.Forms.Label
    Friend WithEvents ButtonNew As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents archDB As System.Windows.Forms.ListView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtArcDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtArcPath As System.Windows.Forms.TextBox
    Friend WithEvents txtArcName As System.Windows.Forms.TextBox
    Friend WithEvents lblDotMDB As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents dataLocationButton As System.Windows.Forms.Button
    Friend WithEvents ButtonActive As System.Windows.Forms.Button
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
End Class
