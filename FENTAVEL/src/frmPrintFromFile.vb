' Lets the user choose a text file and walk through it line by line, offering to print each body
' record it finds. The first two characters of each line pick the record type. For a body record,
' the correction-number and 5A fields are cut out using start and end positions from IRFPAI_vars,
' and the user is asked Yes, No or Cancel. Yes passes the whole line to Print_IRFPAI. Cancel ends
' the walk at once, and reaching the end of the file shows a completion message. The saved setting
' locationPrintFromFile fills the textbox on load and sets the browse dialog's starting folder.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Public Class frmPrintFromFile

    ' Sets the default font info and font color to use Widows based one.
    Dim fontInfo As New Font("Arial", 10)
    Dim color = System.Drawing.Brushes.Black
    Dim txt As String

    'allows user to browse for an xml file on C drive.  After user has found , displays selected file in textbox
    Private Sub browseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browseButton.Click
        Dim openFileDialog1 As New OpenFileDialog()

        With openFileDialog1
            .Filter = "All (*.*)|*.*"
            .Title = "Find a file to print."
            ' If reading the saved location throws, the dialog starts in the application's startup
            ' folder instead.
            Try
                .InitialDirectory = My.MySettings.Default.locationPrintFromFile
            Catch ex As Exception
                .InitialDirectory = Application.StartupPath
            End Try

            If (.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                txtSourceLocation.Text = .FileName
            Else
                ' Cancelling the dialog clears the path, so a later Print click fails the
                ' File.Exists check.
                txtSourceLocation.Text = Nothing
            End If
        End With
        openFileDialog1 = Nothing

    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Close()
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click
        ' Any runtime error, such as a read failure or an exception from Print_IRFPAI, jumps to
        ' lDone. That path closes the stream, re-enables the buttons and shows the error
        ' message.
        On Error GoTo lDone

        Dim response As Integer
        Dim exitloop As Boolean
        exitloop = False
        ' An empty or missing path stops here, before any button is disabled or any stream is
        ' opened.
        If Not File.Exists(txtSourceLocation.Text) Then
            MessageBox.Show(
                "The file selected for printing does not exist.", _
                "Error", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' All three buttons stay disabled while the stream is open. They are re-enabled on both
        ' the normal exit and the error exit.
        browseButton.Enabled = False
        ButtonPrint.Enabled = False
        ButtonClose.Enabled = False

        ' On the error path, strm is still Nothing if the failure came before the reader was
        ' created, which is why lDone checks it before closing.
        Dim strm As IO.StreamReader
        Dim expr As String
        Dim strExpr As String
        Dim ItemsProcessed As Integer

        strm = New IO.StreamReader(txtSourceLocation.Text)
        expr = Nothing
        strExpr = Nothing

        ItemsProcessed = 0
        ' With an empty file the loop never runs, and only the end-of-file message is shown.
        While strm.EndOfStream = False
            ' The counter goes up for every line read, whatever its type, so it gives the 1-based
            ' line number shown in the prompt.
            ItemsProcessed += 1
            expr = strm.ReadLine
            Select Case Mid(expr, 1, 2)
                Case IRFPAIBODY
                    ' Each field is taken with Mid(expr, startpos, endpos - startpos + 1), so
                    ' startpos 10 and endpos 11 take the two characters at positions 10 and 11. A
                    ' correction number of "00" gives "Original"; any other value gives
                    ' "Modification".
                    strExpr = IIf(Mid(expr, IRFPAI_vars("CORRECTION_NUM").startpos, IRFPAI_vars("CORRECTION_NUM").endpos - IRFPAI_vars("CORRECTION_NUM").startpos + 1) = "00", "Original", "Modification") & " assessment for " & _
                              Mid(expr, IRFPAI_vars("5A").startpos, IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos + 1)
                    response = MessageBox.Show("Print the " & Trim(strExpr) & " at line " & Trim(Str(ItemsProcessed)) & "?", "FENTAVEL Print From File", MessageBoxButtons.YesNoCancel)

                    ' MessageBox.Show returns a DialogResult. The MsgBoxResult members compared
                    ' here share its numeric values for Yes, No and Cancel.
                    Select Case response
                        Case MsgBoxResult.Cancel
                            ' The comp508 setting chooses the longer message, which names each
                            ' button the user can use next.
                            If My.MySettings.Default.comp508 Then
                                MessageBox.Show(
                                    "The print from file process has been cancelled.  Select another file to print by using the Browse button, or print from the currently selected file by using the Print button, or return to the FENTAVEL Management screen by using the Close button.", _
                                    "FENTAVEL Print From File", _
                                    MessageBoxButtons.OK)
                            Else
                                MessageBox.Show(
                                    "The print from file process has been cancelled.", _
                                    "FENTAVEL Print From File", _
                                    MessageBoxButtons.OK)
                            End If
                            exitloop = True
                            ' exitloop is set to True first so that the end-of-file message is
                            ' skipped after the jump. The stream is still closed and the buttons
                            ' restored.
                            GoTo lBreakOut

                        Case MsgBoxResult.Yes
                            ' Print item.
                            Print_IRFPAI(expr, Nothing, True, True, My.MySettings.Default.adobeLocation, False, CType(My.MySettings.Default.silentPrinting, Boolean), QualifyPath(My.MySettings.Default.DataPath) & "Temp\")

                        Case MsgBoxResult.No
                            ' Do nothing.

                    End Select

                ' Header, trailer and inactivation lines only set a description and never prompt
                ' for printing. Any other line type falls through with no action.
                Case IRFPAIHEADER
                    strExpr = "Header"
                Case IRFPAITRAILER
                    strExpr = "Trailer"
                Case IRFPAIINACTIVATION
                    strExpr = "Inactivation request for patient " & _
                              Mid(expr, IRFPAI_vars("5A").startpos, IRFPAI_vars("5A").endpos - IRFPAI_vars("5A").startpos + 1)
                Case Else
            End Select

        End While

lBreakOut:
        If exitloop = False Then
            If My.MySettings.Default.comp508 Then
                MessageBox.Show(
                    "The end of the file has been reached.  Processing complete.  Select another file to print by using the Browse button, or print from the currently selected file by using the Print button, or return to the FENTAVEL Management screen by using the Close button.", _
                    "FENTAVEL Print From File", _
                    MessageBoxButtons.OK)
            Else
                MessageBox.Show(
                    "The end of the file has been reached.  Processing complete.", _
                    "FENTAVEL Print From File", _
                    MessageBoxButtons.OK)
            End If
        End If

        strm.Close()
        Me.browseButton.Enabled = True
        Me.ButtonPrint.Enabled = True
        Me.ButtonClose.Enabled = True
        ' The cursor is reset only on this normal exit path.
        Cursor.Current = Cursors.Default
        Exit Sub

lDone:
        If strm IsNot Nothing Then
            strm.Close()
        End If
        ' Err.Description holds the message of whatever runtime error caused the jump to lDone.
        MessageBox.Show(
            "Printing from the file stopped because of an error: " & Err.Description, _
            "Error", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        Me.browseButton.Enabled = True
        Me.ButtonPrint.Enabled = True
        Me.ButtonClose.Enabled = True
    End Sub

    Private Sub frmPrintFromFile_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' Fires whenever the shortcut or F1 is clicked.
        GetGeneralHelp(Me.Handle.ToInt32, 104)
    End Sub

    'sets textbox to last known file
    Private Sub frmPrintFromFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Prefills the path, so the user can press Print without browsing again.
        Me.txtSourceLocation.Text = My.MySettings.Default.locationPrintFromFile
    End Sub

End Class
