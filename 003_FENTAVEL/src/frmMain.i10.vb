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

End Class
