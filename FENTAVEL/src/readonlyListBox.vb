''' <summary>
''' A list box whose selection only the code sets (SetSelected, ClearSelected): mouse clicks and
''' keys that would change it are dropped; Tab still moves on.
''' </summary>
Public Class readonlyListBox
    Inherits ListBox

    Const WM_KEYDOWN As Integer = &H100
    Const WM_LBUTTONDOWN As Integer = &H201
    Const WM_LBUTTONDBLCLK As Integer = &H203

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_KEYDOWN Or m.Msg = WM_LBUTTONDOWN Or m.Msg = WM_LBUTTONDBLCLK Then Exit Sub
        MyBase.WndProc(m)
    End Sub

End Class
