''' <summary>
''' Holds one Windows Forms control reference in its public screencontrol field.
''' </summary>
Public Class clsControl
    Public screencontrol As Windows.Forms.Control
End Class
