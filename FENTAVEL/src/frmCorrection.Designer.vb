<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCorrection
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
        Me.GBCorrection = New System.Windows.Forms.GroupBox()
        Me.RBReclassification = New System.Windows.Forms.RadioButton()
        Me.RBProviderError = New System.Windows.Forms.RadioButton()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GBCorrection.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBCorrection
        '
        Me.GBCorrection.Controls.Add(Me.RBReclassification)
        Me.GBCorrection.Controls.Add(Me.RBProviderError)
        Me.GBCorrection.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.GBCorrection.Location = New System.Drawing.Point(12, 12)
        Me.GBCorrection.Name = "GBCorrection"
        Me.GBCorrection.Size = New System.Drawing.Size(460, 90)
        Me.GBCorrection.TabIndex = 0
        Me.GBCorrection.TabStop = False
        Me.GBCorrection.Text = "Type of correction"
        '
        'RBReclassification
        '
        Me.RBReclassification.AutoSize = True
        Me.RBReclassification.Location = New System.Drawing.Point(12, 25)
        Me.RBReclassification.Name = "RBReclassification"
        Me.RBReclassification.TabIndex = 0
        Me.RBReclassification.Text = "&Modification: the assessment was not matched properly"
        '
        'RBProviderError
        '
        Me.RBProviderError.AutoSize = True
        Me.RBProviderError.Location = New System.Drawing.Point(12, 55)
        Me.RBProviderError.Name = "RBProviderError"
        Me.RBProviderError.TabIndex = 1
        Me.RBProviderError.Text = "&Inactivation: the data provider made an error"
        '
        'ButtonOK
        '
        Me.ButtonOK.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ButtonOK.Location = New System.Drawing.Point(306, 114)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 31)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "&OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.ButtonCancel.Location = New System.Drawing.Point(392, 114)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 31)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmCorrection
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(484, 157)
        Me.Controls.Add(Me.GBCorrection)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCorrection"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Correct Assessment"
        Me.GBCorrection.ResumeLayout(False)
        Me.GBCorrection.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBCorrection As System.Windows.Forms.GroupBox
    Friend WithEvents RBReclassification As System.Windows.Forms.RadioButton
    Friend WithEvents RBProviderError As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
