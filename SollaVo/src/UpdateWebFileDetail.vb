''' <summary>
''' Carries a file's raw bytes, which the XmlElement attribute has XmlSerializer write as
''' base64Binary text, alongside a Long size, a Boolean and the strIDIndex, strName and strMD5
''' strings.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebFileDetail
    <System.Xml.Serialization.XmlElement(DataType:="base64Binary")> Public bytFile() As Byte
    Public dblFileSize As Long
    Public strMeldung As String
    Public bolInOrdnung As Boolean
    Public strIDIndex As String
    Public strName As String
    Public strMD5 As String
End Class
