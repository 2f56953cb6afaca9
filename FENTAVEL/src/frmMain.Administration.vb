Option Strict Off
Option Explicit On

''' <summary>
''' The main window's administration jobs: the employee, facility and patient databases, the user
''' list and open assessments, archive and tracking setup, and the database converter.
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub maintainEmpDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maintainEmpDB.Click, menuEmp.Click
        Try
            frmEmp.ShowDialog()
        Finally
            frmEmp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' There is no facility form: the facility and agent data are kept as an import keeps them, from the
    ''' header record of an assessment file the user picks, which Compare_And_Update_Facility compares
    ''' with the current facility and, once the user agrees, writes into it.
    ''' </summary>
    Private Sub maintainFacilityDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maintainFacilityDB.Click, MaintainDatabaseToolStripMenuItem1.Click
        Dim fdlg As New OpenFileDialog
        Dim header As String

        fdlg.InitialDirectory = My.Settings.ImportPath
        If fdlg.ShowDialog() = DialogResult.OK Then
            Using reader As New IO.StreamReader(fdlg.FileName)
                header = reader.ReadLine()
            End Using
            If Mid(header, 1, 2) = IRFPAIHEADER Then Compare_And_Update_Facility(header)
        End If
    End Sub

    Private Sub maintainPatient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maintainPatient.Click, MaintainDatabaseToolStripMenuItem2.Click
        Try
            frmPatients.ShowDialog()
            ' Patients added, changed or deleted there show in the list afterwards.
            Call RefreshPatientList(CurrentPatient, Nothing)
        Finally
            frmPatients.Dispose()
            Call resort()
        End Try
    End Sub

    Private Sub UserListToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserListToolStripMenuItem1.Click
        Try
            frmUserList.ShowDialog()
        Finally
            frmUserList.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lists the assessments marked in use (isinuse '*'), with the patient and the employee who
    ''' opened them, so that one left open by a program that ended can be found and reset.
    ''' </summary>
    Private Sub ListOpenAssessmentsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListOpenAssessmentsToolStripMenuItem1.Click
        Dim rs As DataSet
        Dim row As DataRow
        Dim text As String = vbNullString

        rs = OpenRecordset("SELECT qid, irf5a, abstraid FROM " & ModuleName & " WHERE isinuse = '*' ORDER BY qid", ModuleDataConn)
        For Each row In rs.Tables("BASE").Rows
            text = text & vbCrLf & row.Item("qid") & "  " & Trim(row.Item("irf5a") & vbNullString) & "  (" & Trim(row.Item("abstraid") & vbNullString) & ")"
        Next
        rs.Dispose()
        MessageBox.Show(IIf(text = vbNullString, "No assessments are open.", "Open assessments:" & text), "List Open Assessments", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Clears the in-use mark of the selected assessment, as the end of data entry does.
    ''' </summary>
    Private Sub menuReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuReset.Click
        Dim conn As New OleDb.OleDbConnection(ModuleDataConn)
        Dim cmd As OleDb.OleDbCommand

        If CurrentQID = vbNullString Then
            MessageBox.Show("Please select an assessment.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            conn.Open()
            cmd = New OleDb.OleDbCommand("UPDATE " & ModuleName & " SET isinuse = NULL WHERE qid = ?", conn)
            cmd.Parameters.AddWithValue("?", CurrentQID)
            cmd.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
        Call RefreshAssessmentList(CurrentQID)
    End Sub

    Private Sub ArchiveSetupToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArchiveSetupToolStripMenuItem1.Click
        Try
            frmArchiveSetup.ShowDialog()
        Finally
            frmArchiveSetup.Dispose()
        End Try
    End Sub

    Private Sub menuTracking_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuTracking.Click
        Try
            frmTracking.ShowDialog()
        Finally
            frmTracking.Dispose()
        End Try
    End Sub

    Private Sub AccessDatabaseConverterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccessDatabaseConverterToolStripMenuItem.Click
        Try
            frmConvert.ShowDialog()
        Finally
            frmConvert.Dispose()
        End Try
    End Sub

End Class
