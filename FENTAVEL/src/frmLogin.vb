Imports System.Data.OleDb

''' <summary>
''' The login window. Main shows it modally, and its OK button runs the management screen inside
''' that loop; a log-off shows this form again, Cancel or closing it ends the program.
''' </summary>
Public Class frmLogin

    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' frmMain stores the last user who signed in.
        Username.Text = My.Settings.LastUser
        If Username.Text <> vbNullString Then Me.ActiveControl = Password
        NotifyFENTAVEL.Icon = Me.Icon
        NotifyFENTAVEL.Visible = True
    End Sub

    ''' <summary>
    ''' Checks the User ID and password against EMPLOYEE, marks the employee as logged on, sets the
    ''' rights from the employee's TAG and shows the management screen until it is closed.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim oldTab As Boolean
        Dim conn As OleDbConnection = Nothing
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim logName As String = Nothing
        Dim pw As String = Nothing
        Dim typed As String = Password.Text
        Dim tag As String = Nothing
        Dim isOn As Boolean

        Try
            ' EMPLOYEE is read where frmAddEditEmp keeps it: in the data file while the old table
            ' exists there, with the password as typed, otherwise in the employee file, with the
            ' password TripleDES encrypted after its apostrophes were doubled.
            oldTab = oldEmpTabExists()
            If oldTab Then
                conn = New OleDbConnection(ModuleDataConn)
            Else
                conn = New OleDbConnection(ModuleEmpConn)
                typed = Replace(typed, "'", "''")
            End If
            conn.Open()
            cmd = New OleDbCommand("SELECT * FROM EMPLOYEE WHERE LOGNAME = ?", conn)
            cmd.Parameters.AddWithValue("@logname", Trim(Username.Text))
            dr = cmd.ExecuteReader()
            If dr.Read() Then
                logName = dr("LOGNAME").ToString
                If oldTab Then
                    pw = dr("PASSWORD").ToString
                Else
                    pw = (New TripleDES).Decrypt(dr("PASSWORD"))
                End If
                tag = Trim(dr("TAG").ToString)
                ' Only employees allowed multiple logins may log on while already logged on.
                isOn = Trim(dr("ISON").ToString) = "*" And dr("SPECIALFLAG").ToString <> "1"
            End If
            dr.Close()

            If logName Is Nothing OrElse pw <> typed Then
                Share.MsgBox("The User ID or password is incorrect.  Please try again.", MessageBoxIcon.Error)
                Password.Text = vbNullString
                Password.Select()
                Exit Sub
            End If
            If isOn Then
                Share.MsgBox("User " & logName & " is already logged on.  A system administrator can reset the user's logon flag in the employee database.", MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The log-off and exit code sets LOGOUTTIME and clears ISON again.
            cmd = New OleDbCommand("UPDATE EMPLOYEE SET LOGINTIME = ?, ISON = '*' WHERE LOGNAME = ?", conn)
            cmd.Parameters.AddWithValue("?", Now.ToShortTimeString)
            cmd.Parameters.AddWithValue("?", logName)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("Error: " & vbCrLf & ex.Message)
            Exit Sub
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try

        ' The rights of frmAddEditEmp: S; System Administrator, A; Clinical Supervisor,
        ' D; Data Entry, V; View Only.
        CurrentUserName = logName
        systemAdmin = (tag = "S;")
        ClinicalSupervisor = (tag = "A;")
        DataEntry = (tag = "D;")
        ViewOnly = (tag = "V;")

        Me.Hide()
        frmMain.ShowDialog()
        ' Under Mono frmMain's modal loop disables this hidden form too, and a log-off ends that
        ' loop by disposing frmMain, which does not enable it again.
        Me.Enabled = True
        ' A log-off has shown this form again; otherwise the management screen was closed, and
        ' closing this form too ends the program.
        If Not Me.Visible Then Me.Close()
    End Sub

    Private Sub frmLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        NotifyFENTAVEL.Visible = False
    End Sub

    Private Sub frmLogin_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, IDH_login)
    End Sub

End Class
