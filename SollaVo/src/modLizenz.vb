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

    ''' <summary>
    ''' Art eines Lizenzschlüssels. Da kein Schlüssel geprüft werden kann, bleibt intLizenzart 0 (keine
    ''' Lizenzart) und strMeldung sagt warum.
    ''' </summary>
    Public Class LizenzkeyDetail
        Public strMeldung As String = ""
        Public intLizenzart As Long = 0
    End Class

    ''' <summary>
    ''' Ergebnis von MakeRegistrierkey: strKey bleibt leer, strMeldung sagt warum.
    ''' </summary>
    Public Class MakeKeyDetail
        Public strMeldung As String = ""
        Public strKey As String = ""
    End Class

    ''' <summary>
    ''' Inhalt eines Aktivierungsschlüssels: die Rechner-ID bleibt 0, strMeldung sagt warum.
    ''' </summary>
    Public Class RegistrierkeyDetail
        Public strMeldung As String = ""
        Public intHDNrGesamt As Long = 0
    End Class

    ''' <summary>
    ''' Rechte aus dem Lizenz-Zusatz. Ein Wertetyp: die Aufrufer setzen intZusatzWert auch ohne New
    ''' (modDaten.MakeAuswertungLizenzenZusatz). GetLizenzZusatzWert gewährt kein Recht.
    ''' </summary>
    Public Structure LizenzkeyZusatzWert
        Public intZusatzWert As Long
        Public bolPDFDrucken As Boolean
        Public bolPDFSpeichern As Boolean
        Public bolPDFTextKopieren As Boolean
        Public bolDrucken As Boolean
    End Structure

    Public Const strKeyNichtErstellbar As String = "Der Aktivierungsschlüssel kann auf diesem Rechner nicht erstellt werden. Die Lizenz kann nicht aktiviert werden."

    ''' <summary>
    ''' Rechte aus dem Wert des Lizenz-Zusatzes. Das Verfahren steht nicht im Code: jedes Recht bleibt
    ''' False, welcher Wert auch kommt.
    ''' </summary>
    Public Sub GetLizenzZusatzWert(ByRef objZusatzWert As LizenzkeyZusatzWert)
        objZusatzWert.bolPDFDrucken = False
        objZusatzWert.bolPDFSpeichern = False
        objZusatzWert.bolPDFTextKopieren = False
        objZusatzWert.bolDrucken = False
    End Sub

    ''' <summary>
    ''' Entschlüsselter Lizenzschlüssel. Das Verfahren steht nicht im Code: das Ergebnis ist immer
    ''' leer, sodass CheckKey und GetLizenzkeyDetail den Schlüssel abweisen.
    ''' </summary>
    Public Function GetKeyDecrypted(ByVal strLizenzkey As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Entschlüsselter Aktivierungsschlüssel; wie GetKeyDecrypted immer leer.
    ''' </summary>
    Public Function GetKeyDecrypted2(ByVal strRegistrierkey As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Prüfsumme eines entschlüsselten Lizenzschlüssels. Jeder Schlüssel wird abgewiesen.
    ''' </summary>
    Public Function CheckKey(ByVal strKeyDecrypted As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Lizenzart eines entschlüsselten Lizenzschlüssels: keine (0), strMeldung sagt warum.
    ''' </summary>
    Public Function GetLizenzkeyDetail(ByVal strKeyDecrypted As String) As LizenzkeyDetail
        Dim objLizenzkeyDetail As New LizenzkeyDetail
        objLizenzkeyDetail.strMeldung = strLizenzNichtPruefbar
        objLizenzkeyDetail.intLizenzart = 0
        Return objLizenzkeyDetail
    End Function

    ''' <summary>
    ''' Aktivierungsschlüssel (an diesen Rechner gebunden) zu Name, Ort und Lizenzkey. Es wird kein
    ''' Schlüssel erstellt: strKey bleibt leer, strMeldung sagt es.
    ''' </summary>
    Public Function MakeRegistrierkey(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String) As MakeKeyDetail
        Dim objKey As New MakeKeyDetail
        objKey.strMeldung = strKeyNichtErstellbar
        objKey.strKey = ""
        Return objKey
    End Function

    ''' <summary>
    ''' Rechner-ID aus einem entschlüsselten Aktivierungsschlüssel: keine (0), strMeldung sagt warum.
    ''' </summary>
    Public Function GetRegistrierkeyDetail(ByVal strKeyDecrypted As String) As RegistrierkeyDetail
        Dim objRegistrierkeyDetail As New RegistrierkeyDetail
        objRegistrierkeyDetail.strMeldung = strLizenzNichtPruefbar
        objRegistrierkeyDetail.intHDNrGesamt = 0
        Return objRegistrierkeyDetail
    End Function

End Module
