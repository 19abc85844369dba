''' <summary>
''' Converts text to and from Base64, using Encoding.Default for the text-to-byte step in both
''' directions, so a round trip returns the original string.
''' </summary>
Module modBase64
    Public Function ToBase64(ByVal sText As String) As String
        Dim bText() As Byte
        bText = System.Text.Encoding.Default.GetBytes(sText)
        Return System.Convert.ToBase64String(bText)
    End Function

    Public Function FromBase64(ByVal sText As String) As String
        Dim bText() As Byte
        ' Umwandeln zurück in Byte-Array
        bText = System.Convert.FromBase64String(sText)
        Return System.Text.Encoding.Default.GetString(bText)
    End Function
End Module
