Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.archPatient_button = New System.Windows.Forms.Button
        Me.addPatient_Button = New System.Windows.Forms.Button
        Me.Search_Filter_Tab = New System.Windows.Forms.TabControl
        Me.Search_TabPage = New System.Windows.Forms.TabPage
        Me.searchCombo1 = New System.Windows.Forms.ComboBox
        Me.search_Button = New System.Windows.Forms.Button
        Me.searchTextField = New System.Windows.Forms.TextBox
        Me.Filter_TabPage = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.filter_button = New System.Windows.Forms.Button
        Me.filterText = New System.Windows.Forms.TextBox
        Me.patientDBList = New System.Windows.Forms.ListView
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.correctAss_button = New System.Windows.Forms.Button
        Me.assessLab = New System.Windows.Forms.Label
        Me.patientNameLabel = New System.Windows.Forms.Label
        Me.readOnlyCheckbox = New System.Windows.Forms.CheckBox
        Me.hiddenAssCheckbox = New System.Windows.Forms.CheckBox
        Me.addAss_button = New System.Windows.Forms.Button
        Me.Exit_button = New System.Windows.Forms.Button
        Me.assDBList = New System.Windows.Forms.ListView
        Me.EnterData_Button = New System.Windows.Forms.Button
        Me.CMG_button = New System.Windows.Forms.Button
        Me.PrintForms_button = New System.Windows.Forms.Button
        Me.printReport_button = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.logOff = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewPrintReportsBtn = New System.Windows.Forms.ToolStripButton
        Me.printAssessments = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportBtn = New System.Windows.Forms.ToolStripButton
        Me.ExportBtn = New System.Windows.Forms.ToolStripButton
        Me.toolBarImpExSeperator = New System.Windows.Forms.ToolStripSeparator
        Me.HideDisplayAss = New System.Windows.Forms.ToolStripButton
        Me.HideAllAss = New System.Windows.Forms.ToolStripButton
        Me.deleteAss = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.maintainEmpDB = New System.Windows.Forms.ToolStripButton
        Me.maintainFacilityDB = New System.Windows.Forms.ToolStripButton
        Me.maintainPatient = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.helpToolButton = New System.Windows.Forms.ToolStripButton
        Me.exitToolButton = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuOpenArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogOffOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewPrintReportsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintAssessmentsFromFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.menuImpExpSep = New System.Windows.Forms.ToolStripSeparator
        Me.menuImport = New System.Windows.Forms.ToolStripMenuItem
        Me.menuExport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.menuHideDisplayAss = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHideAllAss = New System.Windows.Forms.ToolStripMenuItem
        Me.menuDeleteSeperator = New System.Windows.Forms.ToolStripSeparator
        Me.menuDeleteAss = New System.Windows.Forms.ToolStripMenuItem
        Me.AdministrationToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.menuEmp = New System.Windows.Forms.ToolStripMenuItem
        Me.MaintainDatabaseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MaintainDatabaseToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.ListOpenAssessmentsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.menuReset = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ArchiveSetupToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.menuTracking = New System.Windows.Forms.ToolStripMenuItem
        Me.menuPref = New System.Windows.Forms.ToolStripMenuItem
        Me.UtilitiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AccessDatabaseConverterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.GetHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TestingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TestingToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewPrintReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintAssessmentsFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.HideDisplayAssessmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteAssessmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdministrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaintainFacilityDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MaintainFacilityDatabaseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MaintainPatientDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ListOpenAssessmentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResetOpenStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ArchiveSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrackingSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneralHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.PatToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.AsmtToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.GroupBox1.SuspendLayout()
        Me.Search_Filter_Tab.SuspendLayout()
        Me.Search_TabPage.SuspendLayout()
        Me.Filter_TabPage.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.archPatient_button)
        Me.GroupBox1.Controls.Add(Me.addPatient_Button)
        Me.GroupBox1.Controls.Add(Me.Search_Filter_Tab)
        Me.GroupBox1.Controls.Add(Me.patientDBList)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(753, 211)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Patient Info"
        '
        'archPatient_button
        '
        Me.archPatient_button.AccessibleName = "Archive Patient button. To archive the selected patient, press space bar."
        Me.archPatient_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.archPatient_button.Enabled = False
        Me.archPatient_button.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.archPatient_button.Location = New System.Drawing.Point(638, 13)
        Me.archPatient_button.Name = "archPatient_button"
        Me.archPatient_button.Size = New System.Drawing.Size(108, 28)
        Me.archPatient_button.TabIndex = 3
        Me.archPatient_button.Text = "Arch&ive Patient"
        Me.archPatient_button.UseVisualStyleBackColor = True
        '
        'addPatient_Button
        '
        Me.addPatient_Button.AccessibleDescription = ""
        Me.addPatient_Button.AccessibleName = "Add patient button. To add a new patient to the patient database, press space ba" & _
            "r. "
        Me.addPatient_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.addPatient_Button.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.addPatient_Button.Location = New System.Drawing.Point(524, 13)
        Me.addPatient_Button.Name = "addPatient_Button"
        Me.addPatient_Button.Size = New System.Drawing.Size(108, 28)
        Me.addPatient_Button.TabIndex = 2
        Me.addPatient_Button.Text = "Add Patie&nt"
        Me.addPatient_Button.UseVisualStyleBackColor = True
        '
        'Search_Filter_Tab
        '
        Me.Search_Filter_Tab.AccessibleName = "Search and Filter tab collection."
        Me.Search_Filter_Tab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Search_Filter_Tab.Controls.Add(Me.Search_TabPage)
        Me.Search_Filter_Tab.Controls.Add(Me.Filter_TabPage)
        Me.Search_Filter_Tab.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Search_Filter_Tab.Location = New System.Drawing.Point(7, 21)
        Me.Search_Filter_Tab.Multiline = True
        Me.Search_Filter_Tab.Name = "Search_Filter_Tab"
        Me.Search_Filter_Tab.SelectedIndex = 0
        Me.Search_Filter_Tab.Size = New System.Drawing.Size(739, 68)
        Me.Search_Filter_Tab.TabIndex = 0
        '
        'Search_TabPage
        '
        Me.Search_TabPage.AccessibleName = "You are currently in the search tab."
        Me.Search_TabPage.Controls.Add(Me.searchCombo1)
        Me.Search_TabPage.Controls.Add(Me.search_Button)
        Me.Search_TabPage.Controls.Add(Me.searchTextField)
        Me.Search_TabPage.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Search_TabPage.Location = New System.Drawing.Point(4, 24)
        Me.Search_TabPage.Name = "Search_TabPage"
        Me.Search_TabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.Search_TabPage.Size = New System.Drawing.Size(731, 40)
        Me.Search_TabPage.TabIndex = 0
        Me.Search_TabPage.Text = "Search"
        Me.Search_TabPage.UseVisualStyleBackColor = True
        '
        'searchCombo1
        '
        Me.searchCombo1.AccessibleName = "Search criteria selection box.  Select a field to search by.  When searching by S" & _
            "SN, enter digits only (no dashes)."
        Me.searchCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.searchCombo1.FormattingEnabled = True
        Me.searchCombo1.Location = New System.Drawing.Point(6, 9)
        Me.searchCombo1.Name = "searchCombo1"
        Me.searchCombo1.Size = New System.Drawing.Size(188, 24)
        Me.searchCombo1.TabIndex = 0
        '
        'search_Button
        '
        Me.search_Button.AccessibleName = "Search button. Press space bar to search the patient database for the value you s" & _
            "pecified. "
        Me.search_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.search_Button.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.search_Button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.search_Button.Location = New System.Drawing.Point(647, 6)
        Me.search_Button.Name = "search_Button"
        Me.search_Button.Size = New System.Drawing.Size(78, 28)
        Me.search_Button.TabIndex = 2
        Me.search_Button.Text = "&Search"
        Me.search_Button.UseVisualStyleBackColor = True
        '
        'searchTextField
        '
        Me.searchTextField.AccessibleName = "Search text field. Patient search text field."
        Me.searchTextField.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.searchTextField.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.searchTextField.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.searchTextField.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.searchTextField.Location = New System.Drawing.Point(200, 10)
        Me.searchTextField.Name = "searchTextField"
        Me.searchTextField.Size = New System.Drawing.Size(441, 21)
        Me.searchTextField.TabIndex = 1
        '
        'Filter_TabPage
        '
        Me.Filter_TabPage.AccessibleName = "You are currently in the filter tab. Use this tab to filter patients by a specif" & _
            "ic attribute."
        Me.Filter_TabPage.Controls.Add(Me.Label1)
        Me.Filter_TabPage.Controls.Add(Me.filter_button)
        Me.Filter_TabPage.Controls.Add(Me.filterText)
        Me.Filter_TabPage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Filter_TabPage.Location = New System.Drawing.Point(4, 24)
        Me.Filter_TabPage.Name = "Filter_TabPage"
        Me.Filter_TabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.Filter_TabPage.Size = New System.Drawing.Size(731, 40)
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
        Me.filter_button.AccessibleName = "Filter button. Press space bar to apply the filter to the patient list. "
        Me.filter_button.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.filter_button.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.filter_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.filter_button.Location = New System.Drawing.Point(647, 6)
        Me.filter_button.Name = "filter_button"
        Me.filter_button.Size = New System.Drawing.Size(78, 28)
        Me.filter_button.TabIndex = 1
        Me.filter_button.Text = "Fi&lter"
        Me.filter_button.UseVisualStyleBackColor = True
        '
        'filterText
        '
        Me.filterText.AccessibleName = "Unit filter text field.  Enter a unit to filter by. "
        Me.filterText.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.filterText.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filterText.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.filterText.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.filterText.Location = New System.Drawing.Point(47, 10)
        Me.filterText.Name = "filterText"
        Me.filterText.Size = New System.Drawing.Size(594, 21)
        Me.filterText.TabIndex = 0
        '
        'patientDBList
        '
        Me.patientDBList.AccessibleName = "Patient list.  Use the up and down arrow keys to select a patient. "
        Me.patientDBList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.patientDBList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.patientDBList.FullRowSelect = True
        Me.patientDBList.GridLines = True
        Me.patientDBList.HideSelection = False
        Me.patientDBList.Location = New System.Drawing.Point(7, 92)
        Me.patientDBList.MultiSelect = False
        Me.patientDBList.Name = "patientDBList"
        Me.patientDBList.Size = New System.Drawing.Size(737, 113)
        Me.patientDBList.TabIndex = 1
        Me.patientDBList.UseCompatibleStateImageBehavior = False
        Me.patientDBList.View = System.Windows.Forms.View.Details
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.correctAss_button)
        Me.GroupBox2.Controls.Add(Me.assessLab)
        Me.GroupBox2.Controls.Add(Me.patientNameLabel)
        Me.GroupBox2.Controls.Add(Me.readOnlyCheckbox)
        Me.GroupBox2.Controls.Add(Me.hiddenAssCheckbox)
        Me.GroupBox2.Controls.Add(Me.addAss_button)
        Me.GroupBox2.Controls.Add(Me.Exit_button)
        Me.GroupBox2.Controls.Add(Me.assDBList)
        Me.GroupBox2.Controls.Add(Me.EnterData_Button)
        Me.GroupBox2.Controls.Add(Me.CMG_button)
        Me.GroupBox2.Controls.Add(Me.PrintForms_button)
        Me.GroupBox2.Controls.Add(Me.printReport_button)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(750, 220)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Assessment Info"
        '
        'correctAss_button
        '
        Me.correctAss_button.AccessibleName = "Correct Assessment button. To correct the assessment selected in the assessment l" & _
            "ist, press space bar. "
        Me.correctAss_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.correctAss_button.Enabled = False
        Me.correctAss_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.correctAss_button.Location = New System.Drawing.Point(469, 11)
        Me.correctAss_button.Name = "correctAss_button"
        Me.correctAss_button.Size = New System.Drawing.Size(137, 28)
        Me.correctAss_button.TabIndex = 3
        Me.correctAss_button.Text = "&Correct Assessment"
        Me.correctAss_button.UseVisualStyleBackColor = True
        '
        'assessLab
        '
        Me.assessLab.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.assessLab.Location = New System.Drawing.Point(170, 21)
        Me.assessLab.Name = "assessLab"
        Me.assessLab.Size = New System.Drawing.Size(35, 15)
        Me.assessLab.TabIndex = 1
        Me.assessLab.Visible = False
        '
        'patientNameLabel
        '
        Me.patientNameLabel.AutoSize = True
        Me.patientNameLabel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.patientNameLabel.Location = New System.Drawing.Point(8, 21)
        Me.patientNameLabel.Name = "patientNameLabel"
        Me.patientNameLabel.Size = New System.Drawing.Size(37, 15)
        Me.patientNameLabel.TabIndex = 0
        Me.patientNameLabel.Text = "None"
        '
        'readOnlyCheckbox
        '
        Me.readOnlyCheckbox.AccessibleName = "Enable read only checkbox. Press space bar to activate this check box and enable " & _
            "Read Only mode.  Read only mode only allows for the viewing of data; no new entri" & _
            "es can be made in this mode."
        Me.readOnlyCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.readOnlyCheckbox.AutoSize = True
        Me.readOnlyCheckbox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.readOnlyCheckbox.Location = New System.Drawing.Point(9, 179)
        Me.readOnlyCheckbox.Name = "readOnlyCheckbox"
        Me.readOnlyCheckbox.Size = New System.Drawing.Size(125, 19)
        Me.readOnlyCheckbox.TabIndex = 5
        Me.readOnlyCheckbox.Text = "Ena&ble Read Only"
        Me.readOnlyCheckbox.UseVisualStyleBackColor = True
        '
        'hiddenAssCheckbox
        '
        Me.hiddenAssCheckbox.AccessibleName = "View hidden assessments checkbox.  Checkbox item, allow access to any hidden asse" & _
            "ssments for the selected patient."
        Me.hiddenAssCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hiddenAssCheckbox.AutoSize = True
        Me.hiddenAssCheckbox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hiddenAssCheckbox.Location = New System.Drawing.Point(9, 198)
        Me.hiddenAssCheckbox.Name = "hiddenAssCheckbox"
        Me.hiddenAssCheckbox.Size = New System.Drawing.Size(175, 19)
        Me.hiddenAssCheckbox.TabIndex = 6
        Me.hiddenAssCheckbox.Text = "&View Hidden Assessments"
        Me.hiddenAssCheckbox.UseVisualStyleBackColor = True
        '
        'addAss_button
        '
        Me.addAss_button.AccessibleName = "Add assessment button. To add a new assessment to the assessment list for the s" & _
            "elected patient, press space bar. "
        Me.addAss_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.addAss_button.Enabled = False
        Me.addAss_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.addAss_button.Location = New System.Drawing.Point(612, 11)
        Me.addAss_button.Name = "addAss_button"
        Me.addAss_button.Size = New System.Drawing.Size(132, 28)
        Me.addAss_button.TabIndex = 4
        Me.addAss_button.Text = "A&dd Assessment"
        Me.addAss_button.UseVisualStyleBackColor = True
        '
        'Exit_button
        '
        Me.Exit_button.AccessibleName = "Exit button. Press spacebar to exit FENTAVEL. "
        Me.Exit_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Exit_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Exit_button.Location = New System.Drawing.Point(688, 184)
        Me.Exit_button.Name = "Exit_button"
        Me.Exit_button.Size = New System.Drawing.Size(56, 28)
        Me.Exit_button.TabIndex = 11
        Me.Exit_button.Text = "E&xit"
        Me.Exit_button.UseVisualStyleBackColor = True
        '
        'assDBList
        '
        Me.assDBList.AccessibleName = "Assessment list.  Use the up and down arrow keys to select an assessment. "
        Me.assDBList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.assDBList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.assDBList.FullRowSelect = True
        Me.assDBList.GridLines = True
        Me.assDBList.HideSelection = False
        Me.assDBList.Location = New System.Drawing.Point(8, 41)
        Me.assDBList.MultiSelect = False
        Me.assDBList.Name = "assDBList"
        Me.assDBList.Size = New System.Drawing.Size(734, 136)
        Me.assDBList.TabIndex = 2
        Me.assDBList.UseCompatibleStateImageBehavior = False
        Me.assDBList.View = System.Windows.Forms.View.Details
        '
        'EnterData_Button
        '
        Me.EnterData_Button.AccessibleName = "Enter data button. Press space bar to enter data into the selected assessment. "
        Me.EnterData_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnterData_Button.Enabled = False
        Me.EnterData_Button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnterData_Button.Location = New System.Drawing.Point(592, 184)
        Me.EnterData_Button.Name = "EnterData_Button"
        Me.EnterData_Button.Size = New System.Drawing.Size(89, 28)
        Me.EnterData_Button.TabIndex = 10
        Me.EnterData_Button.Text = "&Enter Data"
        Me.EnterData_Button.UseVisualStyleBackColor = True
        '
        'CMG_button
        '
        Me.CMG_button.AccessibleName = "CMG button. Press spacebar to calculate a CMG value for the currently selected a" & _
            "ssessment. "
        Me.CMG_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMG_button.Enabled = False
        Me.CMG_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.CMG_button.Location = New System.Drawing.Point(320, 184)
        Me.CMG_button.Name = "CMG_button"
        Me.CMG_button.Size = New System.Drawing.Size(56, 28)
        Me.CMG_button.TabIndex = 7
        Me.CMG_button.Text = "CM&G"
        Me.CMG_button.UseVisualStyleBackColor = True
        '
        'PrintForms_button
        '
        Me.PrintForms_button.AccessibleName = "Print forms button. Press space bar to print the IRF-PAI PDF forms for the curren" & _
            "tly selected assessment. "
        Me.PrintForms_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintForms_button.Enabled = False
        Me.PrintForms_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PrintForms_button.Location = New System.Drawing.Point(487, 184)
        Me.PrintForms_button.Name = "PrintForms_button"
        Me.PrintForms_button.Size = New System.Drawing.Size(99, 28)
        Me.PrintForms_button.TabIndex = 9
        Me.PrintForms_button.Text = "&Print Forms"
        Me.PrintForms_button.UseVisualStyleBackColor = True
        '
        'printReport_button
        '
        Me.printReport_button.AccessibleName = "Print report button. Press the spacebar to print a report for the selected asses" & _
            "sment. "
        Me.printReport_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printReport_button.Enabled = False
        Me.printReport_button.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.printReport_button.Location = New System.Drawing.Point(382, 184)
        Me.printReport_button.Name = "printReport_button"
        Me.printReport_button.Size = New System.Drawing.Size(99, 28)
        Me.printReport_button.TabIndex = 8
        Me.printReport_button.Text = "Print &Report"
        Me.printReport_button.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(754, 56)
        Me.Panel2.TabIndex = 5
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel5.Location = New System.Drawing.Point(596, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(158, 56)
        Me.Panel5.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleName = "The Example Health Agency logo"
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.CMSlogo
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(158, 56)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.ToolStrip1)
        Me.Panel4.Controls.Add(Me.MenuStrip1)
        Me.Panel4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(598, 56)
        Me.Panel4.TabIndex = 7
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.logOff, Me.ToolStripSeparator7, Me.ViewPrintReportsBtn, Me.printAssessments, Me.ToolStripSeparator8, Me.ImportBtn, Me.ExportBtn, Me.toolBarImpExSeperator, Me.HideDisplayAss, Me.HideAllAss, Me.deleteAss, Me.ToolStripSeparator10, Me.maintainEmpDB, Me.maintainFacilityDB, Me.maintainPatient, Me.ToolStripSeparator11, Me.helpToolButton, Me.exitToolButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(598, 32)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'logOff
        '
        Me.logOff.AccessibleName = "Log off"
        Me.logOff.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.logOff.Image = My.Resources.Resources.door_out
        Me.logOff.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.logOff.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.logOff.Name = "logOff"
        Me.logOff.Size = New System.Drawing.Size(23, 29)
        Me.logOff.Text = "Log Off / On"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 32)
        '
        'ViewPrintReportsBtn
        '
        Me.ViewPrintReportsBtn.AccessibleName = "View or Print reports"
        Me.ViewPrintReportsBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ViewPrintReportsBtn.Image = My.Resources.Resources.report
        Me.ViewPrintReportsBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViewPrintReportsBtn.Name = "ViewPrintReportsBtn"
        Me.ViewPrintReportsBtn.Size = New System.Drawing.Size(23, 29)
        Me.ViewPrintReportsBtn.Text = "View / Print Reports"
        '
        'printAssessments
        '
        Me.printAssessments.AccessibleName = "Print assessments"
        Me.printAssessments.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.printAssessments.Image = My.Resources.Resources.printer
        Me.printAssessments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.printAssessments.Name = "printAssessments"
        Me.printAssessments.Size = New System.Drawing.Size(23, 29)
        Me.printAssessments.Text = "Print Assessment(s) From File"
        Me.printAssessments.ToolTipText = "Print Assessment(s) From File"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 32)
        '
        'ImportBtn
        '
        Me.ImportBtn.AccessibleName = "Import"
        Me.ImportBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ImportBtn.Image = My.Resources.Resources.arrow_in
        Me.ImportBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportBtn.Name = "ImportBtn"
        Me.ImportBtn.Size = New System.Drawing.Size(23, 29)
        Me.ImportBtn.Text = "Import"
        Me.ImportBtn.ToolTipText = "Import"
        '
        'ExportBtn
        '
        Me.ExportBtn.AccessibleName = "Export"
        Me.ExportBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExportBtn.Image = My.Resources.Resources.arrow_out
        Me.ExportBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportBtn.Name = "ExportBtn"
        Me.ExportBtn.Size = New System.Drawing.Size(23, 29)
        Me.ExportBtn.Text = "Export"
        Me.ExportBtn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'toolBarImpExSeperator
        '
        Me.toolBarImpExSeperator.Name = "toolBarImpExSeperator"
        Me.toolBarImpExSeperator.Size = New System.Drawing.Size(6, 32)
        '
        'HideDisplayAss
        '
        Me.HideDisplayAss.AccessibleName = "Hide or Display assessment"
        Me.HideDisplayAss.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HideDisplayAss.Enabled = False
        Me.HideDisplayAss.Image = My.Resources.Resources.report_delete
        Me.HideDisplayAss.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HideDisplayAss.Name = "HideDisplayAss"
        Me.HideDisplayAss.Size = New System.Drawing.Size(23, 29)
        Me.HideDisplayAss.Text = "Hide / Display Assessment"
        Me.HideDisplayAss.ToolTipText = "Hide / Display Assessment"
        '
        'HideAllAss
        '
        Me.HideAllAss.AccessibleName = "Hide all assessments"
        Me.HideAllAss.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HideAllAss.Enabled = False
        Me.HideAllAss.Image = My.Resources.Resources.database_delete
        Me.HideAllAss.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HideAllAss.Name = "HideAllAss"
        Me.HideAllAss.Size = New System.Drawing.Size(23, 29)
        Me.HideAllAss.Text = "Hide All Assessment(s)"
        Me.HideAllAss.ToolTipText = "Hide All Assessment(s) (Current Patient)"
        '
        'deleteAss
        '
        Me.deleteAss.AccessibleName = "Delete selected assessment"
        Me.deleteAss.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.deleteAss.Enabled = False
        Me.deleteAss.Image = My.Resources.Resources.delete
        Me.deleteAss.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.deleteAss.Name = "deleteAss"
        Me.deleteAss.Size = New System.Drawing.Size(23, 29)
        Me.deleteAss.Text = "Delete Assessment"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 32)
        '
        'maintainEmpDB
        '
        Me.maintainEmpDB.AccessibleName = "Maintain employee database."
        Me.maintainEmpDB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.maintainEmpDB.Image = My.Resources.Resources.user
        Me.maintainEmpDB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.maintainEmpDB.Name = "maintainEmpDB"
        Me.maintainEmpDB.Size = New System.Drawing.Size(23, 29)
        Me.maintainEmpDB.Text = "Maintain Employee Database"
        '
        'maintainFacilityDB
        '
        Me.maintainFacilityDB.AccessibleName = "Maintain facility database."
        Me.maintainFacilityDB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.maintainFacilityDB.Image = My.Resources.Resources.building
        Me.maintainFacilityDB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.maintainFacilityDB.Name = "maintainFacilityDB"
        Me.maintainFacilityDB.Size = New System.Drawing.Size(23, 29)
        Me.maintainFacilityDB.Text = "Maintain Facility Database"
        '
        'maintainPatient
        '
        Me.maintainPatient.AccessibleName = "Maintain patient database."
        Me.maintainPatient.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.maintainPatient.Image = My.Resources.Resources.heart
        Me.maintainPatient.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.maintainPatient.Name = "maintainPatient"
        Me.maintainPatient.Size = New System.Drawing.Size(23, 29)
        Me.maintainPatient.Text = "Maintain Patient Database"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 32)
        '
        'helpToolButton
        '
        Me.helpToolButton.AccessibleName = "Help"
        Me.helpToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.helpToolButton.Image = My.Resources.Resources.help
        Me.helpToolButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.helpToolButton.Name = "helpToolButton"
        Me.helpToolButton.Size = New System.Drawing.Size(23, 29)
        Me.helpToolButton.Text = "Help"
        '
        'exitToolButton
        '
        Me.exitToolButton.AccessibleName = "Exit"
        Me.exitToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.exitToolButton.Image = My.Resources.Resources.stop1
        Me.exitToolButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.exitToolButton.Name = "exitToolButton"
        Me.exitToolButton.Size = New System.Drawing.Size(23, 29)
        Me.exitToolButton.Text = "Exit"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AccessibleName = "Menu for the FENTAVEL Management screen"
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.AdministrationToolStripMenuItem1, Me.UtilitiesToolStripMenuItem, Me.HelpToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(598, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.AccessibleName = "File menu, alt F"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuOpenArchive, Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'menuOpenArchive
        '
        Me.menuOpenArchive.AccessibleName = "Open Archive, Control plus O"
        Me.menuOpenArchive.Image = My.Resources.Resources.folder_explore
        Me.menuOpenArchive.Name = "menuOpenArchive"
        Me.menuOpenArchive.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.menuOpenArchive.Size = New System.Drawing.Size(199, 22)
        Me.menuOpenArchive.Text = "Open Archive"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.AccessibleName = "Exit, Alt plus x"
        Me.ExitToolStripMenuItem1.Image = My.Resources.Resources.stop1
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(199, 22)
        Me.ExitToolStripMenuItem1.Text = "E&xit"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.AccessibleName = "Options menu, alt O"
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogOffOnToolStripMenuItem, Me.UserListToolStripMenuItem1, Me.ToolStripSeparator12, Me.ViewPrintReportsToolStripMenuItem1, Me.PrintAssessmentsFromFileToolStripMenuItem1, Me.menuImpExpSep, Me.menuImport, Me.menuExport, Me.ToolStripSeparator13, Me.menuHideDisplayAss, Me.menuHideAllAss, Me.menuDeleteSeperator, Me.menuDeleteAss})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'LogOffOnToolStripMenuItem
        '
        Me.LogOffOnToolStripMenuItem.AccessibleName = "Log off of FENTAVEL, control plus L"
        Me.LogOffOnToolStripMenuItem.Image = My.Resources.Resources.door_out
        Me.LogOffOnToolStripMenuItem.Name = "LogOffOnToolStripMenuItem"
        Me.LogOffOnToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.LogOffOnToolStripMenuItem.Size = New System.Drawing.Size(349, 22)
        Me.LogOffOnToolStripMenuItem.Text = "Log Off/ On"
        '
        'UserListToolStripMenuItem1
        '
        Me.UserListToolStripMenuItem1.AccessibleName = "User List, control plus u"
        Me.UserListToolStripMenuItem1.Image = My.Resources.Resources.group
        Me.UserListToolStripMenuItem1.Name = "UserListToolStripMenuItem1"
        Me.UserListToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UserListToolStripMenuItem1.Size = New System.Drawing.Size(349, 22)
        Me.UserListToolStripMenuItem1.Text = "User List"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(346, 6)
        '
        'ViewPrintReportsToolStripMenuItem1
        '
        Me.ViewPrintReportsToolStripMenuItem1.AccessibleName = "view and print reports, control plus r"
        Me.ViewPrintReportsToolStripMenuItem1.Image = My.Resources.Resources.report
        Me.ViewPrintReportsToolStripMenuItem1.Name = "ViewPrintReportsToolStripMenuItem1"
        Me.ViewPrintReportsToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ViewPrintReportsToolStripMenuItem1.Size = New System.Drawing.Size(349, 22)
        Me.ViewPrintReportsToolStripMenuItem1.Text = "View / Print Reports"
        '
        'PrintAssessmentsFromFileToolStripMenuItem1
        '
        Me.PrintAssessmentsFromFileToolStripMenuItem1.AccessibleName = "print assessments from file, control plus f"
        Me.PrintAssessmentsFromFileToolStripMenuItem1.Image = My.Resources.Resources.printer
        Me.PrintAssessmentsFromFileToolStripMenuItem1.Name = "PrintAssessmentsFromFileToolStripMenuItem1"
        Me.PrintAssessmentsFromFileToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.PrintAssessmentsFromFileToolStripMenuItem1.Size = New System.Drawing.Size(349, 22)
        Me.PrintAssessmentsFromFileToolStripMenuItem1.Text = "Print Assessment(s) From File"
        '
        'menuImpExpSep
        '
        Me.menuImpExpSep.Name = "menuImpExpSep"
        Me.menuImpExpSep.Size = New System.Drawing.Size(346, 6)
        '
        'menuImport
        '
        Me.menuImport.AccessibleName = "import, control plus i"
        Me.menuImport.Image = My.Resources.Resources.arrow_in
        Me.menuImport.Name = "menuImport"
        Me.menuImport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.menuImport.Size = New System.Drawing.Size(349, 22)
        Me.menuImport.Text = "Import"
        '
        'menuExport
        '
        Me.menuExport.AccessibleName = "export, control plus e"
        Me.menuExport.Image = My.Resources.Resources.arrow_out
        Me.menuExport.Name = "menuExport"
        Me.menuExport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.menuExport.Size = New System.Drawing.Size(349, 22)
        Me.menuExport.Text = "Export"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(346, 6)
        '
        'menuHideDisplayAss
        '
        Me.menuHideDisplayAss.AccessibleName = "hide or display assessment, control plus h"
        Me.menuHideDisplayAss.Enabled = False
        Me.menuHideDisplayAss.Name = "menuHideDisplayAss"
        Me.menuHideDisplayAss.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.menuHideDisplayAss.Size = New System.Drawing.Size(349, 22)
        Me.menuHideDisplayAss.Text = "Hide / Display Assessment"
        '
        'menuHideAllAss
        '
        Me.menuHideAllAss.AccessibleName = "hide all assessments for the currently selected patient, control plus p"
        Me.menuHideAllAss.Enabled = False
        Me.menuHideAllAss.Name = "menuHideAllAss"
        Me.menuHideAllAss.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.menuHideAllAss.Size = New System.Drawing.Size(349, 22)
        Me.menuHideAllAss.Text = "Hide All Assessments (Current Patient)"
        '
        'menuDeleteSeperator
        '
        Me.menuDeleteSeperator.Name = "menuDeleteSeperator"
        Me.menuDeleteSeperator.Size = New System.Drawing.Size(346, 6)
        '
        'menuDeleteAss
        '
        Me.menuDeleteAss.AccessibleName = "delete the currently selected assessment, control plus d"
        Me.menuDeleteAss.Enabled = False
        Me.menuDeleteAss.Image = My.Resources.Resources.delete
        Me.menuDeleteAss.Name = "menuDeleteAss"
        Me.menuDeleteAss.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.menuDeleteAss.Size = New System.Drawing.Size(349, 22)
        Me.menuDeleteAss.Text = "Delete Assessment"
        '
        'AdministrationToolStripMenuItem1
        '
        Me.AdministrationToolStripMenuItem1.AccessibleName = "Administration menu, alt A"
        Me.AdministrationToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuEmp, Me.MaintainDatabaseToolStripMenuItem1, Me.MaintainDatabaseToolStripMenuItem2, Me.ToolStripSeparator15, Me.ListOpenAssessmentsToolStripMenuItem1, Me.menuReset, Me.ToolStripSeparator16, Me.ArchiveSetupToolStripMenuItem1, Me.menuTracking, Me.menuPref})
        Me.AdministrationToolStripMenuItem1.Name = "AdministrationToolStripMenuItem1"
        Me.AdministrationToolStripMenuItem1.Size = New System.Drawing.Size(103, 20)
        Me.AdministrationToolStripMenuItem1.Text = "&Administration"
        '
        'menuEmp
        '
        Me.menuEmp.AccessibleName = "maintain employee database, alt plus shift plus insert"
        Me.menuEmp.Image = My.Resources.Resources.user
        Me.menuEmp.Name = "menuEmp"
        Me.menuEmp.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or (System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Insert)), System.Windows.Forms.Keys)
        Me.menuEmp.Size = New System.Drawing.Size(329, 22)
        Me.menuEmp.Text = "Maintain Employee Database"
        '
        'MaintainDatabaseToolStripMenuItem1
        '
        Me.MaintainDatabaseToolStripMenuItem1.AccessibleName = "maintain facility database, control plus alt plus f"
        Me.MaintainDatabaseToolStripMenuItem1.Image = My.Resources.Resources.building
        Me.MaintainDatabaseToolStripMenuItem1.Name = "MaintainDatabaseToolStripMenuItem1"
        Me.MaintainDatabaseToolStripMenuItem1.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.MaintainDatabaseToolStripMenuItem1.Size = New System.Drawing.Size(329, 22)
        Me.MaintainDatabaseToolStripMenuItem1.Text = "Maintain Facility Database"
        '
        'MaintainDatabaseToolStripMenuItem2
        '
        Me.MaintainDatabaseToolStripMenuItem2.AccessibleName = "maintain patient database, control plus alt plus insert"
        Me.MaintainDatabaseToolStripMenuItem2.Image = My.Resources.Resources.heart
        Me.MaintainDatabaseToolStripMenuItem2.Name = "MaintainDatabaseToolStripMenuItem2"
        Me.MaintainDatabaseToolStripMenuItem2.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Insert), System.Windows.Forms.Keys)
        Me.MaintainDatabaseToolStripMenuItem2.Size = New System.Drawing.Size(329, 22)
        Me.MaintainDatabaseToolStripMenuItem2.Text = "Maintain Patient Database"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(326, 6)
        '
        'ListOpenAssessmentsToolStripMenuItem1
        '
        Me.ListOpenAssessmentsToolStripMenuItem1.AccessibleName = "list open assessments, control plus alt plus l"
        Me.ListOpenAssessmentsToolStripMenuItem1.Name = "ListOpenAssessmentsToolStripMenuItem1"
        Me.ListOpenAssessmentsToolStripMenuItem1.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.ListOpenAssessmentsToolStripMenuItem1.Size = New System.Drawing.Size(329, 22)
        Me.ListOpenAssessmentsToolStripMenuItem1.Text = "List Open Assessments"
        '
        'menuReset
        '
        Me.menuReset.AccessibleName = "reset open status of the currently selected assessment, control plus alt plus r"
        Me.menuReset.Name = "menuReset"
        Me.menuReset.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.menuReset.Size = New System.Drawing.Size(329, 22)
        Me.menuReset.Text = "Reset Open Status"
        Me.menuReset.Visible = False
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(326, 6)
        '
        'ArchiveSetupToolStripMenuItem1
        '
        Me.ArchiveSetupToolStripMenuItem1.AccessibleName = "archive setup, control plus alt plus A"
        Me.ArchiveSetupToolStripMenuItem1.Name = "ArchiveSetupToolStripMenuItem1"
        Me.ArchiveSetupToolStripMenuItem1.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ArchiveSetupToolStripMenuItem1.Size = New System.Drawing.Size(329, 22)
        Me.ArchiveSetupToolStripMenuItem1.Text = "Archive Setup"
        '
        'menuTracking
        '
        Me.menuTracking.AccessibleName = "tracking setup, control plus alt plus t"
        Me.menuTracking.Name = "menuTracking"
        Me.menuTracking.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.menuTracking.Size = New System.Drawing.Size(329, 22)
        Me.menuTracking.Text = "Tracking Setup"
        '
        'menuPref
        '
        Me.menuPref.AccessibleName = "preferences, control plus alt plus p"
        Me.menuPref.Image = My.Resources.Resources.wrench
        Me.menuPref.Name = "menuPref"
        Me.menuPref.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.menuPref.Size = New System.Drawing.Size(329, 22)
        Me.menuPref.Text = "Preferences"
        '
        'UtilitiesToolStripMenuItem
        '
        Me.UtilitiesToolStripMenuItem.AccessibleName = "Utilities menu, alt U"
        Me.UtilitiesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AccessDatabaseConverterToolStripMenuItem})
        Me.UtilitiesToolStripMenuItem.Enabled = False
        Me.UtilitiesToolStripMenuItem.Name = "UtilitiesToolStripMenuItem"
        Me.UtilitiesToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.UtilitiesToolStripMenuItem.Text = "&Utilities"
        Me.UtilitiesToolStripMenuItem.Visible = False
        '
        'AccessDatabaseConverterToolStripMenuItem
        '
        Me.AccessDatabaseConverterToolStripMenuItem.AccessibleName = "Access database converter, control plus alt plus d"
        Me.AccessDatabaseConverterToolStripMenuItem.Image = My.Resources.Resources.database_refresh
        Me.AccessDatabaseConverterToolStripMenuItem.Name = "AccessDatabaseConverterToolStripMenuItem"
        Me.AccessDatabaseConverterToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.AccessDatabaseConverterToolStripMenuItem.Text = "Access database converter"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.AccessibleName = "Help menu, alt H"
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem1, Me.GetHelpToolStripMenuItem})
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(46, 20)
        Me.HelpToolStripMenuItem1.Text = "&Help"
        Me.HelpToolStripMenuItem1.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.AccessibleName = "about fentavel, f 2"
        Me.AboutToolStripMenuItem1.Image = My.Resources.Resources.information
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.AboutToolStripMenuItem1.Text = "About"
        '
        'GetHelpToolStripMenuItem
        '
        Me.GetHelpToolStripMenuItem.AccessibleName = "get help, f 1"
        Me.GetHelpToolStripMenuItem.Image = My.Resources.Resources.help
        Me.GetHelpToolStripMenuItem.Name = "GetHelpToolStripMenuItem"
        Me.GetHelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.GetHelpToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.GetHelpToolStripMenuItem.Text = "Get Help"
        '
        'TestingToolStripMenuItem
        '
        Me.TestingToolStripMenuItem.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestingToolStripMenuItem.Name = "TestingToolStripMenuItem"
        Me.TestingToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.TestingToolStripMenuItem.Text = "&File"
        '
        'TestingToolStripMenuItem1
        '
        Me.TestingToolStripMenuItem1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestingToolStripMenuItem1.Name = "TestingToolStripMenuItem1"
        Me.TestingToolStripMenuItem1.Size = New System.Drawing.Size(165, 24)
        Me.TestingToolStripMenuItem1.Text = "Open Archive"
        '
        'TestingToolStripMenuItem2
        '
        Me.TestingToolStripMenuItem2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestingToolStripMenuItem2.Name = "TestingToolStripMenuItem2"
        Me.TestingToolStripMenuItem2.Size = New System.Drawing.Size(72, 24)
        Me.TestingToolStripMenuItem2.Text = "Options"
        '
        'TestingToolStripMenuItem3
        '
        Me.TestingToolStripMenuItem3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestingToolStripMenuItem3.Name = "TestingToolStripMenuItem3"
        Me.TestingToolStripMenuItem3.Size = New System.Drawing.Size(330, 24)
        Me.TestingToolStripMenuItem3.Text = "Log on / off"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(165, 24)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'UserListToolStripMenuItem
        '
        Me.UserListToolStripMenuItem.Name = "UserListToolStripMenuItem"
        Me.UserListToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.UserListToolStripMenuItem.Text = "User List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(327, 6)
        '
        'ViewPrintReportsToolStripMenuItem
        '
        Me.ViewPrintReportsToolStripMenuItem.Name = "ViewPrintReportsToolStripMenuItem"
        Me.ViewPrintReportsToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.ViewPrintReportsToolStripMenuItem.Text = "View / Print Reports"
        '
        'PrintAssessmentsFromFileToolStripMenuItem
        '
        Me.PrintAssessmentsFromFileToolStripMenuItem.Name = "PrintAssessmentsFromFileToolStripMenuItem"
        Me.PrintAssessmentsFromFileToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.PrintAssessmentsFromFileToolStripMenuItem.Text = "Print Assessment(s) From File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(327, 6)
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(327, 6)
        '
        'HideDisplayAssessmentToolStripMenuItem
        '
        Me.HideDisplayAssessmentToolStripMenuItem.Name = "HideDisplayAssessmentToolStripMenuItem"
        Me.HideDisplayAssessmentToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.HideDisplayAssessmentToolStripMenuItem.Text = "Hide / Display Assessment"
        '
        'HideToolStripMenuItem
        '
        Me.HideToolStripMenuItem.Name = "HideToolStripMenuItem"
        Me.HideToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.HideToolStripMenuItem.Text = "Hide All Assessments (Current Patient)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(327, 6)
        '
        'DeleteAssessmentToolStripMenuItem
        '
        Me.DeleteAssessmentToolStripMenuItem.Name = "DeleteAssessmentToolStripMenuItem"
        Me.DeleteAssessmentToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.DeleteAssessmentToolStripMenuItem.Text = "Delete Assessment"
        '
        'AdministrationToolStripMenuItem
        '
        Me.AdministrationToolStripMenuItem.Name = "AdministrationToolStripMenuItem"
        Me.AdministrationToolStripMenuItem.Size = New System.Drawing.Size(116, 24)
        Me.AdministrationToolStripMenuItem.Text = "Administration"
        '
        'MaintainFacilityDatabaseToolStripMenuItem
        '
        Me.MaintainFacilityDatabaseToolStripMenuItem.Name = "MaintainFacilityDatabaseToolStripMenuItem"
        Me.MaintainFacilityDatabaseToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.MaintainFacilityDatabaseToolStripMenuItem.Text = "Maintain Employee Database"
        '
        'MaintainFacilityDatabaseToolStripMenuItem1
        '
        Me.MaintainFacilityDatabaseToolStripMenuItem1.Name = "MaintainFacilityDatabaseToolStripMenuItem1"
        Me.MaintainFacilityDatabaseToolStripMenuItem1.Size = New System.Drawing.Size(269, 24)
        Me.MaintainFacilityDatabaseToolStripMenuItem1.Text = "Maintain Facility Database"
        '
        'MaintainPatientDatabaseToolStripMenuItem
        '
        Me.MaintainPatientDatabaseToolStripMenuItem.Name = "MaintainPatientDatabaseToolStripMenuItem"
        Me.MaintainPatientDatabaseToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.MaintainPatientDatabaseToolStripMenuItem.Text = "Maintain Patient Database"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(266, 6)
        '
        'ListOpenAssessmentsToolStripMenuItem
        '
        Me.ListOpenAssessmentsToolStripMenuItem.Name = "ListOpenAssessmentsToolStripMenuItem"
        Me.ListOpenAssessmentsToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.ListOpenAssessmentsToolStripMenuItem.Text = "List Open Assessments"
        '
        'ResetOpenStatusToolStripMenuItem
        '
        Me.ResetOpenStatusToolStripMenuItem.Name = "ResetOpenStatusToolStripMenuItem"
        Me.ResetOpenStatusToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.ResetOpenStatusToolStripMenuItem.Text = "Reset Open Status"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(266, 6)
        '
        'ArchiveSetupToolStripMenuItem
        '
        Me.ArchiveSetupToolStripMenuItem.Name = "ArchiveSetupToolStripMenuItem"
        Me.ArchiveSetupToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.ArchiveSetupToolStripMenuItem.Text = "Archive Setup"
        '
        'TrackingSetupToolStripMenuItem
        '
        Me.TrackingSetupToolStripMenuItem.Name = "TrackingSetupToolStripMenuItem"
        Me.TrackingSetupToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.TrackingSetupToolStripMenuItem.Text = "Tracking Setup"
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(269, 24)
        Me.PreferencesToolStripMenuItem.Text = "Preferences"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(51, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'GeneralHelpToolStripMenuItem
        '
        Me.GeneralHelpToolStripMenuItem.Name = "GeneralHelpToolStripMenuItem"
        Me.GeneralHelpToolStripMenuItem.Size = New System.Drawing.Size(163, 24)
        Me.GeneralHelpToolStripMenuItem.Text = "General Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(163, 24)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "ofd1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.AccessibleName = ""
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 56)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1MinSize = 150
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2MinSize = 150
        Me.SplitContainer1.Size = New System.Drawing.Size(753, 435)
        Me.SplitContainer1.SplitterDistance = 211
        Me.SplitContainer1.TabIndex = 2
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 25)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(36, 25)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(36, 25)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 25)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "ToolStripButton5"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.PatToolStripStatusLabel, Me.ToolStripStatusLabel1, Me.AsmtToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 492)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(754, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(156, 17)
        Me.ToolStripStatusLabel2.Text = "Current Database Status:  "
        '
        'PatToolStripStatusLabel
        '
        Me.PatToolStripStatusLabel.Name = "PatToolStripStatusLabel"
        Me.PatToolStripStatusLabel.Size = New System.Drawing.Size(26, 17)
        Me.PatToolStripStatusLabel.Text = "pat"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(20, 17)
        Me.ToolStripStatusLabel1.Text = " | "
        '
        'AsmtToolStripStatusLabel
        '
        Me.AsmtToolStripStatusLabel.Name = "AsmtToolStripStatusLabel"
        Me.AsmtToolStripStatusLabel.Size = New System.Drawing.Size(37, 17)
        Me.AsmtToolStripStatusLabel.Text = "asmt"
        '
        'frmMain
        '
        Me.AccessibleName = "FENTAVEL Management Screen"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 514)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel2)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(670, 540)
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FENTAVEL Management"
        Me.GroupBox1.ResumeLayout(False)
        Me.Search_Filter_Tab.ResumeLayout(False)
        Me.Search_TabPage.ResumeLayout(False)
        Me.Search_TabPage.PerformLayout()
        Me.Filter_TabPage.ResumeLayout(False)
        Me.Filter_TabPage.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
