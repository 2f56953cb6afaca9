''' <summary>
''' Asks which correction to make to the current assessment (CurrentQID, CurrentCorrNum) and makes
''' it with basAssessment.CorrectAssessment: reason "1", reclassification, adds a modification with
''' the next correction number; reason "2", provider error, adds an inactivation (number 99). The
''' new record becomes CurrentQID.
''' </summary>
Public Class frmCorrection

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If Not RBReclassification.Checked And Not RBProviderError.Checked Then
            Share.MsgBox("Please choose the type of correction.", MessageBoxIcon.Hand)
            Exit Sub
        End If
        If CorrectAssessment(CurrentQID, CurrentCorrNum, IIf(RBReclassification.Checked, "1", "2")) Then
            Share.MsgBox("The correction assessment was successfully added.", MessageBoxIcon.Information)
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
