<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExport))
        Me.GroupExportType = New System.Windows.Forms.GroupBox()
        Me.chkPrevExport = New System.Windows.Forms.RadioButton()
        Me.chkNewExport = New System.Windows.Forms.RadioButton()
        Me.GroupSubmissionType = New System.Windows.Forms.GroupBox()
        Me.chkTestSub = New System.Windows.Forms.RadioButton()
        Me.chkProductSub = New System.Windows.Forms.RadioButton()
        Me.groupExpDesc = New System.Windows.Forms.GroupBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.ButtonPrintAsmtList = New System.Windows.Forms.Button()
        Me.ButtonExport = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.labPercent = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ButtonErrChk = New System.Windows.Forms.Button()
        Me.GroupAsmtList = New System.Windows.Forms.GroupBox()
        Me.expList = New System.Windows.Forms.ListView()
        Me.ButtonSelectAll = New System.Windows.Forms.Button()
        Me.ButtonClearSelection = New System.Windows.Forms.Button()
        Me.grpPreviousExports = New System.Windows.Forms.GroupBox()
        Me.lvPrevExp = New System.Windows.Forms.ListView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.dataLocationButton = New System.Windows.Forms.Button()
        Me.DataLocationTxt = New System.Windows.Forms.TextBox()
        Me.groupExpPath = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.GroupExportType.SuspendLayout()
        Me.GroupSubmissionType.SuspendLayout()
        Me.groupExpDesc.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupAsmtList.SuspendLayout()
        Me.grpPreviousExports.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.groupExpPath.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupExportType
        '
        Me.GroupExportType.Controls.Add(Me.chkPrevExport)
        Me.GroupExportType.Controls.Add(Me.chkNewExport)
        Me.GroupExportType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupExportType.Location = New System.Drawing.Point(15, 8)
        Me.GroupExportType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupExportType.Name = "GroupExportType"
        Me.GroupExportType.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupExportType.Size = New System.Drawing.Size(344, 95)
        Me.GroupExportType.TabIndex = 0
        Me.GroupExportType.TabStop = False
        Me.GroupExportType.Text = "Export Type"
        '
        'chkPrevExport
        '
        Me.chkPrevExport.AccessibleName = "Export type.  Press tab to select assessments from a previous export.   Assessmen" & _
            "ts that are marked Export Ready or Exported will be available in the listview be" & _
            "low."
        Me.chkPrevExport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrevExport.Location = New System.Drawing.Point(6, 48)
        Me.chkPrevExport.Name = "chkPrevExport"
        Me.chkPrevExport.Size = New System.Drawing.Size(332, 38)
        Me.chkPrevExport.TabIndex = 1
        Me.chkPrevExport.Text = "Previous Export (Assessments marked as 'Export Ready' or 'Exported')"
        Me.chkPrevExport.UseVisualStyleBackColor = True
        '
        'chkNewExport
        '
        Me.chkNewExport.AccessibleName = "Export type.  Press tab to select assessments that are currently marked Export R" & _
            "eady.  Otherwise press an arrow key."
        Me.chkNewExport.AutoSize = True
        Me.chkNewExport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewExport.Location = New System.Drawing.Point(6, 22)
        Me.chkNewExport.Name = "chkNewExport"
        Me.chkNewExport.Size = New System.Drawing.Size(316, 19)
        Me.chkNewExport.TabIndex = 0
        Me.chkNewExport.Text = "New Export (Assessments marked as 'Export Ready')"
        Me.chkNewExport.UseVisualStyleBackColor = True
        '
        'GroupSubmissionType
        '
        Me.GroupSubmissionType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupSubmissionType.Controls.Add(Me.chkTestSub)
        Me.GroupSubmissionType.Controls.Add(Me.chkProductSub)
        Me.GroupSubmissionType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupSubmissionType.Location = New System.Drawing.Point(365, 8)
        Me.GroupSubmissionType.Name = "GroupSubmissionType"
        Me.GroupSubmissionType.Size = New System.Drawing.Size(368, 95)
        Me.GroupSubmissionType.TabIndex = 1
        Me.GroupSubmissionType.TabStop = False
        Me.GroupSubmissionType.Text = "Submission Type"
        '
        'chkTestSub
        '
        Me.chkTestSub.AccessibleName = "Submission Type.  Press tab to select Test Submission"
        Me.chkTestSub.AutoSize = True
        Me.chkTestSub.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTestSub.Location = New System.Drawing.Point(15, 54)
        Me.chkTestSub.Name = "chkTestSub"
        Me.chkTestSub.Size = New System.Drawing.Size(123, 20)
        Me.chkTestSub.TabIndex = 1
        Me.chkTestSub.Text = "Test Submission"
        Me.chkTestSub.UseVisualStyleBackColor = True
        '
        'chkProductSub
        '
        Me.chkProductSub.AccessibleName = "Submission Type.  Press tab to select Production Submission"
        Me.chkProductSub.AutoSize = True
        Me.chkProductSub.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProductSub.Location = New System.Drawing.Point(15, 29)
        Me.chkProductSub.Name = "chkProductSub"
        Me.chkProductSub.Size = New System.Drawing.Size(160, 20)
        Me.chkProductSub.TabIndex = 0
        Me.chkProductSub.Text = "Production Submission"
        Me.chkProductSub.UseVisualStyleBackColor = True
        '
        'groupExpDesc
        '
        Me.groupExpDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupExpDesc.Controls.Add(Me.txtDesc)
        Me.groupExpDesc.Location = New System.Drawing.Point(11, 159)
        Me.groupExpDesc.Name = "groupExpDesc"
        Me.groupExpDesc.Size = New System.Drawing.Size(722, 52)
        Me.groupExpDesc.TabIndex = 3
        Me.groupExpDesc.TabStop = False
        Me.groupExpDesc.Text = "Export Description (Optional)"
        '
        'txtDesc
        '
        Me.txtDesc.AccessibleName = "Export description.  This information is optional."
        Me.txtDesc.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.txtDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesc.Location = New System.Drawing.Point(11, 21)
        Me.txtDesc.MaxLength = 50
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(701, 22)
        Me.txtDesc.TabIndex = 0
        '
        'ButtonPrintAsmtList
        '
        Me.ButtonPrintAsmtList.AccessibleName = "Print assessment list."
        Me.ButtonPrintAsmtList.Location = New System.Drawing.Point(5, 3)
        Me.ButtonPrintAsmtList.Name = "ButtonPrintAsmtList"
        Me.ButtonPrintAsmtList.Size = New System.Drawing.Size(147, 28)
        Me.ButtonPrintAsmtList.TabIndex = 0
        Me.ButtonPrintAsmtList.Text = "&Print Assessment List"
        Me.ButtonPrintAsmtList.UseVisualStyleBackColor = True
        '
        'ButtonExport
        '
        Me.ButtonExport.AccessibleName = "Export button. To Export the currently selected assessments, press space bar."
        Me.ButtonExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonExport.Location = New System.Drawing.Point(622, 3)
        Me.ButtonExport.Name = "ButtonExport"
        Me.ButtonExport.Size = New System.Drawing.Size(59, 28)
        Me.ButtonExport.TabIndex = 4
        Me.ButtonExport.Text = "E&xport"
        Me.ButtonExport.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.AccessibleName = "Cancel button. To cancel the export process, press space bar."
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(682, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(64, 28)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "&Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.labPercent)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.ButtonErrChk)
        Me.Panel1.Controls.Add(Me.ButtonCancel)
        Me.Panel1.Controls.Add(Me.ButtonPrintAsmtList)
        Me.Panel1.Controls.Add(Me.ButtonExport)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 479)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(754, 35)
        Me.Panel1.TabIndex = 7
        '
        'labPercent
        '
        Me.labPercent.AutoSize = True
        Me.labPercent.BackColor = System.Drawing.Color.Transparent
        Me.labPercent.Location = New System.Drawing.Point(294, 10)
        Me.labPercent.Name = "labPercent"
        Me.labPercent.Size = New System.Drawing.Size(0, 16)
        Me.labPercent.TabIndex = 2
        '
        'ProgressBar1
        '
        Me.ProgressBar1.AccessibleName = "Progress bar for export"
        Me.ProgressBar1.Location = New System.Drawing.Point(154, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(134, 26)
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'ButtonErrChk
        '
        Me.ButtonErrChk.AccessibleName = "Error check the currently selected assessments."
        Me.ButtonErrChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonErrChk.Location = New System.Drawing.Point(535, 3)
        Me.ButtonErrChk.Name = "ButtonErrChk"
        Me.ButtonErrChk.Size = New System.Drawing.Size(86, 29)
        Me.ButtonErrChk.TabIndex = 3
        Me.ButtonErrChk.Text = "&Error Check"
        Me.ButtonErrChk.UseVisualStyleBackColor = True
        '
        'GroupAsmtList
        '
        Me.GroupAsmtList.Controls.Add(Me.expList)
        Me.GroupAsmtList.Controls.Add(Me.ButtonSelectAll)
        Me.GroupAsmtList.Controls.Add(Me.ButtonClearSelection)
        Me.GroupAsmtList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupAsmtList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupAsmtList.Location = New System.Drawing.Point(0, 0)
        Me.GroupAsmtList.Name = "GroupAsmtList"
        Me.GroupAsmtList.Size = New System.Drawing.Size(724, 137)
        Me.GroupAsmtList.TabIndex = 6
        Me.GroupAsmtList.TabStop = False
        Me.GroupAsmtList.Text = "Select Assessments To Be Included In Export:"
        '
        'expList
        '
        Me.expList.AccessibleName = "Assessment list.  Select the assessments to be included in the export."
        Me.expList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.expList.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.expList.FullRowSelect = True
        Me.expList.GridLines = True
        Me.expList.HideSelection = False
        Me.expList.Location = New System.Drawing.Point(3, 37)
        Me.expList.Name = "expList"
        Me.expList.Size = New System.Drawing.Size(718, 97)
        Me.expList.TabIndex = 2
        Me.expList.UseCompatibleStateImageBehavior = False
        Me.expList.View = System.Windows.Forms.View.Details
        '
        'ButtonSelectAll
        '
        Me.ButtonSelectAll.AccessibleName = "Select All of the assessments in the List for export"
        Me.ButtonSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelectAll.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSelectAll.Location = New System.Drawing.Point(460, 10)
        Me.ButtonSelectAll.Name = "ButtonSelectAll"
        Me.ButtonSelectAll.Size = New System.Drawing.Size(101, 23)
        Me.ButtonSelectAll.TabIndex = 0
        Me.ButtonSelectAll.Text = "Select &All"
        Me.ButtonSelectAll.UseVisualStyleBackColor = True
        '
        'ButtonClearSelection
        '
        Me.ButtonClearSelection.AccessibleName = "Clear the current Selection of assessments to be included in export"
        Me.ButtonClearSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClearSelection.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonClearSelection.Location = New System.Drawing.Point(567, 10)
        Me.ButtonClearSelection.Name = "ButtonClearSelection"
        Me.ButtonClearSelection.Size = New System.Drawing.Size(151, 23)
        Me.ButtonClearSelection.TabIndex = 1
        Me.ButtonClearSelection.Text = "C&lear Selection"
        Me.ButtonClearSelection.UseVisualStyleBackColor = True
        '
        'grpPreviousExports
        '
        Me.grpPreviousExports.Controls.Add(Me.lvPrevExp)
        Me.grpPreviousExports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPreviousExports.Location = New System.Drawing.Point(0, 0)
        Me.grpPreviousExports.Name = "grpPreviousExports"
        Me.grpPreviousExports.Size = New System.Drawing.Size(724, 109)
        Me.grpPreviousExports.TabIndex = 0
        Me.grpPreviousExports.TabStop = False
        Me.grpPreviousExports.Text = "Previous Exports"
        '
        'lvPrevExp
        '
        Me.lvPrevExp.AccessibleName = "Previous exports.  Use the up and down keys to select a previous export file for" & _
            " resubmission."
        Me.lvPrevExp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPrevExp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPrevExp.FullRowSelect = True
        Me.lvPrevExp.GridLines = True
        Me.lvPrevExp.HideSelection = False
        Me.lvPrevExp.Location = New System.Drawing.Point(3, 18)
        Me.lvPrevExp.MultiSelect = False
        Me.lvPrevExp.Name = "lvPrevExp"
        Me.lvPrevExp.Size = New System.Drawing.Size(718, 88)
        Me.lvPrevExp.TabIndex = 0
        Me.lvPrevExp.UseCompatibleStateImageBehavior = False
        Me.lvPrevExp.View = System.Windows.Forms.View.Details
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 213)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpPreviousExports)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupAsmtList)
        Me.SplitContainer1.Size = New System.Drawing.Size(724, 250)
        Me.SplitContainer1.SplitterDistance = 109
        Me.SplitContainer1.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(422, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(256, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "File Name: (The file the data will be saved to)"
        '
        'txtFileName
        '
        Me.txtFileName.AccessibleName = "Export file name including extension.  This field is required.  Please enter a f" & _
            "ile name with extension, usually dot T X T"
        Me.txtFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(417, 21)
        Me.txtFileName.MaxLength = 0
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(271, 22)
        Me.txtFileName.TabIndex = 2
        '
        'dataLocationButton
        '
        Me.dataLocationButton.AccessibleName = "Press space bar to browse for an export location."
        Me.dataLocationButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.dataLocationButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dataLocationButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dataLocationButton.Location = New System.Drawing.Point(314, 17)
        Me.dataLocationButton.Name = "dataLocationButton"
        Me.dataLocationButton.Size = New System.Drawing.Size(70, 30)
        Me.dataLocationButton.TabIndex = 3
        Me.dataLocationButton.Text = "&Browse"
        Me.dataLocationButton.UseVisualStyleBackColor = True
        '
        'DataLocationTxt
        '
        Me.DataLocationTxt.AccessibleName = "Export path.  This field is required.  Press tab to use the browse button for id" & _
            "entifying a location."
        Me.DataLocationTxt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.DataLocationTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataLocationTxt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataLocationTxt.Location = New System.Drawing.Point(11, 21)
        Me.DataLocationTxt.Name = "DataLocationTxt"
        Me.DataLocationTxt.ReadOnly = True
        Me.DataLocationTxt.Size = New System.Drawing.Size(297, 22)
        Me.DataLocationTxt.TabIndex = 1
        '
        'groupExpPath
        '
        Me.groupExpPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupExpPath.Controls.Add(Me.Label1)
        Me.groupExpPath.Controls.Add(Me.TextBox1)
        Me.groupExpPath.Controls.Add(Me.Button1)
        Me.groupExpPath.Controls.Add(Me.TextBox2)
        Me.groupExpPath.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupExpPath.Location = New System.Drawing.Point(11, 109)
        Me.groupExpPath.Name = "groupExpPath"
        Me.groupExpPath.Size = New System.Drawing.Size(721, 51)
        Me.groupExpPath.TabIndex = 8
        Me.groupExpPath.TabStop = False
        Me.groupExpPath.Text = "Export Path: (The directory where the export file will be saved)"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(457, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(227, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "File Name: (The name of the export file)"
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleName = "Export file name including extension.  This field is required.  Please enter a f" & _
            "ile name with extension, usually dot T X T"
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(458, 21)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(253, 22)
        Me.TextBox1.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Press space bar to browse for an export location."
        Me.Button1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(371, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 30)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "&Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.AccessibleName = "Export path.  This field is required.  Press tab to use the browse button for id" & _
            "entifying a location."
        Me.TextBox2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(10, 21)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(355, 22)
        Me.TextBox2.TabIndex = 1
        '
        'frmExport
        '
        Me.AccessibleName = "You are now viewing the FENTAVEL export screen. "
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 514)
        Me.Controls.Add(Me.groupExpPath)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.groupExpDesc)
        Me.Controls.Add(Me.GroupSubmissionType)
        Me.Controls.Add(Me.GroupExportType)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(685, 550)
        Me.Name = "frmExport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FENTAVEL Export"
        Me.GroupExportType.ResumeLayout(False)
        Me.GroupExportType.PerformLayout()
        Me.GroupSubmissionType.ResumeLayout(False)
        Me.GroupSubmissionType.PerformLayout()
        Me.groupExpDesc.ResumeLayout(False)
        Me.groupExpDesc.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupAsmtList.ResumeLayout(False)
        Me.grpPreviousExports.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.groupExpPath.ResumeLayout(False)
        Me.groupExpPath.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupExportType As System.Windows.Forms.GroupBox
    Friend WithEvents GroupSubmissionType As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrevExport As System.Windows.Forms.RadioButton
    Friend WithEvents chkNewExport As System.Windows.Forms.RadioButton
    Friend WithEvents chkTestSub As System.Windows.Forms.RadioButton
    Friend WithEvents chkProductSub As System.Windows.Forms.RadioButton
    Friend WithEvents groupExpDesc As System.Windows.Forms.GroupBox
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPrintAsmtList As System.Windows.Forms.Button
    Friend WithEvents ButtonExport As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupAsmtList As System.Windows.Forms.GroupBox
    Private WithEvents expList As System.Windows.Forms.ListView
    Friend WithEvents ButtonSelectAll As System.Windows.Forms.Button
    Friend WithEvents ButtonClearSelection As System.Windows.Forms.Button
    Friend WithEvents ButtonErrChk As Button
    Friend WithEvents grpPreviousExports As GroupBox
    Friend WithEvents lvPrevExp As ListView
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents labPercent As Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents dataLocationButton As System.Windows.Forms.Button
    Friend WithEvents DataLocationTxt As System.Windows.Forms.TextBox
    Friend WithEvents groupExpPath As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
End Class
