''' <summary>
''' The loading window of the vertical (large print, screen reader) layout: its message uses the
''' data-entry font size when that is larger.
''' </summary>
Public Class frmLoadingNew2
    Inherits frmLoadingNew

    Public Sub New()
        MyBase.New()
        If My.Settings.FontSize > lblLoading.Font.Size Then lblLoading.Font = New Font(lblLoading.Font.Name, My.Settings.FontSize)
    End Sub

End Class
