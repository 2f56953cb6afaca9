Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Public Class frmTracking

    ''' <summary>
    ''' The sorter is kept for the life of the form so a column click can be compared with the
    ''' previous sort column.
    ''' </summary>
    Dim trackSort As clsListViewColumnSorter

    Private Sub frmTracking_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        Call GetGeneralHelp(Me.Handle.ToInt32, 146)

    End Sub

    Private Sub tracking_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'This function is the start up function for the tracking screen.  

        'Set up the sorting for the event list
        trackSort = New clsListViewColumnSorter
        Me.eventList.ListViewItemSorter = trackSort


        'Set the checkbox for the current state.
        checkEnableTracking.Checked = My.Settings.trackingEnabled
        With eventList
            .Items.Clear()
            .Columns.Add("Event", 100, HorizontalAlignment.Left)
            .Columns.Add("Event Description", 310, HorizontalAlignment.Left)
            .Columns.Add("Status", 100, HorizontalAlignment.Left)
            changesMade = False
        End With
        With paramComboBox
            ' The order of these items maps to ObjectID codes "1" to "4" in refreshList.
            ' Reordering them changes which events each choice shows.
            .Items.Add("Patient")
            .Items.Add("Facility")
            .Items.Add("Assessment")
            .Items.Add("Employee")
            ' Setting the index raises SelectedIndexChanged and fills the list, so the columns
            ' must already exist. refreshList reads SubItems(2).
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub paramComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles paramComboBox.SelectedIndexChanged
        paramLab.Text = "None"
        refreshList()
    End Sub

    Private Sub eventList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles eventList.ColumnClick
        ' Determine whether the column 
        ' column is the same as the last column clicked.
        If e.Column = trackSort.SortColumn Then
            ' Reverse the current sort direction.
            If trackSort.Order = SortOrder.Ascending Then
                trackSort.Order = SortOrder.Descending
            Else
                trackSort.Order = SortOrder.Ascending
            End If
        Else
            'Set the column number that is to be sorted; 
            'default to ascending.
            trackSort.SortColumn = e.Column
            trackSort.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.eventList.Sort()
    End Sub

    Private Sub eventList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles eventList.KeyDown
        'This subroutine handles the user pressing the enter or space bar on the list of events.
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Space Then
            disEn()
        End If

    End Sub

    Private Sub eventList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles eventList.SelectedIndexChanged
        'This routinedetermines the text to use in the disable button when an event is selected.
        If eventList.SelectedItems.Count > 0 Then
            paramLab.Text = eventList.SelectedItems(0).SubItems(0).Text
            ' These status strings must match the ones written in lookupEvents. Any other text
            ' leaves the button caption as it was.
            If eventList.SelectedItems(0).SubItems(2).Text = "Disabled" Then
                Button1.Text = "&Enable this Event"
                Button1.AccessibleName = "Enable the event selected."
            ElseIf eventList.SelectedItems(0).SubItems(2).Text = "Enabled" Then
                Button1.Text = "&Disable this Event"
                Button1.AccessibleName = "Disable the event selected."
            End If
        End If

    End Sub

    Private Sub refreshList()

        eventList.Items.Clear()

        If paramComboBox.SelectedIndex = 0 Then 'Patient Events
            lookupEvents("1")
        End If
        If paramComboBox.SelectedIndex = 1 Then 'facility Events
            lookupEvents("2")
        End If
        If paramComboBox.SelectedIndex = 2 Then 'assessment Events
            lookupEvents("3")
        End If
        If paramComboBox.SelectedIndex = 3 Then 'employee Events
            lookupEvents("4")
        End If

        With eventList
            For index2 = .Items.Count - 1 To 0 Step -1
                ' Only the "Disabled" text is checked here. This is the same text that sets the
                ' button caption.
                If .Items(index2).SubItems(2).Text = "Disabled" Then
                    .Items(index2).ForeColor = Color.DarkGray
                End If
            Next

        End With
    End Sub

    Private Sub cancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelBtn.Click
        Me.Close()
    End Sub

    Private Sub checkEnableTracking_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkEnableTracking.CheckedChanged
        'Use this function to change My.Settings.trackingEnabled if the accesskey is used.
        If checkEnableTracking.Checked = True Then
            ' Load setting Checked to True also lands here and saves the unchanged value.
            My.Settings.trackingEnabled = True
            My.Settings.Save()
        ElseIf checkEnableTracking.Checked = False Then
            My.Settings.trackingEnabled = False
            My.Settings.Save()
        End If

    End Sub

    Private Sub lookupEvents(ByVal q As String)

        Dim pCommand As OleDbCommand
        Dim pReader As OleDbDataReader

        Dim eName As String
        Dim eActive As String
        Dim eDescription As String
        Dim temItem As ListViewItem
        Dim eStatus As String

        'This routine looks up the events for a given object and lists them with their status.
        Try
            Using myDictConn As OleDbConnection = New OleDbConnection(ModuleDictConn)

            myDictConn.Open()

            ' The code is passed without wildcards, so LIKE behaves as an exact match on the
            ' ObjectID from refreshList.
            pCommand = New OleDbCommand("SELECT * FROM EVENTS WHERE ObjectID LIKE ?", myDictConn)
            pCommand.Parameters.AddWithValue("?", q)
            pReader = pCommand.ExecuteReader()

            Do While pReader.Read()

                eName = pReader("Name").ToString
                eDescription = pReader("Description").ToString
                eActive = pReader("Active").ToString

                ' Any Active value other than "True" or "False", such as a null read as an empty
                ' string, is shown as Enabled.
                eStatus = "Enabled"
                'Convert database variable to print variable
                If eActive = "True" Then
                    eStatus = "Enabled"
                ElseIf eActive = "False" Then
                    eStatus = "Disabled"
                End If
                'Add the events to the list.
                temItem = New ListViewItem(eName)
                temItem.SubItems.Add(eDescription)
                temItem.SubItems.Add(eStatus)
                eventList.Items.Add(temItem)
                temItem = Nothing

            Loop

            pReader.Close()
            myDictConn.Close()
            End Using

        Catch ex As Exception
            MessageBox.Show("Error: " & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub disEn()
        'this sub disables or enables an event, finds the event type in the database and updates it.
        Dim myCommand As OleDbCommand

        ' "None" only holds until the first row is selected. After that, paramLab keeps the last
        ' selected name until the object type changes, even after refreshList clears the list. The
        ' button caption must match one of the two strings below exactly, or nothing happens.
        If paramLab.Text = "None" Then
            MessageBox.Show("Nothing to work with.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
        Else

            'This section determines if the event was enabled or disabled.  The button was used to determine if it was enabled or disabled.
            If Button1.Text = "&Disable this Event" Then

                Try
                    Using myDictConn As OleDbConnection = New OleDbConnection(ModuleDictConn)

                    myDictConn.Open()

                    ' This matches on Name alone, so every row with this name is updated, whatever
                    ' its ObjectID.
                    myCommand = New OleDbCommand("UPDATE Events SET Active = False WHERE Name LIKE ?", myDictConn)
                    myCommand.Parameters.AddWithValue("?", paramLab.Text)
                    myCommand.ExecuteNonQuery()
                    myDictConn.Close()
                    End Using
                    If My.Settings.comp508 = True Then 'temporory fix for window ballooner.  When this turns off there are problems because the ballooner works too quickly when screen readers are not present.  
                        MessageBox.Show(paramLab.Text & " has been set to disabled.", "Tracking status for " & paramLab.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' The caption is flipped before refreshList because clearing the items leaves
                    ' the selection empty and the button untouched. Pressing again with the same
                    ' name reverses the change.
                    Button1.Text = "&Enable this Event"
                    Button1.AccessibleName = "Enable the event selected."
                    refreshList()
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf Button1.Text = "&Enable this Event" Then
                Try
                    Using myDictConn As OleDbConnection = New OleDbConnection(ModuleDictConn)

                    myDictConn.Open()

                    myCommand = New OleDbCommand("UPDATE Events SET Active = True WHERE Name LIKE ?", myDictConn)
                    myCommand.Parameters.AddWithValue("?", paramLab.Text)
                    myCommand.ExecuteNonQuery()
                    myDictConn.Close()
                    End Using
                    If My.Settings.comp508 = True Then 'temporory fix for window ballooner.  When this turns off there are problems because the ballooner works too quickly when screen readers are not present.  
                        MessageBox.Show(paramLab.Text & " has been set to enabled.", "Tracking status for " & paramLab.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Button1.Text = "&Disable this Event"
                    Button1.AccessibleName = "Disable the event selected."
                    refreshList()
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            End If

        End If
    End Sub

    Private Sub Button1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.DoubleClick

    End Sub

    ''' <summary>
    ''' Button1.Click is routed here too, so a button click, a double-click on a row, and Enter or
    ''' Space all go through disEn.
    ''' </summary>
    Private Sub eventList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles eventList.DoubleClick, Button1.Click
        disEn()

    End Sub

End Class
