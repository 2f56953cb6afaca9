' Sets the data directory, which must hold both IRF.MDB and IRFTRACK.MDB, and stores it in
' My.Settings.DataPath. Save checks the typed path and restarts the application only when both
' files are there. Search walks a directory tree for the two files. When exactly one folder holds
' both files, it is filled in directly. Otherwise the folders of all matches go to
' frmIrfpathPicker, and the choice comes back through the same DataPath setting. Cancel ends the
' whole program after a confirmation.
Imports System.IO
Public Class frmPathPick


    ''' <summary>
    ''' Setting the text raises TextChanged, so the Save button's enabled state follows the loaded
    ''' path.
    ''' </summary>
    Private Sub frmPathPick_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'load the current datadirectory if any
        Me.DataLocationTxt.Text = My.Settings.DataPath

    End Sub

    ''' <summary>
    ''' Save needs a path ending in a backslash so file names can be appended, e.g. "C:\Data"
    ''' becomes "C:\Data\" and the check looks for "C:\Data\IRF.MDB".
    ''' </summary>
    Private Sub prefSaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prefSaveButton.Click
        ' Substring(Length - 1) on empty text would throw; this relies on TextChanged keeping Save
        ' disabled while the box is empty.
        If DataLocationTxt.Text.Substring(DataLocationTxt.Text.Length - 1, 1) <> "\" Then
            DataLocationTxt.Text += "\"
        End If
        If File.Exists(DataLocationTxt.Text & "IRF.MDB") And File.Exists(DataLocationTxt.Text & "IRFTRACK.MDB") Then
            ' The setting is saved before Application.Restart, because anything not persisted is
            ' lost when the process relaunches.
            My.Settings.DataPath = DataLocationTxt.Text
            My.Settings.Save()
            Application.Restart()
        ElseIf File.Exists(DataLocationTxt.Text & "IRFTRACK.MDB") Then
            MessageBox.Show("IRF.MDB not found in directory: " & DataLocationTxt.Text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf File.Exists(DataLocationTxt.Text & "IRF.MDB") Then
            MessageBox.Show("IRFTRACK.MDB not found in directory: " & DataLocationTxt.Text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("Neither IRF.MDB nor IRFTRACK.MDB were found in directory: " & DataLocationTxt.Text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub prefCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prefCancelButton.Click
        ' End stops the process at once without closing the forms normally; answering No keeps the
        ' dialog open.
        If MessageBox.Show("If you cancel this, the program will terminate.  Are you sure you would like to cancel?", "Cancel?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = MsgBoxResult.Yes Then
            End
        Else
            ' Returns focus to the path box so the user can correct it.
            Me.DataLocationTxt.Select()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error from here on skips to the next statement instead of aborting the
        ' search.
        On Error Resume Next
        'verify info in the text box
        If Trim(Me.DataLocationTxt.Text) = Nothing Then
            Exit Sub
            'make sure there's a \ at the end
        ElseIf Me.DataLocationTxt.Text.Substring(Me.DataLocationTxt.Text.Length - 1, 1) <> "\" Then
            Me.DataLocationTxt.Text += "\"
        End If
        ' A search needs an existing start directory; declining the browser or cancelling it ends
        ' the search.
        If Not System.IO.Directory.Exists(Me.DataLocationTxt.Text) Then
            If MessageBox.Show("FENTAVEL can attempt to search for the database, but you must specify a valid directory you would like FENTAVEL to search.  Would you like to open a folder browser?", "Invalid path", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                Dim _FileFolderBrowser As New FolderBrowserDialog
                With _FileFolderBrowser
                    .RootFolder = Environment.SpecialFolder.Desktop
                    If System.IO.Directory.Exists(Me.DataLocationTxt.Text) Then 'in case the user has any input, go with this.
                        .SelectedPath = Me.DataLocationTxt.Text
                    Else
                        .SelectedPath = My.Settings.DataPath
                    End If
                    .Description = "Select the main database directory."
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Me.DataLocationTxt.Text = _FileFolderBrowser.SelectedPath
                    Else
                        Exit Sub
                    End If
                End With
            Else
                Exit Sub
            End If
        End If
        ' The folder browser returns paths without a trailing backslash, so it is added again
        ' before the root comparison.
        If Me.DataLocationTxt.Text.Substring(Me.DataLocationTxt.Text.Length - 1, 1) <> "\" Then
            Me.DataLocationTxt.Text += "\"
        End If
        If MessageBox.Show("FENTAVEL will attempt to find the files it needs in the directory specified by the user. This could take several minutes. Continue?", "File Search", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = MsgBoxResult.Yes Then
            Dim _MDBDirectorieslst As New ArrayList
            Dim _StrPathName As String = Me.DataLocationTxt.Text

            Dim _mdbFoundLst As New ArrayList
            Dim _mdbNestedFoldersLst As New ArrayList

            Dim _mdbFolder As String
            Dim i As Integer
            Dim j As Integer
            ' A drive root such as "C:\" equals its own root. Its top-level folders are searched
            ' one at a time, and files lying directly in the root are not included. Any other path
            ' goes through the recursive AddMdbFiles.
            If Me.DataLocationTxt.Text = System.IO.Directory.GetDirectoryRoot(_StrPathName).ToString Then
                For Each _mdbFolder In System.IO.Directory.GetDirectories(_StrPathName)
                    _mdbNestedFoldersLst.Add(_mdbFolder)
                Next

            Else
                AddMdbFiles(_StrPathName, _MDBDirectorieslst)

            End If

            'add the stuff from inside the directories to the main ArrayList
            If _mdbNestedFoldersLst.Count > 0 Then
                For i = 0 To _mdbNestedFoldersLst.Count - 1
                    ' With AllDirectories, one denied subfolder makes GetFiles fail for that whole
                    ' top-level folder; under Resume Next only that AddRange is skipped.
                    _MDBDirectorieslst.AddRange(System.IO.Directory.GetFiles(_mdbNestedFoldersLst.Item(i).ToString, "*.MDB", System.IO.SearchOption.AllDirectories))
                Next

            End If
            Dim _currFileStr As String = Nothing
            For j = 0 To _MDBDirectorieslst.Count - 1
                ' Matching uses upper-case names, so "irf.mdb" and "IRF.MDB" both count.
                If Path.GetFileName(_MDBDirectorieslst.Item(j).ToString).ToUpperInvariant() = "IRF.MDB" Or Path.GetFileName(_MDBDirectorieslst.Item(j).ToString).ToUpperInvariant() = "IRFTRACK.MDB" Then
                    _mdbFoundLst.Add(_MDBDirectorieslst.Item(j).ToString)
                End If
            Next

            If _mdbFoundLst.Count = 0 Then
                MessageBox.Show("Files not found.  Please specify another location, or contact your system administrator.", "File not found.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' Exactly two matches in one folder are taken as the pair, and that folder is used.
                If _mdbFoundLst.Count = 2 AndAlso Path.GetDirectoryName(_mdbFoundLst.Item(0).ToString) = Path.GetDirectoryName(_mdbFoundLst.Item(1).ToString) Then 'found the mdbs
                    MessageBox.Show("Both files were found.  The directory has automatically been entered into your location field.", "One File Found.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    _currFileStr = _mdbFoundLst.Item(0).ToString
                    Me.DataLocationTxt.Text = Path.GetDirectoryName(_currFileStr)
                ElseIf _mdbFoundLst.Count = 1 Then
                    MessageBox.Show("Only one of the required files was found: " & _mdbFoundLst.Item(0).ToString, "One File Found.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf _mdbFoundLst.Count > 1 Then
                    Dim x As Integer
                    Dim _tmpStr As String
                    For x = 0 To _mdbFoundLst.Count - 1
                        _tmpStr = Path.GetDirectoryName(_mdbFoundLst(x).ToString)
                        If _tmpStr.Substring(_tmpStr.Length - 1, 1) <> "\" Then
                            _tmpStr += "\"
                        End If
                        frmIrfpathPicker.ListBox1.Items.Add(_tmpStr)
                    Next
                    frmIrfpathPicker.Text = _mdbFoundLst.Count & " file(s) were found.  Please select which directory you wish to use..."
                    frmIrfpathPicker.ShowDialog()
                    ' The picker reports back only through DataPath, so cancelling there puts the
                    ' previously saved path back in the box.
                    Me.DataLocationTxt.Text = My.Settings.DataPath
                    ' Disposing the default instance means a later search gets a fresh form
                    ' instead of adding to the old list.
                    frmIrfpathPicker.Dispose()
                End If
                ' GetDirectoryName drops the trailing backslash, so it is restored for Save.
                If Me.DataLocationTxt.Text.Substring(Me.DataLocationTxt.Text.Length - 1, 1) <> "\" Then
                    Me.DataLocationTxt.Text += "\"
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Cancelling the browser leaves the text unchanged; the trailing backslash is added later by
    ''' Save or Search.
    ''' </summary>
    Private Sub dataLocationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dataLocationButton.Click

        Dim _FileFolderBrowser As New FolderBrowserDialog

        With _FileFolderBrowser
            .RootFolder = Environment.SpecialFolder.Desktop
            If System.IO.Directory.Exists(Me.DataLocationTxt.Text) Then
                .SelectedPath = Me.DataLocationTxt.Text
            Else
                .SelectedPath = My.Settings.DataPath
            End If
            .Description = "Select the main database directory."
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.DataLocationTxt.Text = _FileFolderBrowser.SelectedPath
            End If
        End With



    End Sub

    Private Sub DataLocationTxt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataLocationTxt.TextChanged
        ' Text of only spaces still enables Save; only empty text disables it.
        If DataLocationTxt.Text = Nothing Then
            prefSaveButton.Enabled = False
        Else
            prefSaveButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Collects every *.MDB path under folder, depth first. A folder whose files or subfolders
    ''' cannot be listed because access is denied is skipped silently. Other exceptions reach the
    ''' caller, where Resume Next applies.
    ''' </summary>
    Private Sub AddMdbFiles(ByVal folder As String, ByVal found As ArrayList)
        Try
            found.AddRange(Directory.GetFiles(folder, "*.MDB"))
        Catch ex As UnauthorizedAccessException
        End Try
        ' Starts empty so the loop does nothing when listing subfolders fails.
        Dim _subFolders As String() = New String() {}
        Try
            _subFolders = Directory.GetDirectories(folder)
        Catch ex As UnauthorizedAccessException
        End Try
        For Each _subFolder As String In _subFolders
            AddMdbFiles(_subFolder, found)
        Next
    End Sub
End Class
