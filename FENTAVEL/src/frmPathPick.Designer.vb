<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPathPick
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPathPick))
        Me.Label29 = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.dataLocationButton = New System.Windows.Forms.Button
        Me.DataLocationTxt = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.prefCancelButton = New System.Windows.Forms.Button
        Me.prefSaveButton = New System.Windows.Forms.Button
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(9, 18)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(408, 41)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "FENTAVEL's database location has been lost or declared invalid.  Please specify wher" & _
            "e IRF.MDB and IRFTRACK.MDB are located."
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.dataLocationButton)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.DataLocationTxt)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(423, 95)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Location of Databases"
        '
        'dataLocationButton
        '
        Me.dataLocationButton.AccessibleName = "Press space bar to browse for the location of the FENTAVEL database IRF.MDB."
        Me.dataLocationButton.Location = New System.Drawing.Point(347, 58)
        Me.dataLocationButton.Name = "dataLocationButton"
        Me.dataLocationButton.Size = New System.Drawing.Size(70, 30)
        Me.dataLocationButton.TabIndex = 2
        Me.dataLocationButton.Text = "&Browse"
        Me.dataLocationButton.UseVisualStyleBackColor = True
        '
        'DataLocationTxt
        '
        Me.DataLocationTxt.AccessibleName = "The currently specified location of the FentaVel database IRF.MDB.  Tab to the Bro" & _
            "wse button to change this location. "
        Me.DataLocationTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.DataLocationTxt.Location = New System.Drawing.Point(87, 62)
        Me.DataLocationTxt.Name = "DataLocationTxt"
        Me.DataLocationTxt.ReadOnly = True
        Me.DataLocationTxt.Size = New System.Drawing.Size(254, 22)
        Me.DataLocationTxt.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(24, 63)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(57, 16)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Location"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 113)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 31)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&Help me find it"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'prefCancelButton
        '
        Me.prefCancelButton.Location = New System.Drawing.Point(365, 113)
        Me.prefCancelButton.Name = "prefCancelButton"
        Me.prefCancelButton.Size = New System.Drawing.Size(70, 31)
        Me.prefCancelButton.TabIndex = 5
        Me.prefCancelButton.Text = "&Cancel"
        Me.prefCancelButton.UseVisualStyleBackColor = True
        '
        'prefSaveButton
        '
        Me.prefSaveButton.Enabled = False
        Me.prefSaveButton.Location = New System.Drawing.Point(289, 113)
        Me.prefSaveButton.Name = "prefSaveButton"
        Me.prefSaveButton.Size = New System.Drawing.Size(70, 31)
        Me.prefSaveButton.TabIndex = 4
        Me.prefSaveButton.Text = "&OK"
        Me.prefSaveButton.UseVisualStyleBackColor = True
        '
        'frmPathPick
        '
        Me.AccessibleName = "FENTAVEL's database location has been lost or declared invalid.  Please specify wher" & _
            "e IRF.MDB and IRFTRACK.MDB are located."
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(447, 156)
        Me.ControlBox = False
        Me.Controls.Add(Me.prefCancelButton)
        Me.Controls.Add(Me.prefSaveButton)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox7)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmPathPick"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database Location"
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents dataLocationButton As System.Windows.Forms.Button
    Friend WithEvents DataLocationTxt As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents prefCancelButton As System.Windows.Forms.Button
    Friend WithEvents prefSaveButton As System.Windows.Forms.Button
End Class
