' Wraps RijndaelEnhanced, built anew on each call with the same fixed password and IV strings, in
' two text formats. strEncrypt appends a "||" marker that strDecrypt uses to tell ciphertext from
' plain text. The client-info pair instead wraps the ciphertext in Base64 of its UTF-8 bytes and
' carries no marker.
Option Strict Off
Option Explicit On

Module modCryptString

    Public Function strEncrypt(ByVal plainText As String) As String

        Dim strKey As String
        Dim strLock As String
        strKey = "<CRYPT_PASSWORD>" 'The Password.
        strLock = "<CRYPT_IV>" 'IV String.
        Dim oRC As New RijndaelEnhanced(strKey, strLock)

        strEncrypt = oRC.Encrypt(plainText) & "||"

    End Function
    Public Function strDecrypt(ByVal rijnText As String) As String

        Dim strKey As String
        Dim strLock As String
        strKey = "<CRYPT_PASSWORD>" 'The Password.
        strLock = "<CRYPT_IV>" 'IV String.
        Dim oRC As New RijndaelEnhanced(strKey, strLock)

        Dim strCheck As String
        ' Only input longer than two characters that ends in "||" is stripped and decrypted: for
        ' example "abc||" decrypts "abc", while "abc" or "||" comes back unchanged.
        If rijnText.Length > 2 Then
            strCheck = rijnText.Substring(rijnText.Length - 2, 2)
            If strCheck = "||" Then
                rijnText = rijnText.Substring(0, rijnText.Length - 2)
                strDecrypt = oRC.Decrypt(rijnText)
            Else
                strDecrypt = rijnText
            End If
        Else
            strDecrypt = rijnText
        End If

    End Function
    Public Function strClientInfoEncrypt(ByVal plainText As String) As String

        Dim strKey As String
        Dim strLock As String
        strKey = "<CRYPT_PASSWORD>" 'The Password.
        strLock = "<CRYPT_IV>" 'IV String.
        Dim oRC As New RijndaelEnhanced(strKey, strLock)

        Dim strEncrypted As String
        Dim bytAU() As Byte

        ' The ciphertext string is Base64-encoded again, so strClientInfoDecrypt must undo that
        ' layer before decrypting.
        strEncrypted = oRC.Encrypt(plainText)

        bytAU = System.Text.Encoding.UTF8.GetBytes(strEncrypted)

        strClientInfoEncrypt = Convert.ToBase64String(bytAU)

    End Function
    Public Function strClientInfoDecrypt(ByVal rijnText As String) As String

        Dim bytAU() As Byte

        ' Input must be valid Base64, or FromBase64String throws to the caller.
        bytAU = Convert.FromBase64String(rijnText)

        rijnText = System.Text.Encoding.UTF8.GetString(bytAU)

        Dim strKey As String
        Dim strLock As String
        strKey = "<CRYPT_PASSWORD>" 'The Password.
        strLock = "<CRYPT_IV>" 'IV String.
        Dim oRC As New RijndaelEnhanced(strKey, strLock)

        strClientInfoDecrypt = oRC.Decrypt(rijnText)

    End Function
End Module
