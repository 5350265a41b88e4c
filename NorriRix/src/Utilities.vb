Option Strict On
Option Explicit On

Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encodes a text that is stored (a password in the registry or a script) and decodes it again.
''' </summary>
Public Module Utilities

    Private Const c_Phrase As String = "NorriRix.Utilities"
    Private ReadOnly c_Salt() As Byte = Encoding.UTF8.GetBytes("NorriRix-Salt")

    Private Function CreateCipher() As SymmetricAlgorithm
        Dim aes As New AesManaged
        Using kdf As New Rfc2898DeriveBytes(c_Phrase, c_Salt, 1000)
            aes.Key = kdf.GetBytes(32)
            aes.IV = kdf.GetBytes(16)
        End Using
        Return aes
    End Function

    ''' <summary>
    ''' Returns the text encrypted and Base64 encoded; an empty text stays empty.
    ''' </summary>
    Public Function EncryptText(ByVal _Text As String) As String
        If String.IsNullOrEmpty(_Text) Then Return String.Empty
        Using aes As SymmetricAlgorithm = CreateCipher(), enc As ICryptoTransform = aes.CreateEncryptor()
            Dim data() As Byte = Encoding.UTF8.GetBytes(_Text)
            Return Convert.ToBase64String(enc.TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

    ''' <summary>
    ''' Reverses EncryptText; an empty text stays empty.
    ''' </summary>
    Public Function DecryptText(ByVal _Text As String) As String
        If String.IsNullOrEmpty(_Text) Then Return String.Empty
        Using aes As SymmetricAlgorithm = CreateCipher(), dec As ICryptoTransform = aes.CreateDecryptor()
            Dim data() As Byte = Convert.FromBase64String(_Text)
            Return Encoding.UTF8.GetString(dec.TransformFinalBlock(data, 0, data.Length))
        End Using
    End Function

End Module
