Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' Helpers shared by the main window and the maintenance forms: opening a patient, the column sort
''' menu of the lists, the facility and patient checks, and the field checks of the employee form.
''' </summary>
Partial Module basFENTAVEL

    ''' <summary>
    ''' Shows the patient locPatientID in the default frmPatientInfo instance: mode 0 to edit, 1 to
    ''' view. The callers read My.Forms.frmPatientInfo.DialogResult afterwards and dispose it.
    ''' </summary>
    Public Sub openPat(ByVal locPatientID As String, ByVal mode As Integer)
        If Trim(locPatientID) = vbNullString Then
            MessageBox.Show("Please select a patient.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        My.Forms.frmPatientInfo.ShowPatient(locPatientID, mode = 1)
    End Sub

    ''' <summary>
    ''' The text of a PATIENTS column as read: in the encrypted layout (see
    ''' basEncrypt.oldPatTabExists) the identifying columns hold TripleDES bytes, which are
    ''' decrypted; a Null gives "".
    ''' </summary>
    Public Function PatientText(ByVal value As Object) As String
        If TypeOf value Is Byte() Then Return New TripleDES().Decrypt(value)
        Return value.ToString
    End Function

    ''' <summary>
    ''' Fills menu with one item per visible column of list (the hidden P#/A# column and blank
    ''' headers are left out), under a heading naming the list; the column the list is sorted by is
    ''' checked. Choosing an item sorts by that column as a click on its header does: the current
    ''' column changes direction, another starts ascending. The owner form is not needed for it.
    ''' </summary>
    Public Sub createSortMenu(ByVal title As String, ByVal list As ListView, ByVal sorter As clsListViewColumnSorter, ByVal owner As Form, ByVal menu As ContextMenuStrip)
        Dim i As Integer
        Dim item As ToolStripMenuItem
        menu.Items.Add("Sort the " & title & " by:").Enabled = False
        For i = 0 To list.Columns.Count - 1
            If Trim(list.Columns(i).Text) <> vbNullString And list.Columns(i).Width > 0 Then
                item = New ToolStripMenuItem(list.Columns(i).Text)
                item.Checked = (i = sorter.SortColumn And sorter.Order <> SortOrder.None)
                item.Tag = New Object() {list, sorter, i}
                AddHandler item.Click, AddressOf SortMenuItem_Click
                menu.Items.Add(item)
            End If
        Next
    End Sub

    Private Sub SortMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim list As ListView = sender.Tag(0)
        Dim sorter As clsListViewColumnSorter = sender.Tag(1)
        If sender.Tag(2) = sorter.SortColumn And sorter.Order = SortOrder.Ascending Then
            sorter.Order = SortOrder.Descending
        Else
            sorter.SortColumn = sender.Tag(2)
            sorter.Order = SortOrder.Ascending
        End If
        list.Sort()
    End Sub

    ''' <summary>
    ''' The condition on PATIENTS of a search in the patient lists: the column of the search box's choice (0 last
    ''' name IRF5A, 1 Medicare IRF2, 2 Medicaid IRF3, 3 patient ID IRF5B, 4 SSN IRF7) starts with text, and the unit
    ''' starts with unit; a part only when its text is given, Nothing when neither is. In the encrypted
    ''' layout (see basEncrypt.oldPatTabExists) the column holds TripleDES bytes, so the patients whose
    ''' decrypted value starts with text are named by FU_PATID instead.
    ''' </summary>
    Public Function PatientSearchClause(ByVal choice As Integer, ByVal text As String, ByVal unit As String) As String
        Dim clause As String = Nothing
        Dim column As String = New String() {"IRF5A", "IRF2", "IRF3", "IRF5B", "IRF7"}(choice)
        Dim found As New List(Of String)
        If Trim(text) <> vbNullString Then clause = " " & column & " LIKE '" & Replace(text, "'", "''") & "%'"
        If Trim(text) <> vbNullString AndAlso Not oldPatTabExists() Then
            For Each row As DataRow In OpenRecordset("SELECT FU_PATID, " & column & " FROM patients", ModuleDataConn).Tables("BASE").Rows
                If PatientText(row(column)).StartsWith(text, StringComparison.OrdinalIgnoreCase) Then found.Add("'" & Replace(row("FU_PATID").ToString, "'", "''") & "'")
            Next
            clause = " FU_PATID IN (" & IIf(found.Count = 0, "NULL", Join(found.ToArray, ",")) & ")"
        End If
        If Trim(unit) <> vbNullString Then clause = IIf(clause = Nothing, "", clause & " AND") & " unit LIKE '" & Replace(Trim(unit), "'", "''") & "%'"
        Return clause
    End Function

    ''' <summary>
    ''' True when the current facility (curfacil '*') is on file with its required information,
    ''' the same fields basFacility.NoFacDataExists checks.
    ''' </summary>
    Public Function facExists() As Boolean
        Dim fac As DataSet = OpenRecordset("SELECT fac_id FROM facility WHERE curfacil='*'", ModuleDataConn)
        If fac Is Nothing OrElse fac.Tables("BASE").Rows.Count = 0 Then Return False
        Return Not NoFacDataExists()
    End Function

    ''' <summary>
    ''' True when assessments of the patient (QIDs "patient-number") are in the working database or
    ''' in the archive. An archive file that cannot be opened counts as holding none.
    ''' </summary>
    Public Function PatientHasAss(ByVal locPatientID As String) As Boolean
        Dim connString As String
        Dim cmd As OleDbCommand
        For Each connString In New String() {ModuleDataConn, ModuleArchiveConn}
            Dim conn As New OleDbConnection(connString)
            Try
                conn.Open()
                cmd = New OleDbCommand("SELECT COUNT(*) FROM " & ModuleName & " WHERE QID LIKE ?", conn)
                cmd.Parameters.AddWithValue("?", locPatientID & "-%")
                If CInt(cmd.ExecuteScalar()) > 0 Then Return True
            Catch ex As OleDbException
            Finally
                conn.Close()
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Adds a warning for controlName to diag when value breaks a rule: blank although required
    ''' (blankMessage), not matching pattern when checkPattern is set (patternMessage, see regex),
    ''' shorter than minLength when checkLength is set (lengthMessage).
    ''' </summary>
    Public Sub FieldValidationCheck(ByVal value As String, ByVal blankMessage As String, ByVal patternMessage As String, ByVal lengthMessage As String, _
                                    ByVal pattern As String, ByVal required As Boolean, ByVal checkPattern As Boolean, ByVal checkLength As Boolean, _
                                    ByVal minLength As Integer, ByVal diag As frmDiag, ByVal controlName As String)
        Dim message As String = Nothing
        If required And Trim(value) = vbNullString Then
            message = blankMessage
        ElseIf checkPattern AndAlso regex(value, pattern) Then
            message = patternMessage
        ElseIf checkLength And Len(Trim(value)) < minLength Then
            message = lengthMessage
        End If
        If message <> Nothing Then
            Dim item As New clsDiagItem
            item.Name = message
            item.FormObjectName = controlName
            diag.lstWarnings.Items.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' The control named name anywhere inside container, or Nothing.
    ''' </summary>
    Public Function FindControl(ByVal name As String, ByVal container As Control) As Control
        If Trim(name) = vbNullString Then Return Nothing
        Dim found() As Control = container.Controls.Find(name, True)
        If found.Length = 0 Then Return Nothing
        Return found(0)
    End Function

End Module
