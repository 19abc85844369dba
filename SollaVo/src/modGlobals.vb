' Holds state shared across the program's modules: database path and connection strings, the main
' and app licence fields, PDF permissions, proxy settings and version values. Option Compare Text
' makes string comparisons written in this file case-insensitive.
Option Compare Text

Imports System.Reflection

Module modGlobals
#Region "Globale Variablen"


#End Region

#Region "Variablen bei der  Erstellung der Modulliste"
    'Globale Variablen ---
    Public strSYSDBPfad As String             'Datenbankpfad
    ''' <summary>
    ''' Separate read and write connection strings for three databases; none of them is initialized
    ''' in this module.
    ''' </summary>
    Public strConnectionRead As String
    Public strConnectionIndexRead As String
    Public strConnectionSeitenIndexRead As String
    Public strConnectionWrite As String
    Public strConnectionIndexWrite As String
    Public strConnectionSeitenIndexWrite As String
    Public aktDrucker As String 'Der aktive Drucker
    Public datPUBStichtag As Date
    Public datPUBLetzterStichtag As Date
    Public datPUBLizenzStichtag As Date
    Public bolMakeMD5Lokal As Boolean = True  'beim Speichern in rawdata  MD5Check Rechnen und ablegen (nur false bei LGO-Dateien)


    Public strSYSFSVLocalVersion As String = "2.1.03"
    Public strSYSKunde As String
    Public strSYSOrt As String
    Public strSYSLizenzkey As String
    Public strSYSLizenzkeyZusatz As String = ""
    Public strSYSRegistrierkey As String
    Public strSYSFreischaltkey As String
    ''' <summary>
    ''' When modDatenCheck vets stored rows it accepts only licence type codes 3 and 4, and it
    ''' treats 4 as an abo licence.
    ''' </summary>
    Public intSYSLizenzart As Long
    Public strSYSIDProduktgruppe As String
    Public intSYSIDINTProduktgruppe As Long
    Public intSYSLizenznummer As Long
    Public strSYSMachineID As String   'Die ID des PCs
    Public strSYSIDLizenzen As String

    Public strSYSAppKunde As String
    Public strSYSAppOrt As String
    Public strSYSAppLizenzkey As String
    Public strSYSAppRegistrierkey As String
    Public strSYSAppFreischaltkey As String
    Public intSYSAppLizenzart As Long
    Public intSYSAppIDINTApplication As Long
    Public intSYSAppLizenznummer As Long
    Public strSYSAppIDAppLizenzen As String

    Public bolSYSPDFDrucken As Boolean = False   'PDF's mit FoxIt freigeschaltet???
    Public bolSYSPDFSpeichern As Boolean = False   'PDF's mit FoxIt freigeschaltet???
    Public bolSYSPDFTextKopieren As Boolean = False   'PDF's mit FoxIt freigeschaltet???

    Public strSYSProxyServer As String     'Proxy-Server Name
    Public strSYSProxyUser As String       'Proxy-Benutzername
    Public strSYSProxyPassword As String   'Proxy-Kennwort
    Public strSYSProxyDomain As String     'Proxy-Domaene
    Public strSYSProxyAuthType As Short = 0        '0=basic; 1=Digest; 2=Intergrated Windows

    Public dtUpdateLizenzenListe As DataTable

    Public strSYSUpdateDatei As String = "RENBEDORLocalServerUpdate.exe"

    ''' <summary>
    ''' Both flags start True, so anything that reads them before a check has updated them assumes a
    ''' valid licence is present.
    ''' </summary>
    Public bolSYSGueltigeAboLizenzVorhanden As Boolean = True

    Public bolSYSGueltigeEinzelLizenzVorhanden As Boolean = True

#End Region

#Region ""

    ''' <summary>
    ''' Held as a Double so it can be compared numerically, unlike the dotted version string
    ''' strSYSFSVLocalVersion.
    ''' </summary>
    Public dblSoftwareVersion As Double = 2.0

#End Region

End Module
