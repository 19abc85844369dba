''' <summary>
''' Wraps RijndaelEnhanced, built on each call from the module's constant password and salt, in two
''' string formats. strEncrypt and strDecrypt use a trailing "||" marker, so values without it pass
''' through unchanged. strClientInfoEncrypt and strClientInfoDecrypt add a UTF-8 Base64 layer around
''' the encrypted text and use no marker. Values must be decrypted with the partner of the function
''' that encrypted them.
''' </summary>
Module modCryptString
    'Crypt String with AES Funktion
    '30.07.2012

    'Schlüssel für die Verschlüsselung
    Private Const strPassword As String = "<PASSWORD>"
    Private Const strSalt As String = "<SALT>"

    Public Function strEncrypt(ByVal plainText As String) As String

        Dim RijenanEnhanced As RijndaelEnhanced

        RijenanEnhanced = New RijndaelEnhanced(strPassword, strSalt)

        ' The marker lets strDecrypt tell encrypted values from plain ones.
        Return RijenanEnhanced.Encrypt(plainText) & "||"

    End Function

    Public Function strDecrypt(ByVal rijnText As String) As String

        Dim RijenanEnhanced As RijndaelEnhanced

        RijenanEnhanced = New RijndaelEnhanced(strPassword, strSalt)

        ' Only input longer than two characters that ends in "||" is decrypted; for example,
        ' "abc||" decrypts "abc". A value of "||" alone, or any unmarked text, is returned as is,
        ' and Nothing throws on Length.
        If rijnText.Length > 2 Then
            Dim strLastChar As String
            strLastChar = rijnText.Substring(rijnText.Length - 2, 2)
            If strLastChar = "||" Then
                rijnText = rijnText.Substring(0, rijnText.Length - 2)
                Return RijenanEnhanced.Decrypt(rijnText)
            Else
                Return rijnText
            End If
        Else
            Return rijnText
        End If

    End Function

    'Crypt String and convert them to Base64
    '=======================================

    Public Function strClientInfoEncrypt(ByVal plainText As String) As String
        Dim byteS() As Byte
        Dim encryptedData As String
        Dim RijenanEnhanced As RijndaelEnhanced

        RijenanEnhanced = New RijndaelEnhanced(strPassword, strSalt)

        encryptedData = RijenanEnhanced.Encrypt(plainText)

        byteS = System.Text.Encoding.UTF8.GetBytes(encryptedData)

        Return Convert.ToBase64String(byteS)
    End Function

    Public Function strClientInfoDecrypt(ByVal rijnText As String) As String
        Dim byteS() As Byte
        Dim RijenanEnhanced As RijndaelEnhanced

        byteS = Convert.FromBase64String(rijnText)
        rijnText = System.Text.Encoding.UTF8.GetString(byteS)

        RijenanEnhanced = New RijndaelEnhanced(strPassword, strSalt)

        Return RijenanEnhanced.Decrypt(rijnText)
    End Function
End Module
