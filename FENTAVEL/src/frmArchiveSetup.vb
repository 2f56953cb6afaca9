' Maintains the ARCHIVES table of archive databases through a sortable list view with add,
' edit-description, delete and set-active actions. Load builds the columns and calls
' archiveSearch, which reloads every row from ModuleDataConn and selects the row marked "*";
' selecting a row copies its fields into the read-only text boxes. New and Edit switch the
' CurrentMode string and lock the other buttons until Save or Cancel, and ButtonSave_Click
' branches on that mode to insert or update. Setting an archive active rewrites the ISACTIVE
' marks, stores the file path in settings and repoints ModuleArchiveConn. Closing the form is
' refused while no row is marked active.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class frmArchiveSetup
	''' <summary>
	''' Holds the sort menu built most recently, so the next right click or Ctrl+Alt+Z disposes it
	''' before building another and only one such menu stays alive.
	''' </summary>
	Private lastSortMenu As ContextMenuStrip
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    ''' <summary>
    ''' Sorter attached to the list in Load; the column-click handler and the sort menu change its
    ''' SortColumn and Order and then call Sort.
    ''' </summary>
    Private archSort As clsListViewColumnSorter
    ''' <summary>
    ''' "SELECT" when idle, "NEW" after ButtonNew, "EDIT" after ButtonEdit; ButtonSave_Click reads
    ''' it to choose INSERT or UPDATE, and Save and both Cancel branches set it back to "SELECT".
    ''' </summary>
    Dim CurrentMode As String = "SELECT"
    ''' <summary>
    ''' ARC_ID text from the first column of the selected row, set by the selection handler and
    ''' cleared to Nothing when nothing is selected; it keys the description update and the
    ''' set-active update.
    ''' </summary>
    Dim CurrentArchiveID As String = Nothing
    ''' <summary>
    ''' Trimmed description captured when editing starts, written back into the box if the edit is
    ''' cancelled.
    ''' </summary>
    Dim PreviousDesc As String = Nothing

    ''' <summary>
    ''' The button toggles on its own caption, so "&amp;New" enters add mode and "&amp;Cancel"
    ''' leaves it; ButtonSave_Click also resets the caption to "&amp;New".
    ''' </summary>
    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        If ButtonNew.Text = "&New" Then
            ButtonNew.AccessibleName = "Press space bar to cancel adding a new archive database."
            ' Deselecting raises the selection handler with no selection, which clears
            ' CurrentArchiveID before the boxes are emptied for new input.
            If archDB.SelectedItems.Count > 0 Then
                archDB.SelectedItems(0).Selected = False
            End If
            ButtonSave.Visible = True
            ' The path box is not unlocked here; in add mode the path is filled through
            ' dataLocationButton.
            txtArcName.ReadOnly = False
            txtArcDesc.ReadOnly = False
            dataLocationButton.Enabled = True
            ' The list is disabled so a click on a row cannot overwrite the boxes through the
            ' selection handler while a new entry is typed.
            archDB.Enabled = False
            txtArcName.Text = Nothing
            txtArcPath.Text = Nothing
            txtArcDesc.Text = Nothing
            txtArcName.Select()
            ButtonNew.Text = "&Cancel"
            ButtonActive.Enabled = False
            ButtonEdit.Enabled = False
            ButtonDelete.Enabled = False
            ' With every other action disabled, Save or Cancel are the only ways out of add mode.
            ButtonClose.Enabled = False
            CurrentMode = "NEW"
        ElseIf ButtonNew.Text = "&Cancel" Then
            ButtonNew.AccessibleName = "Press space bar to add a new archive database."
            ButtonSave.Visible = False
            txtArcName.ReadOnly = True
            txtArcPath.ReadOnly = True
            txtArcDesc.ReadOnly = True
            dataLocationButton.Enabled = False
            ' Boxes are left empty and no row is selected after cancelling, so they stay blank
            ' until the user picks a row.
            txtArcName.Text = Nothing
            txtArcPath.Text = Nothing
            txtArcDesc.Text = Nothing
            archDB.Enabled = True
            archDB.Select()
            ButtonNew.Text = "&New"
            ButtonActive.Enabled = True
            ButtonEdit.Enabled = True
            ButtonDelete.Enabled = True
            ButtonClose.Enabled = True
            CurrentMode = "SELECT"
        End If
    End Sub

    ''' <summary>
    ''' Closing is refused unless some row shows "*" in the Active column (subitem 2, trimmed). The
    ''' loop runs backwards without stopping, so the lowest matching index wins, and its upper-cased
    ''' path + name + ".MDB" lands in fileList; e.g. "D:\Arc\" and "Jan" give "D:\ARC\JAN.MDB". Only
    ''' whether fileList is empty is used.
    ''' </summary>
    Private Sub frmArchiveSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim fileList As String = ""
        Dim I As Integer
        With archDB
            For I = .Items.Count - 1 To 0 Step -1
                If Trim((.Items(I).SubItems(2).Text)) = "*" Then
                    fileList = UCase(.Items(I).SubItems(3).Text & .Items(I).SubItems(1).Text & ".MDB")
                End If
            Next
        End With
        If fileList = "" Then
            MessageBox.Show("There appears to be no active archive. Please select one.", "No active archive.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If
    End Sub

    Private Sub frmArchiveSetup_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' Passes the form's window handle and help topic number 145 to GetGeneralHelp.
        GetGeneralHelp(Me.Handle.ToInt32, 145)
    End Sub

    Private Sub archiveSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The sorter is created and attached before archiveSearch fills the list, so column clicks
        ' and the sort menu always find it set.
        archSort = New clsListViewColumnSorter()
        archDB.ListViewItemSorter = archSort
        With archDB
            .Items.Clear()
            .HideSelection = False
            ' Create columns for the items and subitems.
            .Columns.Add("ID", 25, HorizontalAlignment.Left)
            .Columns.Add("Name", 80, HorizontalAlignment.Left)
            .Columns.Add("Active", 50, HorizontalAlignment.Left)
            .Columns.Add("Location", 185, HorizontalAlignment.Left)
            .Columns.Add("Description", 280, HorizontalAlignment.Left)
            archiveSearch()
            .Focus()
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Clicking the same header twice flips direction, e.g. Name ascending then Name descending;
    ''' clicking another header restarts at ascending on that column.
    ''' </summary>
    Private Sub archDB_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles archDB.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = archSort.SortColumn Then
            ' Reverse the current sort direction for this column.
            If archSort.Order = SortOrder.Ascending Then
                archSort.Order = SortOrder.Descending
            Else
                archSort.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            archSort.SortColumn = e.Column
            archSort.Order = SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        archDB.Sort()
    End Sub

    Private Sub archDB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles archDB.KeyDown
        'Ctrl-alt-z
        If e.Alt = True AndAlso e.Control = True AndAlso e.KeyValue = 90 Then
            ' The previous menu is disposed before a new one replaces it in lastSortMenu.
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim sortmenu As New ContextMenuStrip
            lastSortMenu = sortmenu
            createSortMenu("Assessment List", archDB, archSort, Me, sortmenu)
            sortmenu.AccessibleName = jawsColMsg
            ' With no mouse point from the keyboard, the list's own Location is used as a point
            ' inside the list, so the menu opens offset from the list's corner by the list's
            ' position in its container.
            sortmenu.Show(archDB, archDB.Location)
        End If
    End Sub

    Private Sub archDB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles archDB.MouseUp
        ' Only the right button opens the menu, placed at the click point, which MouseUp reports
        ' in the list's own coordinates.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim sortmenu As New ContextMenuStrip
            lastSortMenu = sortmenu
            createSortMenu("Archive List", archDB, archSort, Me, sortmenu)
            sortmenu.AccessibleName = jawsColMsg
            sortmenu.Show(archDB, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Fires on both selection and deselection; moving from one row to another can raise it with no
    ''' selection first. On deselection only the ID is cleared and the boxes keep their last text.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles archDB.SelectedIndexChanged
        If archDB.SelectedItems.Count > 0 Then
            CurrentArchiveID = archDB.SelectedItems(0).SubItems(0).Text
            txtArcName.ReadOnly = True
            txtArcPath.ReadOnly = True
            txtArcDesc.ReadOnly = True
            dataLocationButton.Enabled = False
            ' Name, Location and Description come from subitems 1, 3 and 4, and the boxes are
            ' locked so a row shown here cannot be edited without ButtonEdit.
            txtArcName.Text = archDB.SelectedItems(0).SubItems(1).Text
            txtArcPath.Text = archDB.SelectedItems(0).SubItems(3).Text
            txtArcDesc.Text = archDB.SelectedItems(0).SubItems(4).Text
        Else
            CurrentArchiveID = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Deletion runs through these checks in order: a row is selected, the user is an
    ''' administrator, the row is not tagged read-only, it is not the active row, and more than one
    ''' row exists. After confirmation the row is deleted and the list reloaded. Lookup and delete
    ''' both match on the name and path text boxes, not on ARC_ID.
    ''' </summary>
    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Dim ARCHIVE_ID, fileNam, fileArch, fileDesc As String
        If archDB.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an archive database entry to delete.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        fileNam = ""
        fileArch = ""
        fileDesc = ""

        fileNam = txtArcName.Text
        ' Doubling single quotes lets the text sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        fileNam = Replace(txtArcName.Text, "'", "''")
        fileArch = txtArcPath.Text
        fileArch = Replace(txtArcPath.Text, "'", "''")
        fileDesc = txtArcDesc.Text
        fileDesc = Replace(txtArcDesc.Text, "'", "''")
        ' If the user is not an administrator, then display a popup box and do not allow access.
        If systemAdmin = False Then
            MessageBox.Show("Insufficient privileges! (You are not a system administrator.)", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If

        Dim tmpTag As String = Nothing
        Dim tmpActive As String = Nothing
        Dim sTransSQL As String

        Try
            Using dbConnAccess As New OleDb.OleDbConnection(ModuleDataConn)
            dbConnAccess.Open()
            Dim conn As OleDb.OleDbConnection = dbConnAccess
            sTransSQL = ""
            sTransSQL = "SELECT * FROM ARCHIVES WHERE ARCNAME = '" & fileNam & "' AND ARCPATH = '" & fileArch & "'"
            Dim command As OleDb.OleDbCommand = New OleDb.OleDbCommand(sTransSQL, conn)
            Dim reader As OleDb.OleDbDataReader = command.ExecuteReader()
            ' If several rows share the name and path, the last one read supplies TAG and
            ' ISACTIVE; if none match, both stay Nothing and the read-only and active checks below
            ' pass.
            While reader.Read()
                tmpTag = reader("TAG").ToString()
                tmpActive = reader("ISACTIVE").ToString()
            End While
            conn.Close()
            End Using
        Catch ex As Exception 'Catch any OS generated exceptions.
            MessageBox.Show("Error: " & ControlChars.NewLine & ex.Message)
            Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End Try
        ' The tag must equal "READONLY;" exactly, semicolon included.
        If tmpTag = "READONLY;" Then
            MessageBox.Show("This archive is READ ONLY and may not be deleted.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If
        If tmpActive = "*" Then
            MessageBox.Show("The currently active archive cannot be deleted.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' A list holding a single row cannot be emptied.
        If archDB.Items.Count = 1 Then
            MessageBox.Show("The archive cannot be deleted.  You must have at least one active archive.", "Can not delete.", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
            Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If
        If MessageBox.Show("Are you sure you wish to remove this archive from the list?", "Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim sSQL As String
            Try
                Using dbConnAccess As New OleDb.OleDbConnection(ModuleDataConn)
                dbConnAccess.Open()
                Dim conn As OleDb.OleDbConnection = dbConnAccess

                ' Every row with this name and path is removed; the code here does not touch the
                ' .MDB file itself.
                sSQL = "DELETE FROM ARCHIVES WHERE ARCNAME = '" & fileNam & "' AND ARCPATH = '" & fileArch & "'"
                Dim command As OleDb.OleDbCommand = New OleDb.OleDbCommand(sSQL, conn)
                Dim reader As OleDb.OleDbDataReader = command.ExecuteReader()
                conn.Close()
                End Using
                MessageBox.Show("The archive entry was successfully deleted.", "Archive deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Reloading the list also reselects and highlights the active row.
                archiveSearch()
            Catch ex As Exception 'Catch any OS generated exceptions.
                MessageBox.Show("Error: " & ControlChars.NewLine & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In NEW mode this checks the inputs, rejects duplicates, makes sure the directory and .MDB
    ''' file exist (copying a template when needed) and computes the next ARC_ID, then inserts the
    ''' row. In EDIT mode it updates only the description of the selected row. Both end by reloading
    ''' the list and returning every control to the idle state.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim ARCHIVE_ID As String = Nothing
        Dim sTransSQL As String = Nothing
        Dim fileNam, fileArch, fileDesc As String
        fileNam = ""
        fileArch = ""
        fileDesc = ""

        fileNam = txtArcName.Text
        fileNam = Replace(txtArcName.Text, "'", "''")
        fileArch = txtArcPath.Text
        fileArch = Replace(txtArcPath.Text, "'", "''")
        fileDesc = txtArcDesc.Text
        fileDesc = Replace(txtArcDesc.Text, "'", "''")
        ' Check that the mode is being set to new and that neither the name nor path are set to read only
        '  which indication that that they have not been filled in.
        If CurrentMode = "NEW" Then
            If (txtArcName.ReadOnly = False) Then
                ' For strings VB treats "" as equal to Nothing, so a blank or spaces-only name is
                ' rejected.
                If Trim(txtArcName.Text) = Nothing Then
                    MessageBox.Show("Please enter an archive file name.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Windows.Forms.Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
            If Trim(txtArcPath.Text) = Nothing Then
                MessageBox.Show("Please enter a File Path.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Windows.Forms.Cursor.Current = Cursors.Default
                Exit Sub
            End If
            Dim fileList As String = Nothing
            ' The box is rewritten with the qualified path so the duplicate check and the file
            ' name below use the same text.
            txtArcPath.Text = QualifyPath(txtArcPath.Text)
            ' Full file name from the boxes; e.g. path "D:\Arc\" and name "Q1" give
            ' "D:\Arc\Q1.MDB".
            fileList = txtArcPath.Text & txtArcName.Text & ".MDB"
            With archDB
                Dim I As Integer
                'Search the list for any duplicates of the entry that the user is attempting to add.  If one is found, then 
                '  display a popup box.
                For I = .Items.Count - 1 To 0 Step -1
                    ' The comparison ignores case on the joined path and name, so "d:\arc\q1"
                    ' matches an existing "D:\Arc\" + "Q1".
                    If UCase(.Items(I).SubItems(3).Text & .Items(I).SubItems(1).Text) = UCase(txtArcPath.Text & txtArcName.Text) Then
                        MessageBox.Show("Duplicate filename and path detected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Windows.Forms.Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                Next I
            End With
            ' Check that the file structure exists
            Try
                ' Three cases: a missing directory is created on request and the template
                ' IRFempty.MDB from the startup folder is copied in; an existing directory without
                ' the file gets the template copy and a notice; an existing file is reused only if
                ' the user agrees.
                If Not System.IO.Directory.Exists(txtArcPath.Text) Then
                    If MessageBox.Show("Directory does not exist, create it?", "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        System.IO.Directory.CreateDirectory(txtArcPath.Text)
                        System.IO.File.Copy(QualifyPath(Application.StartupPath) & "IRFempty.MDB", fileList)
                    Else
                        Windows.Forms.Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                Else
                    If Not System.IO.File.Exists(fileList) Then
                        System.IO.File.Copy(QualifyPath(Application.StartupPath) & "IRFempty.MDB", fileList)
                        MessageBox.Show("The archive database was created at the following location: " & ControlChars.NewLine & ControlChars.NewLine & fileList, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf MessageBox.Show("The archive MDB already exists, use it?", "Archive database exists", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        'Do nothing
                    Else
                        Windows.Forms.Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                End If
            Catch ex As System.SystemException
                ' Any IO failure here, such as a failed copy, ends the method before a row is
                ' inserted.
                MessageBox.Show("Something went wrong.  Function will terminate." & ControlChars.NewLine & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Windows.Forms.Cursor.Current = Cursors.Default
                Exit Sub
            End Try
            Dim rsModuleTransaction As DataSet = Nothing
            ' The next ID is one more than the table's maximum; e.g. max 7 gives Str(8) = " 8",
            ' and Trim drops Str's leading sign space to leave "8".
            rsModuleTransaction = OpenRecordset("SELECT max(arc_id) as maxID FROM archives", ModuleDataConn)
            ARCHIVE_ID = Trim(Str(Val(rsModuleTransaction.Tables("BASE").Rows(0).Item("maxID")) + 1))
            rsModuleTransaction.Dispose()
        End If
        If CurrentMode = "NEW" Then
            ' An empty description is stored as null instead of an empty string, in both INSERT
            ' and UPDATE.
            If Not Trim(txtArcDesc.Text) = Nothing Then
                sTransSQL = "INSERT INTO ARCHIVES (ARC_ID, ARCNAME, ARCPATH, DESCRIPTION) VALUES (" & ARCHIVE_ID & ", '" & fileNam & "', '" & fileArch & "', '" & fileDesc & "')"
            Else
                sTransSQL = "INSERT INTO ARCHIVES (ARC_ID, ARCNAME, ARCPATH, DESCRIPTION) VALUES (" & ARCHIVE_ID & ", '" & fileNam & "', '" & fileArch & "', null)"
            End If
        Else
            ' The list is disabled during edit, so CurrentArchiveID still belongs to the row being
            ' edited.
            ARCHIVE_ID = CurrentArchiveID
            If Not Trim(txtArcDesc.Text) = Nothing Then
                sTransSQL = "UPDATE archives SET description = '" & fileDesc & "' WHERE arc_id = " & ARCHIVE_ID
            Else
                sTransSQL = "UPDATE archives SET description = null WHERE arc_id = " & ARCHIVE_ID
            End If
        End If
        ' TransactionExecute runs the chosen statement against the module database.
        TransactionExecute(ModuleDataConn, sTransSQL)
        If CurrentMode = "NEW" Then
            MessageBox.Show("The archive entry was successfully added to the list.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("The archive entry description was successfully modified.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Either mode can end here, so both the New and Edit captions are reset and every button
        ' re-enabled.
        archiveSearch()
        ButtonSave.Visible = False
        txtArcName.ReadOnly = True
        txtArcPath.ReadOnly = True
        txtArcDesc.ReadOnly = True
        dataLocationButton.Enabled = False
        txtArcName.Text = Nothing
        txtArcPath.Text = Nothing
        txtArcDesc.Text = Nothing
        archDB.Enabled = True
        archDB.Select()
        ButtonNew.Text = "&New"
        ButtonEdit.Text = "&Edit"
        ButtonActive.Enabled = True
        ButtonNew.Enabled = True
        ButtonEdit.Enabled = True
        ButtonDelete.Enabled = True
        ButtonClose.Enabled = True
        CurrentMode = "SELECT"

        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from every ARCHIVES row and selects the active one. Items are collected
    ''' first and added in one AddRange inside BeginUpdate/EndUpdate. Each load also forces the
    ''' IRFARCH row's path to the startup folder, both on screen and in the table.
    ''' </summary>
    Sub archiveSearch()
        archDB.Items.Clear()
        archDB.BeginUpdate()
        Try
            Using dbConnAccess As New OleDb.OleDbConnection(ModuleDataConn)
            dbConnAccess.Open()
            Dim conn As OleDb.OleDbConnection = dbConnAccess
            Dim command As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM ARCHIVES", conn)
            Dim reader As OleDb.OleDbDataReader = command.ExecuteReader()
            Dim ID, arcName, path, desc, active, sTransSQL As String

            Dim archives As New ArrayList
            While reader.Read()
                ID = reader("ARC_ID").ToString()
                arcName = reader("ARCNAME").ToString()
                active = reader("ISACTIVE").ToString()
                path = reader("ARCPATH").ToString()
                desc = reader("DESCRIPTION").ToString()
                Dim item As New ListViewItem(ID)
                item.SubItems.Add(arcName)
                item.SubItems.Add(active)
                ' The IRFARCH row always follows the program's location: its displayed path is
                ' replaced with the startup folder and the table is updated to match on every
                ' load.
                If arcName = "IRFARCH" Then
                    path = QualifyPath(Application.StartupPath)
                    sTransSQL = "UPDATE archives SET arcpath = '" & Replace(path, "'", "''") & "' WHERE arcname = 'IRFARCH'"
                    TransactionExecute(ModuleDataConn, sTransSQL)
                End If
                item.SubItems.Add(path)
                item.SubItems.Add(desc)
                archives.Add(item)
                item = Nothing
            End While
            conn.Close()
            ' A typed ListViewItem array is built so AddRange gets the whole batch at once.
            Dim archiveItems As Array = archives.ToArray(GetType(ListViewItem))
            archDB.Items.AddRange(archiveItems)
            archDB.EndUpdate()
            archiveItems = Nothing
            archives = Nothing
            End Using
        Catch ex As Exception 'Catch any OS generated exceptions.
            ' EndUpdate is repeated here so a failed read does not leave the list frozen; rows
            ' read before the error are never added because AddRange was not reached.
            archDB.EndUpdate()
            MessageBox.Show("Error: " & ControlChars.NewLine & ex.Message)
        End Try
        With archDB
            Dim I As Integer
            ' Searching from the end and stopping at the first "*" highlights only the
            ' highest-indexed active row. Selecting it also raises the selection handler, which
            ' fills the boxes with that row.
            For I = .Items.Count - 1 To 0 Step -1
                If .Items(I).SubItems(2).Text = "*" Then
                    .Items(I).BackColor = Color.LightYellow
                    .Items(I).Selected = True
                    .EnsureVisible(I)
                    Exit For
                End If
            Next
        End With

        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' The browser starts at the current path if it exists, otherwise at the DataPath setting; the
    ''' chosen folder is passed through QualifyPath before it fills the box.
    ''' </summary>
    Private Sub dataLocationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dataLocationButton.Click
        Dim dataPathBrowse As New FolderBrowserDialog()
        With dataPathBrowse
            .RootFolder = Environment.SpecialFolder.Desktop
            If IO.Directory.Exists(txtArcPath.Text) Then
                .SelectedPath = txtArcPath.Text
            Else
                .SelectedPath = My.Settings.DataPath
            End If
            .Description = "Select the directory."
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtArcPath.Text = QualifyPath(.SelectedPath)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Requires a selected row whose .MDB file exists. On one connection it clears ISACTIVE on
    ''' every marked row and then marks the selected ARC_ID with "*", so the chosen row ends up as
    ''' the only active one. It then stores the file path in settings, rebuilds ModuleArchiveConn
    ''' and reloads the list.
    ''' </summary>
    Private Sub ButtonActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonActive.Click
        If archDB.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an archive database entry to set as active.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The name is trimmed before ".MDB" is appended to form the path checked for existence.
        Dim filename As String = QualifyPath(txtArcPath.Text) & "\" & Trim(txtArcName.Text) & ".MDB"
        If (My.Computer.FileSystem.FileExists(filename) = False) Then
            MessageBox.Show("The file does not currently exist in the specified location; therefore, the archive could not be set as active.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Windows.Forms.Cursor.Current = Cursors.Default
            Exit Sub
        End If
        Try
            Using dbConnAccess As New OleDb.OleDbConnection(ModuleDataConn)
            dbConnAccess.Open()
            Dim conn As OleDb.OleDbConnection = dbConnAccess
            Dim command As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT * FROM ARCHIVES WHERE ISACTIVE LIKE '*'", conn)
            Dim reader As OleDb.OleDbDataReader = command.ExecuteReader()
            Dim ID As String = ""
            While reader.Read()
                ID = reader("ARC_ID").ToString()
            End While
            ' Clearing runs before the new mark is set; the other order would wipe the new mark
            ' too.
            Dim commandActive As OleDb.OleDbCommand = New OleDb.OleDbCommand("UPDATE ARCHIVES SET ISACTIVE = null WHERE isactive = '*'", conn)
            Dim readerActive As OleDb.OleDbDataReader = commandActive.ExecuteReader()
            Dim sTransSQL As String = Nothing
            sTransSQL = ""
            sTransSQL = "UPDATE ARCHIVES SET ISACTIVE = '*' WHERE ARC_ID LIKE ?"
            Dim commandPathSearch As OleDb.OleDbCommand = New OleDb.OleDbCommand(sTransSQL, conn)
            ' OleDb parameters bind by position to the "?", so the name "@ArcId" is not used for
            ' matching; an empty string replaces Nothing so the parameter always carries a value.
            commandPathSearch.Parameters.AddWithValue("@ArcId", If(CurrentArchiveID, ""))
            Dim readerSearch As OleDb.OleDbDataReader = commandPathSearch.ExecuteReader()
            conn.Close()
            End Using
            MessageBox.Show("The archive was set as active.", "Active archive set", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Saving the setting carries the choice into later runs, and rebuilding
            ' ModuleArchiveConn points archive access in this run at the new file.
            My.Settings.archiveInf = txtArcPath.Text & txtArcName.Text & ".MDB"
            My.Settings.Save()
            ModuleArchiveConn = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & My.Settings.archiveInf
            archiveSearch()
        Catch ex As Exception 'Catch any OS generated exceptions.
            MessageBox.Show("Error: " & ControlChars.NewLine & ex.Message)
        End Try
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' A selected row is required even to cancel; the list is disabled while editing, so the
    ''' selection stays in place. Only the description box is unlocked, matching Save's UPDATE,
    ''' which changes nothing else.
    ''' </summary>
    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If archDB.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an archive database entry to edit.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If ButtonEdit.Text = "&Edit" Then
            ButtonEdit.AccessibleName = "Press space bar to cancel editing the archive database entry."
            PreviousDesc = Trim(txtArcDesc.Text)
            ButtonSave.Visible = True
            txtArcDesc.ReadOnly = False
            archDB.Enabled = False
            txtArcDesc.Select()
            ButtonEdit.Text = "&Cancel"
            ButtonActive.Enabled = False
            ButtonNew.Enabled = False
            ButtonDelete.Enabled = False
            ButtonClose.Enabled = False
            CurrentMode = "EDIT"
        ElseIf ButtonEdit.Text = "&Cancel" Then
            ButtonEdit.AccessibleName = "Press space bar to edit the currently selected archive database entry."
            ButtonSave.Visible = False
            ' Cancelling restores the trimmed copy, so leading or trailing spaces in the original
            ' description are not brought back.
            txtArcDesc.Text = PreviousDesc
            txtArcDesc.ReadOnly = True
            dataLocationButton.Enabled = False
            archDB.Enabled = True
            archDB.Select()
            ButtonEdit.Text = "&Edit"
            ButtonActive.Enabled = True
            ButtonNew.Enabled = True
            ButtonDelete.Enabled = True
            ButtonClose.Enabled = True
            CurrentMode = "SELECT"
        End If
    End Sub
End Class
