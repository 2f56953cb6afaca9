<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCMG
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblCMG As System.Windows.Forms.Label
	Friend WithEvents txtCMG As System.Windows.Forms.TextBox
	Friend WithEvents lblCMGVer As System.Windows.Forms.Label
	Friend WithEvents txtCMGVer As System.Windows.Forms.TextBox
	Friend WithEvents lblCMGError As System.Windows.Forms.Label
	Friend WithEvents txtCMGErrorcode As System.Windows.Forms.TextBox
	Friend WithEvents lblDLLVer As System.Windows.Forms.Label
	Friend WithEvents txtDLLVer As System.Windows.Forms.TextBox
    Friend WithEvents lblCognitive As System.Windows.Forms.Label
    Friend WithEvents txtCognitive As System.Windows.Forms.TextBox
	Friend WithEvents lblMotor As System.Windows.Forms.Label
	Friend WithEvents txtMotor As System.Windows.Forms.TextBox
    Friend WithEvents txtAge As System.Windows.Forms.TextBox
	Friend WithEvents lblAge As System.Windows.Forms.Label
	Friend WithEvents ButtonOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCMG))
        Me.lblCMG = New System.Windows.Forms.Label()
        Me.txtCMG = New System.Windows.Forms.TextBox()
        Me.lblCMGVer = New System.Windows.Forms.Label()
        Me.txtCMGVer = New System.Windows.Forms.TextBox()
        Me.lblCMGError = New System.Windows.Forms.Label()
        Me.txtCMGErrorcode = New System.Windows.Forms.TextBox()
        Me.lblDLLVer = New System.Windows.Forms.Label()
        Me.txtDLLVer = New System.Windows.Forms.TextBox()
        Me.lblCognitive = New System.Windows.Forms.Label()
        Me.txtCognitive = New System.Windows.Forms.TextBox()
        Me.lblMotor = New System.Windows.Forms.Label()
        Me.txtMotor = New System.Windows.Forms.TextBox()
        Me.txtAge = New System.Windows.Forms.TextBox()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblCMG
        '
        Me.lblCMG.AutoSize = True
        Me.lblCMG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMG.Location = New System.Drawing.Point(12, 9)
        Me.lblCMG.Name = "lblCMG"
        Me.lblCMG.Size = New System.Drawing.Size(76, 16)
        Me.lblCMG.TabIndex = 0
        Me.lblCMG.Text = "CMG Code:"
        '
        'txtCMG
        '
        Me.txtCMG.AccessibleName = "CMG Code."
        Me.txtCMG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCMG.Location = New System.Drawing.Point(107, 6)
        Me.txtCMG.Name = "txtCMG"
        Me.txtCMG.ReadOnly = True
        Me.txtCMG.Size = New System.Drawing.Size(72, 22)
        Me.txtCMG.TabIndex = 1
        '
        'lblCMGVer
        '
        Me.lblCMGVer.AutoSize = True
        Me.lblCMGVer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMGVer.Location = New System.Drawing.Point(11, 37)
        Me.lblCMGVer.Name = "lblCMGVer"
        Me.lblCMGVer.Size = New System.Drawing.Size(90, 16)
        Me.lblCMGVer.TabIndex = 2
        Me.lblCMGVer.Text = "CMG Version:"
        '
        'txtCMGVer
        '
        Me.txtCMGVer.AccessibleName = "CMG Version."
        Me.txtCMGVer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCMGVer.Location = New System.Drawing.Point(107, 34)
        Me.txtCMGVer.Name = "txtCMGVer"
        Me.txtCMGVer.ReadOnly = True
        Me.txtCMGVer.Size = New System.Drawing.Size(71, 22)
        Me.txtCMGVer.TabIndex = 3
        '
        'lblCMGError
        '
        Me.lblCMGError.AutoSize = True
        Me.lblCMGError.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMGError.Location = New System.Drawing.Point(11, 65)
        Me.lblCMGError.Name = "lblCMGError"
        Me.lblCMGError.Size = New System.Drawing.Size(74, 16)
        Me.lblCMGError.TabIndex = 4
        Me.lblCMGError.Text = "Error Code:"
        '
        'txtCMGErrorcode
        '
        Me.txtCMGErrorcode.AccessibleName = "Error Code."
        Me.txtCMGErrorcode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCMGErrorcode.Location = New System.Drawing.Point(107, 62)
        Me.txtCMGErrorcode.Name = "txtCMGErrorcode"
        Me.txtCMGErrorcode.ReadOnly = True
        Me.txtCMGErrorcode.Size = New System.Drawing.Size(71, 22)
        Me.txtCMGErrorcode.TabIndex = 5
        '
        'lblDLLVer
        '
        Me.lblDLLVer.AutoSize = True
        Me.lblDLLVer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDLLVer.Location = New System.Drawing.Point(12, 93)
        Me.lblDLLVer.Name = "lblDLLVer"
        Me.lblDLLVer.Size = New System.Drawing.Size(83, 16)
        Me.lblDLLVer.TabIndex = 6
        Me.lblDLLVer.Text = "DLL Version:"
        '
        'txtDLLVer
        '
        Me.txtDLLVer.AccessibleName = "DLL Version."
        Me.txtDLLVer.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDLLVer.Location = New System.Drawing.Point(108, 90)
        Me.txtDLLVer.Name = "txtDLLVer"
        Me.txtDLLVer.ReadOnly = True
        Me.txtDLLVer.Size = New System.Drawing.Size(71, 22)
        Me.txtDLLVer.TabIndex = 7
        '
        'lblCognitive
        '
        Me.lblCognitive.AutoSize = True
        Me.lblCognitive.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCognitive.Location = New System.Drawing.Point(193, 8)
        Me.lblCognitive.Name = "lblCognitive"
        Me.lblCognitive.Size = New System.Drawing.Size(64, 16)
        Me.lblCognitive.TabIndex = 8
        Me.lblCognitive.Text = "Cognitive:"
        '
        'txtCognitive
        '
        Me.txtCognitive.AccessibleName = "Cognitive."
        Me.txtCognitive.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCognitive.Location = New System.Drawing.Point(263, 3)
        Me.txtCognitive.Name = "txtCognitive"
        Me.txtCognitive.ReadOnly = True
        Me.txtCognitive.Size = New System.Drawing.Size(90, 22)
        Me.txtCognitive.TabIndex = 9
        '
        'lblMotor
        '
        Me.lblMotor.AutoSize = True
        Me.lblMotor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMotor.Location = New System.Drawing.Point(212, 34)
        Me.lblMotor.Name = "lblMotor"
        Me.lblMotor.Size = New System.Drawing.Size(45, 16)
        Me.lblMotor.TabIndex = 10
        Me.lblMotor.Text = "Motor:"
        '
        'txtMotor
        '
        Me.txtMotor.AccessibleName = "Motor."
        Me.txtMotor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMotor.Location = New System.Drawing.Point(263, 31)
        Me.txtMotor.Name = "txtMotor"
        Me.txtMotor.ReadOnly = True
        Me.txtMotor.Size = New System.Drawing.Size(90, 22)
        Me.txtMotor.TabIndex = 11
        '
        'txtAge
        '
        Me.txtAge.AccessibleName = "Age."
        Me.txtAge.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAge.Location = New System.Drawing.Point(263, 59)
        Me.txtAge.Name = "txtAge"
        Me.txtAge.ReadOnly = True
        Me.txtAge.Size = New System.Drawing.Size(90, 22)
        Me.txtAge.TabIndex = 13
        '
        'lblAge
        '
        Me.lblAge.AutoSize = True
        Me.lblAge.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAge.Location = New System.Drawing.Point(222, 62)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(35, 16)
        Me.lblAge.TabIndex = 12
        Me.lblAge.Text = "Age:"
        '
        'ButtonOK
        '
        Me.ButtonOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOK.Location = New System.Drawing.Point(263, 87)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(90, 30)
        Me.ButtonOK.TabIndex = 14
        Me.ButtonOK.Text = "&OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'frmCMG
        '
        Me.AccessibleDescription = "CMG"
        Me.AccessibleName = "CMG"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 127)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.lblAge)
        Me.Controls.Add(Me.txtAge)
        Me.Controls.Add(Me.txtMotor)
        Me.Controls.Add(Me.lblMotor)
        Me.Controls.Add(Me.txtCognitive)
        Me.Controls.Add(Me.lblCognitive)
        Me.Controls.Add(Me.txtDLLVer)
        Me.Controls.Add(Me.lblDLLVer)
        Me.Controls.Add(Me.txtCMGErrorcode)
        Me.Controls.Add(Me.lblCMGError)
        Me.Controls.Add(Me.txtCMGVer)
        Me.Controls.Add(Me.lblCMGVer)
        Me.Controls.Add(Me.txtCMG)
        Me.Controls.Add(Me.lblCMG)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCMG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CMG"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
