<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEncrypt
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEncrypt))
    Me.labDesc = New System.Windows.Forms.Label
    Me.grpLoc = New System.Windows.Forms.GroupBox
    Me.txtLoc = New System.Windows.Forms.TextBox
    Me.chkDefLoc = New System.Windows.Forms.CheckBox
    Me.btnEnc = New System.Windows.Forms.Button
    Me.btnCan = New System.Windows.Forms.Button
    Me.grpLoc.SuspendLayout()
    Me.SuspendLayout()
    '
    'labDesc
    '
    Me.labDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.labDesc.Location = New System.Drawing.Point(12, 9)
    Me.labDesc.Name = "labDesc"
    Me.labDesc.Size = New System.Drawing.Size(465, 57)
    Me.labDesc.TabIndex = 0
    Me.labDesc.Text = resources.GetString("labDesc.Text")
    '
    'grpLoc
    '
    Me.grpLoc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grpLoc.Controls.Add(Me.txtLoc)
    Me.grpLoc.Location = New System.Drawing.Point(15, 69)
    Me.grpLoc.Name = "grpLoc"
    Me.grpLoc.Size = New System.Drawing.Size(462, 75)
    Me.grpLoc.TabIndex = 0
    Me.grpLoc.TabStop = False
    Me.grpLoc.Text = "Location of Database:"
    '
    'txtLoc
    '
    Me.txtLoc.AccessibleName = "Location of the database being converted."
    Me.txtLoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtLoc.Location = New System.Drawing.Point(19, 33)
    Me.txtLoc.Name = "txtLoc"
    Me.txtLoc.ReadOnly = True
    Me.txtLoc.Size = New System.Drawing.Size(427, 22)
    Me.txtLoc.TabIndex = 0
    '
    'chkDefLoc
    '
    Me.chkDefLoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.chkDefLoc.AutoSize = True
    Me.chkDefLoc.Location = New System.Drawing.Point(21, 156)
    Me.chkDefLoc.Name = "chkDefLoc"
    Me.chkDefLoc.Size = New System.Drawing.Size(15, 14)
    Me.chkDefLoc.TabIndex = 2
    Me.chkDefLoc.UseVisualStyleBackColor = True
    '
    'btnEnc
    '
    Me.btnEnc.AccessibleName = "Encrypt button.  To begin encryption, press space bar. "
    Me.btnEnc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnEnc.Location = New System.Drawing.Point(266, 150)
    Me.btnEnc.Name = "btnEnc"
    Me.btnEnc.Size = New System.Drawing.Size(100, 41)
    Me.btnEnc.TabIndex = 1
    Me.btnEnc.Text = "&Encrypt"
    Me.btnEnc.UseVisualStyleBackColor = True
    '
    'btnCan
    '
    Me.btnCan.AccessibleName = "Cancel button. To cancel the encryption process, press space bar."
    Me.btnCan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCan.Location = New System.Drawing.Point(372, 151)
    Me.btnCan.Name = "btnCan"
    Me.btnCan.Size = New System.Drawing.Size(100, 40)
    Me.btnCan.TabIndex = 2
    Me.btnCan.Text = "&Cancel"
    Me.btnCan.UseVisualStyleBackColor = True
    '
    'frmEncrypt
    '
    Me.AccessibleName = resources.GetString("$this.AccessibleName")
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(484, 195)
    Me.Controls.Add(Me.chkDefLoc)
    Me.Controls.Add(Me.btnCan)
    Me.Controls.Add(Me.btnEnc)
    Me.Controls.Add(Me.grpLoc)
    Me.Controls.Add(Me.labDesc)
    Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.MinimumSize = New System.Drawing.Size(500, 230)
    Me.Name = "frmEncrypt"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "FENTAVEL Database Encryption"
    Me.grpLoc.ResumeLayout(False)
    Me.grpLoc.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents labDesc As System.Windows.Forms.Label
  Friend WithEvents grpLoc As System.Windows.Forms.GroupBox
  Friend WithEvents txtLoc As System.Windows.Forms.TextBox
  Friend WithEvents chkDefLoc As System.Windows.Forms.CheckBox
  Friend WithEvents btnEnc As System.Windows.Forms.Button
  Friend WithEvents btnCan As System.Windows.Forms.Button
End Class
