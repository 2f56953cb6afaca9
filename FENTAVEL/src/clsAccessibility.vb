''' <summary>
''' Holds only the speech flag and adds no behavior.
''' </summary>
Public Class clsAccessibility
    Public UsingSAPI As Boolean 'true means use speech functionality false means don't (use primary control)
End Class
