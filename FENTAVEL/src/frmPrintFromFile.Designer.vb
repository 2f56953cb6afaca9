<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintFromFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintFromFile))
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.txtSourceLocation = New System.Windows.Forms.TextBox
        Me.browseButton = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonPrint
        '
        Me.ButtonPrint.AccessibleName = "Print button.  To print the assessments in the currently specified file, press sp" & _
            "ace bar."
        Me.ButtonPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPrint.Location = New System.Drawing.Point(243, 76)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(75, 29)
        Me.ButtonPrint.TabIndex = 1
        Me.ButtonPrint.Text = "&Print"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.AccessibleName = "Close button.  To close the Print From File window, press space bar."
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(324, 76)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 29)
        Me.ButtonClose.TabIndex = 2
        Me.ButtonClose.Text = "&Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'txtSourceLocation
        '
        Me.txtSourceLocation.AccessibleName = "Print from file location field.  Press tab to browse for the file."
        Me.txtSourceLocation.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtSourceLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSourceLocation.Location = New System.Drawing.Point(6, 21)
        Me.txtSourceLocation.Name = "txtSourceLocation"
        Me.txtSourceLocation.ReadOnly = True
        Me.txtSourceLocation.Size = New System.Drawing.Size(299, 22)
        Me.txtSourceLocation.TabIndex = 0
        '
        'browseButton
        '
        Me.browseButton.AccessibleName = "Browse button for specifying a file containing assessments.  To browse for the f" & _
            "ile, press space bar."
        Me.browseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.browseButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.browseButton.Location = New System.Drawing.Point(311, 17)
        Me.browseButton.Name = "browseButton"
        Me.browseButton.Size = New System.Drawing.Size(67, 30)
        Me.browseButton.TabIndex = 1
        Me.browseButton.Text = "&Browse"
        Me.browseButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.browseButton)
        Me.GroupBox1.Controls.Add(Me.txtSourceLocation)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(387, 58)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File Containing Assessments"
        '
        'frmPrintFromFile
        '
        Me.AccessibleName = "You are currently in the print from file screen.  Here you can print assessments f" & _
            "rom an IRF-PAI submission file onto the IRF-PAI forms using Adobe Acrobat."
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 110)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.ButtonClose)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmPrintFromFile"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print From File"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents txtSourceLocation As System.Windows.Forms.TextBox
    Friend WithEvents browseButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
