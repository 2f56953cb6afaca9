Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Import and export of assessment files. The buttons and menu items are shown only to system
    ''' administrators (frmMain_Load and the mode switches hide them from everyone else). The lists
    ''' are reloaded afterwards, since an import adds patients and assessments and an export changes
    ''' assessment statuses.
    ''' </summary>
    Private Sub ImportBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportBtn.Click, menuImport.Click
        Try
            frmImport.ShowDialog()
            Call RefreshPatientList(CurrentPatient, Nothing)
            Call RefreshAssessmentList(CurrentQID)
        Finally
            frmImport.Dispose()
        End Try
    End Sub

    Private Sub ExportBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBtn.Click, menuExport.Click
        Try
            frmExport.ShowDialog()
            Call RefreshAssessmentList(CurrentQID)
        Finally
            frmExport.Dispose()
        End Try
    End Sub

End Class
