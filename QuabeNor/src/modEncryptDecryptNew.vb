Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Decrypts Rijndael-encrypted files with a key derived from a fixed passphrase, either into a
''' string or into a new file. DoDecryptToString reads the whole file and passes its bytes to
''' NewDecrypt. NewDecryptToFile repeats the same decryption inline and writes the result to disk.
''' Both take their key from getSecretKeyFromPassPhrase and use ECB mode with ISO10126 padding, so a
''' setting changed in one must also change in the other.
''' </summary>
Module modEncryptDecryptNew

    ''' <summary>
    ''' Returns True and sets strDestinationString on success. Any exception, from opening the file
    ''' through decryption, is shown in a message box and returns False, leaving the ByRef argument
    ''' unchanged.
    ''' </summary>
    Public Function DoDecryptToString(ByVal txtSourceFile As String, ByRef strDestinationString As String) As Boolean
        Dim blnRet As Boolean = False
        Try
            Dim readFileToEncrypt As System.IO.FileStream
            readFileToEncrypt = System.IO.File.OpenRead(txtSourceFile)

            ' VB array bounds are upper indices, so Length - 1 gives exactly Length bytes, and an
            ' empty file gives an empty array.
            Dim byData() As Byte = New Byte(CInt(readFileToEncrypt.Length - 1)) {}
            readFileToEncrypt.Read(byData, 0, byData.Length)
            readFileToEncrypt.Close()

            strDestinationString = NewDecrypt(byData, "<PASSPHRASE>")
            blnRet = True
        Catch err As System.Exception
            MsgBox(err.Message)
            blnRet = False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Builds a key of intKeySize bits from the UTF-8 passphrase. The passphrase is hashed when
    ''' intHashSize is 256, 384 or 512, and used raw for 0 or any other value.
    ''' </summary>
    Private Function getSecretKeyFromPassPhrase(ByVal txtPassPhrase As String, ByVal intHashSize As Short, ByVal intKeySize As Short) As Byte()
        Dim intKeySizeInBytes As Short

        Dim k As Short
        Dim passPhraseAsBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(txtPassPhrase)

        Select Case intHashSize
            Case 0
                ' No need to hash the secret key if you already have it as a byte array
            Case 256
                Dim SHA256 As New System.Security.Cryptography.SHA256Managed ' Create SHA-hashing algorithm object
                passPhraseAsBytes = SHA256.ComputeHash(passPhraseAsBytes) ' Hash the pass phrase
            Case 384
                Dim SHA384 As New System.Security.Cryptography.SHA384Managed ' Create SHA-hashing algorithm object
                passPhraseAsBytes = SHA384.ComputeHash(passPhraseAsBytes) ' Hash the pass phrase
            Case 512
                Dim SHA512 As New System.Security.Cryptography.SHA512Managed ' Create SHA-hashing algorithm object
                passPhraseAsBytes = SHA512.ComputeHash(passPhraseAsBytes) ' Hash the pass phrase
        End Select

        k = 0
        intKeySizeInBytes = 0

        ' 128 bits gives 16 bytes, so the 32-byte SHA-256 hash is cut to its first 16. If an
        ' unhashed passphrase is shorter than the key, ConstrainedCopy throws.
        intKeySizeInBytes = CShort(intKeySize / 8) ' Divide by 8 to convert bits to bytes

        Dim keyAsBytes(intKeySizeInBytes - 1) As Byte ' Truncate the hashed pass phrase to match desired secret key size
        System.Array.ConstrainedCopy(passPhraseAsBytes, 0, keyAsBytes, 0, intKeySizeInBytes)
        Return keyAsBytes
    End Function
    Private Function NewDecrypt(ByVal cipherTextBytes() As Byte, ByVal passPhrase As String) As String
        ' The arguments 256 and 128 select a SHA-256 hash truncated to a 16-byte key.
        Dim secretKeyAsBytes() As Byte = getSecretKeyFromPassPhrase(passPhrase, 256, 128)

        Dim byteArray() As Byte
        Dim plainText As String
        Dim decryptedByteCount As Integer

        Dim symmetricKey As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
        symmetricKey.Mode = System.Security.Cryptography.CipherMode.ECB
        symmetricKey.Padding = System.Security.Cryptography.PaddingMode.ISO10126

        Dim initVectorAsBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(" ")

        Dim myCryptoTransform As System.Security.Cryptography.ICryptoTransform = symmetricKey.CreateDecryptor(secretKeyAsBytes, initVectorAsBytes)
        Dim myMemoryStream As System.IO.MemoryStream = New System.IO.MemoryStream(cipherTextBytes)
        Dim myCryptoStream As System.Security.Cryptography.CryptoStream = New System.Security.Cryptography.CryptoStream(myMemoryStream, myCryptoTransform, System.Security.Cryptography.CryptoStreamMode.Read)

        ' The buffer holds one byte more than the ciphertext, and removing the padding makes the
        ' plaintext shorter still. decryptedByteCount marks how many bytes are real.
        byteArray = New Byte(cipherTextBytes.Length) {}
        decryptedByteCount = myCryptoStream.Read(byteArray, 0, byteArray.Length)

        myMemoryStream.Close()
        myCryptoStream.Close()

        ' Only the decrypted bytes are decoded, with Encoding.Default, so text comes back intact
        ' only if it was encoded the same way before encryption.
        plainText = System.Text.Encoding.Default.GetString(byteArray, 0, decryptedByteCount)

        Return plainText

    End Function


    ''' <summary>
    ''' Performs the same decryption as NewDecrypt but writes the raw bytes to strNewFile, replacing
    ''' any existing file. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Public Sub NewDecryptToFile(ByVal strSourceFile As String, ByVal strNewFile As String)
        Dim passPhrase As String = "<PASSPHRASE>"
        Dim readFileToEncrypt As System.IO.FileStream
        readFileToEncrypt = System.IO.File.OpenRead(strSourceFile)

        Dim byData() As Byte = New Byte(CInt(readFileToEncrypt.Length - 1)) {}
        readFileToEncrypt.Read(byData, 0, byData.Length)
        readFileToEncrypt.Close()


        Dim secretKeyAsBytes() As Byte = getSecretKeyFromPassPhrase(passPhrase, 256, 128)

        Dim byteArray() As Byte
        Dim decryptedByteCount As Integer

        Dim symmetricKey As System.Security.Cryptography.RijndaelManaged = New System.Security.Cryptography.RijndaelManaged()
        symmetricKey.Mode = System.Security.Cryptography.CipherMode.ECB
        symmetricKey.Padding = System.Security.Cryptography.PaddingMode.ISO10126

        Dim initVectorAsBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(" ")

        Dim myCryptoTransform As System.Security.Cryptography.ICryptoTransform = symmetricKey.CreateDecryptor(secretKeyAsBytes, initVectorAsBytes)
        Dim myMemoryStream As System.IO.MemoryStream = New System.IO.MemoryStream(byData)
        Dim myCryptoStream As System.Security.Cryptography.CryptoStream = New System.Security.Cryptography.CryptoStream(myMemoryStream, myCryptoTransform, System.Security.Cryptography.CryptoStreamMode.Read)

        byteArray = New Byte(byData.Length) {}
        decryptedByteCount = myCryptoStream.Read(byteArray, 0, byteArray.Length)

        myMemoryStream.Close()
        myCryptoStream.Close()

        ' create a new FileStream for writing binary data.
        Dim encodedToEncryptFile As New System.IO.FileStream(strNewFile, System.IO.FileMode.Create)
        ' Writing only decryptedByteCount bytes drops the unused tail of the buffer.
        encodedToEncryptFile.Write(byteArray, 0, decryptedByteCount)
        encodedToEncryptFile.Close()
    End Sub

End Module
