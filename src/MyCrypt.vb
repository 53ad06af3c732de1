Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts the settings kept in the registry: DES with an eight-character key, stored as Base64.
''' </summary>
Public Class MyCrypt

    ''' <summary>
    ''' Decrypt has no default key, so callers must pass the key that Encrypt used.
    ''' </summary>
    Public Function Encrypt(ByVal text As String, Optional ByVal key As String = "lanvavia") As String
        Dim data As Byte() = Encoding.UTF8.GetBytes(text)
        Return Convert.ToBase64String(Transform(data, key, True))
    End Function

    Public Function Decrypt(ByVal text As String, ByVal key As String) As String
        ' Text that is not Base64 throws a FormatException here.
        Dim data As Byte() = Convert.FromBase64String(text)
        Return Encoding.UTF8.GetString(Transform(data, key, False))
    End Function

    Private Function Transform(ByVal data As Byte(), ByVal key As String, ByVal encrypting As Boolean) As Byte()
        Using des As New DESCryptoServiceProvider
            ' The key must give exactly eight ASCII bytes, which is DES's key size; any other
            ' length makes this assignment throw.
            des.Key = Encoding.ASCII.GetBytes(key)
            ' The IV reuses the key bytes, so a given text and key always produce the same Base64
            ' string.
            des.IV = des.Key
            Dim transformer As ICryptoTransform = If(encrypting, des.CreateEncryptor(), des.CreateDecryptor())
            ' The whole buffer is processed in one call, which adds PKCS7 padding when encrypting
            ' and strips it when decrypting.
            Return transformer.TransformFinalBlock(data, 0, data.Length)
        End Using
    End Function

End Class
