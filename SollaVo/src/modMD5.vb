' Computes MD5 digests as 32-character uppercase hex strings, either of a string's ASCII bytes or
' of a file's contents.
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Module modMD5

    ''' <summary>
    ''' ASCII encoding turns each non-ASCII character into "?", so strings that differ only in such
    ''' characters hash alike.
    ''' </summary>
    Function MD5StringHash(ByVal strString As String) As String

        Dim md5 As New MD5CryptoServiceProvider
        Dim resultString As String = ""
        Dim hash() As Byte
        Dim value As String = ""
        Dim bytes As Byte()

        ' den zu verschlüsselnden String konvertieren
        bytes = System.Text.Encoding.ASCII.GetBytes(strString)

        ' Verschlüsselungskennung hinzufügen
        hash = md5.ComputeHash(bytes)

        ' das Verschlüsselte in hexadecimalem String konvertieren
        Dim ii As Integer
        ' Hex gives uppercase digits without a leading zero, so single-digit bytes are padded:
        ' byte 10 gives "A", then "0A".
        For ii = 0 To hash.Length - 1
            value = Hex(hash(ii))
            If Len(value) = 1 Then
                value = "0" & value
            End If
            resultString = resultString & value
        Next
        Return resultString

    End Function

    ''' <summary>
    ''' The file is opened before the Try, so a missing or locked file throws to the caller. Once
    ''' the file is open, the stream is closed in Finally even if hashing fails.
    ''' </summary>
    Function MD5FileHash(ByVal sFile As String) As String

        Dim md5 As New MD5CryptoServiceProvider
        Dim resultString As String = ""
        Dim value As String = ""
        ' die Datei zum Lesen öffnen
        Dim fs As New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)
        ' Dateiverschlüsselung
        Try
            md5.ComputeHash(fs)
        Finally
            fs.Close()
        End Try

        'Verschlüsselungskennung holen
        Dim hash() As Byte = md5.Hash

        ' Dateiverschlüsselung in Hexadezimal umwandeln
        Dim ii As Integer
        For ii = 0 To hash.Length - 1
            value = Hex(hash(ii))
            If Len(value) = 1 Then
                value = "0" & value
            End If
            resultString = resultString & value
        Next
        Return resultString

    End Function
End Module
