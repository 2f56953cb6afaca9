<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActionReason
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
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GBActionrs = New System.Windows.Forms.GroupBox
        Me.RB4Actionrs = New System.Windows.Forms.RadioButton
        Me.RB3Actionrs = New System.Windows.Forms.RadioButton
        Me.RB2Actionrs = New System.Windows.Forms.RadioButton
        Me.RB1Actionrs = New System.Windows.Forms.RadioButton
        Me.GBActionrs.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.AccessibleName = "Okay."
        Me.ButtonOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOK.Location = New System.Drawing.Point(12, 136)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 31)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "&OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(103, 136)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 31)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'GBActionrs
        '
        Me.GBActionrs.Controls.Add(Me.RB4Actionrs)
        Me.GBActionrs.Controls.Add(Me.RB3Actionrs)
        Me.GBActionrs.Controls.Add(Me.RB2Actionrs)
        Me.GBActionrs.Controls.Add(Me.RB1Actionrs)
        Me.GBActionrs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBActionrs.Location = New System.Drawing.Point(12, 12)
        Me.GBActionrs.Name = "GBActionrs"
        Me.GBActionrs.Size = New System.Drawing.Size(171, 118)
        Me.GBActionrs.TabIndex = 0
        Me.GBActionrs.TabStop = False
        Me.GBActionrs.Text = "Action reason taken"
        '
        'RB4Actionrs
        '
        Me.RB4Actionrs.AccessibleName = "Exported"
        Me.RB4Actionrs.AutoSize = True
        Me.RB4Actionrs.Location = New System.Drawing.Point(6, 90)
        Me.RB4Actionrs.Name = "RB4Actionrs"
        Me.RB4Actionrs.Size = New System.Drawing.Size(78, 20)
        Me.RB4Actionrs.TabIndex = 3
        Me.RB4Actionrs.TabStop = True
        Me.RB4Actionrs.Text = "Exported"
        Me.RB4Actionrs.UseVisualStyleBackColor = True
        '
        'RB3Actionrs
        '
        Me.RB3Actionrs.AccessibleName = "Admission completed."
        Me.RB3Actionrs.AutoSize = True
        Me.RB3Actionrs.Location = New System.Drawing.Point(6, 67)
        Me.RB3Actionrs.Name = "RB3Actionrs"
        Me.RB3Actionrs.Size = New System.Drawing.Size(151, 20)
        Me.RB3Actionrs.TabIndex = 2
        Me.RB3Actionrs.TabStop = True
        Me.RB3Actionrs.Text = "Admission completed" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RB3Actionrs.UseVisualStyleBackColor = True
        '
        'RB2Actionrs
        '
        Me.RB2Actionrs.AccessibleName = "Completed"
        Me.RB2Actionrs.AutoSize = True
        Me.RB2Actionrs.Location = New System.Drawing.Point(6, 44)
        Me.RB2Actionrs.Name = "RB2Actionrs"
        Me.RB2Actionrs.Size = New System.Drawing.Size(88, 20)
        Me.RB2Actionrs.TabIndex = 1
        Me.RB2Actionrs.TabStop = True
        Me.RB2Actionrs.Text = "Completed"
        Me.RB2Actionrs.UseVisualStyleBackColor = True
        '
        'RB1Actionrs
        '
        Me.RB1Actionrs.AccessibleName = "Case in active use."
        Me.RB1Actionrs.AutoSize = True
        Me.RB1Actionrs.Location = New System.Drawing.Point(6, 21)
        Me.RB1Actionrs.Name = "RB1Actionrs"
        Me.RB1Actionrs.Size = New System.Drawing.Size(132, 20)
        Me.RB1Actionrs.TabIndex = 0
        Me.RB1Actionrs.TabStop = True
        Me.RB1Actionrs.Text = "Case in active use"
        Me.RB1Actionrs.UseVisualStyleBackColor = True
        '
        'frmActionReason
        '
        Me.AccessibleName = "Cancel and close window."
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(195, 177)
        Me.ControlBox = False
        Me.Controls.Add(Me.GBActionrs)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.HelpButton = True
        Me.Name = "frmActionReason"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Assessment Status"
        Me.GBActionrs.ResumeLayout(False)
        Me.GBActionrs.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GBActionrs As System.Windows.Forms.GroupBox
    Friend WithEvents RB4Actionrs As System.Windows.Forms.RadioButton
    Friend WithEvents RB3Actionrs As System.Windows.Forms.RadioButton
    Friend WithEvents RB2Actionrs As System.Windows.Forms.RadioButton
    Friend WithEvents RB1Actionrs As System.Windows.Forms.RadioButton
End Class
