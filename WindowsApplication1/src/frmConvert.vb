' Repairs and compacts a Jet database the user picks. The browse button fills the path box. The
' repair button checks the file's format with accessVersion, then uses Parse_Dir to name a
' temporary "new_" copy beside the file and compacts into that copy with JRO. On success the
' original is kept as a ".old" backup and is replaced by the compacted file. The text box is the
' only state the handlers share.
Imports System.IO
Imports System.Text.RegularExpressions
Imports JRO 'add reference to Miscrosoft Jet and Replication Objects 2.1

Public Class frmConvert

    ''' <summary>
    ''' The whole repair runs in one Try block, so a failure in version detection, compaction or
    ''' file copying ends in an error dialog instead of an unhandled exception.
    ''' </summary>
    Private Sub btnRepairCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepairCompact.Click
        Dim DAO_ver As String
        Dim dbs As JetEngine
        Dim NewDB As String
        Dim fileName As String
        Dim locstr As String

        ' A blank or whitespace-only path stops here, before anything touches the disk.
        If Trim(txtSourceLocation.Text) = Nothing Then
            MessageBox.Show("Please specify the database to repair and compact.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        Try


            dbs = New JetEngineClass
            fileName = Nothing
            ' Example: "C:\data\db.mdb" gives locstr "C:\data\" and fileName "db.mdb", so NewDB is
            ' "C:\data\new_db.mdb".
            locstr = Parse_Dir(Trim(txtSourceLocation.Text), fileName)
            NewDB = locstr & "new_" & fileName

            ' accessVersion reads the file again on each call. A result of 0 marks an .accdb name,
            ' which is refused outright.
            If accessVersion(txtSourceLocation.Text) = 0 Then
                MessageBox.Show("This utility does not work with Access databases from 2007 or above.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Any result other than 5 asks for confirmation, because the compaction below rewrites
            ' the file with Engine Type=5.
            If Not accessVersion(txtSourceLocation.Text) = 5 Then
                If MessageBox.Show("The version of the Access database is not 2000/2002/2003.  This utility will convert the selected Access database to a 2000 version.  If you do not have Access 2000 or above on this machine, you will no longer be able to edit the database using the version of Access currently installed on your machine; however, HAVEN will still be able to use it. Would you like to continue?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            DAO_ver = accessVersion(txtSourceLocation.Text).ToString

            'The next two lines are for the compacting part of the code
            If File.Exists(NewDB) Then
                My.Computer.FileSystem.DeleteFile(NewDB)
            End If

            ' The source string carries no engine type, while the destination forces Engine
            ' Type=5, whatever version the source was.
            dbs.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + txtSourceLocation.Text, "Provider=Microsoft.Jet.OLEDB.4.0;Engine Type=5;Data Source=" + NewDB)

            ' The original is touched only if the compacted file exists. It is first backed up as
            ' ".old", overwriting any older backup, then overwritten by the new file, and the
            ' temporary copy is deleted.
            If File.Exists(NewDB) Then
                My.Computer.FileSystem.CopyFile(Trim(txtSourceLocation.Text), Trim(txtSourceLocation.Text) & ".old", True)
                My.Computer.FileSystem.CopyFile(NewDB, Trim(txtSourceLocation.Text), True)
                My.Computer.FileSystem.DeleteFile(NewDB)

                MessageBox.Show(Trim(txtSourceLocation.Text) & " was repaired and compacted successfully", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred:" & vbNewLine & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Exit Sub
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only .mdb files are offered here, but a path typed by hand can still name any file.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSourceBrs.Click
        Dim OpenFileDialog1 As New OpenFileDialog

        With OpenFileDialog1
            .Filter = "Access Database Files (*.mdb)|*.mdb"
            .Title = "Find an access database."

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtSourceLocation.Text = .FileName
            End If
        End With
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Classifies by name, then by header. An extension of accdb gives 0. Otherwise, if the path
    ''' contains "MDB" in any case, the first 24 characters are read and tested in order: character
    ''' 1 equal to Chr(1) gives 3, character 21 equal to Chr(0) gives 4, Chr(1) gives 5, and
    ''' anything else gives 6.
    ''' </summary>
    Private Function accessVersion(ByVal fileStr As String) As Integer
        Dim fn As String
        Dim fs As FileStream
        Dim br As BinaryReader         ' reader for the file
        Dim bin As Object              ' data returned from the read

        fn = Path.GetFileName(fileStr)

        ' Takes the text after the first dot of the file name, so "a.b.accdb" is compared as "b".
        If UCase(Split(fn, ".")(1)) = UCase("accdb") Then
            Return 0
        ElseIf Regex.Match(fileStr, "MDB", RegexOptions.IgnoreCase).Success Then
            ' open the filestream
            fs = New FileStream(fileStr, FileMode.Open, FileAccess.Read)
            ' create the binary reader
            br = New BinaryReader(fs)
            ' read the first 24 characters of the file header
            bin = br.ReadChars(24)
            ' close the reader and 
            br.Close()
            ' stream objects
            fs.Close()
            If "" & CChar(Chr(1)) = Mid(bin, 1, 1) Then
                Return 3
            ElseIf "" & CChar(Chr(0)) = Mid(bin, 21, 1) Then
                Return 4
            ElseIf "" & CChar(Chr(1)) = Mid(bin, 21, 1) Then
                Return 5
            Else
                Return 6
            End If
        Else
        End If


    End Function

    ''' <summary>
    ''' Returns the directory part of a path, including its trailing separator, and passes the file
    ''' name back through outfile.
    ''' </summary>
    Private Function Parse_Dir(ByVal locstr As String, ByRef outfile As String) As String
        Dim indx As Integer
        Dim ch As String
        Dim holdindx As Integer


        'ignore any error at this point
        On Error GoTo L0
        Parse_Dir = locstr
        outfile = "nofile"
        holdindx = 0
        ' Keeps the position of the last backslash or forward slash; for "C:\data\db.mdb" that is
        ' 8.
        For indx = 1 To Len(locstr)
            ch = Mid(locstr, indx, 1)
            If ch = "\" Or ch = "/" Then
                holdindx = indx
            ElseIf ch = Space(1) Then
            End If
        Next indx
        'filename only
        If holdindx = 0 Then
            Parse_Dir = Nothing
            outfile = locstr
            Cursor.Current = Cursors.Default
            Exit Function
        End If
        ' A path ending in a separator leaves outfile as "nofile".
        If holdindx < Len(locstr) Then
            outfile = Mid(locstr, holdindx + 1, Len(locstr))
        End If
        'directory
        Parse_Dir = Mid(locstr, 1, holdindx)
        Cursor.Current = Cursors.Default
        Exit Function
' On an error, the function returns whatever the directory and outfile held at that point, which
' starts as the whole input and "nofile".
L0:
        'do nothing on erroor here
        Exit Function

    End Function

End Class
