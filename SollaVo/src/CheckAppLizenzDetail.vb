''' <summary>
''' XmlType-namespaced container of a Date, a Boolean and a string, with no behavior.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class CheckAppLizenzDetail
    Public datStichdatum As Date
    Public bolGueltig As Boolean
    Public strMeldung As String
End Class
