Option Strict Off
Option Explicit On

''' <summary>
''' Prüfung der Produktgruppen-Lizenzen (Abo). Das Schlüsselverfahren der Lizenzschlüssel steht
''' nicht im Code: GetLizenzGesamtDetail weist darum jeden Schlüssel ab (strMeldung sagt es,
''' bolGueltig bleibt False) und erzeugt keinen Schlüssel. Wird von Dienst und Reader gemeinsam
''' genutzt.
''' </summary>
Module modLizenz

    Public Class LizenzDetail
        Public strMeldung As String = ""
        Public bolGueltig As Boolean = False
        Public intLizenzart As Long = 0
        Public intHDNrGesamt As Long = 0
        Public intIDProduktgruppe As Long = 0
        Public intLizenznummer As Long = 0
        Public Lizenzkey As String = ""
        Public Registrierkey As String = ""
        Public Freischaltkey As String = ""
        Public LizenzkeyZusatz As String = ""
        Public intZusatzWert As Long = 0
        Public datGueltigAb As Date
        Public datGueltigBis As Date
    End Class

    Public Const strLizenzNichtPruefbar As String = "Der Lizenzschlüssel kann auf diesem Rechner nicht geprüft werden. Die Lizenz ist ungültig."

    ''' <summary>
    ''' Gesamtprüfung einer Abo-Lizenz aus Lizenzkey, Registrierung und Freischaltung. Jeder Schlüssel
    ''' wird abgewiesen.
    ''' </summary>
    Public Function GetLizenzGesamtDetail(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierung As String, ByVal strFreischaltung As String, Optional ByVal strLizenzkeyZusatz As String = "") As LizenzDetail
        Dim objLizenzDetail As New LizenzDetail
        objLizenzDetail.Lizenzkey = strLizenzkey
        objLizenzDetail.Registrierkey = strRegistrierung
        objLizenzDetail.Freischaltkey = strFreischaltung
        objLizenzDetail.LizenzkeyZusatz = strLizenzkeyZusatz
        objLizenzDetail.strMeldung = strLizenzNichtPruefbar
        objLizenzDetail.bolGueltig = False
        Return objLizenzDetail
    End Function

    ''' <summary>
    ''' Numerische ID dieses Rechners: aus dem Rechnernamen gebildet, auf jedem Rechner gleichbleibend.
    ''' </summary>
    Public Function GetMachineID() As String
        Dim bytHash() As Byte
        Using objMD5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            bytHash = objMD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Environment.MachineName.ToUpperInvariant))
        End Using
        Return BitConverter.ToUInt32(bytHash, 0).ToString
    End Function

End Module
