''' <summary>
''' Converts between strings and byte arrays using ASCII encoding, so characters outside ASCII come
''' out as question marks.
''' </summary>
Module modByteString

    Public Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New System.Text.ASCIIEncoding()
        Return encoding.GetBytes(str)
    End Function

    Public Function ByteArrayToStr(ByVal dBytes As Byte()) As String
        Dim enc As New System.Text.ASCIIEncoding()
        Return enc.GetString(dBytes)
    End Function

End Module
