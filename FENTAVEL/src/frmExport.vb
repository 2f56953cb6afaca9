' Windows form that writes a fixed-width submission file for selected assessments and keeps a
' history of past export batches. In new-export mode expList is filled with assessments whose
' ACTIONRS is '5'. In previous-export mode lvPrevExp lists past batches from the exports table,
' and picking one reloads that batch's assessments into expList so they can be exported again.
' ButtonExport_Click writes a header built from the facility row, then one line per selected
' assessment taken from its irfexprt column, then a trailer holding the line count. It records the
' batch in exports and exportlist and, for production submissions, sets each exported assessment's
' status to '3'. Both lists and the path, file and description boxes are shared by the two modes,
' and every export or check reads the assessment QID back from column 5 of expList.
Imports System.Data
Imports System.Data.OleDb
Imports FENTAVEL.Share
Imports System.IO
Imports IRF_PAI_Validation
Imports System.Windows.Forms

Public Class frmExport
    ''' <summary>
    ''' Holds the sort context menu opened last, so the next right-click or Ctrl+Alt+Z can dispose
    ''' it before a new one is built; at most one such menu stays alive at a time.
    ''' </summary>
    Private lastSortMenu As ContextMenuStrip
    ''' <summary>
    ''' Font and brush used by PrintDocument1_PrintPage to draw the text prepared in PrintTxt.
    ''' </summary>
    Dim fontInfo As New Font("Courier New", 10)
    Dim color = Brushes.Black
    ''' <summary>
    ''' Filled by ButtonPrintAsmtList_Click before Print is called, and read by the PrintPage
    ''' handler.
    ''' </summary>
    Dim PrintTxt As String
    ''' <summary>
    ''' Separate sorters for the two lists, so each list keeps its own sort column and direction.
    ''' </summary>
    Dim expSort As clsListViewColumnSorter
    Dim prevExpSort As clsListViewColumnSorter

    ''' <summary>
    ''' Runs whenever chkPrevExport's state changes, in either direction. Setting the group box text
    ''' also raises ExpgroupBox_TextChanged, which reloads expList. loadPrevExp only refills
    ''' lvPrevExp while chkPrevExport is checked; otherwise it just clears it.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrevExport.CheckedChanged
        GroupAsmtList.Text = "Previously Exported Assessments"
        lvPrevExp.Enabled = True
        loadPrevExp()
    End Sub

    ''' <summary>
    ''' Switching to new-export mode clears the previous-export list and the file and description
    ''' boxes, so values picked from an old batch are not carried into a new export.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewExport.CheckedChanged
        GroupAsmtList.Text = "Assessments to be included in Export"
        lvPrevExp.Items.Clear()
        lvPrevExp.Enabled = False
        TextBox1.Text = Nothing
        txtDesc.Text = Nothing
        loadExpList()
    End Sub

    Private Sub frmExport_HelpRequested(lstr As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        GetGeneralHelp(Handle.ToInt32, 99)
    End Sub

    ''' <summary>
    ''' Adds the list columns, hooks up the sorters and selects new-export, production mode by
    ''' default. Close is requested when no facility exists, yet the rest of this setup still runs
    ''' in the same call.
    ''' </summary>
    Private Sub frmExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not (facExists()) Then
            MessageBox.Show("Please enter facility information prior to exporting assessments.", _
            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
        ' When the comp508 setting is True, the split container is taken out of the tab order.
        If My.Settings.comp508 = True Then
            Me.SplitContainer1.TabStop = False
        Else
            Me.SplitContainer1.TabStop = True
        End If
        ' The sorter must be attached before the columns and items exist so that later ColumnClick
        ' handlers can simply change SortColumn and Order and call Sort.
        expSort = New clsListViewColumnSorter()
        Me.expList.ListViewItemSorter = expSort
        With Me.expList

            .Columns.Add("#", 30, HorizontalAlignment.Left)
            .Columns.Add("Name", 210, HorizontalAlignment.Left)
            .Columns.Add("Date", 70, HorizontalAlignment.Left)
            .Columns.Add("CMG", 70, HorizontalAlignment.Left)
            .Columns.Add("Status", 70, HorizontalAlignment.Left)
            .Columns.Add("FENTAVEL Internal ID", 70, HorizontalAlignment.Left)
        End With
        prevExpSort = New clsListViewColumnSorter()
        Me.lvPrevExp.ListViewItemSorter = prevExpSort
        With Me.lvPrevExp

            .Columns.Add("#", 30, HorizontalAlignment.Left)
            .Columns.Add("Description", 160, HorizontalAlignment.Left)
            .Columns.Add("Location", 230, HorizontalAlignment.Left)
            .Columns.Add("Date", 90, HorizontalAlignment.Left)
        End With
        ' Checking chkNewExport here raises its CheckedChanged handler, which already loads
        ' expList; the explicit loadExpList call below loads it again.
        chkNewExport.Checked = True
        chkProductSub.Checked = True
        TextBox2.Text = My.Settings.ExportPath
        Call loadExpList()
        Call resizeColumns()
    End Sub

    ''' <summary>
    ''' Fills expList with every assessment in ModuleName whose ACTIONRS is '5'. It runs only in
    ''' new-export mode; in previous-export mode it just clears the list. Items are collected first
    ''' and added with a single AddRange inside BeginUpdate/EndUpdate, so the list redraws once.
    ''' </summary>
    Private Sub loadExpList()
        Cursor.Current = Cursors.WaitCursor
        Me.expList.Items.Clear()
        If chkNewExport.Checked = True Then
            Dim conn As OleDbConnection = Nothing
            Try
                Me.expList.BeginUpdate()
                conn = New OleDbConnection(ModuleDataConn)
                conn.Open()
                ' Only status '5' rows are listed, which is why the Status column is always
                ' "Export Ready" for this list.
                Dim cmd As New OleDbCommand _
                    ("SELECT QID,IRF4,IRF5A,IRFSYSDT,CMG FROM " & ModuleName & " WHERE ACTIONRS = '5'", conn)
                Dim reader As OleDbDataReader
                reader = cmd.ExecuteReader()
                Dim itemArray As ListViewItem()
                Dim Qid As String
                Dim cmg As String
                Dim irf4 As String
                Dim irf5a As String
                Dim IRFSYSDT As String
                Dim internalID As String
                Dim ItemList As ArrayList
                ItemList = New ArrayList
                Dim itemVar As ListViewItem

                While reader.Read()
                    Qid = reader("QID").ToString
                    irf4 = reader("IRF4").ToString
                    irf5a = reader("IRF5A").ToString
                    IRFSYSDT = reader("IRFSYSDT").ToString
                    cmg = reader("CMG").ToString
                    ' The # column is the second hyphen-separated part of the QID with leading
                    ' zeros removed, for example "X-000123-7" gives "123". A QID without a hyphen
                    ' raises an error, and the Catch reports it and leaves the list empty.
                    internalID = Split(Qid, "-")(1)
                    internalID = internalID.TrimStart("0")
                    ' Column 0 shows the shortened ID. Column 5 keeps the full QID, which the
                    ' export, the error check and printing all read back, so the column order here
                    ' must match lvPrevExp_SelectedIndexChanged.
                    itemVar = New ListViewItem(internalID)
                    With itemVar
                        .SubItems.Add(irf4 & " " & irf5a)
                        .SubItems.Add(IRFSYSDT)
                        .SubItems.Add(cmg)
                        .SubItems.Add("Export Ready")
                        .SubItems.Add(Qid)
                    End With
                    ItemList.Add(itemVar)
                    itemVar = Nothing
                End While
                conn.Close()
                ' ArrayList.ToArray with a type returns a typed array that AddRange accepts.
                itemArray = ItemList.ToArray(GetType(ListViewItem))
                Me.expList.Items.AddRange(itemArray)
                Me.expList.EndUpdate()
                itemArray = Nothing
                ItemList = Nothing
            Catch ex As Exception
                Me.expList.EndUpdate()
                Cursor.Current = Cursors.Default
                Call MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                ' Runs on success and on failure, so the connection is always released.
                If conn IsNot Nothing Then conn.Dispose()
            End Try
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clicking the column already sorted on flips the direction; clicking a different column sorts
    ''' it ascending. For example, clicking Date twice gives ascending, then descending.
    ''' </summary>
    Private Sub expList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles expList.ColumnClick
        If e.Column = expSort.SortColumn Then
            If (expSort.Order = SortOrder.Ascending) Then
                expSort.Order = SortOrder.Descending
            Else
                expSort.Order = SortOrder.Ascending
            End If
        Else
            expSort.SortColumn = e.Column
            expSort.Order = SortOrder.Ascending
        End If
        Me.expList.Sort()
    End Sub

    ''' <summary>
    ''' Any change to the group box caption, which both mode handlers make, reloads expList for the
    ''' current mode.
    ''' </summary>
    Private Sub ExpgroupBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupAsmtList.TextChanged
        loadExpList()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the destination and selection, assigns the next export ID, writes header,
    ''' assessment lines and trailer to the file, and records the batch. The On Error handler
    ''' catches any failure in the whole routine, including the database calls.
    ''' </summary>
    Private Sub ButtonExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExport.Click
        Dim corrLoc As String
        Dim tempCorrLoc As String

        Dim desc As String = Nothing
        Dim sqlstr As String
        Dim maxID As Integer
        Dim qid As String
        Dim exportrecord As String

        Dim irecnumb As Integer = 0
        Dim errrecnumb As Integer = 0
        Dim mySet As DataSet
        Dim myDataRow As DataRow

        ' fileWriter stays Nothing until the StreamWriter is created, so an error raised during
        ' the checks below closes no file in ErrHandler.
        On Error GoTo ErrHandler

        '************************************************
        'Verify everything is ready to be exported

        If chkPrevExport.Checked = True Then
            ' In previous-export mode expList holds the assessments of the chosen batch, so the
            ' batch must have items and at least one of them must be selected.
            If expList.Items.Count <= 0 Then
                MsgBox("No previous exports available.", MsgBoxStyle.Critical)
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            Dim itemexist As Boolean = False
            For i = 0 To expList.Items.Count - 1
                If expList.Items(i).Selected = True Then
                    itemexist = True
                    Exit For
                End If
            Next
            If itemexist = False Then
                Call MsgBox("A previous export has not been selected.", MsgBoxStyle.Critical)
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        End If
        irecnumb = 0

        ' The checks run in a fixed order: folder given, folder exists, file name given, overwrite
        ' confirmed, then list and selection. Each failure exits before any file or database
        ' change.
        If TextBox2.Text = Nothing Then
            Call MsgBox("Please select a destination path for the export file.", MsgBoxStyle.Critical)
            Button1.Focus()
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' QualifyPath's result is used both here and when building the full file path, where the
        ' trimmed file name is appended directly to it.
        If Not (My.Computer.FileSystem.DirectoryExists(QualifyPath(TextBox2.Text))) Then
            Call MsgBox("An invalid directory was entered.", MsgBoxStyle.Critical)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        If TextBox1.Text = Nothing Then
            Call MsgBox("Please enter a destination file for the export.", MsgBoxStyle.Critical)
            If TextBox1.Enabled Then
                TextBox1.Focus()
            End If
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' Answering No leaves the existing file untouched; answering Yes lets the StreamWriter
        ' below replace it.
        If My.Computer.FileSystem.FileExists(QualifyPath(TextBox2.Text) + Trim(TextBox1.Text)) Then
            If Not (MsgBox("The file already exists. Overwrite? (" + TextBox1.Text + ")", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        End If
        ' Verify there are assessments in the list to export
        If expList.Items.Count = 0 Then
            Call MsgBox("No assessments are available to export.", MsgBoxStyle.Critical)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' Verify at least one assessment has been selected for export
        If expList.SelectedItems.Count <= 0 Then
            Call MsgBox("Please select at least one assessment in the list to export.", MsgBoxStyle.Critical)
            Cursor.Current = Cursors.Default
            Exit Sub
        Else
            ' Anything that is selected is set to be exported even if it is already marked as
            ' exported. It is up to the user to know what has to be exported because there is 
            'no way to know if the assessment has already been exported.

        End If
        ' An empty description defaults to the selection count, for example 3 selected gives "3
        ' assessments" and 1 gives "1 assessment".
        If txtDesc.Text = Nothing Then
            txtDesc.Text = Trim(Str(expList.SelectedItems.Count)) & _
                            IIf(expList.SelectedItems.Count > 1, " assessments", " assessment")
        End If

        ' Verify no assessment that are selected to be exported are currently open
        mySet = OpenRecordset("SELECT qid FROM " & ModuleName & " WHERE isinuse = '*'", ModuleDataConn)
        ' The query has no QID filter, so any assessment marked in use blocks the export, selected
        ' or not.
        If (mySet.Tables("BASE").Rows.Count > 0) Then
            Call MsgBox("There are assessments currently opened by another user.  An export cannot be performed while there are assessments opened.", MsgBoxStyle.Critical)
            mySet.Dispose()
            Cursor.Current = Cursors.Default

            Exit Sub
        End If
        mySet.Dispose()

        ' Generate a new export ID ******************************************************

        mySet = OpenRecordset("SELECT max(exportid) as maxID FROM exports", ModuleExportConn)
        ' Appending Nothing turns a DBNull maximum, as on an empty exports table, into an empty
        ' string, so the first export gets ID 1. If the maximum is 7, the new batch gets 8.
        If mySet.Tables("BASE").Rows(0)("maxID") & Nothing = Nothing Then
            maxID = 1
        Else
            maxID = Val(mySet.Tables("BASE").Rows(0)("maxID")) + 1
        End If
        mySet.Dispose()
        'Create export file ********************************************
        Dim fileWriter As StreamWriter = New StreamWriter(QualifyPath(TextBox2.Text) + Trim(TextBox1.Text))


        ' Insert the header record into the export file

        Call Export_Header(fileWriter)

        ' irecnumb counts lines written for assessments and errrecnumb counts selected assessments
        ' that were rejected; both feed the trailer and the final message.
        irecnumb = 0
        errrecnumb = 0
        ProgressBar1.Visible = True
        labPercent.Visible = True
        labPercent.Text = ProgressBar1.Value & "%"

        For i = 0 To expList.SelectedItems.Count - 1
            ' Column 5 of expList holds the full QID.
            qid = Trim(expList.SelectedItems(i).SubItems(5).Text)
            ' Before reading the export string, the assessment's facility data is refreshed
            ' according to CORR_NUM. "00" passes "O", "99" passes "I" and any other value passes
            ' "M". The row is then read again below, so the line written reflects that update.
            mySet = OpenRecordset("SELECT corr_num FROM irf WHERE qid = '" & Replace(qid, "'", "''") & "'", ModuleDataConn)
            If mySet.Tables("BASE").Rows.Count > 0 Then
                myDataRow = mySet.Tables("BASE").Rows(0)

                'Check to see if facility information has been entered' 
                corrLoc = Trim(myDataRow("CORR_NUM") & Nothing)
                If (corrLoc = "00") Then
                    Call UpdateFacilityDataInAsmt(qid, "O")
                Else
                    If corrLoc = "99" Then
                        Call UpdateFacilityDataInAsmt(qid, "I")
                    Else
                        Call UpdateFacilityDataInAsmt(qid, "M")
                    End If
                End If

                myDataRow = Nothing
            End If
            mySet.Dispose()

            ' If status of assessment is OK, and expored string is assessment legth, perform the export function on this record
            mySet = OpenRecordset("SELECT * FROM irf WHERE qid = '" & Replace(qid, "'", "''") & "'", ModuleDataConn)
            If (mySet.Tables("BASE").Rows.Count > 0) Then
                myDataRow = mySet.Tables("BASE").Rows(0)
                ' An assessment is written only if its status is export-ready or exported and its
                ' trimmed irfexprt has one of the two accepted lengths. In either length case only
                ' the first IRFPAISTRINGLENGTH characters are written.
                If (((myDataRow("actionrs") & vbNullString) = ASMT_EXPORT_READY Or (myDataRow("actionrs") & vbNullString) = ASMT_EXPORTED) And _
                    (Len(Trim(myDataRow("irfexprt") & Nothing)) = IRFPAISTRINGLENGTH Or Len(Trim(myDataRow("irfexprt") & Nothing)) = IRFPAISTRINGLENGTH_CRLF)) Then
                    ' A CORR_NUM of "99" writes an inactivation record built from the stored
                    ' string instead of the string itself.
                    If myDataRow("corr_num") <> "99" Then
                        'write export string to file
                        fileWriter.WriteLine(Mid(myDataRow("irfexprt"), 1, IRFPAISTRINGLENGTH))
                    Else
                        'Get the inactivation record and write to submission file
                        tempCorrLoc = Mid(myDataRow("irfexprt"), 1, IRFPAISTRINGLENGTH)
                        ' GetInactivationRecord builds a longer string, and only its first
                        ' IRFPAISTRINGLENGTH characters reach the file.
                        fileWriter.WriteLine(Mid(GetInactivationRecord(tempCorrLoc), 1, IRFPAISTRINGLENGTH))
                    End If

                    ' If export is successful, insert the record into the exportlist
                    sqlstr = "INSERT INTO exportlist(qid,reabstra,exportid) VALUES ('" + Replace(qid, "'", "''") + "', '" + _
                             "0" + "', " + Trim(Str(maxID)) + ")"
                    ' Each written assessment gets an exportlist row tied to maxID. This link is
                    ' what lvPrevExp_SelectedIndexChanged uses to rebuild the batch later.
                    Call TransactionExecute(ModuleExportConn, sqlstr)
                    irecnumb = irecnumb + 1
                    If My.Settings.trackingEnabled Then
                        Call InsertEvent(ASMT_EXPT, qid & ";0;", Nothing)
                    End If
                    ' If this is a production submission, update the assessment status.
                    If chkProductSub.Checked = True Then
                        ' Status '3' is the value that lvPrevExp_SelectedIndexChanged shows as
                        ' "Exported". Test submissions leave the status unchanged, so the
                        ' assessment keeps appearing in the new-export list.
                        sqlstr = "UPDATE " & ModuleName & " SET actionrs = '3' WHERE qid = '" + Replace(qid, "'", "''") + "'"
                        Call TransactionExecute(ModuleDataConn, sqlstr)
                    End If
                Else
                    ' The length check is repeated to pick the message. A wrong length is reported
                    ' first, and only a correct length with a wrong status gets the status
                    ' message. Each rejection adds one to errrecnumb.
                    If ((Not (Len(Trim(myDataRow("irfexprt") & Nothing)) = IRFPAISTRINGLENGTH_CRLF)) And _
                        (Not (Len(Trim(myDataRow("irfexprt") & Nothing)) = IRFPAISTRINGLENGTH))) Then
                        Call MsgBox("The assessment cannot be exported because the submission string is not the correct length (" & myDataRow("qid") & " for patient " & _
                                    Trim(myDataRow("irf5a") & Nothing) & ")  ", MsgBoxStyle.Critical)
                        errrecnumb = errrecnumb + 1
                    Else
                        Call MsgBox("The assessment cannot be exported because it is not in Export Ready or Exported status (" & myDataRow("qid") & " for patient " & _
                                    Trim(myDataRow("irf5a") & Nothing) & ")  ", MsgBoxStyle.Critical)

                        errrecnumb = errrecnumb + 1
                    End If
                End If
                myDataRow = Nothing
            End If
            ' Progress is the share of selected items handled so far. For example, the 2nd of 8
            ' gives CInt(0.25*100) = 25.
            ProgressBar1.Value = CInt(((i + 1) / expList.SelectedItems.Count) * 100)
            labPercent.Text = ProgressBar1.Value & "%"

        Next

        ' The trailer count adds 2 for the header and trailer lines. For example, 3 assessments
        ' give 5, written as "000005".
        Call Export_Trailer(fileWriter, (irecnumb + 2))

        ' The file is closed before the exports row is inserted, so the batch is recorded only
        ' after the file is complete.
        fileWriter.Close()

        ' Insert the export details into the exports table
        sqlstr = "INSERT INTO exports(exportid, exportdesc,exportfile,exportdate) VALUES ("
        ' The new export ID is written as a quoted string, and the database is left to convert it
        ' to the column type.
        sqlstr = sqlstr & "'" & Trim(Str(maxID)) & "',"
        ' The earlier default makes txtDesc non-empty, so the count-based text here is used only
        ' when the box holds nothing but spaces. It counts written lines, for example "2
        ' assessments".
        sqlstr = sqlstr & IIf((Trim(txtDesc.Text) = Nothing), "'" & Trim(Str(irecnumb)) & " assessment" & IIf(irecnumb > 1, "s", Nothing) & "'," _
                                                            , "'" & Replace(Trim(txtDesc.Text), "'", "''") & "',")
        sqlstr = sqlstr & "'" & Replace(QualifyPath(TextBox2.Text), "'", "''") & Replace(TextBox1.Text, "'", "''") & "',"
        ' The date is stored as MM/dd/yyyy text, and loadPrevExp shows it as read.
        sqlstr = sqlstr & "'" & Format(Now, "MM/dd/yyyy") & "')"

        Call TransactionExecute(ModuleExportConn, sqlstr)

        ' The message reports written and rejected counts separately; errrecnumb is mentioned only
        ' when it is above zero.
        If irecnumb > 0 Then
            If errrecnumb > 0 Then
                Call MessageBox.Show("Export process complete - " & Trim(Str(irecnumb)) & " assessments were exported.  Please submit the file to the National Assessment Collection Database. (" _
                                & TextBox1.Text & ")   " & "NOTE:  There were " & Trim(Str(errrecnumb)) & " assessments that were selected but could not be exported.", "Congratulations", _
                                MessageBoxButtons.OK)
            Else
                Call MessageBox.Show("Export process complete - " & Trim(Str(irecnumb)) & " assessments were exported.  Please submit the file to the National Assessment Collection Database. (" _
                            & TextBox1.Text & ")", "Congratulations", MessageBoxButtons.OK)
            End If
        Else
            If errrecnumb > 0 Then
                Call MessageBox.Show("Export process complete - unfortunately, no assessments were exported.  NOTE:  There were " & _
                    Trim(Str(errrecnumb)) & " assessments that were selected but could not be exported.", "Sorry!", MessageBoxButtons.OK)
            Else

                Call MessageBox.Show("Export process complete - unfortunately, no assessments were exported.", "Sorry!!!", MessageBoxButtons.OK)
            End If
        End If
        ProgressBar1.Value = 0
        labPercent.Text = ProgressBar1.Value & "%"
        ProgressBar1.Visible = False
        labPercent.Visible = False

        ' After the export, the list for the current mode is reloaded. In new-export mode,
        ' production exports drop out of expList because their status is no longer '5'.
        If chkNewExport.Checked = True Then
            Me.lvPrevExp.Items.Clear()
            loadExpList()
        Else
            Me.expList.Items.Clear()
            loadPrevExp()
        End If
        TextBox2.Text = My.Settings.ExportPath
        TextBox1.Text = Nothing
        txtDesc.Text = Nothing

        Cursor.Current = Cursors.Default
        Exit Sub

' Any runtime error in the routine lands here. The message is shown and the file, if it was
' opened, is closed.
ErrHandler:
        Call MsgBox(Err.Description, MsgBoxStyle.Critical)
        Cursor.Current = Cursors.Default
        If fileWriter IsNot Nothing Then fileWriter.Close()

    End Sub

    ''' <summary>
    ''' Splits a path at its last backslash. "C:\a\b.txt" returns "C:\a\" and sets outfile to
    ''' "b.txt". A path without a backslash returns Nothing and puts the whole text in outfile. A
    ''' path ending in a backslash leaves outfile as "nofile".
    ''' </summary>
    Private Function Parse_Dir(ByVal locstr As String, ByRef outfile As String) As String
        Dim i As Integer
        Dim charStr As String
        Dim itemp As Integer
        On Error GoTo ErrHandler

        Parse_Dir = locstr
        outfile = "nofile"

        itemp = 0

        ' Scans the whole string and keeps the position of the last backslash seen; 0 means none.
        For i = 1 To Len(locstr)
            charStr = Mid(locstr, i, 1)
            If charStr = "\" Then
                itemp = i
            End If
        Next
        If itemp = 0 Then
            Parse_Dir = Nothing
            outfile = locstr
            Cursor.Current = Cursors.Default
            Exit Function
        End If
        If itemp < Len(locstr) Then outfile = Mid(locstr, itemp + 1, Len(locstr))
        Parse_Dir = Mid(locstr, 1, itemp)
        Cursor.Current = Cursors.Default
        Exit Function
ErrHandler:

    End Function

    ''' <summary>
    ''' Selecting each item in turn also raises the list's selection events once per item.
    ''' </summary>
    Private Sub ButtonSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectAll.Click
        For nl = 0 To Me.expList.Items.Count - 1
            Me.expList.Items(nl).Selected = True
        Next
    End Sub

    Private Sub ButtonClearSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearSelection.Click
        For nl = 0 To Me.expList.Items.Count - 1
            Me.expList.Items(nl).Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Fills lvPrevExp from the exports table, newest batch first, but only while previous-export
    ''' mode is checked. The same single-AddRange pattern as loadExpList keeps the redraw to one
    ''' pass.
    ''' </summary>
    Private Sub loadPrevExp()
        lvPrevExp.Items.Clear()
        If chkPrevExport.Checked = True Then
            Dim conn As OleDbConnection = Nothing
            Try
                lvPrevExp.BeginUpdate()
                conn = New OleDbConnection(ModuleExportConn)
                conn.Open()
                ' Column order in lvPrevExp is ID, description, file path and date.
                ' lvPrevExp_SelectedIndexChanged reads the path from column 2 and the description
                ' from column 1.
                Dim cmd As New OleDbCommand _
                    ("SELECT * FROM exports ORDER BY exportid DESC", conn)
                Dim reader As OleDbDataReader
                reader = cmd.ExecuteReader()
                Dim itemArray As ListViewItem()
                Dim Qid As String
                Dim Export As String
                Dim desc As String
                Dim date1 As String
                Dim ItemList As ArrayList
                ItemList = New ArrayList
                Dim itemVar As ListViewItem

                While reader.Read()
                    Qid = reader("EXPORTID").ToString
                    desc = reader("EXPORTDESC").ToString
                    Export = reader("EXPORTFILE").ToString
                    date1 = reader("EXPORTDATE").ToString

                    itemVar = New ListViewItem(Qid)
                    With itemVar
                        .SubItems.Add(desc)
                        .SubItems.Add(Export)
                        .SubItems.Add(date1)
                    End With
                    ItemList.Add(itemVar)
                    itemVar = Nothing
                End While
                conn.Close()
                itemArray = ItemList.ToArray(GetType(ListViewItem))
                lvPrevExp.Items.AddRange(itemArray)
                lvPrevExp.EndUpdate()
                itemArray = Nothing
                ItemList = Nothing
            Catch ex As Exception
                lvPrevExp.EndUpdate()
                ' The message comes from the VB Err object rather than from ex.
                Call MsgBox(Err.Description, MsgBoxStyle.Critical)
                Cursor.Current = Cursors.Default

                Exit Sub
            Finally
                If conn IsNot Nothing Then conn.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints every item in expList, selected or not, after the user confirms the print dialog.
    ''' </summary>
    Private Sub ButtonPrintAsmtList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrintAsmtList.Click
        Dim mydialog As New PrintDialog
        mydialog.Document = PrintDocument1
        Dim result As DialogResult = mydialog.ShowDialog

        If result = DialogResult.OK Then
            PrintTxt = "Assessments Available to be included in Export" & vbCrLf
            For i = 0 To expList.Items.Count - 1
                ' Each line pads the name to 30 characters so the following fields line up in the
                ' monospaced font. A 10-character name gets 20 spaces, and Math.Max keeps the
                ' padding at zero for names longer than 30.
                PrintTxt = PrintTxt & vbCrLf & _
                            "Name[" & expList.Items(i).SubItems(1).Text & _
                            Space(Math.Max(0, 30 - Len(expList.Items(i).SubItems(1).Text))) & "]" & vbTab & _
                            "Date[" & expList.Items(i).SubItems(2).Text & "]" & "   " & _
                            "CMG[" & Trim(expList.Items(i).SubItems(3).Text) & "]" & vbTab & _
                            "QID[" & expList.Items(i).SubItems(5).Text & "]"

            Next
            ' Print raises PrintDocument1_PrintPage, which draws the whole PrintTxt in one call.
            PrintDocument1.Print()
        Else
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs validation on each selected assessment and gathers the results into one frmDiag dialog:
    ''' a "No errors" line, or a header line followed by one line per entry in DupItemCollection.
    ''' </summary>
    Private Sub ButtonErrChk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonErrChk.Click
        showWarning = False
        Dim itmWarn As clsDiagItem
        Dim qid As String = Nothing
        Dim warning As String = Nothing
        Dim dlgWarnings As New frmDiag()
        If expList.SelectedItems.Count > 0 Then
            For i As Integer = 0 To expList.SelectedItems.Count - 1 Step 1
                warning = Nothing
                qid = Trim(expList.SelectedItems(i).SubItems(5).Text)
                itmWarn = Nothing
                warning = Nothing

                ' A fresh validator and collection are made for each assessment, so errors from
                ' one QID never carry over into the next.
                Dim myPAIVal As New IRF_PAI_Validation.clsIRFPAIValidate
                Dim myDataSet As DataSet
                Dim errorstr As String = Nothing
                Dim DupItemCollection As New Collection
                Dim msgString As String = Nothing

                myDataSet = OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & Replace(qid, "'", "''") & "'", ModuleDataConn)

                ' Loading the record into IRFPAI_vars must succeed before the error check and date
                ' comparison, which both read those variables and add their findings to
                ' DupItemCollection.
                If (myPAIVal.Init_ArrayData_from_IRFPAI_MDB(myDataSet, IRFPAI_vars, errorstr, ModuleDataConn, False, msgString)) Then
                    myPAIVal.Errorcheck_IRFPAI_Ver2(errorstr, IRFPAI_vars, DupItemCollection, False, False, True, False, False, False)
                    myPAIVal.Compare_IRFPAI_Dates(errorstr, qid, ModuleDataConn, ModuleName, IRFPAI_vars, DupItemCollection)
                    ' Only the collection count decides the outcome. The header line is "Errors
                    ' for assessment <qid>:" followed by a line break, and the individual errors
                    ' follow as separate items.
                    If DupItemCollection.Count = 0 Then
                        itmWarn = New clsDiagItem()
                        itmWarn.Name = "No errors were found for assessment " & qid
                        itmWarn.FormObjectName = Nothing
                        dlgWarnings.lstWarnings.Items.Add(itmWarn)
                        itmWarn = Nothing
                        showWarning = True
                    Else
                        itmWarn = New clsDiagItem()
                        itmWarn.Name = "Errors for assessment " & qid & ":" & vbCrLf & warning
                        itmWarn.FormObjectName = Nothing
                        dlgWarnings.lstWarnings.Items.Add(itmWarn)
                        itmWarn = Nothing
                        showWarning = True
                        ' VB Collection indexes start at 1, so the loop runs from 1 to Count.
                        For j As Integer = 1 To DupItemCollection.Count Step 1
                            itmWarn = New clsDiagItem()
                            itmWarn.Name = DupItemCollection(j).errorstring
                            itmWarn.FormObjectName = Nothing
                            dlgWarnings.lstWarnings.Items.Add(itmWarn)
                            itmWarn = Nothing
                        Next
                    End If
                Else
                    ' When loading fails, only the message box is shown and nothing is added to
                    ' the dialog for that assessment.
                    Call MsgBox(msgString, MsgBoxStyle.Critical)
                End If
                myDataSet.Dispose()
                myPAIVal = Nothing
                DupItemCollection = Nothing
            Next
        Else
            itmWarn = New clsDiagItem()
            itmWarn.Name = "No assessments are available to check for timing."
            itmWarn.FormObjectName = Nothing
            dlgWarnings.lstWarnings.Items.Add(itmWarn)
            itmWarn = Nothing
            showWarning = True
        End If

        ' The dialog appears only if something was added, which every branch except a failed load
        ' does.
        If (showWarning) Then
            Using (dlgWarnings)
                dlgWarnings.Text = "Assessment Error Check"
                dlgWarnings.ShowDialog()
            End Using
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the header line. It starts with IRFPAIHEADER and appends facility columns in table
    ''' order, from FED_ID through SFW_EXTEN inclusive. Each value is padded to the length given for
    ''' that column in irf_h100. After that come the date, the submission type, padding and "%". The
    ''' line is written only when a current facility row exists.
    ''' </summary>
    Private Function Export_Header(ByVal writer As StreamWriter)
        Dim i As Integer
        Dim facilitydata As String
        Dim exportstring As String = IRFPAIHEADER
        Dim mydataset As DataSet
        Dim myField As DataColumn
        Dim mydoit As Boolean

        ' With Resume Next, any failing statement is skipped and building continues with the
        ' remaining columns.
        On Error Resume Next
        mydataset = OpenRecordset("SELECT * FROM facility WHERE curfacil='*'", ModuleDataConn)

        If (mydataset.Tables("BASE").Rows.Count > 0) Then
            For i = 0 To mydataset.Tables("BASE").Columns.Count - 1
                myField = mydataset.Tables("BASE").Columns(i)
                ' Columns before FED_ID are skipped; once FED_ID is reached, mydoit stays True for
                ' every later column.
                If UCase(myField.ColumnName) = "FED_ID" Then
                    mydoit = True
                End If
                If mydoit = True Then
                    ' The SFW_ID, SFW_NAME, SFW_ADDR_1, SFW_CITY, SFW_ST and SFW_ZIP fields take
                    ' fixed literal values instead of the facility row's data. All other columns
                    ' use the row value, with DBNull turned into an empty string.
                    If UCase(myField.ColumnName) = "SFW_ID" Then
                        facilitydata = "123456789"
                    Else
                        If UCase(myField.ColumnName) = "SFW_NAME" Then
                            facilitydata = "EXAMPLE VENDOR"
                        Else
                            If UCase(myField.ColumnName) = "SFW_ADDR_1" Then
                                facilitydata = "100 MAIN STREET"
                            Else
                                If UCase(myField.ColumnName) = "SFW_CITY" Then
                                    facilitydata = "SPRINGFIELD"
                                Else
                                    If UCase(myField.ColumnName) = "SFW_ST" Then
                                        facilitydata = "ZZ"
                                    Else
                                        If UCase(myField.ColumnName) = "SFW_ZIP" Then
                                            facilitydata = "00000"
                                        Else
                                            facilitydata = mydataset.Tables("BASE").Rows(0).Item(myField.ColumnName) & Nothing
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The column name is used as the location key in irf_h100 to find its field
                    ' width. Columns without an entry are appended unpadded.
                    Dim mydatasetl As DataSet
                    mydatasetl = OpenRecordset("SELECT * FROM irf_h100 WHERE location ='" _
                                            & Trim(myField.ColumnName) & "'", ModuleDictConn)

                    If mydatasetl.Tables("BASE").Rows.Count > 0 Then
                        ' Shorter values are padded with trailing spaces; for example "AB" with
                        ' LEN 5 becomes "AB   ". A value longer than LEN makes Space fail, and
                        ' Resume Next then leaves the value as it is.
                        If Not (Len(facilitydata) = mydatasetl.Tables("BASE").Rows(0).Item("LEN")) Then
                            facilitydata = facilitydata + Space(mydatasetl.Tables("BASE").Rows(0).Item("LEN") - Len(facilitydata))
                        End If
                    End If
                    mydatasetl.Dispose()
                    exportstring = exportstring + facilitydata
                End If
                ' SFW_EXTEN ends the facility part, so columns after it never reach the header.
                If UCase(myField.ColumnName) = "SFW_EXTEN" Then
                    Exit For
                End If
                myField = Nothing
            Next

            ' Add the date to the export string
            exportstring = exportstring & Format(Now(), "yyyyMMdd")

            ' Add the submission type to the export string
            exportstring = exportstring & IIf(chkProductSub.Checked = True, "1", "0")

            ' Pad the export string with spaces.
            exportstring = exportstring & Space(661)

            ' Add the record terminator to the export string
            exportstring = exportstring & "%"
            ' Write out the exportstring to the file.
            writer.WriteLine(exportstring)

        End If
        ' A missing facility row leaves the file without a header, though the trailer count still
        ' adds 2.
        Cursor.Current = Cursors.Default
        Exit Function
    End Function
    ''' <summary>
    ''' Builds the trailer line: IRFPAITRAILER, the line count zero-padded to six digits, 1249
    ''' spaces and "%".
    ''' </summary>
    Private Function Export_Trailer(ByVal writer As StreamWriter, ByVal locrecnumb As Integer)
        Dim locnumb As String
        Dim exportstring As String  'string to write to file
        On Error Resume Next
        exportstring = IRFPAITRAILER
        locnumb = Trim(Str(locrecnumb))
        ' Pads on the left with zeros; for example 42 becomes "000042". A count with more than six
        ' digits is left as is.
        If Len(locnumb) < 6 Then
            locnumb = StrDup(6 - Len(locnumb), "0") & locnumb
        End If
        exportstring = exportstring + locnumb

        exportstring = exportstring + Space(1249)

        exportstring = exportstring + "%"
        ' Write out the exportstring to the file.
        writer.WriteLine(exportstring)
    End Function

    ''' <summary>
    ''' Builds an inactivation line from an assessment's export string. Four fixed slices of the
    ''' source are placed between runs of spaces, after IRFPAIINACTIVATION, and the line ends with
    ''' "%" and a line break.
    ''' </summary>
    Private Function GetInactivationRecord(ByVal locdatastring As String) As String
        On Error Resume Next
        ' Mid returns an empty string for a start position past the end, so a short source just
        ' leaves those slices empty.
        Return IRFPAIINACTIVATION & Space(39) & Mid(locdatastring, 42, 16) & Space(188) & _
               Mid(locdatastring, 246, 48) & Space(13) & Mid(locdatastring, 307, 8) & _
               Space(289) & Mid(locdatastring, 604, 8) & Space(646) & "%" & vbNewLine

    End Function

    ''' <summary>
    ''' Same toggle rule as expList_ColumnClick, applied to the previous-export list's own sorter.
    ''' </summary>
    Private Sub lvPrevExp_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvPrevExp.ColumnClick
        If e.Column = prevExpSort.SortColumn Then
            If (prevExpSort.Order = SortOrder.Ascending) Then
                prevExpSort.Order = SortOrder.Descending
            Else
                prevExpSort.Order = SortOrder.Ascending
            End If
        Else
            prevExpSort.SortColumn = e.Column
            prevExpSort.Order = SortOrder.Ascending
        End If

        Me.lvPrevExp.Sort()
    End Sub

    ''' <summary>
    ''' Ctrl+Alt+Z opens the column sort menu from the keyboard, placed at the list's position
    ''' within SplitContainer1.Panel2. The menu gets the jawsColMsg accessible name.
    ''' </summary>
    Private Sub lvPrevExp_KeyDown(sender As Object, e As KeyEventArgs) Handles lvPrevExp.KeyDown
        If e.Alt Then
            If e.Control Then
                If e.KeyValue = Keys.Z Then
                    ' Disposing the earlier menu first keeps only one menu alive at a time.
                    If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
                    Dim jawsMenu As New ContextMenuStrip
                    lastSortMenu = jawsMenu
                    createSortMenu("Previous Export List", lvPrevExp, prevExpSort, Me, jawsMenu)
                    jawsMenu.AccessibleName = jawsColMsg
                    jawsMenu.Show(SplitContainer1.Panel2, lvPrevExp.Location)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right-click opens the same sort menu at the mouse position within the list.
    ''' </summary>
    Private Sub lvPrevExp_MouseUp(sender As Object, e As MouseEventArgs) Handles lvPrevExp.MouseUp
        If e.Button = MouseButtons.Right Then
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim jawsMenu As New ContextMenuStrip
            lastSortMenu = jawsMenu
            createSortMenu("Previous Export List", lvPrevExp, prevExpSort, Me, jawsMenu)
            jawsMenu.AccessibleName = jawsColMsg
            jawsMenu.Show(lvPrevExp, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Reloads expList with the assessments recorded for the chosen batch and fills the path, file
    ''' and description boxes from it, so the batch can be exported again. The inUpdate flag makes
    ''' sure EndUpdate runs on error only when BeginUpdate has already run.
    ''' </summary>
    Private Sub lvPrevExp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvPrevExp.SelectedIndexChanged
        On Error GoTo ErrHandler
        Dim inUpdate As Boolean = False

        ' expList is cleared even when the selection becomes empty, as happens while switching
        ' between items.
        expList.Items.Clear()
        With lvPrevExp

            If .SelectedItems.Count > 0 Then
                ' The stored full path is split into file name and folder. For "C:\exp\a.txt" the
                ' file is "a.txt", and splitting on it leaves "C:\exp\" as the folder.
                Dim fileName As String = System.IO.Path.GetFileName( _
                .SelectedItems(0).SubItems(2).Text)
                TextBox1.Text = fileName
                TextBox2.Text = Microsoft.VisualBasic.Split(.SelectedItems(0).SubItems(2).Text, fileName)(0)
                txtDesc.Text = .SelectedItems(0).SubItems(1).Text

                Me.expList.BeginUpdate()
                inUpdate = True
                Dim myDataSet1 As DataSet = Nothing
                Dim myDataSet2 As DataSet = Nothing
                Dim sqlstr As String
                Dim exportid As String
                Dim i As Integer

                Dim qid As String
                Dim cmg As String
                Dim irf4 As String
                Dim irf5a As String
                Dim IRFSYSDT As String
                Dim internalID As String
                Dim actionrs As String

                ' A blank ID exits early; Val below turns the ID text into a number before it goes
                ' into the query.
                exportid = Trim(lvPrevExp.SelectedItems(0).SubItems(0).Text)
                If exportid = Nothing Then
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If

                Dim ItemList As ArrayList
                ItemList = New ArrayList
                Dim itemVar As ListViewItem

                ' The batch's QIDs come from exportlist, sorted by QID. Each one is then looked up
                ' in ModuleName, and QIDs no longer present there are skipped.
                sqlstr = "SELECT * FROM exportlist WHERE exportid = " & CStr(Val(exportid)) & " ORDER BY qid"
                myDataSet1 = OpenRecordset(sqlstr, ModuleExportConn)
                If myDataSet1.Tables("BASE").Rows.Count > 0 Then
                    For i = 0 To myDataSet1.Tables("BASE").Rows.Count - 1
                        Dim myDataRow As DataRow = myDataSet1.Tables("BASE").Rows(i)
                        sqlstr = "SELECT QID,IRF4,IRF5A,IRFSYSDT,CMG,ACTIONRS FROM " & ModuleName & " WHERE qid = " & _
                                 "'" & Replace(Trim(myDataRow("QID") & Nothing), "'", "''") & "'"
                        myDataSet2 = OpenRecordset(sqlstr, ModuleDataConn)
                        If myDataSet2.Tables("BASE").Rows.Count > 0 Then
                            qid = myDataSet2.Tables("BASE").Rows(0).Item("QID").ToString
                            irf4 = myDataSet2.Tables("BASE").Rows(0).Item("IRF4").ToString
                            irf5a = myDataSet2.Tables("BASE").Rows(0).Item("IRF5A").ToString
                            IRFSYSDT = myDataSet2.Tables("BASE").Rows(0).Item("IRFSYSDT").ToString
                            cmg = myDataSet2.Tables("BASE").Rows(0).Item("CMG").ToString
                            actionrs = myDataSet2.Tables("BASE").Rows(0).Item("ACTIONRS").ToString()
                            ' Builds the shortened ID the same way as loadExpList, and a QID
                            ' without a hyphen fails the same way.
                            internalID = Split(qid, "-")(1)
                            internalID = internalID.TrimStart("0")
                            itemVar = New ListViewItem(internalID)
                            With itemVar
                                .SubItems.Add(irf4 & " " & irf5a)
                                .SubItems.Add(IRFSYSDT)
                                .SubItems.Add(cmg)
                                ' Status text follows the ACTIONRS values used in this form: '5'
                                ' is "Export Ready", '3' is the value ButtonExport_Click sets on
                                ' production export, and anything else shows as "Not Ready".
                                If actionrs = "5" Then
                                    .SubItems.Add("Export Ready")
                                ElseIf actionrs = "3" Then
                                    .SubItems.Add("Exported")
                                Else
                                    .SubItems.Add("Not Ready")
                                End If
                                .SubItems.Add(qid)
                            End With
                            ItemList.Add(itemVar)
                        End If
                        myDataSet2.Dispose()
                        myDataRow = Nothing
                    Next
                End If
                myDataSet1.Dispose()
                Dim itemArray As ListViewItem()
                itemArray = ItemList.ToArray(GetType(ListViewItem))
                Me.expList.Items.AddRange(itemArray)
                Me.expList.EndUpdate()
                itemArray = Nothing
                ItemList = Nothing
                Cursor.Current = Cursors.Default
            Else
                ' With no batch selected, the destination and description boxes are emptied so
                ' stale values are not used.
                txtDesc.Text = ""
                TextBox2.Text = ""
                TextBox1.Text = ""

            End If
        End With
        Exit Sub
ErrHandler:
        ' EndUpdate is skipped when the error happened before BeginUpdate.
        If inUpdate Then Me.expList.EndUpdate()
        Call MsgBox(Err.Description, MsgBoxStyle.Critical)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Column widths follow the list widths, so they are recalculated on every resize.
    ''' </summary>
    Private Sub frmExport_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Call resizeColumns()
    End Sub

    ''' <summary>
    ''' Sets each column width to a fixed share of its list's width, for example 0.29 of a 700-pixel
    ''' expList gives 203 for column 2. A column beyond the listed indexes gets width 1.
    ''' </summary>
    Private Sub resizeColumns()
        For i As Integer = 0 To expList.Columns.Count - 1 Step 1
            Dim colwidth As Integer = 1
            If i = 0 Then
                colwidth = 0.1 * expList.Width
            End If
            If i = 1 Then
                colwidth = 0.14 * expList.Width
            End If
            If i = 2 Then
                colwidth = 0.29 * expList.Width
            End If
            If i = 3 Then
                colwidth = 0.14 * expList.Width
            End If
            If i = 4 Then
                colwidth = 0.14 * expList.Width
            End If
            If i = 5 Then
                colwidth = 0.14 * expList.Width
            End If

            expList.Columns.Item(i).Width = colwidth
        Next

        ' Shares for the previous-export list add up to 0.97 of its width, with most of it given
        ' to the file path column.
        For i As Integer = 0 To lvPrevExp.Columns.Count - 1 Step 1
            Dim colwidth As Integer = 1
            If i = 0 Then
                colwidth = 0.1 * lvPrevExp.Width
            End If
            If i = 1 Then
                colwidth = 0.15 * lvPrevExp.Width
            End If
            If i = 2 Then
                colwidth = 0.57 * lvPrevExp.Width
            End If
            If i = 3 Then
                colwidth = 0.15 * lvPrevExp.Width
            End If
            lvPrevExp.Columns.Item(i).Width = colwidth
        Next
    End Sub

    ''' <summary>
    ''' Draws the whole text at (100, 100) on a single page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        e.Graphics.DrawString(PrintTxt, fontInfo, color, 100, 100)
    End Sub

    ''' <summary>
    ''' Keyboard equivalent of the right-click sort menu for expList, shown at the list's position
    ''' in Panel2.
    ''' </summary>
    Private Sub expList_KeyDown(sender As Object, e As KeyEventArgs) Handles expList.KeyDown
        If e.Alt Then
            If e.Control Then
                If e.KeyValue = Keys.Z Then
                    If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
                    Dim jawsMenu As New ContextMenuStrip
                    lastSortMenu = jawsMenu
                    createSortMenu("Export List", expList, expSort, Me, jawsMenu)
                    jawsMenu.AccessibleName = jawsColMsg
                    jawsMenu.Show(SplitContainer1.Panel2, expList.Location)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A right-click replaces any open sort menu with a new one for expList at the pointer.
    ''' </summary>
    Private Sub expList_MouseUp(sender As Object, e As MouseEventArgs) Handles expList.MouseUp
        If e.Button = MouseButtons.Right Then
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim jawsMenu As New ContextMenuStrip
            lastSortMenu = jawsMenu
            createSortMenu("Export List", expList, expSort, Me, jawsMenu)
            jawsMenu.AccessibleName = jawsColMsg
            jawsMenu.Show(expList, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Opens the folder picker at the current destination if it exists, or at the DataPath setting
    ''' otherwise. The chosen folder is copied into TextBox2 only when the user confirms.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim objFBD As New FolderBrowserDialog()
        With objFBD
            .RootFolder = Environment.SpecialFolder.Desktop
            If (IO.Directory.Exists(TextBox2.Text)) Then
                .SelectedPath = TextBox2.Text
            Else
                .SelectedPath = My.Settings.DataPath
            End If
            .Description = "Select the directory."
            If .ShowDialog = DialogResult.OK Then
                TextBox2.Text = .SelectedPath
            End If
        End With
    End Sub
End Class
