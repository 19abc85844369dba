''' <summary>
''' Public-field container with no logic, placed in a fixed XML namespace by XmlType; it holds three
''' Long numbers and six strings, three of them key strings.
''' </summary>
<System.Xml.Serialization.XmlType(Namespace:="http://msdn.microsoft.com/vbasic/")> _
Public Class AppLizenzWebDetail
    Public intAppLizenznummer As Long
    Public strKunde As String
    Public strOrt As String
    Public strAppLizenzkey As String
    Public strAppRegistrierkey As String
    Public strAppFreischaltkey As String
    Public intApplicationnummer As Long
    Public intLizenzart As Long
    Public strMeldung As String
End Class
