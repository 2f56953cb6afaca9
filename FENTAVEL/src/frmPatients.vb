' Lists patient rows from the patients table in a list view and lets the user search, filter by
' unit, sort, open, delete and reveal archived or hidden rows. Every refresh runs the same path:
' search or filterPatients builds an SQL string, RefreshPatientList runs it and rebuilds the list,
' and a 508 helper may announce the result count through patMsg. search stores its WHERE condition
' in CurrentSearchClause so a later unit filter narrows the current search rather than replacing
' it. The shared loaded flag is set to False around internal refreshes so the count announcements
' only fire for user-driven searches and filters. patSort is shared by column-header clicks, the
' context menus and the keyboard sort menu, so every sort path updates the same column and order.
Imports System.Data.OleDb

Public Class frmPatients
  ''' <summary>
  ''' Holds the most recently shown sort context menu so the next right-click or Ctrl+Alt+Z can
  ''' dispose it before building a new one, keeping only one such menu alive at a time.
  ''' </summary>
  Private lastSortMenu As ContextMenuStrip
  ''' <summary>
  ''' Single sorter instance assigned to the list in patients_Load; the header click, performPatSort
  ''' and createSortMenu all read and change its SortColumn and Order.
  ''' </summary>
  Dim patSort As clsListViewColumnSorter
  ''' <summary>
  ''' Last WHERE condition produced by PatientSearchClause, or Nothing when the search box was
  ''' empty; filterPatients appends the unit condition to it with AND.
  ''' </summary>
  Private CurrentSearchClause As String = Nothing
  ''' <summary>
  ''' These string fields hold accessible names saved by patMsg while it blanks them, and are
  ''' written back right after the announcement.
  ''' </summary>
  Dim searchTabAN As String = ""
  Dim filterTabAN As String = ""
  Dim searchtextAN As String = ""
  Dim filterTextAN As String = ""
  Dim searchBtnAN As String = ""
  Dim filterNtnAN As String = ""
  Dim patDBListAN As String = ""
  Dim vaCheckAN As String = ""
  Dim vhCheckAN As String = ""
  ''' <summary>
  ''' Captured when the form is constructed; patMsg restores the form's accessible name from this
  ''' value after blanking it.
  ''' </summary>
  Dim meAN As String = Me.AccessibleName
  ''' <summary>
  ''' Once True, ResizePatCols leaves column widths alone; AutoResizeColumnsToggle is the only code
  ''' here that sets it.
  ''' </summary>
  Dim userChangedPatCol As Boolean = False

  ''' <summary>
  ''' Runs the unit filter on top of the current search: the four branches cover filter text present
  ''' or empty combined with a stored search clause present or empty, all ordered by irf5a.
  ''' </summary>
  Private Sub filterPatients()
    On Error GoTo Err__
    Dim locSQL As String = Nothing
    ' Only a non-blank filter adds the unit condition; whitespace-only input counts as empty after
    ' Trim.
    If Trim(filterText.Text) <> Nothing Then
      If Trim(CurrentSearchClause) <> Nothing Then
        ' The unit match is a prefix match with single quotes doubled, so a filter of O'B becomes
        ' unit LIKE 'O''B%' and matches any unit starting with O'B.
        locSQL = "SELECT * FROM patients WHERE " + CurrentSearchClause + " AND unit LIKE '" + Replace(Trim(filterText.Text), "'", "''") + "%' ORDER BY irf5a ASC"
      Else
        locSQL = "SELECT * FROM patients WHERE unit LIKE '" + Replace(Trim(filterText.Text), "'", "''") + "%' ORDER BY irf5a ASC"
      End If
    Else
      If Trim(CurrentSearchClause) <> Nothing Then
        locSQL = "SELECT * FROM patients WHERE " + CurrentSearchClause + " ORDER BY irf5a ASC"
      Else
        locSQL = "SELECT * FROM patients ORDER BY irf5a ASC"
      End If
    End If
    ' filterResults508 reads the rebuilt item count, so it must run after RefreshPatientList has
    ' replaced the list contents.
    RefreshPatientList(locSQL)
    filterResults508()
    ' Any runtime error in building or running the query jumps to Err__ and is shown in a message
    ' box instead of escaping the event handler.
    Cursor.Current = Cursors.Default
    Exit Sub
