Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class TripleDES
    Dim key() As Byte = { _
    1, 2, 3, 4, _
    5, 6, 7, 8, _
    9, 10, 11, 12, _
    13, 14, 15, 16, 17, _
    18, 19, 20, 21, _
    22, 23, 24}   ' Placeholder secret key for encrypting data (byte array); supply the application's own key.
    ' This key will be kept private and never transmitted
    Dim iv() As Byte = {94, 145, 16, 112, 12, 23, 42, 11}           ' Define an initialization vector (byte array)
    ' This vector will be used by both the encrypt and decrypt routines.
    ' This vector is noted here but transmitted only once at the start of a session and not encrypted

    Public Function Encrypt(ByVal plainText As String) As Byte()
        Dim utf8encoder As New System.Text.UTF8Encoding()   ' Convert the data to a byte array.
        Dim inputInBytes() As Byte = utf8encoder.GetBytes(plainText)
        Dim tdesProvider As New System.Security.Cryptography.TripleDESCryptoServiceProvider() ' Create an encryptor to perform the stream transform.
        Dim cryptoTransform As System.Security.Cryptography.ICryptoTransform = tdesProvider.CreateEncryptor(Me.key, Me.iv)
        Dim memoryStream As New System.IO.MemoryStream()  ' Create the streams used for encryption.

        Dim cryptStream As New System.Security.Cryptography.CryptoStream(memoryStream, cryptoTransform, System.Security.Cryptography.CryptoStreamMode.Write)
        cryptStream.Write(inputInBytes, 0, inputInBytes.Length)
        cryptStream.FlushFinalBlock()
        memoryStream.Position = 0
        Dim result(memoryStream.Length - 1) As Byte

        memoryStream.Read(result, 0, memoryStream.Length)
        cryptStream.Close()
        Return result
    End Function

    Public Function Decrypt(ByVal inputInBytes() As Byte) As String
        Dim utf8encoder As New System.Text.UTF8Encoding()  ' Create a decryptor to perform the stream transform.
        Dim tdesProvider As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim cryptoTransform As System.Security.Cryptography.ICryptoTransform = tdesProvider.CreateDecryptor(Me.key, Me.iv)
        Dim memoryStream As New System.IO.MemoryStream()       ' Create the streams used for decryption.

        Dim cryptStream As New System.Security.Cryptography.CryptoStream(memoryStream, cryptoTransform, System.Security.Cryptography.CryptoStreamMode.Write)
        Try
            cryptStream.Write(inputInBytes, 0, inputInBytes.Length)
            cryptStream.FlushFinalBlock()
            memoryStream.Position = 0
            Dim result(memoryStream.Length - 1) As Byte

            memoryStream.Read(result, 0, memoryStream.Length)
            Dim utfD As New UTF8Encoding()
            Return utfD.GetString(result)
        Finally
            Try
                cryptStream.Close()
            Finally
                cryptoTransform.Dispose()
                tdesProvider.Clear()
            End Try
        End Try
    End Function
End Class
