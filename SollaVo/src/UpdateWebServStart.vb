''' <summary>
''' Same string and Boolean pair as UpdateWebBegin, plus an extra string field, strIntern.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebServStart
    Public bolInOrdnung As Boolean
    Public strMeldung As String
    Public strIntern As String
End Class
