''' <summary>
''' Shows a modal list of messages taken from a collection whose first item is a heading and whose
''' later items are listed one per row, with list index i always mapping to collection item i + 2.
''' LoadForm fills the controls, shows the dialog and, after it closes, reads back the flags that
''' the button and closing handlers set. The selection handler shows the chosen item's details and
''' enables the go-to button, which records the chosen item for the caller. The print button builds
''' a plain-text report in RichTextBox1, and the PrintPage handler splits that text across pages.
''' </summary>
Public Class frmmessage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' pubcancel starts True in LoadForm and only the OK and go-to buttons clear it, so closing the
    ''' window any other way counts as a cancel; puberrors_exist records whether any listed item has
    ''' type "ERROR".
    ''' </summary>
    Dim pubgoto, pubcancel, puberrors_exist As Boolean
    Dim pubstatus, pubapppath, pubscreen_title, pubhelpfile, pubdictconn As String
    ''' <summary>
    ''' Holds a collection index (list index + 2), not a list index; -1 means the go-to button was
    ''' not used.
    ''' </summary>
    Dim last_item_selected As Integer
	''' <summary>
	''' Kept so the handlers can read the same items that LoadForm listed.
	''' </summary>
	Dim puberrorcollection As Collection


    ''' <summary>
    ''' Returns True on cancel; otherwise returns False and sets status. Goto_screen, goto_item and
    ''' gotoflag are written only when the go-to button closed the form, and that item's
    ''' last_error_selected is set to True.
    ''' </summary>
    Public Function LoadForm(ByRef errorcollection As Collection, ByRef errors_exist As Boolean, ByRef status As String, ByVal apppath As String, ByRef screen_title As String, ByVal helpfile As String, ByVal dictconn As String, ByVal title As String, ByRef goto_screen As String, ByRef goto_item As String, ByRef gotoflag As Boolean) _
        As Boolean
        Dim x As Integer
        If PublicDeclares.de_public.accessoptions.UsingSAPI = True Then
            _cmd_2.Enabled = False
        Else
            _cmd_2.Enabled = True
        End If
        puberrorcollection = errorcollection
        puberrors_exist = False
        ' With one item or none, only the heading logic is skipped and the list stays empty, so no
        ' item can be selected.
        If errorcollection.Count > 1 Then
            Label2.Text = errorcollection(1).errorstring & " " & errorcollection(1).description
            For x = 2 To errorcollection.Count
                ListBox1.Items.Add(errorcollection(x).errorstring & " " & errorcollection(x).description)
                ' Only rows from item 2 onward count, so an "ERROR" type on the heading item does
                ' not make the status "I".
                If errorcollection(x).type = "ERROR" Then
                    puberrors_exist = True
                End If
            Next x
            ' Selecting the first row raises SelectedIndexChanged, which fills TextBox1 and sets
            ' Button1 before the form is shown.
            ListBox1.SetSelected(0, True)
        End If
        pubapppath = apppath
        pubscreen_title = screen_title
        pubhelpfile = helpfile
        pubdictconn = dictconn
        pubcancel = True
        Me.Text = title
        CenterForm(Me)

        last_item_selected = -1
        ' Blocks until a button handler or the window closes the form; the Closing handler runs
        ' before this returns.
        Me.ShowDialog()
        If last_item_selected <> -1 Then
            errorcollection.Item(last_item_selected).last_error_selected = True
            goto_screen = errorcollection.Item(last_item_selected).id
            goto_item = errorcollection.Item(last_item_selected).fieldname
            gotoflag = pubgoto
        End If
        ' Status is copied only for a non-cancel close, even though Closing always sets pubstatus.
        If pubcancel = True Then
            LoadForm = True
        Else
            LoadForm = False
            status = pubstatus
        End If
    End Function

    Private Sub frmmessage_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' Passes the window handle and a fixed help topic to the shared help routine.
        GetGeneralHelp(Me.Handle.ToInt32, 91)
    End Sub

    Private Sub frmmessage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Hand)
        ' The details box is reachable with Tab only when the speech option is off.
        If basModuleShare.AccessOptions.UsingSAPI = False Then
            Me.TextBox1.TabStop = True
        Else
            Me.TextBox1.TabStop = False
        End If
    End Sub

    Private Sub frmmessage_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' "I" if any listed item is of type "ERROR", otherwise "C"; LoadForm passes this on only
        ' when the form was not cancelled.
        If puberrors_exist = True Then
            pubstatus = "I"
        Else
            pubstatus = "C"
        End If
    End Sub


    Private Sub _cmd_2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmd_2.Click

        ' Any failure while building the text or printing resets the cursor and shows the error
        ' message.
        On Error GoTo cmdError_Click_Error

        Dim x As Integer

        RichTextBox1.Text = "Errors for " & Me.Label2.Text & vbCrLf & vbCrLf
        ' Walks the rows in list order, reading item x + 2 so the heading item is not repeated;
        ' the layout matches the details that SelectedIndexChanged builds.
        For x = 0 To Me.ListBox1.Items.Count - 1
            RichTextBox1.Text = RichTextBox1.Text & Trim$(puberrorcollection.Item(x + 2).errorstring) & vbCrLf
            If puberrorcollection.Item(x + 2).type <> Nothing Then
                RichTextBox1.Text = RichTextBox1.Text & Trim$(puberrorcollection.Item(x + 2).description) & vbCrLf
                RichTextBox1.Text = RichTextBox1.Text & Trim$(puberrorcollection.Item(x + 2).screentitle) & vbCrLf
            End If
            RichTextBox1.Text = RichTextBox1.Text & vbCrLf & vbCrLf
        Next x

        ' With the speech option on, printing goes straight to the default settings and is
        ' announced before and after; otherwise the user picks a printer and can cancel.
        If PublicDeclares.de_public.accessoptions.UsingSAPI = True Then
            PrintEx("Printing Started", "", 0, 0, 11, vbNullString)
            MyPrintDocument.Print()
            PrintEx("Printing Done", "", 0, 0, 11, vbNullString)

        Else
            MyPrintDialog.Document = MyPrintDocument

            If MyPrintDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                MyPrintDocument.Print()
            End If

        End If

        Exit Sub

cmdError_Click_Error:
        Cursor.Current = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, Me.Text)
    End Sub


    Private Sub _cmd_0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmd_0.Click
        pubcancel = False
        Me.Close()
    End Sub

    Private Sub _cmd_1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmd_1.Click
        pubcancel = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        pubcancel = False
        pubgoto = True
        ' Converts the list index to a collection index, for example row 0 becomes item 2, which
        ' LoadForm then reads after ShowDialog returns.
        last_item_selected = (ListBox1.SelectedIndex + 2)
        Me.Close()
    End Sub

    Private Sub ListBox1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox1.GotFocus
        SpeakItem(Nothing, eventSender, "Errors for " & Me.Label2.Text & ", current " & Me.TextBox1.Text)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim x As String

        x = Trim$(puberrorcollection.Item(ListBox1.SelectedIndex + 2).errorstring) & vbCrLf
        ' Description and screen title are added only when the item has a type.
        If puberrorcollection.Item(ListBox1.SelectedIndex + 2).type <> Nothing Then
            x = x & Trim$(puberrorcollection.Item(ListBox1.SelectedIndex + 2).description) & vbCrLf
            x = x & Trim$(puberrorcollection.Item(ListBox1.SelectedIndex + 2).screentitle) & vbCrLf
        End If

        x = x & vbCrLf

        TextBox1.Text = x
        ' Go-to is possible only for items that carry an id, because LoadForm hands that id back
        ' as the screen to open.
        If puberrorcollection.Item(ListBox1.SelectedIndex + 2).id = Nothing Then
            Button1.Enabled = False
        Else
            Button1.Enabled = True
        End If
        ' Speaks the new details so that users of the speech option hear each change of selection.
        SpeakItem(Nothing, eventSender, "current " & Me.TextBox1.Text)
    End Sub

    Private Sub _cmd_1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmd_1.GotFocus
        ' Each button announces its own caption when it gains focus.
        SpeakItem(Nothing, eventSender, eventSender.text)
    End Sub

    Private Sub _cmd_0_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmd_0.GotFocus
        SpeakItem(Nothing, eventSender, eventSender.text)
    End Sub

    Private Sub _cmd_2_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmd_2.GotFocus
        SpeakItem(Nothing, eventSender, eventSender.text)
    End Sub

    Private Sub Button1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.GotFocus
        SpeakItem(Nothing, eventSender, eventSender.text)
    End Sub


    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        ' Static, so the character offset carries over from one PrintPage call to the next within
        ' a print job.
        Static nPrintingStart As Integer

        ' This section sets the font style to the richTextBox font style. This allows for
        'proper displaying on the form as well as the printed page.
        ' Note:  This does not change the richTextBox at all, only the print out.
        Dim my_font As New System.Drawing.Font(RichTextBox1.Font.Name, RichTextBox1.Font.Size, RichTextBox1.Font.Style)

        ' Despite their names, sngTop ends up holding the printable height and sngBot the top
        ' margin.
        Dim chars, lines, sngLeft, sngRight, sngTop _
            , sngBot As Integer

        ' Read the print document's page settings.
        With MyPrintDocument.DefaultPageSettings
            ' get the printable height and width.
            sngTop = .PaperSize.Height - .Margins.Top _
                              - .Margins.Bottom
            sngRight = .PaperSize.Width - .Margins.Left _
                               - .Margins.Right
            ' get the left and top margins.
            sngLeft = .Margins.Left
            sngBot = .Margins.Top
        End With
        ' Reverse the values if the page orientation is Landscape.
        If MyPrintDocument.DefaultPageSettings.Landscape Then
            Dim swap As Integer
            swap = sngTop
            sngTop = sngRight
            sngRight = swap
        End If
        ' Determine how many lines of text can be printed per page.
        lines = CInt(sngTop / my_font.Height)
        ' create a rectangle which will contain the entire printable area of the page
        Dim rect_bounds As New RectangleF(sngLeft, sngBot, sngRight, sngTop)

        ' Create a new string format for that page.  Add the appropriate flags.
        Dim format As New StringFormat(StringFormatFlags.LineLimit)

        ' at this step we calculate how many lines will actually print out of the richTextBox.
        e.Graphics.MeasureString(Mid(RichTextBox1.Text, nPrintingStart + 1), my_font, New SizeF(sngRight, sngTop), format, chars, lines)
        ' At this step we print out those lines to the page.
        e.Graphics.DrawString(Mid(RichTextBox1.Text, nPrintingStart + 1), my_font, System.Drawing.Brushes.Black, rect_bounds, format)
        my_font.Dispose()
        format.Dispose()
        ' For example, with 2500 characters of which 1800 fit on page one, the offset becomes 1800
        ' and another page follows; if the remaining 700 fit on page two, it reaches 2500 and
        ' printing stops.
        nPrintingStart = nPrintingStart + chars
        ' If nPrintingStart is not at the end of the  richtextbox yet then we have more pages to print.
        If nPrintingStart < RichTextBox1.Text.Length Then
            e.HasMorePages = True
        Else
            ' If nPrintingStart is at the end of the box then there is no more printing.
            e.HasMorePages = False
            ' Resetting the offset lets the next print job start again from the beginning of the
            ' text.
            nPrintingStart = 0
            ' Clear nPrintingStart
        End If
    End Sub
End Class
