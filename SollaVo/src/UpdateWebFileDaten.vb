<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebFileDaten 'Container for the Fileinfo to be transfered
    ''' <summary>
    ''' Long holds 64 bits, so sizes above 2 GB still fit.
    ''' </summary>
    Public dblFileSize As Long
    Public strMeldung As String
    Public bolInOrdnung As Boolean
    Public strIDIndex As String
    Public strName As String
    Public strMD5 As String
End Class
