''' <summary>
''' Holds application-wide state as public module fields that every module can use without
''' qualification. This state covers the main form, paired read and write connection strings, loaded
''' DataTables and DataSets, license and registration data, print and PDF flags, proxy settings and
''' closing state. Other modules both read and assign these fields, so their values depend on the
''' order in which startup code fills them. Fields without an initializer start as Nothing, False,
''' zero or the default date.
''' </summary>
Module modGlobals

    Public aktfrmHaupt As frmHaupt

    Public strSYSArbeitsplatz As String
    Public strSYSDBPfad As String

    ''' <summary>
    ''' Connection strings come in read and write pairs for four stores, and each read field has a
    ''' matching write field.
    ''' </summary>
    Public strConnectionRead As String
    Public strConnectionIndexRead As String
    Public strConnectionSeitenIndexRead As String
    Public strConnectionWBRead As String
    Public strConnectionWrite As String
    Public strConnectionIndexWrite As String
    Public strConnectionSeitenIndexWrite As String
    Public strConnectionWBWrite As String

    Public aktDrucker As String
    ''' <summary>
    ''' While True, both PDF opening routines show a message and return instead of opening another
    ''' document.
    ''' </summary>
    Public bolAktDruck As Boolean

    'Daten
    Public strSYSQuabeNorVersion As String = "4.5.00"
    Public dblSoftwareVersion As Double = 4.5
    Public strSYSUpdateDatei As String = "QuabeNorUpdate.exe"
    Public strSYSUpdateGetFile As String = "http://www.publisher.example/Service3/getit.aspx"
    Public strSYSGetStart As String = "http://www.publisher.example/Service3/getstart.aspx"
    Public bolSYSDBPfadIsLocal As Boolean = False
    Public bolSYSStartReady As Boolean = False

    Public dtSYSTEMPVerlauf As DataTable
    ''' <summary>
    ''' GetLizenzNamen searches this table on IDLizenzen and reads its columns Name, Ort, Lizenzkey,
    ''' Registrierung, Freischaltung and LizenzkeyZusatz.
    ''' </summary>
    Public dtLizenzen As DataTable
    Public dtProduktgruppen As DataTable
    Public dtProduktionen As DataTable
    Public dtProduktgruppenstruktur As DataTable
    Public dtProduktgruppenstrukturAusnahmen As DataTable
    Public dtProduktVersionen As DataTable
    Public dtProduktVersionenArtikel As DataTable
    Public dtProduktgruppenArtikelgruppen As DataTable
    Public dtProduktgruppenArtikelgruppenArtikel As DataTable
    Public dtAppLizenzen As DataTable
    ''' <summary>
    ''' The PDF opening routines filter this table on IDArtikel, and at least one matching row
    ''' counts as a license for that article.
    ''' </summary>
    Public dtAppLizenzenArtikel As DataTable
    Public dtAppArtikel As DataTable
    Public dtAppProdukt As DataTable
    Public dtAppProduktArtikel As DataTable
    Public dtAppProduktVersionen As DataTable
    Public dtAppProduktVersionenArtikel As DataTable
    Public dtPubInhaltsverzeichnis As DataTable
    Public dtPubAppInhaltsverzeichnis As DataTable
    Public dtAktuellStrasse As DataTable
    Public dtAktuellSchiene As DataTable
    Public dtNews As DataTable
    Public dtArtikelLink As DataTable

    Public dsWoerterbuch As DataSet
    Public dsVerlauf As DataSet
    Public dsFavoriten As DataSet

    Public datPUBStichtag As Date
    Public datPUBLetzterStichtag As Date
    Public datPUBLizenzStichtag As Date
    Public datPUBLizenzGueltigAb As Date
    Public datPUBDatenStichtag As Date
    Public datPUBLetztesUpdate As Date

    ''' <summary>
    ''' GetLizenzNamen fills this field and the five key fields below from the first matching
    ''' license row, or sets all six to empty strings when no license is found.
    ''' </summary>
    Public strSYSKunde As String
    Public strSYSOrt As String
    Public strSYSLizenzkey As String
    Public strSYSRegistrierkey As String
    Public strSYSFreischaltkey As String
    Public intSYSLizenzart As Long
    ''' <summary>
    ''' GetLizenzNamen looks up this product group first and falls back to the first group that has
    ''' a license.
    ''' </summary>
    Public strSYSIDProduktgruppe As String
    Public intSYSIDINTProduktgruppe As Long
    Public intSYSLizenznummer As Long
    Public strSYSIDLizenzen As String
    Public strSYSIDRVS As String = ""
    Public strSYSIDRVE As String = ""
    Public strSYSLizenzkeyZusatz As String = ""
    Public strSYSMachineID As String
    Public strSYSAppKunde As String
    Public strSYSAppOrt As String
    Public strSYSAppLizenzkey As String
    Public strSYSAppRegistrierkey As String
    Public strSYSAppFreischaltkey As String
    Public intSYSAppLizenzart As Long
    Public intSYSAppIDINTApplication As Long
    Public intSYSAppLizenznummer As Long
    Public strSYSAppIDAppLizenzen As String

    'Drucken
    Public bolSYSPDFDrucken As Boolean = False
    Public bolSYSPDFSpeichern As Boolean = False
    Public bolSYSPDFTextKopieren As Boolean = False
    Public bolSYSDrucken As Boolean = False

    'Proxy
    Public strSYSProxyServer As String
    Public strSYSProxyUser As String
    Public strSYSProxyPassword As String
    Public strSYSProxyDomain As String
    Public strSYSProxyAuthType As Short = 0

    'Darstellungsoptionen
    Public strSYSPDFPrerenderDocumentPages As Boolean = False
    Public strSYSPDFDelayedLoadForFileAttachments As Boolean = True
    Public strSYSPDFIncrementalLoad As Boolean = False
    Public strSYSPDFCacheRenderedPages As Boolean = True
    Public strSYSPDFDisplayMode As Short = 2
    Public bolSYSSchulversion As Boolean
    Public bolSYSAppSchulversion As Boolean

    Public aktSYSDatenpfad As modGetCheckDatenpfad.DatenpfadAktiv
    Public bolSYSClosing As Boolean
    Public intSYSClosingLayout As FormWindowState

    Public strAktPDFName As String
    Public strAktPDFPfad As String
    Public strAktPDFSuchen As String
    Public strAktPDFIDArtikel As String
    Public bolAktPDFOhnePasswort As Boolean
    Public bolAktPDFGetOpen As Boolean
    Public bolAktPDFGetPrint As Boolean = False

    Public bolMakeMD5Lokal As Boolean

    Public bolSYSGueltigeAboLizenzVorhanden As Boolean = False
    ''' <summary>
    ''' Must be True, together with a matching article row, before OpenPDFOhneLizenz opens a
    ''' document.
    ''' </summary>
    Public bolSYSGueltigeEinzelLizenzVorhanden As Boolean = False

    Public dtUpdateLizenzenListe As DataTable

    Public bolSYSLizenzAktuellGeloescht As Boolean = False

    Public bolNotShowTextMessage As Boolean = False

    Public gloInfragisticsNoFocusRect As InfragisticsNoFocusRect

    Public bolSSYSSTARTNeuLaden As Boolean = False

End Module
