' Converts an Access database by compacting a chosen source .mdb file into a new .MDB file through
' the JRO Jet engine. Two browse buttons fill the source path and target folder text boxes, and
' the target name box filters keystrokes as they are typed. The convert button checks all three
' fields, builds the target path from them and runs the compaction. On success the fields are
' cleared for the next file. On an exception the full exception text is shown and the fields keep
' their values.
Option Strict Off
Option Explicit On
Imports System.Management
Imports System.Text.RegularExpressions

Public Class frmConvert

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim jetEng As JRO.JetEngine

        'Validate the screen
        If Trim(txtSourceLocation.Text) = "" Or _
            Trim(txtTargetLocation.Text) = "" Or _
            Trim(txtTargetName.Text) = "" Then

            MessageBox.Show("One or more fields missing. Can not continue", _
                            "Error", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default

        Else

            Try
                'JRO Usage
                jetEng = New JRO.JetEngineClass()
                Dim targetFile As String = ""

                'Ensure the path ends with a back slash.
                If Not txtTargetLocation.Text.Substring(txtTargetLocation.Text.Length - 1, 1) = "\" Then
                    txtTargetLocation.Text += "\"
                End If

                'Trim the target name of any dots
                txtTargetName.Text = Replace(txtTargetName.Text, ".", "")


                'Build the full path of the new database
                targetFile = txtTargetLocation.Text + txtTargetName.Text + ".MDB"

                ' The source is compacted into a separate target file. The target connection
                ' string adds an Engine Type setting, which sets the format of the new file.
                jetEng.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txtSourceLocation.Text, _
                                    "Provider=Microsoft.Jet.OLEDB.4.0;Engine Type=3;Data Source=" & targetFile)

                'Verify that the file exists
                If System.IO.File.Exists(targetFile) Then
                    'Success.

                    MessageBox.Show("Success.  File has been converted and saved to: " + vbNewLine + targetFile, "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    'reset form
                    txtSourceLocation.Text = ""
                    txtTargetLocation.Text = ""
                    txtTargetName.Text = ""
                End If

            Catch ex As Exception
                MessageBox.Show("An error occured:" + vbNewLine + ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The cursor is reset here because Exit Sub skips the reset after the Try block.
                Cursor.Current = Cursors.Default

                Exit Sub
            End Try

            'Reset Cursor
            Cursor.Current = Cursors.Default

        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSourceBrs.Click
        '//Find the database to be converted

        Dim dlgDir As New OpenFileDialog

        With dlgDir
            .Filter = "Access Database Files (*.mdb)|*.mdb"
            .Title = "Find an access database."
            ' Only an OK result replaces the source path, so cancelling keeps the previous entry.
            If (.ShowDialog = Windows.Forms.DialogResult.OK) Then
                txtSourceLocation.Text = .FileName
            End If
        End With

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub txtTargetName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTargetName.KeyPress

        ' Setting Handled to True discards the keystroke, so any key for which regex returns True
        ' never reaches the box.
        e.Handled = regex(CStr(e.KeyChar), reg_alphaNumeric)

    End Sub

    Private Sub btnLocationBrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocationBrs.Click

        '//Find the target directory where the converted database will go.

        Dim dlgDir As New FolderBrowserDialog

        With dlgDir
            .RootFolder = Environment.SpecialFolder.Desktop
            ' The dialog opens at the current target folder if it exists, otherwise at the
            ' DataPath setting.
            If System.IO.Directory.Exists(txtTargetLocation.Text) Then
                .SelectedPath = txtTargetLocation.Text
            Else
                .SelectedPath = My.Settings.DataPath
            End If
            .Description = "Select the database to convert."
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtTargetLocation.Text = .SelectedPath
            End If
        End With

    End Sub

    Private Sub frmConvert_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 1)
    End Sub

    Private Sub frmConvert_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
