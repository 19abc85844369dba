''' <summary>
''' Wraps the DataSet dsServerDaten together with the string strMeldung under a fixed XmlType
''' namespace.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class UpdateWebDetail
    Public dsServerDaten As DataSet
    Public strMeldung As String
End Class
