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

End Class
