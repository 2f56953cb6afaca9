' Handles the assessment list's events on the main form. Right-click or Ctrl+Alt+Z builds a column
' sort menu, Ctrl+Alt+Y and Ctrl+Alt+D toggle column sizing or speak database status, and Enter
' starts data entry. It also restores saved search and filter text and accessible names, selects
' list rows by a column value, and gates two checkboxes by the user's role flags. Both sort-menu
' paths share one field, so each new menu disposes the previous one.
Imports Microsoft.VisualBasic.PowerPacks
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the most recent sort menu so the next one built can dispose it first.
    ''' </summary>
    Private lastSortMenu As ContextMenuStrip

    Private Sub setTexts()
        searchTextField.Text = savedSearchText
        ' Puts the caret after the restored text, so typing continues at the end rather than the
        ' start.
        searchTextField.SelectionStart = Len(searchTextField.Text)
        filterText.Text = savedFilterText
        filterText.SelectionStart = Len(filterText.Text)
        Me.AccessibleName = savedFormAccessibleName
        Search_TabPage.AccessibleName = savedSearchTabAccessibleName
        Filter_TabPage.AccessibleName = savedFilterTabAccessibleName
        GroupBox1.Text = savedGroupBoxText
        search_Button.AccessibleName = savedSearchButtonAccessibleName
        filter_button.AccessibleName = savedFilterButtonAccessibleName
        searchTextField.AccessibleName = savedSearchFieldAccessibleName
        filterText.AccessibleName = savedFilterFieldAccessibleName
    End Sub

    Private Sub assDBList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles assDBList.GotFocus
        ' Scrolls the first selected row into view when focus returns; with no selection nothing
        ' happens.
        If assDBList.SelectedItems.Count > 0 Then assDBList.SelectedItems.Item(0).EnsureVisible()
    End Sub

    Private Sub selectLastPatAdded(ByVal txt As String, ByVal lst As ListView)
        If lastPatAdded <> Nothing Then
            With lst
                ' Scans rows from last to first, comparing the eleventh subitem with txt; every
                ' match is selected and focused, so with duplicates focus ends on the earliest
                ' matching row.
                For cnt As Integer = .Items.Count - 1 To 0 Step -1
                    If .Items(cnt).SubItems(10).Text = txt Then
                        .Items(cnt).Selected = True
                        .Items(cnt).Focused = True
                    End If
                Next
            End With
        End If
    End Sub

    Private Sub assDBList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles assDBList.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim menu As New ContextMenuStrip
            lastSortMenu = menu
            createSortMenu("Assessment List", assDBList, assSort, Me, menu)
            menu.AccessibleName = jawsColMsg
            ' The mouse point is in list coordinates, so the menu opens under the pointer.
            menu.Show(assDBList, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub assDBList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles assDBList.KeyDown
        If e.Alt AndAlso e.Control AndAlso e.KeyValue = Keys.Z Then
            If lastSortMenu IsNot Nothing Then lastSortMenu.Dispose()
            Dim menu As New ContextMenuStrip
            lastSortMenu = menu
            createSortMenu("Assessment List", assDBList, assSort, Me, menu)
            menu.AccessibleName = jawsColMsg
            ' A key press has no pointer position, so the menu opens at the list's location,
            ' measured within Panel2.
            menu.Show(SplitContainer1.Panel2, assDBList.Location)
        ElseIf e.Alt AndAlso e.Control AndAlso e.KeyValue = Keys.Y Then
            AutoResizeColumnsToggle()
        ElseIf e.Alt AndAlso e.Control AndAlso e.KeyValue = Keys.D Then
            SpeakDatabaseStatus()
        ElseIf e.KeyValue = Keys.Enter Then
            enterData()
        End If
    End Sub

    Private Sub searchTextField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchTextField.TextChanged
    End Sub

    Private Sub hiddenAssCheckbox_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hiddenAssCheckbox.VisibleChanged
        ' Acts only when the checkbox is being shown; hiding it here re-raises this event, which
        ' then exits at this line.
        If Not hiddenAssCheckbox.Visible Then Exit Sub
        If ViewOnly Or DataEntry Then
            hiddenAssCheckbox.Visible = False
            hiddenAssCheckbox.Enabled = False
        End If
    End Sub

    Private Sub readOnlyCheckbox_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readOnlyCheckbox.VisibleChanged
        If ViewOnly Or DataEntry Then
            readOnlyCheckbox.Visible = False
            readOnlyCheckbox.Enabled = False
        ElseIf ClinicalSupervisor Or systemAdmin Then
            readOnlyCheckbox.Visible = True
            readOnlyCheckbox.Enabled = True
        Else
            'keep read only button invalid because the user isn't an administrator or a supervisor.
        End If
    End Sub

End Class
