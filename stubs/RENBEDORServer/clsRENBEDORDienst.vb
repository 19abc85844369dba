' Stand-in for the publisher's web server: the answers of every call the two parts make, worked
' out from the data folder. Content calls read the folder's RENBEDOR2.fgd, FSVIG.fgd and FSVIS.fgd
' (SQLite files in the parts' schema) and its document files. Licence calls always refuse, the
' shop sells nothing.
'
' Data folder:
'   RENBEDOR2.fgd        product groups, content tables, app tables
'   FSVIG.fgd, FSVIS.fgd full-text index per article / per page
'   <documents>          at the path in the row's ...Datei column (backslashes allowed)
'   Softwareversion.txt  optional, first line e.g. "1.0" (CheckSoftware; 1.0 if missing)
'   Startseite.html      optional, answer of getstart.aspx
'   UpdateEnde.log       written: one line per UpdateStart / UpdateEnde, texts as received
Imports System.Globalization
Imports System.Reflection
Imports System.Security.Cryptography
Imports Mono.Data.Sqlite

Public Class clsRENBEDORDienst

    Private Const strLizenzAbgelehnt As String = "Die Lizenz wurde nicht bestätigt: dieser Server ist ein Ersatz ohne Lizenzdienst und prüft, erneuert oder vergibt keine Lizenzen."
    Private Const strKeinKauf As String = "Es wurde nichts gekauft: dieser Server ist ein Ersatz ohne Shop und verkauft oder berechnet nichts."

    Private ReadOnly strOrdner As String
    Private ReadOnly objLogSperre As New Object()
    ''' <summary>
    ''' The reader posts its getit.aspx request encrypted; it always asks UpdateGetFileDaten for the
    ''' same file just before. So the last file asked for by a client address is the one served.
    ''' </summary>
    Private ReadOnly dicLetzteDatei As New Dictionary(Of String, String())
    <ThreadStatic> Private Shared strAktClient As String

    ''' <summary>
    ''' Table name as the callers send it, then the ID column they send, the file column and the
    ''' link column of that table.
    ''' </summary>
    Private Shared ReadOnly dicDateiTabellen As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"staCDProduktion", {"IDCDProduktion", "InhaltDatei", "InhaltLink"}},
        {"staProduktVersionen", {"IDProduktVersion", "DateiDatei", "DateiLink"}},
        {"staProduktVersionenArtikel", {"IDArtikel", "ArtikelDatei", "ArtikelLink"}},
        {"staProduktgruppenArtikelgruppenArtikel", {"IDArtikel", "ArtikelDatei", "ArtikelLink"}},
        {"pubRENBEDORAktuellStrasse", {"IDArtikel", "ArtikelDatei", "ArtikelLink"}},
        {"pubRENBEDORAktuellSchiene", {"IDArtikel", "ArtikelDatei", "ArtikelLink"}},
        {"staAppArtikel", {"IDArtikel", "ArtikelDatei", "ArtikelLink"}},
        {"staAppProdukt", {"IDAppProdukt", "KomplettDatei", "KomplettLink"}},
        {"staAppProduktArtikel", {"IDAppProduktArtikel", "ArtikelDatei", "ArtikelLink"}},
        {"staAppProduktVersionen", {"IDAppProduktVersion", "DateiDatei", "DateiLink"}},
        {"staAppProduktVersionenArtikel", {"IDAppProduktVersionArtikel", "ArtikelDatei", "ArtikelLink"}}}

    ''' <summary>
    ''' The SELECTs of the service's local snapshot (modUpdateGetClientDaten.vb,
    ''' modUpdateAppClientAbgleich.vb), so each answer table has the columns the comparison copies.
    ''' @ID is the product group where the local SELECT has its "?".
    ''' </summary>
    Private Shared ReadOnly arrAboTabellen(,) As String = {
        {"vgProduktgruppe", "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv FROM vgProduktgruppe"},
        {"staCDProduktion", "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv FROM staCDProduktion WHERE IDProduktgruppe = @ID"},
        {"staProduktgruppenstruktur", "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv FROM staProduktgruppenstruktur WHERE IDProduktgruppe = @ID"},
        {"staProduktgruppenstrukturAusnahmen", "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv FROM staProduktgruppenstrukturAusnahmen WHERE IDProduktgruppe = @ID"},
        {"staProduktVersionen", "SELECT staProduktVersionen.IDProduktVersion, staProduktVersionen.IDProduktgruppenStruktur, staProduktVersionen.Titel, staProduktVersionen.GBTitel, staProduktVersionen.Versionsnummer, staProduktVersionen.NummerAlt, staProduktVersionen.Ausgabedatum, staProduktVersionen.Aenderungsdatum, staProduktVersionen.AenderungsdatumIntern, staProduktVersionen.ErsetztAm, staProduktVersionen.IDErsetztDurch, staProduktVersionen.Ausserkraftdatum, staProduktVersionen.Ausserkraftzahl, staProduktVersionen.Notifikationsnummer, staProduktVersionen.Verbindlich, staProduktVersionen.Verbindlichzahl, staProduktVersionen.DateiLink, staProduktVersionen.DateiDatei, staProduktVersionen.DateiExt, staProduktVersionen.md5FGD, staProduktVersionen.PDFSeiten, staProduktVersionen.StartSeite, staProduktVersionen.DateiDatum, staProduktVersionen.vorhanden, staProduktVersionen.gechecked, staProduktVersionen.nAktiv FROM staProduktVersionen INNER JOIN staProduktgruppenstruktur ON staProduktVersionen.IDProduktgruppenStruktur = staProduktgruppenstruktur.IDProduktgruppenStruktur WHERE staProduktgruppenstruktur.IDProduktgruppe = @ID"},
        {"staProduktVersionenArtikel", "SELECT staProduktVersionenArtikel.IDProduktArtikel, staProduktVersionenArtikel.IDProduktVersion, staProduktVersionenArtikel.IDArtikel, staProduktVersionenArtikel.Sortierung, staProduktVersionenArtikel.ArtikelLink, staProduktVersionenArtikel.ArtikelDatei, staProduktVersionenArtikel.ArtikelExt, staProduktVersionenArtikel.md5FGD, staProduktVersionenArtikel.PDFSeiten, staProduktVersionenArtikel.StartSeite, staProduktVersionenArtikel.Ausgabedatum, staProduktVersionenArtikel.AenderungsdatumIntern, staProduktVersionenArtikel.Ausserkraftdatum FROM (staProduktVersionenArtikel INNER JOIN staProduktVersionen ON staProduktVersionenArtikel.IDProduktVersion = staProduktVersionen.IDProduktVersion) INNER JOIN staProduktgruppenstruktur ON staProduktVersionen.IDProduktgruppenStruktur = staProduktgruppenstruktur.IDProduktgruppenStruktur WHERE staProduktgruppenstruktur.IDProduktgruppe = @ID"},
        {"staProduktgruppenArtikelgruppen", "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv FROM staProduktgruppenArtikelgruppen WHERE IDArtikelgruppeParent = @ID"},
        {"staProduktgruppenArtikelgruppenArtikel", "SELECT staProduktgruppenArtikelgruppenArtikel.IDArtikel, staProduktgruppenArtikelgruppenArtikel.IDArtikelgruppe, staProduktgruppenArtikelgruppenArtikel.Sortierung, staProduktgruppenArtikelgruppenArtikel.Bezeichnung, staProduktgruppenArtikelgruppenArtikel.BezeichnungGB, staProduktgruppenArtikelgruppenArtikel.ArtikelLink, staProduktgruppenArtikelgruppenArtikel.ArtikelDatei, staProduktgruppenArtikelgruppenArtikel.ArtikelExt, staProduktgruppenArtikelgruppenArtikel.md5FGD, staProduktgruppenArtikelgruppenArtikel.PDFSeiten, staProduktgruppenArtikelgruppenArtikel.StartSeite, staProduktgruppenArtikelgruppenArtikel.Erstelldatum, staProduktgruppenArtikelgruppenArtikel.Ausgabedatum, staProduktgruppenArtikelgruppenArtikel.AenderungsdatumIntern, staProduktgruppenArtikelgruppenArtikel.Ausserkraftdatum, staProduktgruppenArtikelgruppenArtikel.Ausserkraftzahl, staProduktgruppenArtikelgruppenArtikel.Notifikationsnummer, staProduktgruppenArtikelgruppenArtikel.Verbindlich, staProduktgruppenArtikelgruppenArtikel.Verbindlichzahl, staProduktgruppenArtikelgruppenArtikel.Vergriffen, staProduktgruppenArtikelgruppenArtikel.Ersetzt, staProduktgruppenArtikelgruppenArtikel.ErsetztDurch, staProduktgruppenArtikelgruppenArtikel.nAktiv FROM staProduktgruppenArtikelgruppenArtikel INNER JOIN staProduktgruppenArtikelgruppen ON staProduktgruppenArtikelgruppenArtikel.IDArtikelgruppe = staProduktgruppenArtikelgruppen.IDArtikelgruppe WHERE staProduktgruppenArtikelgruppen.IDArtikelgruppeParent = @ID"},
        {"pubRENBEDORAktuellStrasse", "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM pubRENBEDORAktuellStrasse"},
        {"pubRENBEDORAktuellSchiene", "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM pubRENBEDORAktuellSchiene"}}

    Private Shared ReadOnly arrAppTabellen(,) As String = {
        {"staAppLizenzenArtikel", "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv FROM staAppLizenzenArtikel"},
        {"staAppArtikel", "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM staAppArtikel"},
        {"staAppArtikelArtikelgruppen", "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe FROM staAppArtikelArtikelgruppen"},
        {"staAppProdukt", "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv FROM staAppProdukt"},
        {"staAppProduktArtikel", "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM staAppProduktArtikel"},
        {"staAppProduktVersionen", "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv FROM staAppProduktVersionen"},
        {"staAppProduktVersionenArtikel", "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM staAppProduktVersionenArtikel"},
        {"pubRENBEDORAktuellStrasse", "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM pubRENBEDORAktuellStrasse"},
        {"pubRENBEDORAktuellSchiene", "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv FROM pubRENBEDORAktuellSchiene"}}

    Public Sub New(ByVal strDatenordner As String)
        strOrdner = strDatenordner
    End Sub

    ''' <summary>
    ''' Calls the method of the same name with the values read from the request.
    ''' </summary>
    Public Function Aufrufen(ByVal strMethode As String, ByVal objWerte() As Object, ByVal strClient As String) As Object
        strAktClient = strClient
        Dim objMethode As MethodInfo = Me.GetType().GetMethod(strMethode, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
        If objMethode Is Nothing Then Throw New InvalidOperationException("Methode " & strMethode & " wird nicht angeboten")
        Return objMethode.Invoke(Me, objWerte)
    End Function

    '--------------------------------------------------------------------------------------------
    ' Content
    '--------------------------------------------------------------------------------------------

    Public Function UpdateProduktgruppenDaten(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebDetail
        Dim objDetail As New UpdateWebDetail
        objDetail.dsServerDaten = New DataSet("dsServerDaten")
        Using objVerbindung As SqliteConnection = Oeffnen("RENBEDOR2.fgd")
            Fuellen(objVerbindung, objDetail.dsServerDaten, arrAboTabellen(0, 0), arrAboTabellen(0, 1), Nothing)
        End Using
        objDetail.strMeldung = ""
        Return objDetail
    End Function

    ''' <summary>
    ''' Answers with the whole holding of the asked tables as it stands at datStichdatum: every row
    ''' whose issue date (Ausgabedatum, else Erstelldatum) is empty or not after that date. The
    ''' caller compares the answer with its local tables and deletes local rows that are missing
    ''' in it (MakeDetailVergleichDelete), so unchanged rows must be in the answer as well; rows
    ''' changed between datLetztesStichdatum and datStichdatum are part of it.
    ''' An empty strIDProduktgruppe asks for the nine app tables.
    ''' </summary>
    Public Function UpdateServerDaten(ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebDetail
        Dim objDetail As New UpdateWebDetail
        Dim arrTabellen(,) As String = If(String.IsNullOrEmpty(strIDProduktgruppe), arrAppTabellen, arrAboTabellen)
        objDetail.dsServerDaten = New DataSet("dsServerDaten")
        Using objVerbindung As SqliteConnection = Oeffnen("RENBEDOR2.fgd")
            For intTabelle As Integer = 0 To arrTabellen.GetLength(0) - 1
                Fuellen(objVerbindung, objDetail.dsServerDaten, arrTabellen(intTabelle, 0), arrTabellen(intTabelle, 1), strIDProduktgruppe)
                Dim dtTabelle As DataTable = objDetail.dsServerDaten.Tables(arrTabellen(intTabelle, 0))
                Dim strDatumSpalte As String = If(dtTabelle.Columns.Contains("Ausgabedatum"), "Ausgabedatum", If(dtTabelle.Columns.Contains("Erstelldatum"), "Erstelldatum", ""))
                If strDatumSpalte <> "" Then
                    For Each drZeile As DataRow In dtTabelle.Select()
                        If TypeOf drZeile(strDatumSpalte) Is Date AndAlso CDate(drZeile(strDatumSpalte)) > datStichdatum Then
                            drZeile.Delete()
                        End If
                    Next
                    dtTabelle.AcceptChanges()
                End If
            Next
        End Using
        objDetail.strMeldung = ""
        Return objDetail
    End Function

    Public Function UpdateGetFileDaten(ByVal strDatatableName As String, ByVal strIDFilename As String, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebFileDaten
        Dim objDaten As New UpdateWebFileDaten
        Dim strIDIndex As String = ""
        Dim strDatei As String = DateiSuchen(strDatatableName, strIDFilename, strIDIndex)
        If strDatei Is Nothing Then
            objDaten.bolInOrdnung = False
            objDaten.strMeldung = "Keine Datei zu " & strDatatableName & " " & strIDFilename & " vorhanden"
            Return objDaten
        End If
        SyncLock dicLetzteDatei
            dicLetzteDatei(If(strAktClient, "")) = New String() {strDatatableName, strIDFilename}
        End SyncLock
        objDaten.bolInOrdnung = True
        objDaten.strMeldung = ""
        objDaten.dblFileSize = New FileInfo(strDatei).Length
        objDaten.strName = Path.GetFileName(strDatei)
        objDaten.strMD5 = MD5Hex(File.ReadAllBytes(strDatei))
        objDaten.strIDIndex = strIDIndex
        Return objDaten
    End Function

    Public Function UpdateGetFile(ByVal strDatatableName As String, ByVal strIDFilename As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebFileDetail
        Dim objDetail As New UpdateWebFileDetail
        Dim strIDIndex As String = ""
        Dim strDatei As String = DateiSuchen(strDatatableName, strIDFilename, strIDIndex)
        If strDatei Is Nothing Then
            objDetail.bolInOrdnung = False
            objDetail.strMeldung = "Keine Datei zu " & strDatatableName & " " & strIDFilename & " vorhanden"
            Return objDetail
        End If
        objDetail.bytFile = File.ReadAllBytes(strDatei)
        objDetail.dblFileSize = objDetail.bytFile.Length
        objDetail.strName = Path.GetFileName(strDatei)
        objDetail.strMD5 = MD5Hex(objDetail.bytFile)
        objDetail.strIDIndex = strIDIndex
        objDetail.bolInOrdnung = True
        objDetail.strMeldung = ""
        Return objDetail
    End Function

    ''' <summary>
    ''' The article's rows of both index files; an index file missing from the folder gives an
    ''' empty table.
    ''' </summary>
    Public Function UpdateGetFileIndex(ByVal strIDArtikel As String) As UpdateWebFileIndexDetail
        Dim objDetail As New UpdateWebFileIndexDetail
        objDetail.dsIndex = New DataSet("dsIndex")
        IndexFuellen(objDetail.dsIndex, "FSVIG.fgd", "staArtikelInhalt", "SELECT IDArtikel, Inhalt FROM staArtikelInhalt WHERE IDArtikel = @ID", strIDArtikel)
        IndexFuellen(objDetail.dsIndex, "FSVIS.fgd", "staArtikelInhaltSeiten", "SELECT IDArtikel, Seite, Inhalt FROM staArtikelInhaltSeiten WHERE IDArtikel = @ID", strIDArtikel)
        objDetail.bolInOrdnung = True
        objDetail.strMeldung = ""
        Return objDetail
    End Function

    '--------------------------------------------------------------------------------------------
    ' Run start, version, run report
    '--------------------------------------------------------------------------------------------

    Public Function UpdateStart(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientInfo As DataSet) As UpdateWebServStart
        Dim objStart As New UpdateWebServStart
        objStart.strIntern = Guid.NewGuid().ToString()
        objStart.bolInOrdnung = True
        objStart.strMeldung = ""
        Protokollieren("UpdateStart", objStart.strIntern, "", "")
        Return objStart
    End Function

    Public Function CheckSoftware(ByVal intArt As Integer) As Double
        Dim strDatei As String = Path.Combine(strOrdner, "Softwareversion.txt")
        Dim dblVersion As Double = 1.0
        If File.Exists(strDatei) Then
            Dim strZeile As String = File.ReadAllLines(strDatei).FirstOrDefault()
            If strZeile IsNot Nothing Then
                Dim dblGelesen As Double
                If Double.TryParse(strZeile.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, dblGelesen) Then dblVersion = dblGelesen
            End If
        End If
        Return dblVersion
    End Function

    ''' <summary>
    ''' Status and report arrive encrypted; they are stored as received, not decrypted.
    ''' </summary>
    Public Sub UpdateEnde(ByVal strGUID As String, ByVal strStatus As String, ByVal strMeldung As String)
        Protokollieren("UpdateEnde", strGUID, strStatus, strMeldung)
    End Sub

    '--------------------------------------------------------------------------------------------
    ' Licences and shop: always refused / unpaid
    '--------------------------------------------------------------------------------------------

    Public Function CheckLizenz(ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As CheckLizenzDetail
        Return New CheckLizenzDetail With {.bolGueltig = False, .strMeldung = strLizenzAbgelehnt}
    End Function

    Public Function CheckAppLizenz(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As CheckAppLizenzDetail
        Return New CheckAppLizenzDetail With {.bolGueltig = False, .strMeldung = strLizenzAbgelehnt}
    End Function

    Public Function CheckLicenseZusatz(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String) As LizenzWebDetail
        Return New LizenzWebDetail With {.strMeldung = strLizenzAbgelehnt}
    End Function

    Public Function AktivateLicense(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String) As LizenzWebDetail
        Return New LizenzWebDetail With {.strMeldung = strLizenzAbgelehnt}
    End Function

    Public Function ReAktivateLicense(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String) As LizenzWebDetail
        Return New LizenzWebDetail With {.strMeldung = strLizenzAbgelehnt}
    End Function

    Public Function AppGetAngebot(ByVal strKunde As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientInfo As DataSet) As AppAngebot
        Return New AppAngebot With {.bolInOrdnung = False, .strMeldung = strKeinKauf}
    End Function

    Public Function AppBuyAngebot(ByVal strKunde As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientInfo As DataSet) As AppAngebot
        Return New AppAngebot With {.bolInOrdnung = False, .strMeldung = strKeinKauf}
    End Function

    '--------------------------------------------------------------------------------------------
    ' HTTP pages
    '--------------------------------------------------------------------------------------------

    ''' <summary>
    ''' The bytes of the file this client last asked UpdateGetFileDaten for, or Nothing.
    ''' </summary>
    Public Function GetItDatei(ByVal strClient As String) As Byte()
        Dim arrDatei() As String = Nothing
        SyncLock dicLetzteDatei
            If Not dicLetzteDatei.TryGetValue(strClient, arrDatei) Then Return Nothing
        End SyncLock
        Dim strDatei As String = DateiSuchen(arrDatei(0), arrDatei(1), "")
        If strDatei Is Nothing Then Return Nothing
        Return File.ReadAllBytes(strDatei)
    End Function

    Public Function GetStartSeite() As String
        Dim strDatei As String = Path.Combine(strOrdner, "Startseite.html")
        If Not File.Exists(strDatei) Then Return Nothing
        Return File.ReadAllText(strDatei, System.Text.Encoding.UTF8)
    End Function

    '--------------------------------------------------------------------------------------------
    ' Helpers
    '--------------------------------------------------------------------------------------------

    Private Function Oeffnen(ByVal strDatei As String) As SqliteConnection
        Dim strPfad As String = Path.Combine(strOrdner, strDatei)
        If Not File.Exists(strPfad) Then Throw New FileNotFoundException("Datenbank fehlt im Datenordner", strPfad)
        Dim objVerbindung As New SqliteConnection("Data Source=" & strPfad & ";Version=3;Read Only=True")
        objVerbindung.Open()
        Return objVerbindung
    End Function

    Private Shared Sub Fuellen(ByVal objVerbindung As SqliteConnection, ByVal dsZiel As DataSet, ByVal strTabelle As String, ByVal strSQL As String, ByVal strID As String)
        Using objBefehl As New SqliteCommand(strSQL, objVerbindung)
            If strSQL.Contains("@ID") Then objBefehl.Parameters.AddWithValue("@ID", If(strID, ""))
            Using objAdapter As New SqliteDataAdapter(objBefehl)
                objAdapter.Fill(dsZiel, strTabelle)
            End Using
        End Using
    End Sub

    Private Sub IndexFuellen(ByVal dsZiel As DataSet, ByVal strDatei As String, ByVal strTabelle As String, ByVal strSQL As String, ByVal strIDArtikel As String)
        If File.Exists(Path.Combine(strOrdner, strDatei)) Then
            Using objVerbindung As SqliteConnection = Oeffnen(strDatei)
                Fuellen(objVerbindung, dsZiel, strTabelle, strSQL, strIDArtikel)
            End Using
        Else
            Dim dtLeer As DataTable = dsZiel.Tables.Add(strTabelle)
            dtLeer.Columns.Add("IDArtikel", GetType(String))
            If strTabelle = "staArtikelInhaltSeiten" Then dtLeer.Columns.Add("Seite", GetType(Long))
            dtLeer.Columns.Add("Inhalt", GetType(String))
        End If
    End Sub

    ''' <summary>
    ''' Full path of the document of the row with this ID, or Nothing. The path comes from the
    ''' row's file column (else its link column), taken relative to the data folder; a path that
    ''' leaves the folder counts as missing. strIDIndex becomes the row's IDArtikel where the table
    ''' has one, else the ID asked for.
    ''' </summary>
    Private Function DateiSuchen(ByVal strTabelle As String, ByVal strID As String, ByRef strIDIndex As String) As String
        Dim arrSpalten() As String = Nothing
        If strTabelle Is Nothing OrElse Not dicDateiTabellen.TryGetValue(strTabelle, arrSpalten) Then Return Nothing
        Dim dtZeile As New DataTable
        Using objVerbindung As SqliteConnection = Oeffnen("RENBEDOR2.fgd")
            ' Table and column names come from the fixed list above; the ID is a parameter.
            Using objBefehl As New SqliteCommand("SELECT * FROM " & strTabelle & " WHERE " & arrSpalten(0) & " = @ID", objVerbindung)
                objBefehl.Parameters.AddWithValue("@ID", If(strID, ""))
                Using objAdapter As New SqliteDataAdapter(objBefehl)
                    objAdapter.Fill(dtZeile)
                End Using
            End Using
        End Using
        If dtZeile.Rows.Count = 0 Then Return Nothing
        Dim drZeile As DataRow = dtZeile.Rows(0)

        Dim strRelativ As String = If(IsDBNull(drZeile(arrSpalten(1))), "", CStr(drZeile(arrSpalten(1))))
        If strRelativ = "" AndAlso Not IsDBNull(drZeile(arrSpalten(2))) Then strRelativ = CStr(drZeile(arrSpalten(2)))
        strRelativ = strRelativ.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar)
        If strRelativ = "" Then Return Nothing
        Dim strBasis As String = strOrdner.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim strVoll As String = Path.GetFullPath(Path.Combine(strBasis, strRelativ))
        If Not strVoll.StartsWith(strBasis, StringComparison.Ordinal) OrElse Not File.Exists(strVoll) Then Return Nothing

        strIDIndex = If(dtZeile.Columns.Contains("IDArtikel") AndAlso Not IsDBNull(drZeile("IDArtikel")), CStr(drZeile("IDArtikel")), strID)
        Return strVoll
    End Function

    ''' <summary>
    ''' 32 characters of uppercase hex, as the parts' MD5FileHash writes it.
    ''' </summary>
    Private Shared Function MD5Hex(ByVal bytDaten() As Byte) As String
        Using objMD5 As MD5 = MD5.Create()
            Return String.Concat(objMD5.ComputeHash(bytDaten).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

    Private Sub Protokollieren(ByVal strAufruf As String, ByVal strGUID As String, ByVal strStatus As String, ByVal strMeldung As String)
        Dim strZeile As String = Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & vbTab & strAufruf & vbTab & strGUID & vbTab & strStatus & vbTab & strMeldung & vbLf
        SyncLock objLogSperre
            File.AppendAllText(Path.Combine(strOrdner, "UpdateEnde.log"), strZeile, New System.Text.UTF8Encoding(False))
        End SyncLock
    End Sub

End Class
