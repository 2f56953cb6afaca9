<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConvert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConvert))
        Me.btnSourceBrs = New System.Windows.Forms.Button
        Me.txtSourceLocation = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnLocationBrs = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTargetLocation = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTargetName = New System.Windows.Forms.TextBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSourceBrs
        '
        Me.btnSourceBrs.AccessibleName = "Browse button. Press space bar to browse for source database to be converted."
        Me.btnSourceBrs.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSourceBrs.Location = New System.Drawing.Point(322, 17)
        Me.btnSourceBrs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSourceBrs.Name = "btnSourceBrs"
        Me.btnSourceBrs.Size = New System.Drawing.Size(70, 32)
        Me.btnSourceBrs.TabIndex = 1
        Me.btnSourceBrs.Text = "Browse"
        Me.btnSourceBrs.UseVisualStyleBackColor = True
        '
        'txtSourceLocation
        '
        Me.txtSourceLocation.AccessibleName = "Source location.  Press tab to browse."
        Me.txtSourceLocation.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtSourceLocation.Location = New System.Drawing.Point(6, 22)
        Me.txtSourceLocation.Name = "txtSourceLocation"
        Me.txtSourceLocation.ReadOnly = True
        Me.txtSourceLocation.Size = New System.Drawing.Size(310, 22)
        Me.txtSourceLocation.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.AccessibleName = "Convert button.  Press space bar to begin conversion"
        Me.Button3.Location = New System.Drawing.Point(233, 209)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 30)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Convert"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSourceBrs)
        Me.GroupBox1.Controls.Add(Me.txtSourceLocation)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(404, 56)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Location of Database to be Converted"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnLocationBrs)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtTargetLocation)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtTargetName)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 119)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(404, 84)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Location to Save New Database to"
        '
        'btnLocationBrs
        '
        Me.btnLocationBrs.AccessibleName = "Target location browse button. Press space to browse for a target directory where" & _
            " the new database will be saved."
        Me.btnLocationBrs.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocationBrs.Location = New System.Drawing.Point(322, 18)
        Me.btnLocationBrs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnLocationBrs.Name = "btnLocationBrs"
        Me.btnLocationBrs.Size = New System.Drawing.Size(70, 32)
        Me.btnLocationBrs.TabIndex = 1
        Me.btnLocationBrs.Text = "Browse"
        Me.btnLocationBrs.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Database Name"
        '
        'txtTargetLocation
        '
        Me.txtTargetLocation.AccessibleName = "Target location.  Press tab to browse."
        Me.txtTargetLocation.Location = New System.Drawing.Point(117, 23)
        Me.txtTargetLocation.Name = "txtTargetLocation"
        Me.txtTargetLocation.ReadOnly = True
        Me.txtTargetLocation.Size = New System.Drawing.Size(199, 22)
        Me.txtTargetLocation.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(319, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = ".MDB"
        '
        'txtTargetName
        '
        Me.txtTargetName.AccessibleName = "Database name field. Enter a file name for the new database.  Filename may only b" & _
            "e alphanumeric, and no more than twelve characters long."
        Me.txtTargetName.ContextMenuStrip = Me.ContextMenuStrip1
        Me.txtTargetName.Location = New System.Drawing.Point(117, 51)
        Me.txtTargetName.MaxLength = 12
        Me.txtTargetName.Name = "txtTargetName"
        Me.txtTargetName.Size = New System.Drawing.Size(199, 22)
        Me.txtTargetName.TabIndex = 2
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Location (Path)"
        '
        'Button4
        '
        Me.Button4.AccessibleName = "Cancel button.  Press space bar to close this screen."
        Me.Button4.Location = New System.Drawing.Point(329, 209)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 30)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "&Cancel"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(407, 45)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "This converter utility will convert older versions of Access databases to Access " & _
            "2000 format.  "
        '
        'frmConvert
        '
        Me.AccessibleName = "You are now in the converter utility screen.  This converter utility will convert " & _
            "older versions of Access databases to the Access 2000 format. "
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 245)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmConvert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Access Database Version Converter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSourceBrs As System.Windows.Forms.Button
    Friend WithEvents txtSourceLocation As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTargetLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtTargetName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnLocationBrs As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
