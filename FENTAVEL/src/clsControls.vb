''' <summary>
''' Pairs a name with a Collection of controls, as plain public fields.
''' </summary>
Public Class clsControls
    Public name As String
    Public Controls As Collection
End Class
