''' <summary>
''' Shows a list of candidate data directories that another form fills and opens as a dialog.
''' Confirming with the button or a double-click saves the selected entry to My.Settings.DataPath,
''' where the caller reads it back. Cancel closes without saving, and the help key calls
''' GetGeneralHelp.
''' </summary>
Public Class frmIrfpathPicker

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, ListBox1.DoubleClick
        If Me.ListBox1.Items.Count = 0 Or Me.ListBox1.SelectedItems.Count = 0 Then
            MessageBox.Show("No file selected. Please select a file from the list or press cancel.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        My.Settings.DataPath = Me.ListBox1.SelectedItem.ToString
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub prefCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prefCancelButton.Click
        Me.Close()
    End Sub
    Private Sub frmIrfpathPicker_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 1)
    End Sub

End Class
