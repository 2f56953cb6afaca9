<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatients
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPatients))
        Me.patientDBList = New System.Windows.Forms.ListView
        Me.Search_Filter_Tab = New System.Windows.Forms.TabControl
        Me.Search_TabPage = New System.Windows.Forms.TabPage
        Me.searchCombo1 = New System.Windows.Forms.ComboBox
        Me.search_Button = New System.Windows.Forms.Button
        Me.searchTextField = New System.Windows.Forms.TextBox
        Me.Filter_TabPage = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.filter_button = New System.Windows.Forms.Button
        Me.filterText = New System.Windows.Forms.TextBox
        Me.viewArch = New System.Windows.Forms.CheckBox
        Me.viewHid = New System.Windows.Forms.CheckBox
        Me.editPatButton = New System.Windows.Forms.Button
        Me.viewDetPatBtn = New System.Windows.Forms.Button
        Me.newPatButton = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Button1 = New System.Windows.Forms.Button
        Me.nameLab = New System.Windows.Forms.Label
        Me.patIDlab = New System.Windows.Forms.Label
        Me.editPane = New System.Windows.Forms.Panel
        Me.delBtn = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Search_Filter_Tab.SuspendLayout()
        Me.Search_TabPage.SuspendLayout()
        Me.Filter_TabPage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.editPane.SuspendLayout()
        Me.SuspendLayout()
        '
        'patientDBList
        '
        Me.patientDBList.AccessibleName = "You are currently in the patient database list.  Use your up and down arrow keys" & _
            " to select a patient. "
        Me.patientDBList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.patientDBList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.patientDBList.FullRowSelect = True
        Me.patientDBList.GridLines = True
        Me.patientDBList.HideSelection = False
        Me.patientDBList.Location = New System.Drawing.Point(6, 80)
        Me.patientDBList.MultiSelect = False
        Me.patientDBList.Name = "patientDBList"
        Me.patientDBList.Size = New System.Drawing.Size(723, 343)
        Me.patientDBList.TabIndex = 1
        Me.patientDBList.UseCompatibleStateImageBehavior = False
        Me.patientDBList.View = System.Windows.Forms.View.Details
        '
        'Search_Filter_Tab
        '
        Me.Search_Filter_Tab.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Search_Filter_Tab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Search_Filter_Tab.Controls.Add(Me.Search_TabPage)
        Me.Search_Filter_Tab.Controls.Add(Me.Filter_TabPage)
        Me.Search_Filter_Tab.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Search_Filter_Tab.Location = New System.Drawing.Point(6, 10)
        Me.Search_Filter_Tab.Multiline = True
        Me.Search_Filter_Tab.Name = "Search_Filter_Tab"
        Me.Search_Filter_Tab.SelectedIndex = 0
        Me.Search_Filter_Tab.Size = New System.Drawing.Size(724, 68)
        Me.Search_Filter_Tab.TabIndex = 0
        '
        'Search_TabPage
        '
        Me.Search_TabPage.AccessibleName = "You are currently in the search tab.  "
        Me.Search_TabPage.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Search_TabPage.Controls.Add(Me.searchCombo1)
        Me.Search_TabPage.Controls.Add(Me.search_Button)
        Me.Search_TabPage.Controls.Add(Me.searchTextField)
        Me.Search_TabPage.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Search_TabPage.Location = New System.Drawing.Point(4, 24)
        Me.Search_TabPage.Name = "Search_TabPage"
        Me.Search_TabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.Search_TabPage.Size = New System.Drawing.Size(716, 40)
        Me.Search_TabPage.TabIndex = 0
        Me.Search_TabPage.Text = "Search"
        Me.Search_TabPage.UseVisualStyleBackColor = True
        '
        'searchCombo1
        '
        Me.searchCombo1.AccessibleName = "Patient search combo box.  Select a field to search by.  When searching by SSN, " & _
            "enter digits only (no dashes)."
        Me.searchCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.searchCombo1.FormattingEnabled = True
        Me.searchCombo1.Location = New System.Drawing.Point(6, 9)
        Me.searchCombo1.Name = "searchCombo1"
        Me.searchCombo1.Size = New System.Drawing.Size(188, 24)
        Me.searchCombo1.TabIndex = 0
        '
        'search_Button
        '
        Me.search_Button.AccessibleName = "Press space bar to search the patient database for the value you specified. "
        Me.search_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.search_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.search_Button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.search_Button.Location = New System.Drawing.Point(625, 6)
        Me.search_Button.Name = "search_Button"
        Me.search_Button.Size = New System.Drawing.Size(85, 28)
        Me.search_Button.TabIndex = 2
        Me.search_Button.Text = "&Search"
        Me.search_Button.UseVisualStyleBackColor = True
        '
        'searchTextField
        '
        Me.searchTextField.AccessibleName = "You are now in the search text field.  Type the search key you wish to use, and " & _
            "press tab."
        Me.searchTextField.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.searchTextField.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.searchTextField.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.searchTextField.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.searchTextField.Location = New System.Drawing.Point(200, 10)
        Me.searchTextField.Name = "searchTextField"
        Me.searchTextField.Size = New System.Drawing.Size(419, 21)
        Me.searchTextField.TabIndex = 1
        '
        'Filter_TabPage
        '
        Me.Filter_TabPage.AccessibleName = "You are currently in the filter tab. Use this tab to filter patients by a specif" & _
            "ic attribute."
        Me.Filter_TabPage.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Filter_TabPage.Controls.Add(Me.Label1)
        Me.Filter_TabPage.Controls.Add(Me.filter_button)
        Me.Filter_TabPage.Controls.Add(Me.filterText)
        Me.Filter_TabPage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Filter_TabPage.Location = New System.Drawing.Point(4, 24)
        Me.Filter_TabPage.Name = "Filter_TabPage"
        Me.Filter_TabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.Filter_TabPage.Size = New System.Drawing.Size(688, 40)
        Me.Filter_TabPage.TabIndex = 1
        Me.Filter_TabPage.Text = "Filter"
        Me.Filter_TabPage.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Unit:"
        '
        'filter_button
        '
        Me.filter_button.AccessibleName = "Press space bar to apply the filter to the patient list. "
        Me.filter_button.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.filter_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filter_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.filter_button.Location = New System.Drawing.Point(597, 6)
        Me.filter_button.Name = "filter_button"
        Me.filter_button.Size = New System.Drawing.Size(85, 28)
        Me.filter_button.TabIndex = 4
        Me.filter_button.Text = "&Filter"
        Me.filter_button.UseVisualStyleBackColor = True
        '
        'filterText
        '
        Me.filterText.AccessibleName = "Enter a unit number you wish to filter the patient list with, and press tab. "
        Me.filterText.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.filterText.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filterText.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.filterText.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.filterText.Location = New System.Drawing.Point(47, 10)
        Me.filterText.Name = "filterText"
        Me.filterText.Size = New System.Drawing.Size(544, 21)
        Me.filterText.TabIndex = 3
        '
        'viewArch
        '
        Me.viewArch.AccessibleName = "View Archived Patients."
        Me.viewArch.BackColor = System.Drawing.Color.LightYellow
        Me.viewArch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.viewArch.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.viewArch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.viewArch.Location = New System.Drawing.Point(4, 4)
        Me.viewArch.Name = "viewArch"
        Me.viewArch.Size = New System.Drawing.Size(167, 18)
        Me.viewArch.TabIndex = 0
        Me.viewArch.Text = "View &Archived Patients"
        Me.viewArch.UseVisualStyleBackColor = False
        '
        'viewHid
        '
        Me.viewHid.AccessibleName = "View Hidden Patients."
        Me.viewHid.BackColor = System.Drawing.Color.Honeydew
        Me.viewHid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.viewHid.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.viewHid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.viewHid.Location = New System.Drawing.Point(178, 4)
        Me.viewHid.Name = "viewHid"
        Me.viewHid.Size = New System.Drawing.Size(168, 18)
        Me.viewHid.TabIndex = 1
        Me.viewHid.Text = "View &Hidden Patients"
        Me.viewHid.UseVisualStyleBackColor = False
        '
        'editPatButton
        '
        Me.editPatButton.AccessibleName = "To edit the selected patient, press space bar. "
        Me.editPatButton.Location = New System.Drawing.Point(79, 1)
        Me.editPatButton.Name = "editPatButton"
        Me.editPatButton.Size = New System.Drawing.Size(64, 28)
        Me.editPatButton.TabIndex = 1
        Me.editPatButton.Text = "&Edit"
        Me.editPatButton.UseVisualStyleBackColor = True
        '
        'viewDetPatBtn
        '
        Me.viewDetPatBtn.AccessibleName = "To view the details of the selected patient, press space bar. "
        Me.viewDetPatBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.viewDetPatBtn.Location = New System.Drawing.Point(6, 430)
        Me.viewDetPatBtn.Name = "viewDetPatBtn"
        Me.viewDetPatBtn.Size = New System.Drawing.Size(106, 28)
        Me.viewDetPatBtn.TabIndex = 2
        Me.viewDetPatBtn.Text = "&View Details"
        Me.viewDetPatBtn.UseVisualStyleBackColor = True
        '
        'newPatButton
        '
        Me.newPatButton.AccessibleName = "To add a patient to the database, press space bar. "
        Me.newPatButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.newPatButton.Location = New System.Drawing.Point(3, 1)
        Me.newPatButton.Name = "newPatButton"
        Me.newPatButton.Size = New System.Drawing.Size(70, 28)
        Me.newPatButton.TabIndex = 0
        Me.newPatButton.Text = "&New"
        Me.newPatButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.nameLab)
        Me.Panel1.Controls.Add(Me.patIDlab)
        Me.Panel1.Controls.Add(Me.editPane)
        Me.Panel1.Controls.Add(Me.patientDBList)
        Me.Panel1.Controls.Add(Me.viewDetPatBtn)
        Me.Panel1.Controls.Add(Me.Search_Filter_Tab)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(734, 464)
        Me.Panel1.TabIndex = 13
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.viewArch, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.viewHid, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(378, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(350, 26)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Close."
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(664, 430)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(66, 28)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "&Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'nameLab
        '
        Me.nameLab.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nameLab.AutoSize = True
        Me.nameLab.Location = New System.Drawing.Point(118, 439)
        Me.nameLab.Name = "nameLab"
        Me.nameLab.Size = New System.Drawing.Size(38, 16)
        Me.nameLab.TabIndex = 37
        Me.nameLab.Text = "None"
        '
        'patIDlab
        '
        Me.patIDlab.AutoSize = True
        Me.patIDlab.Location = New System.Drawing.Point(388, 253)
        Me.patIDlab.Name = "patIDlab"
        Me.patIDlab.Size = New System.Drawing.Size(0, 16)
        Me.patIDlab.TabIndex = 37
        Me.patIDlab.Visible = False
        '
        'editPane
        '
        Me.editPane.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.editPane.Controls.Add(Me.newPatButton)
        Me.editPane.Controls.Add(Me.delBtn)
        Me.editPane.Controls.Add(Me.editPatButton)
        Me.editPane.Location = New System.Drawing.Point(435, 429)
        Me.editPane.Name = "editPane"
        Me.editPane.Size = New System.Drawing.Size(227, 32)
        Me.editPane.TabIndex = 3
        '
        'delBtn
        '
        Me.delBtn.AccessibleName = "To delete the selected patient, press space bar.  Note that a patient cannot be d" & _
            "eleted if assessments exist for the patient."
        Me.delBtn.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.delBtn.Location = New System.Drawing.Point(149, 1)
        Me.delBtn.Name = "delBtn"
        Me.delBtn.Size = New System.Drawing.Size(78, 28)
        Me.delBtn.TabIndex = 2
        Me.delBtn.Text = "&Delete"
        Me.delBtn.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.AccessibleName = "Currently, the patient listview is sorted by last name descending,  and the asses" & _
            "sment list is sorted by date descending. "
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'frmPatients
        '
        Me.AccessibleName = "You are currently in the patient database mantenance screen."
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 464)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(650, 350)
        Me.Name = "frmPatients"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maintain Patient Database"
        Me.Search_Filter_Tab.ResumeLayout(False)
        Me.Search_TabPage.ResumeLayout(False)
        Me.Search_TabPage.PerformLayout()
        Me.Filter_TabPage.ResumeLayout(False)
        Me.Filter_TabPage.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.editPane.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents patientDBList As System.Windows.Forms.ListView
    Private WithEvents Search_Filter_Tab As System.Windows.Forms.TabControl
    Private WithEvents Search_TabPage As System.Windows.Forms.TabPage
    Private WithEvents search_Button As System.Windows.Forms.Button
    Private WithEvents searchTextField As System.Windows.Forms.TextBox
    Private WithEvents Filter_TabPage As System.Windows.Forms.TabPage
    Private WithEvents filter_button As System.Windows.Forms.Button
    Private WithEvents filterText As System.Windows.Forms.TextBox
    Friend WithEvents viewArch As System.Windows.Forms.CheckBox
    Friend WithEvents viewHid As System.Windows.Forms.CheckBox
    Friend WithEvents editPatButton As System.Windows.Forms.Button
    Friend WithEvents viewDetPatBtn As System.Windows.Forms.Button
    Friend WithEvents newPatButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents searchCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents delBtn As System.Windows.Forms.Button
    Friend WithEvents editPane As System.Windows.Forms.Panel
    Friend WithEvents patIDlab As System.Windows.Forms.Label
    Friend WithEvents nameLab As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
