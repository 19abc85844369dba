''' <summary>
''' Container of three strings and a size field that, despite its dbl prefix, is declared Long.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class ReaderVersion
    Public strMeldung As String
    Public strVersion As String
    Public strPfad As String
    Public dblFileSize As Long
End Class
