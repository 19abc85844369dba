''' <summary>
''' Public-field container in a fixed XmlType namespace; compared with AppLizenzWebDetail it adds
''' strLizenzkeyZusatz, strIDLizenztyp and intIDProduktgruppe, and keeps strIDLizenztyp as a String
''' while intLizenzart is a Long.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class LizenzWebDetail
    Public intLizenznummer As Long 'Ergebnissdaten bei erfolgreicher Datenübermittlung
    Public strKunde As String
    Public strOrt As String
    Public strLizenzkey As String
    Public strRegistrierkey As String
    Public strFreischaltkey As String
    Public strLizenzkeyZusatz As String
    Public strIDLizenztyp As String
    Public intLizenzart As Long
    Public intIDProduktgruppe As Long
    Public strMeldung As String 'Fehlermeldung bei fehlerhafter Datenübermittlung
End Class
