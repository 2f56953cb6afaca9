''' <summary>
''' A modal dialog that lists errors and warnings, shows the name of the selected entry, and prints
''' the whole list. ShowWarnings selects the first entry and opens the dialog. Each selection change
''' records that entry's formobjectname. When the dialog closes, ShowWarnings passes the recorded
''' value back through its ByRef argument. The Print button copies the list into RichTextBox1, and
''' the PrintPage handler prints it page by page, using field h to remember how far it has got.
''' </summary>
Public Class frmDiag
    Inherits System.Windows.Forms.Form

    Public IsImport As Boolean = False
    Dim locSelectedObject As String

    'Calls the main context sensitive help method with the current forms handle to display the correct help topic.
    Private Sub frmDiag_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 1)
    End Sub

    'Shows the warnings screen. selected object keeps track of which control on the current
    'form needs to receive the focus on return to it.
    Public Sub ShowWarnings(ByRef SelectedObject As String)
        ' If the list is empty, the dialog is not shown and SelectedObject keeps its value.
        If lstWarnings.Items.Count > 0 Then
            ' Selecting index 0 raises SelectedIndexChanged, so locSelectedObject is set even if
            ' the user never clicks an entry.
            lstWarnings.SetSelected(0, True)
            Me.ShowDialog()
            SelectedObject = locSelectedObject
        End If
    End Sub

    ''' <summary>
    ''' Character offset into RichTextBox1.Text of the first unprinted character, kept between
    ''' PrintPage calls.
    ''' </summary>
    Dim h As Integer
    Private Sub pdoc_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        Dim aFont As New Font(RichTextBox1.Font.Name, RichTextBox1.Font.Size, RichTextBox1.Font.Style)
        Dim nDots, nChars, PrintTextHeight, PrintTextWidth, iPagePrintHeight, iPagePrintWidth, iLeftMargin, iTopMargin As Integer
        With MyPrintDocument.DefaultPageSettings
            PrintTextHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            PrintTextWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            iLeftMargin = .Margins.Left
            iTopMargin = .Margins.Top
        End With
        ' Swaps the text-area height and width when the page is printed in landscape.
        If MyPrintDocument.DefaultPageSettings.Landscape Then
            Dim t As Integer = PrintTextHeight
            PrintTextHeight = PrintTextWidth
            PrintTextWidth = t
        End If
        iPagePrintHeight = PrintTextHeight / aFont.Height
        Dim RectPrint As New RectangleF(iLeftMargin, iTopMargin, PrintTextWidth, PrintTextHeight)
        Dim Fmt As New StringFormat(StringFormatFlags.LineLimit)

        ' Mid is 1-based, so h + 1 starts at the first unprinted character. With LineLimit, nChars
        ' gets the number of characters that fit in whole lines. For example, with 5000 characters
        ' and 2000 fitting per page, h becomes 2000 and the next page starts at character 2001.
        e.Graphics.MeasureString(Mid(RichTextBox1.Text, h + 1), aFont, New SizeF(PrintTextWidth, PrintTextHeight), Fmt, nChars, nDots)
        e.Graphics.DrawString(Mid(RichTextBox1.Text, h + 1), aFont, Brushes.Black, RectPrint, Fmt)
        h += nChars
        If h < RichTextBox1.Text.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' Resetting h lets a later print job start from the beginning.
            h = 0
        End If
        Fmt.Dispose()
        aFont.Dispose()
    End Sub

    'PRINT THE LIST OF ERRORS AND WARNINGS
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any error is shown in a message box, and Resume Next continues with the statement after
        ' the one that failed.
        On Error GoTo PrintErrorHandler
        Dim s As String = "Error/Warning list" & vbCrLf & vbCrLf
        Dim i As Integer

        For i = 0 To lstWarnings.Items.Count - 1
            s = s & RTrim(lstWarnings.Items.Item(i).ToString) & vbCrLf
        Next
        Me.RichTextBox1.Text = s
        MyPrintDialog.Document = MyPrintDocument
        If MyPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            MyPrintDocument.Print()
        End If
        Exit Sub
PrintErrorHandler:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub OK_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub lstWarnings_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstWarnings.SelectedIndexChanged
        ' Items are read through late binding, so each list item must expose formobjectname and
        ' name members.
        locSelectedObject = lstWarnings.SelectedItem.formobjectname
        txtError.Text = lstWarnings.SelectedItem.name
    End Sub
End Class
