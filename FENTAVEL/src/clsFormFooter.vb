''' <summary>
''' A plain record with the FacName and FacMdcrProv strings for a form footer.
''' </summary>
Public Class clsFormFooter
    Public FacName As String
    Public FacMdcrProv As String
End Class
