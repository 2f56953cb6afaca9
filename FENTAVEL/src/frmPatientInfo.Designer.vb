<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatientInfo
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
        Me.lblLastName = New System.Windows.Forms.Label()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.lblFirstName = New System.Windows.Forms.Label()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.lblMiddleInit = New System.Windows.Forms.Label()
        Me.txtMiddleInit = New System.Windows.Forms.TextBox()
        Me.lblDOB = New System.Windows.Forms.Label()
        Me.txtDOB = New System.Windows.Forms.TextBox()
        Me.lblSex = New System.Windows.Forms.Label()
        Me.cmbSex = New System.Windows.Forms.ComboBox()
        Me.lblMarital = New System.Windows.Forms.Label()
        Me.cmbMarital = New System.Windows.Forms.ComboBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.txtUnit = New System.Windows.Forms.TextBox()
        Me.lblPatientID = New System.Windows.Forms.Label()
        Me.txtPatientID = New System.Windows.Forms.TextBox()
        Me.lblSSN = New System.Windows.Forms.Label()
        Me.txtSSN = New System.Windows.Forms.TextBox()
        Me.lblMedicare = New System.Windows.Forms.Label()
        Me.txtMedicare = New System.Windows.Forms.TextBox()
        Me.lblMedicaid = New System.Windows.Forms.Label()
        Me.txtMedicaid = New System.Windows.Forms.TextBox()
        Me.lblZip = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.lblFacDocCd = New System.Windows.Forms.Label()
        Me.txtFacDocCd = New System.Windows.Forms.TextBox()
        Me.GBRace = New System.Windows.Forms.GroupBox()
        Me.chkRaceA = New System.Windows.Forms.CheckBox()
        Me.chkRaceB = New System.Windows.Forms.CheckBox()
        Me.chkRaceC = New System.Windows.Forms.CheckBox()
        Me.chkRaceD = New System.Windows.Forms.CheckBox()
        Me.chkRaceE = New System.Windows.Forms.CheckBox()
        Me.chkRaceF = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GBRace.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLastName
        '
        Me.lblLastName.AutoSize = True
        Me.lblLastName.Location = New System.Drawing.Point(12, 18)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.TabIndex = 0
        Me.lblLastName.Text = "&Last name:"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(170, 15)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(120, 20)
        Me.txtLastName.TabIndex = 1
        '
        'lblFirstName
        '
        Me.lblFirstName.AutoSize = True
        Me.lblFirstName.Location = New System.Drawing.Point(12, 46)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.TabIndex = 2
        Me.lblFirstName.Text = "&First name:"
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(170, 43)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(120, 20)
        Me.txtFirstName.TabIndex = 3
        '
        'lblMiddleInit
        '
        Me.lblMiddleInit.AutoSize = True
        Me.lblMiddleInit.Location = New System.Drawing.Point(12, 74)
        Me.lblMiddleInit.Name = "lblMiddleInit"
        Me.lblMiddleInit.TabIndex = 4
        Me.lblMiddleInit.Text = "&Middle initial:"
        '
        'txtMiddleInit
        '
        Me.txtMiddleInit.Location = New System.Drawing.Point(170, 71)
        Me.txtMiddleInit.MaxLength = 1
        Me.txtMiddleInit.Name = "txtMiddleInit"
        Me.txtMiddleInit.Size = New System.Drawing.Size(120, 20)
        Me.txtMiddleInit.TabIndex = 5
        '
        'lblDOB
        '
        Me.lblDOB.AutoSize = True
        Me.lblDOB.Location = New System.Drawing.Point(12, 102)
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.TabIndex = 6
        Me.lblDOB.Text = "&Date of birth (MM/DD/YYYY):"
        '
        'txtDOB
        '
        Me.txtDOB.Location = New System.Drawing.Point(170, 99)
        Me.txtDOB.MaxLength = 10
        Me.txtDOB.Name = "txtDOB"
        Me.txtDOB.Size = New System.Drawing.Size(120, 20)
        Me.txtDOB.TabIndex = 7
        '
        'lblSex
        '
        Me.lblSex.AutoSize = True
        Me.lblSex.Location = New System.Drawing.Point(12, 130)
        Me.lblSex.Name = "lblSex"
        Me.lblSex.TabIndex = 8
        Me.lblSex.Text = "&Sex:"
        '
        'cmbSex
        '
        Me.cmbSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSex.Items.AddRange(New Object() {"1 - Male", "2 - Female"})
        Me.cmbSex.Location = New System.Drawing.Point(170, 127)
        Me.cmbSex.Name = "cmbSex"
        Me.cmbSex.Size = New System.Drawing.Size(120, 21)
        Me.cmbSex.TabIndex = 9
        '
        'lblMarital
        '
        Me.lblMarital.AutoSize = True
        Me.lblMarital.Location = New System.Drawing.Point(12, 158)
        Me.lblMarital.Name = "lblMarital"
        Me.lblMarital.TabIndex = 10
        Me.lblMarital.Text = "M&arital status:"
        '
        'cmbMarital
        '
        Me.cmbMarital.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMarital.Items.AddRange(New Object() {"1 - Never married", "2 - Married", "3 - Widowed", "4 - Separated", "5 - Divorced"})
        Me.cmbMarital.Location = New System.Drawing.Point(170, 155)
        Me.cmbMarital.Name = "cmbMarital"
        Me.cmbMarital.Size = New System.Drawing.Size(120, 21)
        Me.cmbMarital.TabIndex = 11
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(12, 186)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.TabIndex = 12
        Me.lblUnit.Text = "&Unit:"
        '
        'txtUnit
        '
        Me.txtUnit.Location = New System.Drawing.Point(170, 183)
        Me.txtUnit.MaxLength = 6
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.Size = New System.Drawing.Size(120, 20)
        Me.txtUnit.TabIndex = 13
        '
        'lblPatientID
        '
        Me.lblPatientID.AutoSize = True
        Me.lblPatientID.Location = New System.Drawing.Point(305, 18)
        Me.lblPatientID.Name = "lblPatientID"
        Me.lblPatientID.TabIndex = 14
        Me.lblPatientID.Text = "&Patient ID number:"
        '
        'txtPatientID
        '
        Me.txtPatientID.Location = New System.Drawing.Point(430, 15)
        Me.txtPatientID.Name = "txtPatientID"
        Me.txtPatientID.Size = New System.Drawing.Size(135, 20)
        Me.txtPatientID.TabIndex = 15
        '
        'lblSSN
        '
        Me.lblSSN.AutoSize = True
        Me.lblSSN.Location = New System.Drawing.Point(305, 46)
        Me.lblSSN.Name = "lblSSN"
        Me.lblSSN.TabIndex = 16
        Me.lblSSN.Text = "Social Security &number:"
        '
        'txtSSN
        '
        Me.txtSSN.Location = New System.Drawing.Point(430, 43)
        Me.txtSSN.Name = "txtSSN"
        Me.txtSSN.Size = New System.Drawing.Size(135, 20)
        Me.txtSSN.TabIndex = 17
        '
        'lblMedicare
        '
        Me.lblMedicare.AutoSize = True
        Me.lblMedicare.Location = New System.Drawing.Point(305, 74)
        Me.lblMedicare.Name = "lblMedicare"
        Me.lblMedicare.TabIndex = 18
        Me.lblMedicare.Text = "Medi&care number:"
        '
        'txtMedicare
        '
        Me.txtMedicare.Location = New System.Drawing.Point(430, 71)
        Me.txtMedicare.Name = "txtMedicare"
        Me.txtMedicare.Size = New System.Drawing.Size(135, 20)
        Me.txtMedicare.TabIndex = 19
        '
        'lblMedicaid
        '
        Me.lblMedicaid.AutoSize = True
        Me.lblMedicaid.Location = New System.Drawing.Point(305, 102)
        Me.lblMedicaid.Name = "lblMedicaid"
        Me.lblMedicaid.TabIndex = 20
        Me.lblMedicaid.Text = "Medicai&d number:"
        '
        'txtMedicaid
        '
        Me.txtMedicaid.Location = New System.Drawing.Point(430, 99)
        Me.txtMedicaid.Name = "txtMedicaid"
        Me.txtMedicaid.Size = New System.Drawing.Size(135, 20)
        Me.txtMedicaid.TabIndex = 21
        '
        'lblZip
        '
        Me.lblZip.AutoSize = True
        Me.lblZip.Location = New System.Drawing.Point(305, 130)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.TabIndex = 22
        Me.lblZip.Text = "&Zip code:"
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(430, 127)
        Me.txtZip.MaxLength = 5
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(135, 20)
        Me.txtZip.TabIndex = 23
        '
        'lblFacDocCd
        '
        Me.lblFacDocCd.AutoSize = True
        Me.lblFacDocCd.Location = New System.Drawing.Point(305, 158)
        Me.lblFacDocCd.Name = "lblFacDocCd"
        Me.lblFacDocCd.TabIndex = 24
        Me.lblFacDocCd.Text = "Facilit&y code:"
        '
        'txtFacDocCd
        '
        Me.txtFacDocCd.Location = New System.Drawing.Point(430, 155)
        Me.txtFacDocCd.MaxLength = 8
        Me.txtFacDocCd.Name = "txtFacDocCd"
        Me.txtFacDocCd.Size = New System.Drawing.Size(135, 20)
        Me.txtFacDocCd.TabIndex = 25
        '
        'GBRace
        '
        Me.GBRace.Controls.Add(Me.chkRaceA)
        Me.GBRace.Controls.Add(Me.chkRaceB)
        Me.GBRace.Controls.Add(Me.chkRaceC)
        Me.GBRace.Controls.Add(Me.chkRaceD)
        Me.GBRace.Controls.Add(Me.chkRaceE)
        Me.GBRace.Controls.Add(Me.chkRaceF)
        Me.GBRace.Location = New System.Drawing.Point(12, 215)
        Me.GBRace.Name = "GBRace"
        Me.GBRace.Size = New System.Drawing.Size(553, 100)
        Me.GBRace.TabIndex = 26
        Me.GBRace.TabStop = False
        Me.GBRace.Text = "Race/Ethnicity"
        '
        'chkRaceA
        '
        Me.chkRaceA.AutoSize = True
        Me.chkRaceA.Location = New System.Drawing.Point(10, 20)
        Me.chkRaceA.Name = "chkRaceA"
        Me.chkRaceA.TabIndex = 0
        Me.chkRaceA.Text = "American Indian or Alaska Native"
        '
        'chkRaceB
        '
        Me.chkRaceB.AutoSize = True
        Me.chkRaceB.Location = New System.Drawing.Point(280, 20)
        Me.chkRaceB.Name = "chkRaceB"
        Me.chkRaceB.TabIndex = 1
        Me.chkRaceB.Text = "Asian"
        '
        'chkRaceC
        '
        Me.chkRaceC.AutoSize = True
        Me.chkRaceC.Location = New System.Drawing.Point(10, 45)
        Me.chkRaceC.Name = "chkRaceC"
        Me.chkRaceC.TabIndex = 2
        Me.chkRaceC.Text = "Black or African American"
        '
        'chkRaceD
        '
        Me.chkRaceD.AutoSize = True
        Me.chkRaceD.Location = New System.Drawing.Point(280, 45)
        Me.chkRaceD.Name = "chkRaceD"
        Me.chkRaceD.TabIndex = 3
        Me.chkRaceD.Text = "Hispanic or Latino"
        '
        'chkRaceE
        '
        Me.chkRaceE.AutoSize = True
        Me.chkRaceE.Location = New System.Drawing.Point(10, 70)
        Me.chkRaceE.Name = "chkRaceE"
        Me.chkRaceE.TabIndex = 4
        Me.chkRaceE.Text = "Native Hawaiian or Other Pacific Islander"
        '
        'chkRaceF
        '
        Me.chkRaceF.AutoSize = True
        Me.chkRaceF.Location = New System.Drawing.Point(280, 70)
        Me.chkRaceF.Name = "chkRaceF"
        Me.chkRaceF.TabIndex = 5
        Me.chkRaceF.Text = "White"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(409, 325)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 27)
        Me.btnSave.TabIndex = 27
        Me.btnSave.Text = "&Save"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(490, 325)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 27)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "&Cancel"
        '
        'frmPatientInfo
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(580, 364)
        Me.Controls.Add(Me.lblLastName)
        Me.Controls.Add(Me.txtLastName)
        Me.Controls.Add(Me.lblFirstName)
        Me.Controls.Add(Me.txtFirstName)
        Me.Controls.Add(Me.lblMiddleInit)
        Me.Controls.Add(Me.txtMiddleInit)
        Me.Controls.Add(Me.lblDOB)
        Me.Controls.Add(Me.txtDOB)
        Me.Controls.Add(Me.lblSex)
        Me.Controls.Add(Me.cmbSex)
        Me.Controls.Add(Me.lblMarital)
        Me.Controls.Add(Me.cmbMarital)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.txtUnit)
        Me.Controls.Add(Me.lblPatientID)
        Me.Controls.Add(Me.txtPatientID)
        Me.Controls.Add(Me.lblSSN)
        Me.Controls.Add(Me.txtSSN)
        Me.Controls.Add(Me.lblMedicare)
        Me.Controls.Add(Me.txtMedicare)
        Me.Controls.Add(Me.lblMedicaid)
        Me.Controls.Add(Me.txtMedicaid)
        Me.Controls.Add(Me.lblZip)
        Me.Controls.Add(Me.txtZip)
        Me.Controls.Add(Me.lblFacDocCd)
        Me.Controls.Add(Me.txtFacDocCd)
        Me.Controls.Add(Me.GBRace)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPatientInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Patient Information"
        Me.GBRace.ResumeLayout(False)
        Me.GBRace.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLastName As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents lblMiddleInit As System.Windows.Forms.Label
    Friend WithEvents txtMiddleInit As System.Windows.Forms.TextBox
    Friend WithEvents lblDOB As System.Windows.Forms.Label
    Friend WithEvents txtDOB As System.Windows.Forms.TextBox
    Friend WithEvents lblSex As System.Windows.Forms.Label
    Friend WithEvents cmbSex As System.Windows.Forms.ComboBox
    Friend WithEvents lblMarital As System.Windows.Forms.Label
    Friend WithEvents cmbMarital As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents txtUnit As System.Windows.Forms.TextBox
    Friend WithEvents lblPatientID As System.Windows.Forms.Label
    Friend WithEvents txtPatientID As System.Windows.Forms.TextBox
    Friend WithEvents lblSSN As System.Windows.Forms.Label
    Friend WithEvents txtSSN As System.Windows.Forms.TextBox
    Friend WithEvents lblMedicare As System.Windows.Forms.Label
    Friend WithEvents txtMedicare As System.Windows.Forms.TextBox
    Friend WithEvents lblMedicaid As System.Windows.Forms.Label
    Friend WithEvents txtMedicaid As System.Windows.Forms.TextBox
    Friend WithEvents lblZip As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents lblFacDocCd As System.Windows.Forms.Label
    Friend WithEvents txtFacDocCd As System.Windows.Forms.TextBox
    Friend WithEvents GBRace As System.Windows.Forms.GroupBox
    Friend WithEvents chkRaceA As System.Windows.Forms.CheckBox
    Friend WithEvents chkRaceB As System.Windows.Forms.CheckBox
    Friend WithEvents chkRaceC As System.Windows.Forms.CheckBox
    Friend WithEvents chkRaceD As System.Windows.Forms.CheckBox
    Friend WithEvents chkRaceE As System.Windows.Forms.CheckBox
    Friend WithEvents chkRaceF As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
