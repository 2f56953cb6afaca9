' Shows a sortable list of employee rows whose ISON field is '*', with each row's patient name
' looked up from a second table by its CURRCASE value. On load the form attaches a column sorter,
' adds eight columns, fills them and then sizes them as fractions of the list width. Resizing the
' form repeats the sizing. Header clicks change the column or direction held in uLstSort. A right
' click or Alt+Ctrl+Z builds a fresh menu through createSortMenu that uses that same sorter, and
' only the latest menu is kept in lastSortMenu.
Option Strict Off
Option Explicit On 
Public Class frmUserList
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the most recently shown sort menu so that the next menu can dispose it before
    ''' replacing it.
    ''' </summary>
    Private lastSortMenu As ContextMenuStrip
    ''' <summary>
    ''' Shared by the list view, header clicks and every sort menu, so all of them read and change
    ''' the same column and order.
    ''' </summary>
    Private uLstSort As clsListViewColumnSorter

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub frmUserList_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        GetGeneralHelp(Me.Handle.ToInt32, 133)
    End Sub

    Private Sub userList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Attached before the list is filled, so every later Sort call uses this one comparer.
        uLstSort = New clsListViewColumnSorter()
        Me.empDBList.ListViewItemSorter = uLstSort
        Me.Text = "FENTAVEL User List"
        With empDBList
            .Items.Clear()
            ' These column indexes must match the subitem order in refreshEmpList and the index
            ' cases in resizeColumns.
            .Columns.Add("User ID", 75, HorizontalAlignment.Left)           'Index 0
            .Columns.Add("On", 40, HorizontalAlignment.Left)                'Index 1
            .Columns.Add("Login Time", 80, HorizontalAlignment.Left)        'Index 2
            .Columns.Add("Location", 180, HorizontalAlignment.Left)         'Index 3
            .Columns.Add("Phone", 100, HorizontalAlignment.Left)            'Index 4
            .Columns.Add("Patient", 100, HorizontalAlignment.Left)          'Index 5
            .Columns.Add("Assessment", 100, HorizontalAlignment.Left)       'Index 6
            .Columns.Add("Status", 80, HorizontalAlignment.Left)            'Index 7

        End With
        ' The fixed pixel widths above are replaced by resizeColumns once the rows are in.
        refreshEmpList()
        resizeColumns()
    End Sub

    Sub refreshEmpList()
        Dim rs As DataSet = Nothing

        Me.empDBList.Items.Clear()                  'remove any existing items of user list
        Dim pid As String
        Try
            'Open connection to database
            Dim iconn As System.Data.OleDb.OleDbConnection
            ' Reads the employee table through the data connection when oldEmpTabExists returns
            ' True, and otherwise through the separate employee connection.
            iconn = New System.Data.OleDb.OleDbConnection(IIf(oldEmpTabExists(), ModuleDataConn, ModuleEmpConn))
            iconn.Open()

            ' Only rows whose ISON equals '*' are returned, so the On column shows '*' on every
            ' row.
            Dim iCmd As New System.Data.OleDb.OleDbCommand("SELECT * FROM EMPLOYEE WHERE ISON = '*'", iconn)
            Dim iReader As System.Data.OleDb.OleDbDataReader = iCmd.ExecuteReader()

            'While connection is open do ...
            While (iReader.Read() = True)
                Dim newItem As System.Windows.Forms.ListViewItem
                Dim currLogname As String
                Dim currIson As String
                Dim currLogInTime As String
                Dim currLogBase As String
                Dim currPhone As String
                Dim currPtient As String
                Dim currStatus As String

                currLogname = iReader.Item("LOGNAME").ToString
                currIson = iReader.Item("ISON").ToString
                currLogInTime = iReader.Item("LOGINTIME").ToString
                currLogBase = iReader.Item("LOCATION").ToString
                currPhone = iReader.Item("PHONE").ToString
                pid = iReader.Item("CURRCASE").ToString
                ' Runs one extra query per listed user. Doubling quotes keeps an apostrophe in
                ' CURRCASE from ending the literal, so O'B becomes O''B.
                rs = OpenRecordset("SELECT irf5a FROM irf WHERE qid = '" & Replace(pid, "'", "''") & "'", ModuleDataConn)
                ' When no irf row matches the case, the Patient column is left empty.
                If rs.Tables("BASE").Rows.Count > 0 Then
                    ' Concatenating vbNullString turns a DBNull field into an empty string before
                    ' Trim.
                    currPtient = Trim(rs.Tables("BASE").Rows(0).Item("irf5a") & vbNullString)          'patient name
                Else
                    currPtient = vbNullString
                End If
                rs.Dispose()
                currStatus = iReader.Item("TAG").ToString

                newItem = New ListViewItem(currLogname)         'Index 0
                With newItem
                    .SubItems.Add(currIson)                     'Index 1
                    .SubItems.Add(currLogInTime)                'Index 2
                    .SubItems.Add(currLogBase)                  'Index 3
                    .SubItems.Add(currPhone)                    'Index 4
                    .SubItems.Add(currPtient)                   'Index 5
                    ' The Assessment column shows the raw CURRCASE value, not a looked-up name.
                    .SubItems.Add(pid)                          'Index 6
                    .SubItems.Add(currStatus)                   'Index 7
                End With
                Me.empDBList.Items.Add(newItem)                 'add new item to listview.
                newItem = Nothing
            End While
            iconn.Close()                                       'close connection

        Catch Ex As Exception
            ' Any failure stops the fill, and rows that were already added stay in the list.
            MessageBox.Show("Error: " & vbCrLf & Ex.Message)
        End Try
    End Sub

    Private Sub resizeColumns()
        Dim i, w As Integer
        With Me.empDBList
            For i = 0 To .Columns.Count - 1
                ' The width of 1 applies only to columns past index 7.
                w = 1
                ' Because w is an Integer, each fraction is rounded. For example, a width of 600
                ' gives 60 for User ID and 30 for On. The fractions add up to 0.88, so about an
                ' eighth of the width stays free.
                If i = 0 Then w = 0.1 * Me.empDBList.Width                  'User id
                If i = 1 Then w = 0.05 * Me.empDBList.Width                 'On
                If i = 2 Then w = 0.1 * Me.empDBList.Width                  'Login time
                If i = 3 Then w = 0.18 * Me.empDBList.Width                 'location
                If i = 4 Then w = 0.15 * Me.empDBList.Width                 'Phone
                If i = 5 Then w = 0.15 * Me.empDBList.Width                 'patient
                If i = 6 Then w = 0.15 * Me.empDBList.Width                 'Assess
                If i = 7 Then w = 0.1 * Me.empDBList.Width                 'Status
                .Columns(i).Width = w
            Next i
        End With
    End Sub

    Private Sub userList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Runs on every form resize so the columns keep their proportions of the list's current
        ' width.
        resizeColumns()
    End Sub

    Private Sub empDBList_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles empDBList.ColumnClick
        ' Determine if the clicked column is already the column that is
        ' being sorted.
        If (e.Column = Me.uLstSort.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (Me.uLstSort.Order = Windows.Forms.SortOrder.Ascending) Then
                Me.uLstSort.Order = Windows.Forms.SortOrder.Descending
            Else
                Me.uLstSort.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to
            ' ascending.
            Me.uLstSort.SortColumn = e.Column
            ' A newly chosen column always starts in ascending order.
            Me.uLstSort.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.empDBList.Sort()
    End Sub

    Private Sub empDBList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles empDBList.KeyDown
        ' Alt and Ctrl must both be held with Z, which gives a keyboard route to the same menu
        ' that a right click opens.
        If e.Alt = True AndAlso e.Control = True AndAlso e.KeyValue = Keys.Z Then
            'Alt control key + Z is pressed
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim sortOpt As New ContextMenuStrip
            lastSortMenu = sortOpt
            createSortMenu(Me.Text, Me.empDBList, uLstSort, Me, sortOpt)
            sortOpt.AccessibleName = jawsColMsg
            ' Location is the list's position on its parent, and here it is used as an offset
            ' inside the list itself.
            sortOpt.Show(Me.empDBList, empDBList.Location)
        End If
    End Sub

    Private Sub empDBList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles empDBList.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim sortOpt As New ContextMenuStrip
            lastSortMenu = sortOpt
            ' The mouse path passes a fixed title, while the keyboard path passes the form's
            ' caption.
            createSortMenu("User List", Me.empDBList, uLstSort, Me, sortOpt)
            sortOpt.AccessibleName = jawsColMsg
            ' The menu opens at the point where the right button was released, in list
            ' coordinates.
            sortOpt.Show(Me.empDBList, New Point(e.X, e.Y))
        End If
    End Sub
End Class
