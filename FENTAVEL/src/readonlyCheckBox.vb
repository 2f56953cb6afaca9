''' <summary>
''' A check box that shows a value set by the code: it can take the focus (so a screen reader reads
''' it) but clicks and the space bar do not change it.
''' </summary>
Public Class readonlyCheckBox
    Inherits CheckBox

    Public Sub New()
        AutoCheck = False
    End Sub

End Class
