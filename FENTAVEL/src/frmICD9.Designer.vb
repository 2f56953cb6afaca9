<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmICD9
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmICD9))
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.lbICD9 = New System.Windows.Forms.ListBox
        Me.txtICD9Desc = New System.Windows.Forms.TextBox
        Me.lblICD9 = New System.Windows.Forms.Label
        Me.lblICD9Desc = New System.Windows.Forms.Label
        Me.lblICD9Entry = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtICD9Entry = New System.Windows.Forms.TextBox
        Me.btnClearSelection = New System.Windows.Forms.Button
        Me.MaskedTextBox1 = New System.Windows.Forms.MaskedTextBox
        Me.btnClearValue = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.AccessibleName = "To save the currently selected or entered ICD-9 code, press space bar."
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOK.Location = New System.Drawing.Point(164, 333)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(58, 33)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.Text = "&OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.AccessibleName = "To cancel the selection or entry of the ICD-9 code, press space bar."
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(228, 333)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(76, 33)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'lbICD9
        '
        Me.lbICD9.AccessibleName = "The list of currently valid ICD-9 codes matching the search criteria."
        Me.lbICD9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbICD9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbICD9.FormattingEnabled = True
        Me.lbICD9.HorizontalScrollbar = True
        Me.lbICD9.ItemHeight = 16
        Me.lbICD9.Location = New System.Drawing.Point(15, 81)
        Me.lbICD9.Name = "lbICD9"
        Me.lbICD9.Size = New System.Drawing.Size(289, 116)
        Me.lbICD9.TabIndex = 5
        '
        'txtICD9Desc
        '
        Me.txtICD9Desc.AccessibleName = "To search for an ICD-9 by code description, enter text here."
        Me.txtICD9Desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtICD9Desc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtICD9Desc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtICD9Desc.Location = New System.Drawing.Point(164, 28)
        Me.txtICD9Desc.MaxLength = 50
        Me.txtICD9Desc.Name = "txtICD9Desc"
        Me.txtICD9Desc.Size = New System.Drawing.Size(140, 22)
        Me.txtICD9Desc.TabIndex = 3
        '
        'lblICD9
        '
        Me.lblICD9.AutoSize = True
        Me.lblICD9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICD9.Location = New System.Drawing.Point(9, 9)
        Me.lblICD9.Name = "lblICD9"
        Me.lblICD9.Size = New System.Drawing.Size(152, 16)
        Me.lblICD9.TabIndex = 0
        Me.lblICD9.Text = "1) Search on Code, OR"
        '
        'lblICD9Desc
        '
        Me.lblICD9Desc.AutoSize = True
        Me.lblICD9Desc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICD9Desc.Location = New System.Drawing.Point(161, 9)
        Me.lblICD9Desc.Name = "lblICD9Desc"
        Me.lblICD9Desc.Size = New System.Drawing.Size(148, 16)
        Me.lblICD9Desc.TabIndex = 2
        Me.lblICD9Desc.Text = "Search on Description"
        '
        'lblICD9Entry
        '
        Me.lblICD9Entry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblICD9Entry.AutoSize = True
        Me.lblICD9Entry.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblICD9Entry.Location = New System.Drawing.Point(12, 246)
        Me.lblICD9Entry.Name = "lblICD9Entry"
        Me.lblICD9Entry.Size = New System.Drawing.Size(115, 16)
        Me.lblICD9Entry.TabIndex = 7
        Me.lblICD9Entry.Text = "OR Enter a code:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "2) Select an ICD9 Code from the List:"
        '
        'txtICD9Entry
        '
        Me.txtICD9Entry.AccessibleName = "To specify an ICD-9 code manually, enter the code here.  Please include spaces a" & _
            "nd decimals as needed. "
        Me.txtICD9Entry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtICD9Entry.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtICD9Entry.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtICD9Entry.Location = New System.Drawing.Point(15, 265)
        Me.txtICD9Entry.MaxLength = 7
        Me.txtICD9Entry.Name = "txtICD9Entry"
        Me.txtICD9Entry.Size = New System.Drawing.Size(140, 22)
        Me.txtICD9Entry.TabIndex = 8
        '
        'btnClearSelection
        '
        Me.btnClearSelection.AccessibleName = "To clear the currently selected ICD-9 value in the list, press space bar."
        Me.btnClearSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearSelection.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.btnClearSelection.Location = New System.Drawing.Point(164, 208)
        Me.btnClearSelection.Name = "btnClearSelection"
        Me.btnClearSelection.Size = New System.Drawing.Size(139, 26)
        Me.btnClearSelection.TabIndex = 6
        Me.btnClearSelection.Text = "C&lear Selection"
        Me.btnClearSelection.UseVisualStyleBackColor = True
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.AccessibleName = "To search for an ICD-9 by code value, enter text here.  Do not enter spaces or d" & _
            "ecimals. "
        Me.MaskedTextBox1.Location = New System.Drawing.Point(32, 28)
        Me.MaskedTextBox1.Mask = ">C0000"
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(89, 20)
        Me.MaskedTextBox1.TabIndex = 1
        '
        'btnClearValue
        '
        Me.btnClearValue.AccessibleName = "To clear the ICD-9 code for the currently selected variable, press space bar."
        Me.btnClearValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearValue.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.btnClearValue.Location = New System.Drawing.Point(12, 333)
        Me.btnClearValue.Name = "btnClearValue"
        Me.btnClearValue.Size = New System.Drawing.Size(103, 33)
        Me.btnClearValue.TabIndex = 9
        Me.btnClearValue.Text = "Clear &Value"
        Me.btnClearValue.UseVisualStyleBackColor = True
        '
        'frmICD9
        '
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 378)
        Me.Controls.Add(Me.btnClearValue)
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.btnClearSelection)
        Me.Controls.Add(Me.txtICD9Entry)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblICD9Entry)
        Me.Controls.Add(Me.lblICD9Desc)
        Me.Controls.Add(Me.lblICD9)
        Me.Controls.Add(Me.txtICD9Desc)
        Me.Controls.Add(Me.lbICD9)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.MinimumSize = New System.Drawing.Size(326, 405)
        Me.Name = "frmICD9"
        Me.Text = "ICD9 Diagnosis Codes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents lbICD9 As System.Windows.Forms.ListBox
    Friend WithEvents txtICD9Desc As System.Windows.Forms.TextBox
    Friend WithEvents lblICD9 As System.Windows.Forms.Label
    Friend WithEvents lblICD9Desc As System.Windows.Forms.Label
    Friend WithEvents lblICD9Entry As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtICD9Entry As System.Windows.Forms.TextBox
    Friend WithEvents btnClearSelection As System.Windows.Forms.Button
    Friend WithEvents MaskedTextBox1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnClearValue As System.Windows.Forms.Button
End Class
