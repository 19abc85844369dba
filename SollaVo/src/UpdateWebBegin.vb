''' <summary>
''' Minimal XmlType-namespaced result pairing the Boolean bolInOrdnung with the string strMeldung.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebBegin
    Public bolInOrdnung As Boolean
    Public strMeldung As String
End Class
