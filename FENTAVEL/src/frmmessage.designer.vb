<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmessage
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents _cmd_2 As System.Windows.Forms.Button
	Public WithEvents _cmd_1 As System.Windows.Forms.Button
	Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
	Public WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents MyPrintDialog As System.Windows.Forms.PrintDialog
	Friend WithEvents MyPrintDocument As System.Drawing.Printing.PrintDocument
	Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
	Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
	Public WithEvents _cmd_0 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmessage))
        Me._cmd_2 = New System.Windows.Forms.Button
        Me._cmd_1 = New System.Windows.Forms.Button
        Me._cmd_0 = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.MyPrintDialog = New System.Windows.Forms.PrintDialog
        Me.MyPrintDocument = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        '_cmd_2
        '
        Me._cmd_2.AccessibleName = "Print errors."
        Me._cmd_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cmd_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmd_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmd_2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmd_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmd_2.Location = New System.Drawing.Point(242, 324)
        Me._cmd_2.Name = "_cmd_2"
        Me._cmd_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmd_2.Size = New System.Drawing.Size(99, 30)
        Me._cmd_2.TabIndex = 4
        Me._cmd_2.Text = "&Print Errors"
        Me._cmd_2.UseVisualStyleBackColor = True
        '
        '_cmd_1
        '
        Me._cmd_1.AccessibleName = "Return to Data Entry"
        Me._cmd_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cmd_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmd_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmd_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmd_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmd_1.Location = New System.Drawing.Point(430, 324)
        Me._cmd_1.Name = "_cmd_1"
        Me._cmd_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmd_1.Size = New System.Drawing.Size(136, 30)
        Me._cmd_1.TabIndex = 6
        Me._cmd_1.Text = "&Return to Data Entry"
        Me._cmd_1.UseVisualStyleBackColor = True
        '
        '_cmd_0
        '
        Me._cmd_0.AccessibleName = "Continue"
        Me._cmd_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cmd_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmd_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmd_0.Location = New System.Drawing.Point(347, 324)
        Me._cmd_0.Name = "_cmd_0"
        Me._cmd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmd_0.Size = New System.Drawing.Size(77, 30)
        Me._cmd_0.TabIndex = 5
        Me._cmd_0.Text = "&Continue"
        Me._cmd_0.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.AccessibleName = "List of errors."
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(12, 28)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(554, 202)
        Me.ListBox1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Go to screen with error."
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(70, 324)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(166, 30)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&Go To Screen With Error"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 236)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Selected Error"
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleName = "Error description."
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(12, 259)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(554, 59)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Selected Error"
        '
        'MyPrintDialog
        '
        Me.MyPrintDialog.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.AccessibleName = ""
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(117, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RichTextBox1.Size = New System.Drawing.Size(88, 22)
        Me.RichTextBox1.TabIndex = 12
        Me.RichTextBox1.Text = "RichTextBox1"
        Me.RichTextBox1.Visible = False
        '
        'frmmessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(578, 366)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me._cmd_2)
        Me.Controls.Add(Me._cmd_1)
        Me.Controls.Add(Me._cmd_0)
        Me.Name = "frmmessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Warning"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
