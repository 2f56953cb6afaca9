' Shows a modal dialog that displays and records the assessment status (the actionrs column) of
' the current case in the module table. LoadActionReason reads actionrs and adm_comp for
' CurrentQID, checks and enables radio buttons to match, then blocks on ShowDialog and returns
' pubcancel. The OK handler turns the checked button into a status code, writes it back, and also
' sets adm_comp to 'Y' for code 1. Cancel only sets the flag, so True from LoadActionReason means
' nothing was saved.
Imports System.Data
Imports FENTAVEL.basModuleShare
Public Class frmActionReason
    ''' <summary>
    ''' Set by the OK and Cancel handlers and read by LoadActionReason once the dialog closes; it
    ''' starts False.
    ''' </summary>
    Dim pubcancel As Boolean

    Public Function LoadActionReason(ByVal ErrorsFound As Boolean) As Boolean
        Dim rs As DataSet = Nothing
        Dim rst As DataRow
        Dim strQuery As String
        Dim actionrs As String

        ' Single quotes in CurrentQID are doubled so the SQL literal stays intact, e.g. O'Neil
        ' becomes O''Neil.
        strQuery = "SELECT actionrs, adm_comp FROM " & ModuleName & " WHERE qid = '" & Replace(CurrentQID, "'", "''") & "'"

        rs = Transaction.OpenRecordset(strQuery, ModuleDataConn)

        If rs.Tables("BASE").Rows.Count > 0 Then

            rst = rs.Tables("BASE").Rows(0)

            ' The fourth option can never be picked by the user; it is only shown checked when the
            ' stored status is 3.
            RB4Actionrs.Enabled = False

            If basAssessment.AdmissionAlreadyCompleted Then
                RB3Actionrs.Enabled = False
            End If

            ' Appending vbNullString turns a DBNull field into an empty string before Trim, so a
            ' null status matches no Case and leaves the buttons as set above.
            actionrs = Trim(rst("actionrs") & vbNullString)

            Select Case actionrs
                Case "0"
                    RB1Actionrs.Checked = True
                    If ErrorsFound Then
                        RB2Actionrs.Enabled = False
                        RB3Actionrs.Enabled = False
                    Else
                        ' With no errors, a completed admission (adm_comp 'Y') leaves only the
                        ' second option open besides the first; otherwise only the third is open.
                        If Trim(rst("adm_comp") & vbNullString) = "Y" Then
                            RB3Actionrs.Enabled = False
                            RB2Actionrs.Enabled = True
                        Else
                            RB3Actionrs.Enabled = True
                            RB2Actionrs.Enabled = False
                        End If
                    End If
                Case "1"  '-- admission completed
                    RB3Actionrs.Enabled = False
                    If ErrorsFound Then
                        RB2Actionrs.Enabled = False
                    End If
                Case "2", "5"
                    '-- refusal/transferred to central registry - nothing
                Case "3"
                    RB1Actionrs.Enabled = False
                    RB2Actionrs.Enabled = False
                    RB3Actionrs.Enabled = False
                    RB4Actionrs.Checked = True
                Case "6"  '-- refusal to admission/treatment in RDB
                    RB3Actionrs.Enabled = False
                    RB2Actionrs.Checked = True
            End Select

            rst = Nothing
        End If

        rs.Dispose()

        ' Blocks until OK or Cancel closes the form, so pubcancel is read only after the user has
        ' acted.
        ShowDialog()
        LoadActionReason = pubcancel
    End Function

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim tempactionrs As String = Nothing
        Dim strSQL As String = Nothing
        Dim nrs As DataSet = Nothing
        Dim nrst As DataRow

        If RB1Actionrs.Checked Then
            tempactionrs = "0" '-- case in active use
        ElseIf RB2Actionrs.Checked Then
            '-- Find if case is transferred centrally or was refused.
            nrs = Transaction.OpenRecordset("select irf20a,irf20b from " & ModuleName & " where qid='" & Replace(CurrentQID, "'", "''") & "'", ModuleDataConn)
            If nrs.Tables("BASE").Rows.Count > 0 Then
                nrst = nrs.Tables("BASE").Rows(0)
                ' A value of "02" or "51" in either irf20a or irf20b gives status 5; any other
                ' combination gives 6.
                If Trim(nrst("irf20a") & vbNullString) = "02" Or Trim(nrst("irf20a") & vbNullString) = "51" _
                Or (Trim(nrst("irf20b") & vbNullString) = "02" Or Trim(nrst("irf20b") & vbNullString) = "51") Then
                    'transfered to central registry
                    tempactionrs = "5"
                    If My.Settings.trackingEnabled Then basTracking.InsertEvent(ASMT_DONE, CurrentQID & ";0;", Nothing)
                Else
                    'refused
                    tempactionrs = "6"
                    If My.Settings.trackingEnabled Then basTracking.InsertEvent(ASMT_COMP, CurrentQID & ";0;", Nothing)
                End If
                nrst = Nothing
            End If
            nrs.Dispose()
        ElseIf RB3Actionrs.Checked Then
            tempactionrs = "1" '-- admission completed
        ElseIf RB4Actionrs.Checked Then
            tempactionrs = "3" '-- exported
        Else
            Share.MsgBox("Please select an assessment status", MessageBoxIcon.Hand)
            Exit Sub
        End If

        '-- Update the data tables...
        strSQL = "UPDATE " & ModuleName & " SET actionrs = '" & tempactionrs & "' WHERE qid = '" & Replace(CurrentQID, "'", "''") & "'"
        ' actionrs is written first; adm_comp is only ever set to 'Y' here and is not cleared for
        ' other codes.
        Transaction.TransactionExecute(ModuleDataConn, strSQL)

        If tempactionrs = "1" Then
            strSQL = "UPDATE " & ModuleName & " SET adm_comp = 'Y' WHERE qid = '" & Replace(CurrentQID, "'", "''") & "'"
            Transaction.TransactionExecute(ModuleDataConn, strSQL)
        End If

        ' Reset explicitly so that an earlier Cancel on the same form instance does not carry over
        ' into this result.
        pubcancel = False

        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        pubcancel = True
        Me.Close()
    End Sub

    Private Sub frmActionReason_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 91)
    End Sub

End Class
