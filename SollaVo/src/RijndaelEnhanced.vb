Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' AES-Verschlüsselung von Texten für modCryptString: der Schlüssel wird aus dem Passwort, der
''' Initialisierungsvektor aus dem zweiten Text gebildet. Ergebnis als Base64-Text.
''' </summary>
Public Class RijndaelEnhanced

    ''' <summary>
    ''' SHA-256 of the UTF-8 passphrase always gives 32 bytes, so AES runs with a 256-bit key.
    ''' </summary>
    Private bytKey() As Byte
    ''' <summary>
    ''' MD5 of the second text gives 16 bytes, the AES block size that the IV must match.
    ''' </summary>
    Private bytIV() As Byte

    Public Sub New(ByVal strPassPhrase As String, ByVal strInitVector As String)
        Using objSHA As SHA256 = SHA256.Create()
            bytKey = objSHA.ComputeHash(Encoding.UTF8.GetBytes(strPassPhrase))
        End Using
        Using objMD5 As MD5 = MD5.Create()
            bytIV = objMD5.ComputeHash(Encoding.UTF8.GetBytes(strInitVector))
        End Using
    End Sub

    ''' <summary>
    ''' The default Aes settings (CBC, PKCS7 padding) pad even empty text to one 16-byte block,
    ''' which gives 24 Base64 characters.
    ''' </summary>
    Public Function Encrypt(ByVal strPlainText As String) As String
        Dim bytText() As Byte = Encoding.UTF8.GetBytes(strPlainText)
        Using objAes As Aes = Aes.Create()
            Using objTransform As ICryptoTransform = objAes.CreateEncryptor(bytKey, bytIV)
                Return Convert.ToBase64String(objTransform.TransformFinalBlock(bytText, 0, bytText.Length))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Decryption only works with the same two strings that were used to encrypt.
    ''' </summary>
    Public Function Decrypt(ByVal strCipherText As String) As String
        ' Text that is not Base64 throws a FormatException here.
        Dim bytText() As Byte = Convert.FromBase64String(strCipherText)
        Using objAes As Aes = Aes.Create()
            Using objTransform As ICryptoTransform = objAes.CreateDecryptor(bytKey, bytIV)
                ' A wrong key or an altered text usually fails the padding check and throws a
                ' CryptographicException.
                Return Encoding.UTF8.GetString(objTransform.TransformFinalBlock(bytText, 0, bytText.Length))
            End Using
        End Using
    End Function

End Class
