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
        Me.btnSourceBrs = New System.Windows.Forms.Button
        Me.txtSourceLocation = New System.Windows.Forms.TextBox
        Me.btnRepairCompact = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSourceBrs
        '
        Me.btnSourceBrs.AccessibleName = "Browse button. Press space bar to browse for source database to be repaired and co" & _
            "mpacted."
        Me.btnSourceBrs.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSourceBrs.Location = New System.Drawing.Point(322, 17)
        Me.btnSourceBrs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSourceBrs.Name = "btnSourceBrs"
        Me.btnSourceBrs.Size = New System.Drawing.Size(70, 32)
        Me.btnSourceBrs.TabIndex = 1
        Me.btnSourceBrs.Text = "&Browse"
        Me.btnSourceBrs.UseVisualStyleBackColor = True
        '
        'txtSourceLocation
        '
        Me.txtSourceLocation.AccessibleName = "Source database location.  Press tab to use the browse button for locating an Ac" & _
            "cess database to repair and compact."
        Me.txtSourceLocation.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtSourceLocation.Location = New System.Drawing.Point(6, 22)
        Me.txtSourceLocation.Name = "txtSourceLocation"
        Me.txtSourceLocation.ReadOnly = True
        Me.txtSourceLocation.Size = New System.Drawing.Size(310, 22)
        Me.txtSourceLocation.TabIndex = 0
        '
        'btnRepairCompact
        '
        Me.btnRepairCompact.AccessibleName = "Repair / Compact button.  Press space bar to repair and compact the currently sel" & _
            "ected database."
        Me.btnRepairCompact.Location = New System.Drawing.Point(178, 119)
        Me.btnRepairCompact.Name = "btnRepairCompact"
        Me.btnRepairCompact.Size = New System.Drawing.Size(145, 30)
        Me.btnRepairCompact.TabIndex = 2
        Me.btnRepairCompact.Text = "&Repair/Compact"
        Me.btnRepairCompact.UseVisualStyleBackColor = True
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
        Me.GroupBox1.Text = "Location of Database to be Repaired and Compacted"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close button.  Press space bar to close out of this utility. "
        Me.btnClose.Location = New System.Drawing.Point(337, 119)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(82, 30)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(407, 45)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "This utility will repair and compact Access databases to the Access 2000 format."
        '
        'frmConvert
        '
        Me.AccessibleName = "Access Database Repair and Compact Utility.  To browse for an Access file to repai" & _
            "r and compact, tab to the browse button. "
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 164)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRepairCompact)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmConvert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Repair/Compact Utility"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSourceBrs As System.Windows.Forms.Button
    Friend WithEvents txtSourceLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnRepairCompact As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip

End Class
