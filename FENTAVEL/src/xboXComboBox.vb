' A ComboBox that can be switched to a read-only mode in which its text and selection can't be
' changed. The ReadOnly setter forces the DropDown style so an edit box exists, marks that edit
' box read-only through Win32 messages, and resets the dropped-down flag. While read-only,
' OnDropDown records that the list is open, and WndProc then closes the list instead of accepting
' a pick. Navigation keys are swallowed, and committed selections are not raised. A shadowed
' SelectedIndex keeps its own copy, refreshed from the base whenever the selection changes.
Imports System.Runtime.InteropServices

Public Class xboXComboBox
    Inherits ComboBox

    Private _ReadOnly As Boolean
    Private _DroppedDown As Boolean
    Private _SelectedIndex As Integer = -1
    Private _DropDownStyle As ComboBoxStyle = ComboBoxStyle.DropDown

    Const EM_SETREADONLY As Integer = &HCF
    Const EM_EMPTYUNDOBUFFER As Integer = &HCD
    Const CB_SHOWDROPDOWN As Integer = &H14F
    Const GW_CHILD As Integer = 5

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetWindow(ByVal hwnd As IntPtr, ByVal wCmd As Integer) _
    As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, _
    ByVal wParam As Boolean, ByVal lParam As Integer) As Integer
    End Function

    Public Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            _ReadOnly = value
            If _ReadOnly Then
                ' The current style is saved here so that clearing ReadOnly can restore it.
                _DropDownStyle = DropDownStyle
                DropDownStyle = ComboBoxStyle.DropDown
            Else
                DropDownStyle = _DropDownStyle
            End If
            TabStop = value
            SelectionLength = 0
            ' GetWindow with GW_CHILD finds the edit box inside the combo, which exists only in
            ' the DropDown style set above; the Boolean wParam sets or clears its read-only state.
            SendMessage(GetWindow(Handle, GW_CHILD), EM_SETREADONLY, value, 0)
            SendMessage(GetWindow(Handle, GW_CHILD), EM_EMPTYUNDOBUFFER, value, 0)
            _DroppedDown = False
            Refresh()
        End Set
    End Property

    Public Shadows Property SelectedIndex() As Integer
        Get
            Return _SelectedIndex
        End Get
        Set(ByVal value As Integer)
            _SelectedIndex = value
            MyBase.SelectedIndex = value
            If value = -1 Then
                _SelectedIndex = value
                MyBase.SelectedIndex = value
            End If
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' While read-only with the list open, this message is not passed to the base, so a pick
        ' from the list is dropped; CB_SHOWDROPDOWN with False closes the list.
        If _ReadOnly AndAlso _DroppedDown AndAlso &H111 = m.Msg Then
            ' WM_COMMAND
            _DroppedDown = False
            SendMessage(Handle, CB_SHOWDROPDOWN, False, 0)
            Return
        End If

        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        ' Keeps the shadow copy in step with selection changes made through the base, such as by
        ' the user.
        _SelectedIndex = MyBase.SelectedIndex
        MyBase.OnSelectedIndexChanged(e)
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        _DroppedDown = True
        MyBase.OnDropDown(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If _ReadOnly Then
            ' These keys would step the selection. Alt+Down is let through so the list can still
            ' open.
            If e.KeyCode = Keys.Up _
                Or e.KeyCode = Keys.PageUp _
              Or e.KeyCode = Keys.PageDown _
              Or (e.KeyCode = Keys.Down And Not ((Control.ModifierKeys And Keys.Alt) = Keys.Alt)) Then
                e.Handled = True
            End If
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As EventArgs)
        ' In read-only mode, SelectionChangeCommitted handlers are never raised.
        If _ReadOnly Then
            Exit Sub
        End If
        MyBase.OnSelectionChangeCommitted(e)
    End Sub

End Class
