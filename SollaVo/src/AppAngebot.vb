''' <summary>
''' Public-field type whose XmlType attribute fixes its XML namespace; holds a string, a Boolean and
''' a DataSet.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class AppAngebot
    Public strMeldung As String
    Public bolInOrdnung As Boolean
    Public dsAngebot As DataSet
End Class
