Imports System.Security.Cryptography
Imports System.Text

Namespace Pelronor.Functions
Public Class Encryption

    ''' <summary>
    ''' AES with a key of KeySizeINT bits; key and IV are derived from Password and Salt. The result
    ''' is Base64 text. This is the format of the suite's profiles and help files.
    ''' </summary>
    Public Shared Function EF_Encrypt_1000(ByVal PlainText As String, ByVal Password As String, ByVal Salt As String, ByVal KeySizeINT As Integer) As String
        Using Algorithm As Aes = CreateAlgorithm(Password, Salt, KeySizeINT), Encryptor As ICryptoTransform = Algorithm.CreateEncryptor()
            Dim PlainBytes As Byte() = Encoding.UTF8.GetBytes(PlainText)
            Return Convert.ToBase64String(Encryptor.TransformFinalBlock(PlainBytes, 0, PlainBytes.Length))
        End Using
    End Function

    ''' <summary>
    ''' Throws a CryptographicException when the password, salt or key size differ from the ones the
    ''' text was encrypted with.
    ''' </summary>
    Public Shared Function EF_Decrypt_1000(ByVal CypherText As String, ByVal Password As String, ByVal Salt As String, ByVal KeySizeINT As Integer) As String
        Using Algorithm As Aes = CreateAlgorithm(Password, Salt, KeySizeINT), Decryptor As ICryptoTransform = Algorithm.CreateDecryptor()
            Dim CypherBytes As Byte() = Convert.FromBase64String(CypherText)
            Return Encoding.UTF8.GetString(Decryptor.TransformFinalBlock(CypherBytes, 0, CypherBytes.Length))
        End Using
    End Function

    Private Shared Function CreateAlgorithm(ByVal Password As String, ByVal Salt As String, ByVal KeySizeINT As Integer) As Aes
        Dim KeyDerivation As New Rfc2898DeriveBytes(Password, Encoding.UTF8.GetBytes(Salt), 1000)
        Dim Algorithm As Aes = Aes.Create()
        Algorithm.KeySize = KeySizeINT
        Algorithm.Key = KeyDerivation.GetBytes(KeySizeINT \ 8)
        Algorithm.IV = KeyDerivation.GetBytes(16)
        Return Algorithm
    End Function

End Class
End Namespace
