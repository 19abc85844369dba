''' <summary>
''' Same shape as CheckAppLizenzDetail plus a second Date field, datLetztesStichdatum; all fields
''' are public and XmlType-namespaced.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class CheckLizenzDetail
    Public datStichdatum As Date
    Public datLetztesStichdatum As Date
    Public bolGueltig As Boolean
    Public strMeldung As String
End Class
