''' <summary>
''' Holds a string, a Boolean and the DataSet dsIndex under a fixed XmlType namespace.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebFileIndexDetail
    Public strMeldung As String
    Public bolInOrdnung As Boolean
    Public dsIndex As DataSet
End Class