Err__:
    MsgBox(Err.Description, MsgBoxStyle.Critical)
    Exit Sub
  End Sub

  Private Sub frmPatients_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Drops the form's reference to the sorter when the form closes.
    patSort = Nothing
  End Sub
  Private Sub frmPatients_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    GetGeneralHelp(Me.Handle.ToInt32, 127)
  End Sub
  ''' <summary>
  ''' Sets up role-based controls, the search choices and the list columns, runs the first search,
  ''' then adds a sort submenu to the form's context menu.
  ''' </summary>
  Private Sub patients_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    CurrentSearchClause = Nothing
    ' Keeps the initial search silent: searchResults508 only announces when loaded is True.
    loaded = False
    patSort = New clsListViewColumnSorter 'create the patient list sorter 
    patientDBList.ListViewItemSorter = patSort 'assign it to the list
    ' Read-only or archive sessions lock the whole edit pane; data entry and clinical supervisor
    ' roles only lose the delete button.
    If ViewOnly Or archiveMode Then
      editPane.Enabled = False
    ElseIf DataEntry Or ClinicalSupervisor Then
      delBtn.Visible = False
      delBtn.Enabled = False
    End If

    ' The order of these items sets the SelectedIndex values handed to PatientSearchClause in
    ' search.
    With searchCombo1
      .Items.Add("Last Name")
      .Items.Add("Medicare Number")
      .Items.Add("Medicaid Number")
      .Items.Add("Patient ID Number")
      .Items.Add("SSN")
      .SelectedIndex = 0
    End With

    If ViewOnly Then
      editPatButton.Enabled = False
      newPatButton.Enabled = False
    End If

    ' Columns must exist before search fills rows, because each row carries eleven cells that map
    ' to these headers by position.
    With patientDBList
      .Items.Clear()
      ' The P# column stays empty for every row; ResizePatCols sets its width to 0.
      .Columns.Add("P#", 80, HorizontalAlignment.Left)
      .Columns.Add("Last Name", 80, HorizontalAlignment.Left)
      .Columns.Add("First Name", 80, HorizontalAlignment.Left)
      .Columns.Add("MI", 35, HorizontalAlignment.Left)
      .Columns.Add("SSN", 75, HorizontalAlignment.Left)
      .Columns.Add("Unit", 40, HorizontalAlignment.Left)
      .Columns.Add("Medicare Number", 120, HorizontalAlignment.Left)
      .Columns.Add("Medicaid Number", 120, HorizontalAlignment.Left)
      .Columns.Add("Patient ID #", 70, HorizontalAlignment.Left)
      .Columns.Add("Status", 170, HorizontalAlignment.Left)
      .Columns.Add("FENTAVEL ID #", 70, HorizontalAlignment.Left)
      .HideSelection = False
      ' The first load of rows runs here, inside the With block and before column sizing and
      ' sorting.
      Call search()
    End With
    ResizePatCols()
    ' Set only after the initial fill, so the first search produced no 508 announcement.
    loaded = True
    ' Sorts by the first column ascending so the sorter state matches what the header click and
    ' menus expect when toggling.
    patSort.SortColumn = 0
    patSort.Order = SortOrder.Ascending
    patientDBList.Sort()

    ' Builds one menu entry per column header except P#; performPatSort later finds the column by
    ' matching the clicked entry's text to the header text.
    Dim patSortMenu As New ToolStripMenuItem
    With patSortMenu
      .Name = "patsortSubMenu"
      .Text = "Sort Patient List"
      Dim colcount As Int32
      For colcount = 0 To patientDBList.Columns.Count - 1
        ' P# is left out because that column holds no text to sort on.
        If patientDBList.Columns(colcount).Text <> "P#" Then
          Dim sortItem As ToolStripItem = patSortMenu.DropDownItems.Add(patientDBList.Columns(colcount).Text)
          AddHandler sortItem.Click, AddressOf performPatSort
        End If
      Next
    End With
    ContextMenuStrip1.Items.Add(patSortMenu)
  End Sub
  ''' <summary>
  ''' Handler for the sort submenu entries created in patients_Load; it finds the column whose
  ''' header text equals the clicked entry's text.
  ''' </summary>
  Private Sub performPatSort(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim sort As ToolStripItem = CType(sender, ToolStripItem)
    Dim intcolcount As Int32
    For intcolcount = 0 To patientDBList.Columns.Count - 1
      ' Matching is by header text, so renaming a header in patients_Load must keep the menu text
      ' and header text identical, which they are because the menu copies the header.
      If patientDBList.Columns(intcolcount).Text = sort.Text Then
        ' Choosing the column already sorted flips ascending and descending; choosing a different
        ' column starts it ascending.
        If intcolcount = patSort.SortColumn Then
          If patSort.Order = SortOrder.Ascending Then patSort.Order = SortOrder.Descending _
          Else patSort.Order = SortOrder.Ascending
        Else
          patSort.SortColumn = intcolcount
          patSort.Order = SortOrder.Ascending
        End If
        'perform the sort
        patientDBList.Sort()
      End If
    Next
  End Sub

  Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editPatButton.Click
    Call epat()
  End Sub

  Private Sub newPatButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles newPatButton.Click
    ' loaded stays False for the whole add flow so the refresh after adding a patient is not
    ' announced.
    loaded = False
    With New frmPatientInfo
      Try
        .newPat()
        loaded = False
        ' Reloads the list so a newly added patient appears with the current search and unit
        ' filter still applied.
        Call search()
        loaded = True

      Finally : .Dispose() : End Try
    End With
    loaded = True
  End Sub

  ''' <summary>
  ''' Builds the list query from the search box, the chosen search field and the unit filter, then
  ''' refreshes the list; oldPatTabExists decides which of two near-identical query forms is used.
  ''' </summary>
  Public Sub search()
    ' In this branch the query ends with ORDER BY irf5a; the other branch adds no ORDER BY.
    If oldPatTabExists() Then
      Try
        Dim tmpSQL As String = ""
        Dim tmpStr As String = ""
        Dim tmpSearch As String = searchTextField.Text

        Dim locsql As String = "SELECT FU_PATID, " + _
                               "IRF5B, " + _
                               "IRF4, " + _
                               "IRF5A, " + _
                               "IRFMIDINIT, " + _
                               "IRF7, " + _
                               "UNIT, " + _
                               "IRF2, " + _
                               "IRF3, " + _
                               "DELETED, " + _
                               "ARCHIVED " + _
                               "FROM patients "

        ' The escaped copy is only used to test for an empty search; PatientSearchClause below
        ' receives searchTextField.Text as typed.
        tmpSearch = Replace(tmpSearch, "'", "''")

        ' An empty search clears CurrentSearchClause, so a later filterPatients call applies the
        ' unit filter alone.
        If Trim(tmpSearch) = Nothing Then
          CurrentSearchClause = Nothing
          If filterText.Text <> Nothing Then
            ' Unlike filterPatients, this test does not trim the filter text before checking it,
            ' though the value placed in LIKE is trimmed.
            locsql += " WHERE unit LIKE '" + Replace(Trim(filterText.Text), "'", "''") + "%' ORDER BY irf5a ASC"
          Else
            locsql += " ORDER BY irf5a ASC"
          End If
        Else
          ' The choice numbers of PatientSearchClause follow the order of Items.Add in
          ' patients_Load. Reordering the combo items changes which column is searched.
          CurrentSearchClause = PatientSearchClause(searchCombo1.SelectedIndex, searchTextField.Text, Nothing)
          If filterText.Text = Nothing Then
            locsql += " WHERE " + CurrentSearchClause + " ORDER BY irf5a ASC"
          Else
            locsql += " WHERE " + CurrentSearchClause + " AND unit LIKE '" + Replace(Trim(filterText.Text), "'", "''") + "%' ORDER BY irf5a ASC"
          End If
        End If
        ' Both branches explicitly select FU_PATID, IRF5B, IRF4, IRF5A, IRFMIDINIT, IRF7, UNIT,
        ' IRF2, IRF3, DELETED and ARCHIVED, the columns RefreshPatientList reads by name.
        RefreshPatientList(locsql)
        searchResults508()

      Catch Ex As Exception
        MessageBox.Show("Error: " + vbCr + vbLf + Ex.Message)
        loaded = True
        Cursor.Current = Cursors.Default
        Exit Sub
      End Try
    ElseIf Not oldPatTabExists() Then
      Try
        Dim tmpSQL As String = ""
        Dim tmpStr As String = ""
        Dim tmpSearch As String = searchTextField.Text

        Dim locsql As String = "SELECT FU_PATID, " + _
                               "IRF5B, " + _
                               "IRF4, " + _
                               "IRF5A, " + _
                               "IRFMIDINIT, " + _
                               "IRF7, " + _
                               "UNIT, " + _
                               "IRF2, " + _
                               "IRF3, " + _
                               "DELETED, " + _
                               "ARCHIVED " + _
                               "FROM patients "

        tmpSearch = Replace(tmpSearch, "'", "''")

        ' With an empty search and no filter text, the base SELECT is run without any WHERE or
        ' ORDER BY.
        If Trim(tmpSearch) = Nothing Then
          CurrentSearchClause = Nothing
          If filterText.Text <> Nothing Then
            locsql += " WHERE unit LIKE '" + Replace(Trim(filterText.Text), "'", "''") + "%'"
          Else
            locsql = locsql
          End If
        Else
          ' Same clause building as the other branch; only the missing ORDER BY differs.
          CurrentSearchClause = PatientSearchClause(searchCombo1.SelectedIndex, searchTextField.Text, Nothing)
          If filterText.Text = Nothing Then
            locsql += " WHERE " + CurrentSearchClause
          Else
            locsql += " WHERE " + CurrentSearchClause + " AND unit LIKE '" + Replace(Trim(filterText.Text), "'", "''") + "%'"
          End If
        End If
        ' On any exception the catch shows the message, sets loaded back to True and restores the
        ' cursor, so a failed refresh does not leave announcements suppressed.
        RefreshPatientList(locsql)
        searchResults508()

      Catch Ex As Exception
        MessageBox.Show("Error: " + vbCr + vbLf + Ex.Message)
        loaded = True
        Cursor.Current = Cursors.Default
        Exit Sub
      End Try
    End If

  End Sub

  Private Sub search_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles search_Button.Click
    Call search()
  End Sub

  Private Sub filter_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filter_button.Click
    Call filterPatients()
  End Sub

  Private Sub patientDBList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles patientDBList.ColumnClick
    'Determine whether the column is the same as the last column clicked
    '  if it is, then toggle the sort order 
    '  if it isn't, then set then new sort column index, and sort order to ascending
    If e.Column = patSort.SortColumn Then
      If patSort.Order = SortOrder.Ascending Then patSort.Order = SortOrder.Descending Else patSort.Order = SortOrder.Ascending
    Else
      patSort.SortColumn = e.Column
      patSort.Order = SortOrder.Ascending
    End If
    'perform the sort 
    patientDBList.Sort()
  End Sub

  Private Sub patientDBList_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles patientDBList.ColumnWidthChanging
  End Sub

  ''' <summary>
  ''' Opens the selected patient through openPat; 1 is passed on the view-only path and 0 on the
  ''' edit path, and the list is searched again in every case.
  ''' </summary>
  Private Sub viewOrEditPat()
    Try
      ' patIDlab holds the FU_PATID of the selected row, set in
      ' patientDBList_SelectedIndexChanged.
      If ViewOnly Then
        Call openPat(patIDlab.Text, 1)
      ElseIf systemAdmin = True Or ClinicalSupervisor = True Or DataEntry = True Then
        Call openPat(patIDlab.Text, 0)
        ' A DialogResult of OK on the patient form clears the search box and reloads the whole
        ' list quietly with loaded False.
        If My.Forms.frmPatientInfo.DialogResult = Windows.Forms.DialogResult.OK Then
          searchTextField.Text = ""
          loaded = False
          Call search()
          loaded = True
        End If
      End If
    Finally
      ' Disposing the default form instance here means the next My.Forms.frmPatientInfo access
      ' creates a fresh form.
      My.Forms.frmPatientInfo.Dispose()
      search()
    End Try
  End Sub
  Private Sub patientDBList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles patientDBList.DoubleClick
    Call viewOrEditPat()
  End Sub

  Private Sub patientDBList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles patientDBList.GotFocus
    If patientDBList.SelectedItems.Count > 0 Then patientDBList.SelectedItems(0).EnsureVisible()
  End Sub
  ''' <summary>
  ''' Keyboard shortcuts for the list: Ctrl+Alt+Z (key value 90) opens the sort menu, Ctrl+Alt+Y
  ''' (89) toggles automatic column sizing, Ctrl+R (82) calls ResetArchiveFlag on the selected
  ''' patient and reloads, and Enter (13) opens the patient.
  ''' </summary>
  Private Sub patientDBList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles patientDBList.KeyDown
    If e.Alt AndAlso e.Control AndAlso e.KeyValue = 90 Then ' ctrl alt z
      ' Disposes the previous sort menu before a new one replaces it in lastSortMenu.
      If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
      Dim mnu As New ContextMenuStrip
      lastSortMenu = mnu
      ' createSortMenu receives the list, the shared sorter and the new menu, so sorts chosen from
      ' this menu change the same patSort state as header clicks.
      createSortMenu("Patient List", patientDBList, patSort, Me, mnu)
      mnu.AccessibleName = jawsColMsg
      mnu.Show(patientDBList, patientDBList.Location)
    ElseIf e.Alt AndAlso e.Control AndAlso e.KeyValue = 89 Then 'cntrl alt y
      Call AutoResizeColumnsToggle()
    ElseIf e.Control AndAlso e.KeyCode = 82 Then 'ctrl r 
      ResetArchiveFlag(patIDlab.Text)
      Call Me.search()
    ElseIf e.KeyValue = 13 Then
      viewOrEditPat()
    End If
  End Sub
  ''' <summary>
  ''' Right-click shows the same sort menu as Ctrl+Alt+Z, positioned at the mouse pointer within the
  ''' list.
  ''' </summary>
  Private Sub patientDBList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles patientDBList.MouseUp
    If e.Button = Windows.Forms.MouseButtons.Right Then
      If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
      Dim cont As New ContextMenuStrip
      lastSortMenu = cont
      createSortMenu("Patient List", patientDBList, patSort, Me, cont)
      cont.AccessibleName = jawsColMsg
      cont.Show(patientDBList, New Point(e.X, e.Y))
    End If
  End Sub
  ''' <summary>
  ''' Copies the selected row's id and name into the labels that every open, delete and reset action
  ''' reads; with no selection the id label becomes empty, which those actions treat as no patient
  ''' chosen.
  ''' </summary>
  Private Sub patientDBList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles patientDBList.SelectedIndexChanged
    If patientDBList.SelectedItems.Count > 0 Then
      ' Index 10 is the FU_PATID cell: cell 0 is the empty P# text, then last name, first name,
      ' MI, SSN, unit, Medicare, Medicaid, patient ID, status and FU_PATID. This relies on each
      ' row having received a status cell at index 9.
      patIDlab.Text = patientDBList.SelectedItems.Item(0).SubItems(10).Text
      ' Cells 2 and 1 give first then last name, so a row with last name Smith and first name Ann
      ' shows as Ann Smith.
      nameLab.Text = patientDBList.SelectedItems.Item(0).SubItems(2).Text + " " + patientDBList.SelectedItems.Item(0).SubItems(1).Text
    Else
      nameLab.Text = "None"
      patIDlab.Text = ""
    End If
  End Sub

  ''' <summary>
  ''' Opens the selected patient with mode 1, the same value used for view-only users, and always
  ''' disposes the default form instance afterwards.
  ''' </summary>
  Private Sub viewDetPatBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewDetPatBtn.Click
    If patIDlab.Text = "" Then
      MessageBox.Show("Please select a patient.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Cursor.Current = Cursors.Default
    Else
      Try
        Call openPat(patIDlab.Text, 1)
      Finally
        My.Forms.frmPatientInfo.Dispose()
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Deletes the selected patient row after three gates: the user must be systemAdmin, must confirm
  ''' with Yes, and PatientHasAss must return False for the id.
  ''' </summary>
  Private Sub delBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles delBtn.Click

    ' Every exit path below sets loaded back to True, including the privilege and cancel branches.
    loaded = False
    If systemAdmin Then
      If patIDlab.Text = "" Then
        MessageBox.Show("Please select a patient.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        loaded = True
        Cursor.Current = Cursors.Default
        Exit Sub
      ElseIf MessageBox.Show("Are you sure you wish to delete " + nameLab.Text + " from the database?" + vbCrLf + _
              "Click YES to delete, click NO to cancel.", "Delete?", MessageBoxButtons.YesNo, _
              MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
        ' Patients that PatientHasAss reports as having assessments are refused before any
        ' database change.
        If PatientHasAss(patIDlab.Text) Then
          MessageBox.Show("The patient cannot be deleted.  The patient has assessments.", "Error", _
                  MessageBoxButtons.OK, MessageBoxIcon.Error)
          loaded = True
          Cursor.Current = Cursors.Default
          Exit Sub
        Else
          'HERE IS WHERE PATIENT DELETION TAKES PLACE
          Dim dbCon3 As OleDbConnection = Nothing
          Try
            dbCon3 = New OleDbConnection(ModuleDataConn)
            dbCon3.Open()
            Dim dbCmd3 As OleDbCommand
            Dim conn3 As OleDbConnection = dbCon3
            ' The id is passed as an OleDb positional parameter rather than concatenated, so
            ' quotes in the id need no escaping.
            dbCmd3 = New OleDbCommand("DELETE FROM PATIENTS WHERE FU_PATID LIKE ?", conn3)
            dbCmd3.Parameters.AddWithValue("?", patIDlab.Text)
            dbCmd3.ExecuteReader()
            conn3.Close()
            ' An event is logged only when the trackingEnabled setting is on, recording the id
            ' followed by a semicolon and the displayed name.
            If My.Settings.trackingEnabled Then
              InsertEvent(PAT_DEL, patIDlab.Text + ";", nameLab.Text)
            End If
            MessageBox.Show("The patient has been deleted.", "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            patIDlab.Text = ""
            nameLab.Text = ""
            ' The labels are cleared before the reload so no action can target the removed id.
            Call search()
          Catch Ex As Exception
            MessageBox.Show("Patient Deletion encountered an error: " + _
                        vbCr + vbLf + Ex.Message)
          Finally
            If dbCon3 IsNot Nothing Then dbCon3.Dispose()
          End Try
          ' Reached after both success and the caught error, so loaded is always restored on this
          ' branch.
          loaded = True
        End If
      Else
        'ELSE PATIENT DELETION CANCELED
        MessageBox.Show("Patient deletion canceled.", "Canceled", MessageBoxButtons.OK, MessageBoxIcon.Information)
        loaded = True
        Cursor.Current = Cursors.Default
        Exit Sub
      End If
    ElseIf Not systemAdmin Then
      ' Any non-administrator gets only this message, even though the button is also hidden for
      ' data entry and supervisor roles.
      MessageBox.Show("Insufficient privileges.", "STOP!", MessageBoxButtons.OK, MessageBoxIcon.Error)
      loaded = True
      Cursor.Current = Cursors.Default
      Exit Sub
    End If
    Cursor.Current = Cursors.Default
  End Sub

  ''' <summary>
  ''' Reloads the list when the archived checkbox changes and, with 508 mode on, announces how many
  ''' rows were added.
  ''' </summary>
  Private Sub viewArch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewArch.CheckedChanged
    ' loaded is False during the reload so search does not also announce its result count.
    loaded = False
    Dim newtotal As Int32
    Dim oldtotal As Int32
    Dim changetotal As String
    oldtotal = patientDBList.Items.Count
    Call search()
    newtotal = patientDBList.Items.Count
    ' Example: going from 40 rows to 46 gives the string 6, which numberToText turns into spoken
    ' text.
    changetotal = Val(newtotal - oldtotal).ToString

    ' Only an increase is announced; unchecking the box reduces the count and says nothing.
    If My.Settings.comp508 And newtotal > oldtotal Then patMsg(numberToText(changetotal.ToString) & " archived patients are now shown.")
    loaded = True
    viewArch.Focus()
  End Sub

  ''' <summary>
  ''' Same count-difference announcement as viewArch_CheckedChanged, worded for hidden rows.
  ''' </summary>
  Private Sub viewHid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles viewHid.CheckedChanged
    Dim newtotal As Int32
    Dim oldtotal As Int32
    Dim changetotal As String
    loaded = False
    oldtotal = patientDBList.Items.Count
    Call search()
    newtotal = patientDBList.Items.Count
    changetotal = Val(newtotal - oldtotal).ToString
    ' Focus is returned to the checkbox afterwards so keyboard users stay where they were.
    If My.Settings.comp508 And newtotal > oldtotal Then patMsg(numberToText(changetotal.ToString) & " hidden patients are now shown.")
    loaded = True
    viewHid.Focus()
  End Sub

  Private Sub filterText_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles filterText.KeyDown
    If e.KeyCode = Keys.Enter Then Call filterPatients()
  End Sub

  Private Sub searchTextField_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles searchTextField.KeyDown
    If e.KeyCode = Keys.Enter Then Call search()
  End Sub

  Private Sub patients_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    Call ResizePatCols()
  End Sub

  ''' <summary>
  ''' Changing the search field clears the old search text and rewrites the box's accessible name so
  ''' a screen reader states which field will be searched.
  ''' </summary>
  Private Sub searchCombo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchCombo1.SelectedIndexChanged
    searchTextField.Text = ""
    searchTextField.AccessibleName = "You are currently in the search text field.  Type your search string and press enter. " & _
        "Currently searching for patients by " + searchCombo1.SelectedItem.ToString
  End Sub

  ''' <summary>
  ''' Edit path for the edit button: with a selected id it opens the patient with mode 0 and then
  ''' reloads the list without announcing.
  ''' </summary>
  Private Sub epat()
    If patIDlab.Text = "" Then
      MessageBox.Show("Please select a patient.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Cursor.Current = Cursors.Default
      Exit Sub
    End If
    Try
      Call openPat(patIDlab.Text, 0)
      loaded = False
      Call search()
      loaded = True
      Exit Sub
    Finally
    End Try
  End Sub

  Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

  End Sub
  ''' <summary>
  ''' Sizes each column as a fixed share of the list width unless userChangedPatCol is set; a list
  ''' 1000 pixels wide gets 120 for each name column, 50 for MI, 130 for SSN, 60 for unit and 180
  ''' for each of Medicare and Medicaid.
  ''' </summary>
  Private Sub ResizePatCols()
    ' Called on every form resize, so while this flag is False any manual width change is
    ' overwritten on the next resize.
    If Not userChangedPatCol Then
      With patientDBList
        Dim i As Int32
        Dim w As Int32
        For i = 0 To .Columns.Count - 1
          w = 1
          ' Width 0 hides the P# column, whose cells are always empty.
          If i = 0 Then w = 0 'p#
          ' The product is a Double assigned to an Int32, so Visual Basic rounds it; 850 times
          ' 0.05 gives 42.5, which rounds to 42.
          If i = 1 Then w = .Width * 0.12 'last name
          If i = 2 Then w = .Width * 0.12 'first name
          If i = 3 Then w = .Width * 0.05 'mi 
          If i = 4 Then w = .Width * 0.13 'ssn
          If i = 5 Then w = .Width * 0.06 'unit
          If i = 6 Then w = .Width * 0.18 'medicare 
          If i = 7 Then w = .Width * 0.18 'medicaid 
          If i = 8 Then w = .Width * 0.14 'patient id 
          If i = 9 Then w = .Width * 0.14 'status
          If i = 10 Then w = .Width * 0.14 'irvenid
          .Columns.Item(i).Width = w
        Next
      End With
    End If
  End Sub

  Private Sub searchTextField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchTextField.TextChanged

  End Sub
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Me.Close()
  End Sub
  Private Sub filterText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles filterText.TextChanged

  End Sub

  ''' <summary>
  ''' Runs the given query and replaces every list row. oldPatTabExists picks the branch: one
  ''' decrypts byte-array columns, the other reads them as plain text. Rows are then kept or dropped
  ''' according to the two checkboxes.
  ''' </summary>
  Private Sub RefreshPatientList(ByVal locSQL As String)
    ' In this branch IRF5B, IRF4, IRF5A, IRF7, IRF2 and IRF3 must come back as byte arrays; the
    ' DirectCast calls below throw if they do not.
    If Not oldPatTabExists() Then
      Cursor.Current = Cursors.WaitCursor
      patientDBList.Items.Clear()
      ' BeginUpdate stops repainting while rows are cleared and rebuilt; EndUpdate must follow on
      ' every path, including the error path in the Catch.
      patientDBList.BeginUpdate()

      Dim dbCon2 As OleDbConnection = New OleDbConnection(ModuleDataConn)
      dbCon2.Open()
      Dim dbCmd2 As OleDbCommand
      Dim conn2 As OleDbConnection = dbCon2
      dbCmd2 = New OleDbCommand(locSQL, conn2)
      Dim patRS As OleDbDataReader = dbCmd2.ExecuteReader
      ' One decrypter instance is reused for every row and column in this refresh.
      Dim tmpDec As New TripleDES
      Dim lv As ListViewItem
      ' Rows are collected here first and added in a single AddRange call after the reader is
      ' finished.
      Dim customerArray As ArrayList = New System.Collections.ArrayList
      Try


      While (patRS.Read)
        Dim lname As String
        Dim mi As String
        Dim fname As String
        Dim ssn As String
        Dim unit As String
        Dim medicare As String
        Dim medicaid As String
        Dim patid As String
        Dim deleted As String
        Dim irvenid As String
        Dim archived As String

        irvenid = patRS("FU_PATID").ToString
        ' Each of these columns is stored as bytes and turned into display text by tmpDec.Decrypt.
        patid = tmpDec.Decrypt(DirectCast(patRS("IRF5B"), Byte()))
        fname = tmpDec.Decrypt(DirectCast(patRS("IRF4"), Byte()))

        lname = tmpDec.Decrypt(DirectCast(patRS("IRF5A"), Byte()))
        mi = patRS("IRFMIDINIT").ToString
        ssn = tmpDec.Decrypt(DirectCast(patRS("IRF7"), Byte()))
        unit = patRS("UNIT").ToString
        medicare = tmpDec.Decrypt(DirectCast(patRS("IRF2"), Byte()))
        medicaid = tmpDec.Decrypt(DirectCast(patRS("IRF3"), Byte()))
        deleted = patRS("DELETED").ToString
        archived = patRS("ARCHIVED").ToString
        ' Both boxes checked keeps every row; hidden only keeps rows with archived "0"; archived
        ' only keeps rows with deleted "False"; neither keeps only rows with archived "0" and
        ' deleted "False".
        If viewArch.Checked = True And viewHid.Checked Then
          lv = New ListViewItem
          With lv
            .SubItems.Add(lname)
            .SubItems.Add(fname)
            .SubItems.Add(mi)
            .SubItems.Add(ssn)
            .SubItems.Add(unit)
            .SubItems.Add(medicare)
            .SubItems.Add(medicaid)
            .SubItems.Add(patid)  'patid
            ' The status cell and colours depend on the two flags compared as text, archived as
            ' "0" or "1" and deleted as "False" or "True"; any other value adds no status cell.
            If archived = "0" And deleted = "False" Then
              .ForeColor = SystemColors.ControlText
              lv.SubItems.Add("Visible")
            ElseIf deleted = "False" And archived = "1" Then
              lv.SubItems.Add("Archived")
              .BackColor = Color.LightYellow
            ElseIf archived = "0" And deleted = "True" Then
              lv.SubItems.Add("Hidden")
              .BackColor = Color.Honeydew
            ElseIf archived = "1" And deleted = "True" Then
              lv.SubItems.Add("Archived and Hidden")
              .ForeColor = Color.Green
              .BackColor = Color.LightYellow
            End If
            .SubItems.Add(irvenid) 'id
          End With
          customerArray.Add(lv)
          lv = Nothing
        ElseIf viewArch.Checked = False And viewHid.Checked = True Then
          If archived = "0" And (deleted = "False" Or deleted = "True") Then
            lv = New ListViewItem
            With lv
              .SubItems.Add(lname)
              .SubItems.Add(fname)
              .SubItems.Add(mi)
              .SubItems.Add(ssn)
              .SubItems.Add(unit)
              .SubItems.Add(medicare)
              .SubItems.Add(medicaid)
              .SubItems.Add(patid)  'patid
              If archived = "0" And deleted = "False" Then
                .ForeColor = SystemColors.ControlText
                lv.SubItems.Add("Visible")
              ElseIf deleted = "False" And archived = "1" Then
                lv.SubItems.Add("Archived")
                .BackColor = Color.LightYellow
              ElseIf archived = "0" And deleted = "True" Then
                lv.SubItems.Add("Hidden")
                .BackColor = Color.Honeydew
              ElseIf archived = "1" And deleted = "True" Then
                lv.SubItems.Add("Archived and Hidden")
                .ForeColor = Color.Green
                .BackColor = Color.LightYellow
              End If
              .SubItems.Add(irvenid) 'id
            End With
            customerArray.Add(lv)
            lv = Nothing
          End If
        ElseIf viewArch.Checked = True And viewHid.Checked = False Then
          If deleted = "False" And (archived = "1" Or archived = "0") Then
            lv = New ListViewItem
            With lv
              .SubItems.Add(lname)
              .SubItems.Add(fname)
              .SubItems.Add(mi)
              .SubItems.Add(ssn)
              .SubItems.Add(unit)
              .SubItems.Add(medicare)
              .SubItems.Add(medicaid)
              .SubItems.Add(patid)  'patid
              If archived = "0" And deleted = "False" Then
                .ForeColor = SystemColors.ControlText
                lv.SubItems.Add("Visible")
              ElseIf deleted = "False" And archived = "1" Then
                lv.SubItems.Add("Archived")
                .BackColor = Color.LightYellow
              ElseIf archived = "0" And deleted = "True" Then
                lv.SubItems.Add("Hidden")
                .BackColor = Color.Honeydew
              ElseIf archived = "1" And deleted = "True" Then
                lv.SubItems.Add("Archived and Hidden")
                .ForeColor = Color.Green
                .BackColor = Color.LightYellow
              End If
              .SubItems.Add(irvenid) 'id
            End With
            customerArray.Add(lv)
            lv = Nothing
          End If
        Else
          If archived = "0" And deleted = "False" Then
            lv = New ListViewItem
            With lv
              .SubItems.Add(lname)
              .SubItems.Add(fname)
              .SubItems.Add(mi)
              .SubItems.Add(ssn)
              .SubItems.Add(unit)
              .SubItems.Add(medicare)
              .SubItems.Add(medicaid)
              .SubItems.Add(patid)  'patid
              If archived = "0" And deleted = "False" Then
                .ForeColor = SystemColors.ControlText
                lv.SubItems.Add("Visible")
              ElseIf deleted = "False" And archived = "1" Then
                lv.SubItems.Add("Archived")
                .BackColor = Color.LightYellow
              ElseIf archived = "0" And deleted = "True" Then
                lv.SubItems.Add("Hidden")
                .BackColor = Color.Honeydew
              ElseIf archived = "1" And deleted = "True" Then
                lv.SubItems.Add("Archived and Hidden")
                .ForeColor = Color.Green
                .BackColor = Color.LightYellow
              End If
              .SubItems.Add(irvenid) 'id
            End With
            customerArray.Add(lv)
            lv = Nothing
          End If
        End If
      End While

      Catch
        ' On a read or decrypt failure the list is unfrozen and the exception is rethrown to the
        ' caller, whose handler reports it.
        patientDBList.EndUpdate()
        Throw
      Finally
        ' The Finally closes the reader and the connection whether or not the loop finished.
        patRS.Close()
        dbCon2.Close()
      End Try

      ' ToArray with the ListViewItem type creates a typed array for AddRange, adding every row in
      ' one call.
      Dim items() As Object = customerArray.ToArray(GetType(ListViewItem))
      patientDBList.Items.AddRange(items)
      patientDBList.EndUpdate()
      items = Nothing
      customerArray = Nothing

      ' The labels are reset because the previous selection no longer exists in the rebuilt list.
      nameLab.Text = "None"
      patIDlab.Text = ""
      Cursor.Current = Cursors.Default
    ElseIf oldPatTabExists() Then
      Cursor.Current = Cursors.WaitCursor
      patientDBList.Items.Clear()
      patientDBList.BeginUpdate()

      Dim dbCon2 As OleDbConnection = New OleDbConnection(ModuleDataConn)
      dbCon2.Open()
      Dim dbCmd2 As OleDbCommand
      Dim conn2 As OleDbConnection = dbCon2
      dbCmd2 = New OleDbCommand(locSQL, conn2)
      Dim patRS As OleDbDataReader = dbCmd2.ExecuteReader
      Dim lv As ListViewItem
      Dim customerArray As ArrayList = New System.Collections.ArrayList


      ' No Try block surrounds this loop, so an error leaves the list inside BeginUpdate and the
      ' connection open until the exception is handled elsewhere.
      While (patRS.Read)
        Dim lname As String
        Dim mi As String
        Dim fname As String
        Dim ssn As String
        Dim unit As String
        Dim medicare As String
        Dim medicaid As String
        Dim patid As String
        Dim deleted As String
        Dim irvenid As String
        Dim archived As String

        ' FU_PATID goes into the last cell, which patientDBList_SelectedIndexChanged reads as the
        ' row id.
        irvenid = patRS("FU_PATID").ToString
        patid = patRS("IRF5B").ToString
        fname = patRS("IRF4").ToString

        lname = patRS("IRF5A").ToString
        mi = patRS("IRFMIDINIT").ToString
        ssn = patRS("IRF7").ToString
        unit = patRS("UNIT").ToString
        medicare = patRS("IRF2").ToString
        medicaid = patRS("IRF3").ToString
        deleted = patRS("DELETED").ToString
        archived = patRS("ARCHIVED").ToString
        If viewArch.Checked = True And viewHid.Checked Then
          lv = New ListViewItem
          With lv
            .SubItems.Add(lname)
            .SubItems.Add(fname)
            .SubItems.Add(mi)
            .SubItems.Add(ssn)
            .SubItems.Add(unit)
            .SubItems.Add(medicare)
            .SubItems.Add(medicaid)
            .SubItems.Add(patid)  'patid
            If archived = "0" And deleted = "False" Then
              .ForeColor = SystemColors.ControlText
              lv.SubItems.Add("Visible")
            ElseIf deleted = "False" And archived = "1" Then
              lv.SubItems.Add("Archived")
              .BackColor = Color.LightYellow
            ElseIf archived = "0" And deleted = "True" Then
              lv.SubItems.Add("Hidden")
              .BackColor = Color.Honeydew
            ElseIf archived = "1" And deleted = "True" Then
              lv.SubItems.Add("Archived and Hidden")
              .ForeColor = Color.Green
              .BackColor = Color.LightYellow
            End If
            .SubItems.Add(irvenid) 'id
          End With
          customerArray.Add(lv)
          lv = Nothing
        ElseIf viewArch.Checked = False And viewHid.Checked = True Then
          If archived = "0" And (deleted = "False" Or deleted = "True") Then
            lv = New ListViewItem
            With lv
              .SubItems.Add(lname)
              .SubItems.Add(fname)
              .SubItems.Add(mi)
              .SubItems.Add(ssn)
              .SubItems.Add(unit)
              .SubItems.Add(medicare)
              .SubItems.Add(medicaid)
              .SubItems.Add(patid)  'patid
              If archived = "0" And deleted = "False" Then
                .ForeColor = SystemColors.ControlText
                lv.SubItems.Add("Visible")
              ElseIf deleted = "False" And archived = "1" Then
                lv.SubItems.Add("Archived")
                .BackColor = Color.LightYellow
              ElseIf archived = "0" And deleted = "True" Then
                lv.SubItems.Add("Hidden")
                .BackColor = Color.Honeydew
              ElseIf archived = "1" And deleted = "True" Then
                lv.SubItems.Add("Archived and Hidden")
                .ForeColor = Color.Green
                .BackColor = Color.LightYellow
              End If
              .SubItems.Add(irvenid) 'id
            End With
            customerArray.Add(lv)
            lv = Nothing
          End If
        ElseIf viewArch.Checked = True And viewHid.Checked = False Then
          If deleted = "False" And (archived = "1" Or archived = "0") Then
            lv = New ListViewItem
            With lv
              .SubItems.Add(lname)
              .SubItems.Add(fname)
              .SubItems.Add(mi)
              .SubItems.Add(ssn)
              .SubItems.Add(unit)
              .SubItems.Add(medicare)
              .SubItems.Add(medicaid)
              .SubItems.Add(patid)  'patid
              If archived = "0" And deleted = "False" Then
                .ForeColor = SystemColors.ControlText
                lv.SubItems.Add("Visible")
              ElseIf deleted = "False" And archived = "1" Then
                lv.SubItems.Add("Archived")
                .BackColor = Color.LightYellow
              ElseIf archived = "0" And deleted = "True" Then
                lv.SubItems.Add("Hidden")
                .BackColor = Color.Honeydew
              ElseIf archived = "1" And deleted = "True" Then
                lv.SubItems.Add("Archived and Hidden")
                .ForeColor = Color.Green
                .BackColor = Color.LightYellow
              End If
              .SubItems.Add(irvenid) 'id
            End With
            customerArray.Add(lv)
            lv = Nothing
          End If
        Else
          If archived = "0" And deleted = "False" Then
            lv = New ListViewItem
            With lv
              .SubItems.Add(lname)
              .SubItems.Add(fname)
              .SubItems.Add(mi)
              .SubItems.Add(ssn)
              .SubItems.Add(unit)
              .SubItems.Add(medicare)
              .SubItems.Add(medicaid)
              .SubItems.Add(patid)  'patid
              If archived = "0" And deleted = "False" Then
                .ForeColor = SystemColors.ControlText
                lv.SubItems.Add("Visible")
              ElseIf deleted = "False" And archived = "1" Then
                lv.SubItems.Add("Archived")
                .BackColor = Color.LightYellow
              ElseIf archived = "0" And deleted = "True" Then
                lv.SubItems.Add("Hidden")
                .BackColor = Color.Honeydew
              ElseIf archived = "1" And deleted = "True" Then
                lv.SubItems.Add("Archived and Hidden")
                .ForeColor = Color.Green
                .BackColor = Color.LightYellow
              End If
              .SubItems.Add(irvenid) 'id
            End With
            customerArray.Add(lv)
            lv = Nothing
          End If
        End If
      End While

      ' The reader is never closed explicitly here; closing the connection ends its use.
      dbCon2.Close()

      Dim items() As Object = customerArray.ToArray(GetType(ListViewItem))
      patientDBList.Items.AddRange(items)
      patientDBList.EndUpdate()
      items = Nothing
      customerArray = Nothing

      nameLab.Text = "None"
      patIDlab.Text = ""
      Cursor.Current = Cursors.Default
    End If

  End Sub
  ''' <summary>
  ''' Announces the filter result count through patMsg, but only when 508 mode is on and loaded is
  ''' True, so internal refreshes stay silent.
  ''' </summary>
  Private Sub filterResults508()

    ' One row gets its own wording; other non-zero counts go through numberToText, and zero gets
    ' the no-patients message.
    If My.Settings.comp508 And loaded Then
      If patientDBList.Items.Count > 0 Then
        If patientDBList.Items.Count = 1 Then patMsg("One patient found using the filter text ") _
        Else patMsg(numberToText(patientDBList.Items.Count.ToString) & " patients found using the filter text ")
      ElseIf patientDBList.Items.Count = 0 Then
        patMsg("No patients found using the filter text ")
      End If
    End If
    Cursor.Current = Cursors.Default
  End Sub
  ''' <summary>
  ''' Same announcement logic as filterResults508, worded for search results; it does not reset the
  ''' cursor.
  ''' </summary>
  Private Sub searchResults508()
    If My.Settings.comp508 And loaded Then
      If patientDBList.Items.Count > 0 Then
        If patientDBList.Items.Count = 1 Then patMsg("One patient found using the search text ") _
        Else patMsg(numberToText(patientDBList.Items.Count.ToString) & " patients found using the search text ")
      ElseIf patientDBList.Items.Count = 0 Then
        patMsg("No patients found using the search text ")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Speaks a message through Msg508 without the screen reader also reading control names: every
  ''' listed accessible name, and the form's own, is saved, blanked, and restored after the call.
  ''' </summary>
  Private Sub patMsg(ByVal txt As String)
    ' The saves must happen before the blanking below, or the restore would write back empty
    ' names.
    searchTabAN = Search_TabPage.AccessibleName
    filterTabAN = Filter_TabPage.AccessibleName
    searchtextAN = searchTextField.AccessibleName
    filterTextAN = filterText.AccessibleName
    searchBtnAN = search_Button.AccessibleName
    filterNtnAN = filter_button.AccessibleName
    patDBListAN = patientDBList.AccessibleName
    vhCheckAN = viewHid.AccessibleName
    vaCheckAN = viewArch.AccessibleName
    ' Blanking is the step that stops the control names from being spoken together with the
    ' message.
    viewHid.AccessibleName = ""
    viewArch.AccessibleName = ""
    Search_TabPage.AccessibleName = ""
    Filter_TabPage.AccessibleName = ""
    searchTextField.AccessibleName = ""
    filterText.AccessibleName = ""
    search_Button.AccessibleName = ""
    filter_button.AccessibleName = ""
    patientDBList.AccessibleName = ""
    ' The form name is left empty only for the duration of the Msg508 call.
    Me.AccessibleName = "" 'don't announce window name
    ' Msg508 runs while every name is blank; the lines after it put each saved name back.
    Msg508(txt)
    searchTextField.AccessibleName = searchtextAN
    filterText.AccessibleName = filterTextAN
    Search_TabPage.AccessibleName = searchTabAN
    Filter_TabPage.AccessibleName = filterTabAN
    search_Button.AccessibleName = searchBtnAN
    filter_button.AccessibleName = filterNtnAN
    patientDBList.AccessibleName = patDBListAN
    ' The form name is restored from meAN, the value captured at construction, rather than from a
    ' copy taken in this call.
    Me.AccessibleName = meAN
    viewHid.AccessibleName = vhCheckAN
    viewArch.AccessibleName = vaCheckAN
  End Sub

  ''' <summary>
  ''' Flips the AutoResizeColumns value and userChangedPatCol together; turning auto resizing on
  ''' makes ResizePatCols apply the share-based widths again immediately.
  ''' </summary>
  Private Sub AutoResizeColumnsToggle()
    If AutoResizeColumns = True Then
      AutoResizeColumns = False
      ' Setting this before calling ResizePatCols makes that call do nothing, so widths stay as
      ' they currently are.
      userChangedPatCol = True
      Call ResizePatCols()
      MsgBox("The auto resizing of columns in the listviews is now turned off.", MsgBoxStyle.Critical)
    Else
      AutoResizeColumns = True
      userChangedPatCol = False
      Call ResizePatCols()
      MsgBox("The auto resizing of columns in the listviews is now turned on.", MsgBoxStyle.Critical)
    End If
  End Sub
End Class
