<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTracking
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTracking))
        Me.checkEnableTracking = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.eventList = New System.Windows.Forms.ListView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cancelBtn = New System.Windows.Forms.Button()
        Me.paramLab = New System.Windows.Forms.Label()
        Me.paramComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'checkEnableTracking
        '
        Me.checkEnableTracking.AccessibleName = "Enable event tracking checkbox.  When checked, event tracking will be enabled.  P" & _
            "ress alt plus n to toggle this check box."
        Me.checkEnableTracking.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkEnableTracking.AutoSize = True
        Me.checkEnableTracking.Location = New System.Drawing.Point(547, 23)
        Me.checkEnableTracking.Name = "checkEnableTracking"
        Me.checkEnableTracking.Size = New System.Drawing.Size(156, 20)
        Me.checkEnableTracking.TabIndex = 0
        Me.checkEnableTracking.Text = "E&nable Event Tracking"
        Me.checkEnableTracking.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.eventList)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.cancelBtn)
        Me.GroupBox1.Controls.Add(Me.paramLab)
        Me.GroupBox1.Controls.Add(Me.checkEnableTracking)
        Me.GroupBox1.Controls.Add(Me.paramComboBox)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(712, 400)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tracking Parameters"
        '
        'eventList
        '
        Me.eventList.AccessibleName = "Event list box.  Select your event and press space bar to enable or disable the e" & _
            "ven."
        Me.eventList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eventList.FullRowSelect = True
        Me.eventList.GridLines = True
        Me.eventList.HideSelection = False
        Me.eventList.Location = New System.Drawing.Point(6, 51)
        Me.eventList.MultiSelect = False
        Me.eventList.Name = "eventList"
        Me.eventList.Size = New System.Drawing.Size(700, 312)
        Me.eventList.TabIndex = 2
        Me.eventList.UseCompatibleStateImageBehavior = False
        Me.eventList.View = System.Windows.Forms.View.Details
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Disable slash enable button.  Press space bar to toggle the selected event's enab" & _
            "le status."
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(6, 369)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(131, 28)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&Disable this Event"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cancelBtn
        '
        Me.cancelBtn.AccessibleName = "Close button.  Press space bar to close."
        Me.cancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cancelBtn.Location = New System.Drawing.Point(638, 369)
        Me.cancelBtn.Name = "cancelBtn"
        Me.cancelBtn.Size = New System.Drawing.Size(68, 28)
        Me.cancelBtn.TabIndex = 4
        Me.cancelBtn.Text = "&Close"
        Me.cancelBtn.UseVisualStyleBackColor = True
        '
        'paramLab
        '
        Me.paramLab.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.paramLab.AutoSize = True
        Me.paramLab.Location = New System.Drawing.Point(235, 375)
        Me.paramLab.Name = "paramLab"
        Me.paramLab.Size = New System.Drawing.Size(38, 16)
        Me.paramLab.TabIndex = 3
        Me.paramLab.Text = "None"
        '
        'paramComboBox
        '
        Me.paramComboBox.AccessibleName = "Tracking paremeter selection box.  Select the parameters to track by.  "
        Me.paramComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.paramComboBox.FormattingEnabled = True
        Me.paramComboBox.Location = New System.Drawing.Point(6, 21)
        Me.paramComboBox.Name = "paramComboBox"
        Me.paramComboBox.Size = New System.Drawing.Size(195, 24)
        Me.paramComboBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AccessibleName = "Select the object of interest, then select the events to track for that object. " & _
            " Selecting an event (or pressing the space bar) toggles the enable status of the " & _
            "event."
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(606, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'frmTracking
        '
        Me.AccessibleName = "You are in the tracking screen.  To enable or disable an event's tracking, select " & _
            "it from the list and press space bar. "
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 464)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(638, 369)
        Me.Name = "frmTracking"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Event Tracking Setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents checkEnableTracking As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents paramComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents paramLab As System.Windows.Forms.Label
    Friend WithEvents eventList As System.Windows.Forms.ListView
    Friend WithEvents cancelBtn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
