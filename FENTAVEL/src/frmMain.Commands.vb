Option Strict Off
Option Explicit On

''' <summary>
''' The main window's patient search, the patient and assessment commands of its buttons, tool
''' buttons and menus, help, about and exit.
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Search and Filter (the buttons, or Enter in their text boxes) list the patients whose column
    ''' chosen in searchCombo1 starts with the search text and whose unit starts with the filter
    ''' text, as frmPatients searches; with both texts empty every patient is listed.
    ''' </summary>
    Private Sub search_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles search_Button.Click, searchTextField.KeyDown, filter_button.Click, filterText.KeyDown
        If TypeOf e Is KeyEventArgs AndAlso CType(e, KeyEventArgs).KeyCode <> Keys.Enter Then Exit Sub
        RefreshPatientList(CurrentPatient, PatientSearchClause(searchCombo1.SelectedIndex, searchTextField.Text, filterText.Text))
    End Sub

    ''' <summary>
    ''' The search text belonged to the field chosen before; the text box's name says which field is
    ''' searched now.
    ''' </summary>
    Private Sub searchCombo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchCombo1.SelectedIndexChanged
        searchTextField.Text = vbNullString
        searchTextField.AccessibleName = "Search text field. Patient search text field, searching by " & searchCombo1.Text & "."
    End Sub

    ''' <summary>
    ''' A double-click selects the whole search text, so that typing replaces it.
    ''' </summary>
    Private Sub searchTextField_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchTextField.DoubleClick
        searchTextField.SelectAll()
    End Sub

    ''' <summary>
    ''' Add Patient: frmPatientInfo takes the new patient, and the list is searched again as in
    ''' frmPatients, with the patient added selected (RefreshPatientList takes lastPatAdded).
    ''' </summary>
    Private Sub addPatient_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles addPatient_Button.Click
        Using frm As New frmPatientInfo
            frm.newPat()
        End Using
        search_Button_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The lists' columns follow the window's size (see resizeColumns).
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        resizeColumns()
    End Sub

    ''' <summary>
    ''' With speech on, the patient chosen in the list is spoken once the lists are loaded.
    ''' </summary>
    Private Sub patientNameLabel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles patientNameLabel.TextChanged
        If loaded Then Speak("Selected patient " & patientNameLabel.Text)
    End Sub

    ''' <summary>
    ''' Hide / Display Assessment (tool button and menu): hides the selected exported or completed
    ''' assessment, or displays it again when it is hidden (basAssessment.HideDispAss).
    ''' </summary>
    Private Sub HideDisplayAss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideDisplayAss.Click, menuHideDisplayAss.Click
        If HideDispAss(CurrentQID) Then
            RefreshAssessmentList(CurrentQID)
            EnableDisableAssUI()
        End If
    End Sub

    ''' <summary>
    ''' Hide All Assessments (tool button and menu): hides the selected patient's exported and
    ''' completed assessments (basPatient.HideAllAssessments), or says why none was hidden.
    ''' </summary>
    Private Sub HideAllAss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideAllAss.Click, menuHideAllAss.Click
        Dim aMsg As String = Nothing
        If HideAllAssessments(CurrentPatient, aMsg) Then
            RefreshAssessmentList(CurrentQID)
            EnableDisableAssUI()
        ElseIf aMsg <> vbNullString Then
            Share.MsgBox(aMsg, System.Windows.Forms.MessageBoxIcon.Hand)
        End If
    End Sub

    ''' <summary>
    ''' Archive Patient (Restore Patient while the archive is open) moves the selected patient and
    ''' the assessments to the archive file, or back (basPatient.ArchiveRestorePatient); the lists
    ''' are read again.
    ''' </summary>
    Private Sub archPatient_button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles archPatient_button.Click
        ArchiveRestorePatient(CurrentQID, CurrentPatient)
        RefreshPatientList(CurrentPatient, Nothing)
        RefreshAssessmentList(CurrentQID)
        EnableDisableAssUI()
    End Sub

    ''' <summary>
    ''' Get Help (F1) and the Help tool button open the help file at the management screen's
    ''' topic.
    ''' </summary>
    Private Sub GetHelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetHelpToolStripMenuItem.Click, helpToolButton.Click
        GetGeneralHelp(Me.Handle.ToInt32, IDH_irvenmanagementscreen)
    End Sub

    ''' <summary>
    ''' About (F2) names the program and its version.
    ''' </summary>
    Private Sub AboutToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        MessageBox.Show(ProgramName & " version " & Version_ID & " (" & Version_Date & ")", "About " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' A double-click on the logo brings out the Utilities menu (the Access database converter),
    ''' which the window keeps hidden.
    ''' </summary>
    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
        UtilitiesToolStripMenuItem.Visible = True
        UtilitiesToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Exit (the button, the tool button and File > Exit) closes the window: frmMain_FormClosing
    ''' asks, backs the data files up and ends the program.
    ''' </summary>
    Private Sub Exit_button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Exit_button.Click, exitToolButton.Click, ExitToolStripMenuItem1.Click
        Me.Close()
    End Sub

End Class
