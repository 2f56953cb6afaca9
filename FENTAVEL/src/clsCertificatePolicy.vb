Imports System
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Holds a certificate check whose signature matches RemoteCertificateValidationCallback.
''' </summary>
Public Class clsCertificatePolicy
    Public Function ValidateCertificate( _
       ByVal sender As Object, _
       ByVal certificate As X509Certificate, _
       ByVal chain As X509Chain, _
       ByVal sslPolicyErrors As _
       SslPolicyErrors) As Boolean
        ' A server certificate is accepted only when no name, chain or availability error was
        ' reported.
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
End Class
