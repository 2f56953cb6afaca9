Imports System.Data.OleDb

''' <summary>
''' Adds, edits or shows one patient of the PATIENTS table: newPat adds one, ShowPatient (through
''' basFENTAVEL.openPat) edits or shows one. It covers the columns the patient lists and the copy of
''' patient data into assessments (basPatient, basAssessment.InitNewAsmt) use; in the encrypted
''' layout (see basEncrypt.oldPatTabExists) the names, IDs, SSN, Medicare and Medicaid numbers are
''' stored as TripleDES bytes. Save closes the form with DialogResult OK.
''' </summary>
Public Class frmPatientInfo
    ''' <summary>
    ''' FU_PATID of the patient shown; Nothing while a new one is entered.
    ''' </summary>
    Private patientID As String = Nothing

    Public Sub newPat()
        Me.Text = "Add Patient"
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the patient locPatientID, read-only when viewOnly is set.
    ''' </summary>
    Public Sub ShowPatient(ByVal locPatientID As String, ByVal viewOnly As Boolean)
        Dim conn As New OleDbConnection(ModuleDataConn)
        Dim cmd As New OleDbCommand("SELECT * FROM patients WHERE FU_PATID = ?", conn)
        Dim rdr As OleDbDataReader
        Dim race As String
        Dim i As Integer

        patientID = locPatientID
        cmd.Parameters.AddWithValue("?", locPatientID)
        conn.Open()
        rdr = cmd.ExecuteReader()
        If rdr.Read() Then
            txtLastName.Text = PatientText(rdr("IRF5A"))
            txtFirstName.Text = PatientText(rdr("IRF4"))
            txtMiddleInit.Text = PatientText(rdr("IRFMIDINIT"))
            txtDOB.Text = PatientText(rdr("IRF6"))
            SelectCode(cmbSex, PatientText(rdr("IRF8")))
            SelectCode(cmbMarital, PatientText(rdr("IRF10")))
            txtUnit.Text = PatientText(rdr("UNIT"))
            txtPatientID.Text = PatientText(rdr("IRF5B"))
            txtSSN.Text = PatientText(rdr("IRF7"))
            txtMedicare.Text = PatientText(rdr("IRF2"))
            txtMedicaid.Text = PatientText(rdr("IRF3"))
            txtZip.Text = PatientText(rdr("IRF11"))
            txtFacDocCd.Text = PatientText(rdr("FAC_DOC_CD"))
            race = PatientText(rdr("IRF9"))
            For i = 0 To 5
                RaceBoxes()(i).Checked = (Mid(race, i + 1, 1) = "1")
            Next
        End If
        rdr.Close()
        conn.Close()

        If viewOnly Then
            Me.Text = "View Patient"
            SetReadOnly(Me)
            btnSave.Visible = False
            btnCancel.Text = "&Close"
        Else
            Me.Text = "Edit Patient"
        End If
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' The race/ethnicity boxes in the order of the six characters of IRF9, "1" for each checked:
    ''' 9F first, then 9A to 9E, as basPatient.Identify_Patient_Or_Add stores them.
    ''' </summary>
    Private Function RaceBoxes() As CheckBox()
        Return New CheckBox() {chkRaceF, chkRaceA, chkRaceB, chkRaceC, chkRaceD, chkRaceE}
    End Function

    ''' <summary>
    ''' Selects the item of a code list ("1 - Male") whose code is code; none for a blank code.
    ''' </summary>
    Private Sub SelectCode(ByVal list As ComboBox, ByVal code As String)
        Dim i As Integer
        list.SelectedIndex = -1
        For i = 0 To list.Items.Count - 1
            If Trim(code) <> vbNullString And list.Items(i).ToString.StartsWith(Trim(code) & " -") Then list.SelectedIndex = i
        Next
    End Sub

    Private Sub SetReadOnly(ByVal parent As Control)
        Dim ctl As Control
        For Each ctl In parent.Controls
            If TypeOf ctl Is TextBox Then
                CType(ctl, TextBox).ReadOnly = True
            ElseIf TypeOf ctl Is ComboBox Or TypeOf ctl Is CheckBox Then
                ctl.Enabled = False
            End If
            SetReadOnly(ctl)
        Next
    End Sub

    ''' <summary>
    ''' The value stored for a column: TripleDES bytes for the identifying columns of the encrypted
    ''' layout, otherwise the trimmed text, or Null when it is blank.
    ''' </summary>
    Private Function PatientValue(ByVal text As String, ByVal encrypt As Boolean) As Object
        If encrypt Then Return New TripleDES().Encrypt(Trim(text))
        If Trim(text) = vbNullString Then Return DBNull.Value
        Return Trim(text)
    End Function

    ''' <summary>
    ''' Checks the entry (last and first name, sex and birth date are required, the birth date is a
    ''' date written MM/DD/YYYY), refuses a duplicate of another patient (basPatient.DuplicatePatient)
    ''' and writes the row. A new patient gets the next number of FACILITY.LAST_PAT_ID, as
    ''' Identify_Patient_Or_Add numbers the patients an import adds, and becomes lastPatAdded.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim diag As New frmDiag
        Dim controlName As String = Nothing
        Dim dupeMsg As String = Nothing
        Dim isNew As Boolean = (patientID = Nothing)
        Dim dob As Date
        Dim enc As Boolean
        Dim race As String = ""
        Dim conn As New OleDbConnection(ModuleDataConn)
        Dim cmd As OleDbCommand
        Dim chk As CheckBox

        FieldValidationCheck(txtLastName.Text, "The last name cannot be blank.", Nothing, Nothing, Nothing, True, False, False, 0, diag, "txtLastName")
        FieldValidationCheck(txtFirstName.Text, "The first name cannot be blank.", Nothing, Nothing, Nothing, True, False, False, 0, diag, "txtFirstName")
        FieldValidationCheck(txtDOB.Text, "The date of birth cannot be blank.", "The date of birth must be a date written MM/DD/YYYY.", Nothing, _
                             reg_Date, True, True, False, 0, diag, "txtDOB")
        FieldValidationCheck(cmbSex.Text, "The sex of the patient must be chosen.", Nothing, Nothing, Nothing, True, False, False, 0, diag, "cmbSex")
        If Not regex(txtDOB.Text, reg_Date) AndAlso Not Date.TryParseExact(txtDOB.Text, "M/d/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dob) Then
            Dim item As New clsDiagItem
            item.Name = "The date of birth is not a valid date."
            item.FormObjectName = "txtDOB"
            diag.lstWarnings.Items.Add(item)
        End If
        If diag.lstWarnings.Items.Count > 0 Then
            diag.ShowWarnings(controlName)
            If FindControl(controlName, Me) IsNot Nothing Then FindControl(controlName, Me).Focus()
            Exit Sub
        End If
        txtDOB.Text = dob.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)

        If DuplicatePatient(isNew, txtFirstName.Text, txtMiddleInit.Text, txtLastName.Text, Microsoft.VisualBasic.Left(cmbSex.Text, 1), txtDOB.Text, _
                            txtSSN.Text, patientID, txtMedicare.Text, txtMedicaid.Text, Nothing, dupeMsg) Then
            MessageBox.Show(dupeMsg, "Duplicate Patient", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        For Each chk In RaceBoxes()
            race = race & IIf(chk.Checked, "1", "0")
        Next
        enc = Not oldPatTabExists()
        Try
            conn.Open()
            If isNew Then
                cmd = New OleDbCommand("SELECT LAST_PAT_ID FROM facility", conn)
                patientID = CStr(Val(cmd.ExecuteScalar() & vbNullString) + 1)
                cmd = New OleDbCommand("UPDATE facility SET LAST_PAT_ID = ?", conn)
                cmd.Parameters.AddWithValue("?", patientID)
                cmd.ExecuteNonQuery()
                cmd = New OleDbCommand("INSERT INTO patients (IRF5A, IRF4, IRFMIDINIT, IRF6, IRF8, IRF10, UNIT, IRF5B, IRF7, IRF2, IRF3, IRF11, FAC_DOC_CD, IRF9, " & _
                                       "DELETED, ARCHIVED, LAST_ASMT_ID, FU_PATID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, False, '0', 0, ?)", conn)
            Else
                cmd = New OleDbCommand("UPDATE patients SET IRF5A = ?, IRF4 = ?, IRFMIDINIT = ?, IRF6 = ?, IRF8 = ?, IRF10 = ?, UNIT = ?, IRF5B = ?, IRF7 = ?, " & _
                                       "IRF2 = ?, IRF3 = ?, IRF11 = ?, FAC_DOC_CD = ?, IRF9 = ? WHERE FU_PATID = ?", conn)
            End If
            ' OleDb binds "?" by position: the values follow the column order above.
            cmd.Parameters.AddWithValue("?", PatientValue(txtLastName.Text, enc))
            cmd.Parameters.AddWithValue("?", PatientValue(txtFirstName.Text, enc))
            cmd.Parameters.AddWithValue("?", PatientValue(txtMiddleInit.Text, False))
            cmd.Parameters.AddWithValue("?", PatientValue(txtDOB.Text, False))
            cmd.Parameters.AddWithValue("?", PatientValue(Microsoft.VisualBasic.Left(cmbSex.Text, 1), False))
            cmd.Parameters.AddWithValue("?", PatientValue(Microsoft.VisualBasic.Left(cmbMarital.Text, 1), False))
            cmd.Parameters.AddWithValue("?", PatientValue(txtUnit.Text, False))
            cmd.Parameters.AddWithValue("?", PatientValue(txtPatientID.Text, enc))
            cmd.Parameters.AddWithValue("?", PatientValue(txtSSN.Text, enc))
            cmd.Parameters.AddWithValue("?", PatientValue(txtMedicare.Text, enc))
            cmd.Parameters.AddWithValue("?", PatientValue(txtMedicaid.Text, enc))
            cmd.Parameters.AddWithValue("?", PatientValue(txtZip.Text, False))
            cmd.Parameters.AddWithValue("?", PatientValue(txtFacDocCd.Text, False))
            cmd.Parameters.AddWithValue("?", PatientValue(IIf(race = "000000", "", race), False))
            cmd.Parameters.AddWithValue("?", patientID)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("The patient could not be saved: " & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            conn.Close()
        End Try

        If My.Settings.trackingEnabled Then InsertEvent(IIf(isNew, PAT_ADD, PAT_EDIT), patientID & ";", Trim(txtLastName.Text))
        If isNew Then lastPatAdded = patientID
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
