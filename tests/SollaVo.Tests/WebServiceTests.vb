Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>
''' J2, J5/J8 and the licence refusal against the web service stand-in (stubs/RENBEDORServer).
''' Each test starts the stand-in on a free port of 127.0.0.1 with a data folder it fills, and runs
''' the service's own code in a second AppDomain whose configuration file is a copy of
''' SollaVo.exe.config with the setting RENBEDORServiceUrl set to that port. So the client finds the
''' stand-in through its setting, as the installed service does. Needs MONO_IOMAP=all (README):
''' the service builds its paths with backslashes.
''' </summary>
Public Class WebServiceTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance works in its own base folder, and Dispose deletes it with everything
    ''' below it, including the copied config files.
    ''' </summary>
    Private ReadOnly strBasis As String = Path.Combine(Path.GetTempPath(), "WebServiceTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly strServerOrdner As String = Path.Combine(strBasis, "Server")
    Private ReadOnly strLokalOrdner As String = Path.Combine(strBasis, "Lokal")
    ''' <summary>
    ''' These bytes are served as A1.pdf and later as the version and current-news files, and the
    ''' tests compare downloaded files byte for byte with this array.
    ''' </summary>
    Private ReadOnly bytDokument() As Byte = System.Text.Encoding.ASCII.GetBytes("%PDF-1.4 Dokument A1 des Verlagsservers" & vbLf)
    Private ReadOnly objServer As Global.RENBEDORServer.clsRENBEDORServer
    Private ReadOnly intPort As Integer
    Private ReadOnly objDomaene As AppDomain
    Private ReadOnly objDienst As clsDienstInDomaene

    Public Sub New()
        Dim strBin As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(strServerOrdner)
        Directory.CreateDirectory(strLokalOrdner)
        For Each strOrdner As String In {strServerOrdner, strLokalOrdner}
            ' Both folders get the same three schemas; the Server folder holds the data the server
            ' answers with, and the Lokal folder is the client's data folder.
            DatenbankAnlegen(Path.Combine(strOrdner, "RENBEDOR2.fgd"), Path.Combine(strBin, "Datenbank", "RENBEDOR2.sql"))
            DatenbankAnlegen(Path.Combine(strOrdner, "FSVIG.fgd"), Path.Combine(strBin, "Datenbank", "FSVIG.sql"))
            DatenbankAnlegen(Path.Combine(strOrdner, "FSVIS.fgd"), Path.Combine(strBin, "Datenbank", "FSVIS.sql"))
        Next
        ServerdatenFuellen()

        ' Port 0 lets the operating system pick a free port; the listener is only used to learn
        ' that number and is stopped before the server binds it.
        Dim objFrei As New TcpListener(IPAddress.Loopback, 0)
        objFrei.Start()
        intPort = CType(objFrei.LocalEndpoint, IPEndPoint).Port
        objFrei.Stop()
        ' The server reads its answers from strServerOrdner, so ServerdatenFuellen has to run
        ' before any test call.
        objServer = New Global.RENBEDORServer.clsRENBEDORServer(strServerOrdner)
        objServer.Starten(intPort)

        ' The port is known only now, so the domain and its config copy are created after the
        ' server starts.
        objDomaene = DomaeneAnlegen("http://127.0.0.1:" & intPort & "/RENBEDORService.asmx")
        objDienst = DienstIn(objDomaene)
    End Sub

    ''' <summary>
    ''' An AppDomain whose SollaVo.exe.config has RENBEDORServiceUrl set to strUrl.
    ''' </summary>
    Private Function DomaeneAnlegen(ByVal strUrl As String) As AppDomain
        Dim strBin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim objConfig As New Xml.XmlDocument
        objConfig.Load(Path.Combine(strBin, "SollaVo.exe.config"))
        ' The appSettings entry is found by the key the client reads; if the key is missing,
        ' SelectSingleNode returns Nothing and the cast call throws.
        CType(objConfig.SelectSingleNode("/configuration/appSettings/add[@key='" & RENBEDORService.strEinstellungUrl & "']"), Xml.XmlElement) _
            .SetAttribute("value", strUrl)
        ' The config copy gets a unique name under strBasis, so a second domain in the same test
        ' does not overwrite it, and Dispose deletes it.
        Dim strConfig As String = Path.Combine(strBasis, Guid.NewGuid().ToString("N") & ".config")
        objConfig.Save(strConfig)
        ' The same ApplicationBase lets the new domain load the same assemblies; only the
        ' configuration file differs.
        Return AppDomain.CreateDomain("SollaVoWebService", Nothing, New AppDomainSetup With {.ApplicationBase = strBin, .ConfigurationFile = strConfig})
    End Function

    Private Shared Function DienstIn(ByVal objDomaene As AppDomain) As clsDienstInDomaene
        ' clsDienstInDomaene derives from MarshalByRefObject, so the caller gets a proxy and every
        ' call runs in the other domain, with its own copy of SollaVo's shared fields.
        Return CType(objDomaene.CreateInstanceAndUnwrap(GetType(clsDienstInDomaene).Assembly.FullName, GetType(clsDienstInDomaene).FullName), clsDienstInDomaene)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The domain is unloaded before the server stops and the folders are deleted, so the
        ' service code no longer holds files there.
        AppDomain.Unload(objDomaene)
        objServer.Dispose()
        Directory.Delete(strBasis, True)
    End Sub

    <Fact>
    Public Sub UpdateProduktgruppenDaten_WriteProduktgruppenUpdate_LandetInRENBEDOR2()
        ' An empty message means the server answered without an error and the groups were written.
        Assert.Equal("", objDienst.ProduktgruppenHolen(strLokalOrdner))

        Dim dtLokal As DataTable = Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT IDProduktgruppe, Bezeichnung FROM vgProduktgruppe ORDER BY IDProduktgruppe")
        Assert.Equal(2, dtLokal.Rows.Count)
        ' The server holds PG1 "Strasse" and PG2 "Schiene"; ordered by ID, PG1 is row 0 and
        ' Schiene is row 1.
        Assert.Equal("PG1", dtLokal.Rows(0)("IDProduktgruppe"))
        Assert.Equal("Schiene", dtLokal.Rows(1)("Bezeichnung"))
    End Sub

    <Fact>
    Public Sub WriteUpdateServerClient_LaedtDateiUndIndex()
        ' WriteFile and WriteIndex are Private; WriteUpdateServerClient reaches them for the new
        ' article row, behind the licence check as after a passed check (bolNurInhalt = False).
        Dim strMeldung As String = objDienst.AboDatenSchreiben(strLokalOrdner, "PG1")

        ' The message is collected by WriteUpdateServerClient and reports that the transfer
        ' succeeded.
        Assert.Contains("korrekt übertragen", strMeldung)
        ' The downloaded file must match the server's A1.pdf byte for byte.
        Assert.Equal(bytDokument, File.ReadAllBytes(Path.Combine(strLokalOrdner, "A1.pdf")))
        ' The two page rows that ServerdatenFuellen put into the server's FSVIS must arrive in the
        ' local FSVIS.
        Assert.Equal(2, Lesen(Path.Combine(strLokalOrdner, "FSVIS.fgd"), "SELECT Seite FROM staArtikelInhaltSeiten WHERE IDArtikel = 'A1'").Rows.Count)
        Assert.Equal(1, Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT IDArtikel FROM staProduktgruppenArtikelgruppenArtikel WHERE IDArtikel = 'A1'").Rows.Count)
    End Sub

    <Fact>
    Public Sub CheckLizenz_Abgelehnt_BeendetGetWebdatenAboMitNEIN()
        ' The private GetWebdatenAbo is reached through reflection, and the server refuses the
        ' licence because the local database holds none.
        Dim strMeldung As String = objDienst.WebdatenAboLizenziert("PG1")

        Assert.Contains("Serverabfrage wurde mit der Meldung", strMeldung)
        Assert.Contains("Lizenz wurde nicht bestätigt", strMeldung)
        ' The stand-in logs the run's start and its report as received; the report belongs to the
        ' run that UpdateStart opened, and its status is the service's encrypted "NEIN".
        Dim arrZeilen() As String = File.ReadAllLines(Path.Combine(strServerOrdner, "UpdateEnde.log"))
        ' The last two lines of the server's log are tab-separated: field 1 is the call name,
        ' field 2 ties the end to its start, and field 3 holds the status.
        Dim arrStart() As String = arrZeilen(arrZeilen.Length - 2).Split(ControlChars.Tab)
        Dim arrEnde() As String = arrZeilen.Last().Split(ControlChars.Tab)
        Assert.Equal("UpdateStart", arrStart(1))
        Assert.Equal("UpdateEnde", arrEnde(1))
        Assert.Equal(arrStart(2), arrEnde(2))
        ' strClientInfoDecrypt turns the encrypted status back into text so it can be compared.
        Assert.Equal("NEIN", SollaVo.strClientInfoDecrypt(arrEnde(3)))
    End Sub

    <Fact>
    Public Sub DoWork_TaeglicherLauf_SchreibtProduktgruppenInhaltUndLog()
        ' J1, J2, J3/J6 and J10 as the timer runs them: the local licence is refused by the
        ' licence check, so the group gets the content-only update, without downloads.
        LizenzEintragen()
        ' LizenzEintragen must come first so the timer run finds a local licence for PG1.
        Dim strLog As String = objDienst.TaeglicherLauf(strLokalOrdner)

        ' The log must show that the licence could not be checked, which leads to the content-only
        ' update.
        Assert.Contains(SollaVo.strLizenzNichtPruefbar, strLog)
        Assert.Contains("Update der Produktgruppe: Strasse", strLog)
        ' Both server groups are written, and the old local name of PG1 is replaced by the
        ' server's.
        Assert.Equal(2, Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT IDProduktgruppe FROM vgProduktgruppe").Rows.Count)
        Assert.Equal(1, Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT IDArtikel FROM staProduktgruppenArtikelgruppenArtikel WHERE IDArtikel = 'A1'").Rows.Count)
        ' A1 gets its database row, but since this path does no downloads, its file stays absent.
        Assert.False(File.Exists(Path.Combine(strLokalOrdner, "A1.pdf")))
    End Sub

    <Fact>
    Public Sub CheckSoftware_NeuereVersion_StopptProduktgruppe()
        LizenzEintragen()
        ' A newer software version on the server makes the run stop the product group before any
        ' articles are written.
        File.WriteAllText(Path.Combine(strServerOrdner, "Softwareversion.txt"), "9.0")
        Dim strLog As String = objDienst.UpdateWebStartLauf(strLokalOrdner)

        Assert.Contains("Es wird eine neue Softwareversion benötigt!", strLog)
        ' No article rows at all show that the stop came before the article transfer.
        Assert.Equal(0, Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT IDArtikel FROM staProduktgruppenArtikelgruppenArtikel").Rows.Count)
    End Sub

    <Fact>
    Public Sub RENBEDORService_MitProxy_GehtDerAufrufUeberDenProxy()
        ' A listener on 127.0.0.1 stands in as the proxy: it asks for Basic credentials, then notes
        ' the request that comes with them and refuses it. The service's address is a name, as the
        ' client bypasses the proxy for local addresses.
        LizenzEintragen()
        ' A second loopback listener on a free port plays the proxy.
        Dim objProxy As New TcpListener(IPAddress.Loopback, 0)
        objProxy.Start()
        Dim strAnfrage As String = ""
        ' The task accepts exactly two connections, answering the first with 407 and a Basic
        ' challenge and the second with 502; strAnfrage ends up holding the second request, which
        ' carries the credentials.
        Dim objAnnahme As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                For Each strAntwort As String In {"407 Proxy Authentication Required" & vbCrLf & "Proxy-Authenticate: Basic realm=""proxy""", "502 Bad Gateway"}
                    Using objVerbindung As TcpClient = objProxy.AcceptTcpClient()
                        Dim objStrom As NetworkStream = objVerbindung.GetStream()
                        strAnfrage = ""
                        ' Only the header block is read, up to the blank line that ends the HTTP
                        ' headers; the SOAP body is left unread.
                        Do Until strAnfrage.EndsWith(vbCrLf & vbCrLf)
                            strAnfrage &= ChrW(objStrom.ReadByte())
                        Loop
                        ' Content-Length 0 and Connection: close stop the client from waiting for
                        ' a body, so it opens a new connection for the retry with credentials.
                        Dim bytAntwort() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & strAntwort & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                        objStrom.Write(bytAntwort, 0, bytAntwort.Length)
                    End Using
                Next
            End Sub)
        ' Because the request goes to the proxy, the host name is never resolved; it only has to
        ' show up in the request line.
        Dim objProxyDomaene As AppDomain = DomaeneAnlegen("http://renbedor.test:" & intPort & "/RENBEDORService.asmx")
        Try
            ' The call's result is ignored, because the 502 ends it; what counts is what the proxy
            ' received.
            DienstIn(objProxyDomaene).UpdateWebStartUeberProxy(strLokalOrdner, "127.0.0.1:" & CType(objProxy.LocalEndpoint, IPEndPoint).Port)
            ' The wait succeeds only if both connections were handled within 10 seconds.
            Assert.True(objAnnahme.Wait(10000))
        Finally
            ' The listener and the extra domain are cleaned up even when the call or the wait
            ' fails.
            objProxy.Stop()
            AppDomain.Unload(objProxyDomaene)
        End Try

        ' An absolute URI in the request line shows that the request was sent to the proxy and not
        ' straight to the server.
        Assert.StartsWith("POST http://renbedor.test:" & intPort & "/RENBEDORService.asmx ", strAnfrage)
        ' SOAPAction is the service namespace followed by the method name.
        Assert.Contains("SOAPAction: """ & RENBEDORService.strNamensraum & "UpdateProduktgruppenDaten""", strAnfrage)
        ' Basic credentials are the base64 of "user:password" in ASCII, here for benutzer and
        ' kennwort.
        Assert.Contains("Proxy-Authorization: Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("benutzer:kennwort")), strAnfrage)
    End Sub

    <Fact>
    Public Sub WriteUpdateAppServerClient_SchreibtAlleVersionsartikelUndAktuellZeilen()
        Dim strDB As String = Path.Combine(strServerOrdner, "RENBEDOR2.fgd")
        ' BitConverter gives uppercase hex pairs joined by dashes, for example "AB-CD", and
        ' removing the dashes yields the form stored in md5FGD, so the server's hash matches the
        ' file the client downloads.
        Dim strMD5 As String = BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(bytDokument)).Replace("-", "")
        For Each strID As String In {"V1", "V2"}
            File.WriteAllBytes(Path.Combine(strServerOrdner, strID & ".pdf"), bytDokument)
            ' This class's own Ausfuehren names its parameters from @p0, unlike the module's,
            ' which starts at @p1; @p0 appears twice so the ID also serves as IDArtikel.
            Ausfuehren(strDB, "INSERT INTO staAppProduktVersionenArtikel (IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, nAktiv) VALUES (@p0, @p1, @p0, @p2, @p3, @p4, @p5, @p6, @p7)",
                       strID, "PV1", "Versionsartikel " & strID, "\" & strID & ".pdf", strID & ".pdf", "pdf", strMD5, True)
        Next
        ' Each current-news table gets one row whose ID and file name are the table's name.
        For Each strTabelle As String In {"pubRENBEDORAktuellStrasse", "pubRENBEDORAktuellSchiene"}
            File.WriteAllBytes(Path.Combine(strServerOrdner, strTabelle & ".pdf"), bytDokument)
            Ausfuehren(strDB, "INSERT INTO " & strTabelle & " (IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, nAktiv) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                       strTabelle, "Aktuell " & strTabelle, "\" & strTabelle & ".pdf", strTabelle & ".pdf", "pdf", strMD5, True)
        Next

        ' EinzelDatenSchreiben sets the subscription flag in the other domain, so the current-news
        ' tables are part of the comparison.
        Dim strMeldung As String = objDienst.EinzelDatenSchreiben(strLokalOrdner)

        Assert.DoesNotContain("Fehler Datenschreiben", strMeldung)
        Assert.Contains("Einzelbezug Produktversion Artikel Versionsartikel V1 hinzugefügt", strMeldung)
        Assert.Contains("Einzelbezug Produktversion Artikel Versionsartikel V2 hinzugefügt", strMeldung)
        Assert.Contains("Artikel Aktuell pubRENBEDORAktuellStrasse hinzugefügt", strMeldung)
        Assert.Contains("Artikel Aktuell pubRENBEDORAktuellSchiene hinzugefügt", strMeldung)
        ' Both version articles V1 and V2 must end up in the local table.
        Assert.Equal(2, Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT * FROM staAppProduktVersionenArtikel").Rows.Count)
        Assert.Equal(bytDokument, File.ReadAllBytes(Path.Combine(strLokalOrdner, "V2.pdf")))
        Assert.Equal(1, Lesen(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "SELECT * FROM pubRENBEDORAktuellSchiene").Rows.Count)
        ' The written rows match the server's, so the next run finds nothing to update.
        Assert.Equal("NO", objDienst.EinzelDatenSchreiben(strLokalOrdner))
    End Sub

    ''' <summary>
    ''' The licence values match the constants in clsDienstInDomaene, and the product group gets an
    ''' old name so that later updates can be seen.
    ''' </summary>
    Private Sub LizenzEintragen()
        Ausfuehren(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung) VALUES (@p0, @p1, @p2)", "PG1", 1, "Strasse alt")
        Ausfuehren(Path.Combine(strLokalOrdner, "RENBEDOR2.fgd"), "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTProduktgruppe) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                   "L1", 1, "Kunde", "Ort", "LIZENZ", "REGISTRIERUNG", "FREISCHALTUNG", 3, 1)
    End Sub

    ''' <summary>
    ''' The server data: PG1 and PG2, article group AG1 under PG1, article A1 in AG1 with two pages,
    ''' its full text in FSVIG and its two page rows in FSVIS.
    ''' </summary>
    Private Sub ServerdatenFuellen()
        File.WriteAllBytes(Path.Combine(strServerOrdner, "A1.pdf"), bytDokument)
        Dim strDB As String = Path.Combine(strServerOrdner, "RENBEDOR2.fgd")
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Sortierung, CD, Intern, nAktiv) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", "PG1", 1, "Strasse", 1, False, False, True)
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Sortierung, CD, Intern, nAktiv) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", "PG2", 2, "Schiene", 2, False, False, True)
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenArtikelgruppen (IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, CD, nAktiv) VALUES (@p0, @p1, @p2, @p3, @p4)", "AG1", "PG1", "Gruppe 1", False, True)
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenArtikelgruppenArtikel (IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, nAktiv) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
                   "A1", "AG1", 1, "Artikel 1", "\A1.pdf", "A1.pdf", "pdf", "0123456789ABCDEF0123456789ABCDEF", 2, 1, New Date(2020, 1, 1), True)
        Ausfuehren(Path.Combine(strServerOrdner, "FSVIG.fgd"), "INSERT INTO staArtikelInhalt (IDArtikel, Inhalt) VALUES (@p0, @p1)", "A1", "Dokument A1 Volltext")
        Ausfuehren(Path.Combine(strServerOrdner, "FSVIS.fgd"), "INSERT INTO staArtikelInhaltSeiten (IDArtikel, Seite, Inhalt) VALUES (@p0, @p1, @p2)", "A1", 1, "Seite eins")
        Ausfuehren(Path.Combine(strServerOrdner, "FSVIS.fgd"), "INSERT INTO staArtikelInhaltSeiten (IDArtikel, Seite, Inhalt) VALUES (@p0, @p1, @p2)", "A1", 2, "Seite zwei")
    End Sub

    ''' <summary>
    ''' The whole schema file is run as one command; SQLite creates the database file when it first
    ''' opens it.
    ''' </summary>
    Private Shared Sub DatenbankAnlegen(ByVal strDatei As String, ByVal strSchema As String)
        Ausfuehren(strDatei, File.ReadAllText(strSchema))
    End Sub

    Private Shared Sub Ausfuehren(ByVal strDatei As String, ByVal strSQL As String, ByVal ParamArray objWerte() As Object)
        Using objVerbindung As New SqliteConnection("Data Source=" & strDatei & ";Version=3")
            objVerbindung.Open()
            Using objBefehl As New SqliteCommand(strSQL, objVerbindung)
                For i As Integer = 0 To objWerte.Length - 1
                    ' Parameters are numbered from @p0, so the SQL in this class counts from @p0
                    ' as well.
                    objBefehl.Parameters.AddWithValue("@p" & i, objWerte(i))
                Next
                objBefehl.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Lesen(ByVal strDatei As String, ByVal strSQL As String) As DataTable
        Dim dtErgebnis As New DataTable
        Using objVerbindung As New SqliteConnection("Data Source=" & strDatei & ";Version=3")
            objVerbindung.Open()
            Using objAdapter As New SqliteDataAdapter(strSQL, objVerbindung)
                objAdapter.Fill(dtErgebnis)
            End Using
        End Using
        Return dtErgebnis
    End Function

End Class

''' <summary>
''' Runs inside the test's AppDomain with the copied SollaVo.exe.config, so New RENBEDORService()
''' in the service's code reads the stand-in's address from its setting. Only strings cross the
''' domain boundary.
''' </summary>
Public Class clsDienstInDomaene
    Inherits MarshalByRefObject

    ''' <summary>
    ''' These values are sent with every service call and match the licence row that LizenzEintragen
    ''' writes.
    ''' </summary>
    Private Const strName As String = "Kunde"
    Private Const strOrt As String = "Ort"
    Private Const strMachineID As String = "123456"
    Private Const strLizenzkey As String = "LIZENZ"
    Private Const strRegistrierkey As String = "REGISTRIERUNG"
    Private Const strFreischaltkey As String = "FREISCHALTUNG"

    ''' <summary>
    ''' J2 as UpdateWebStart does it: the service's product groups into the local database.
    ''' </summary>
    Public Function ProduktgruppenHolen(ByVal strDBPfad As String) As String
        ' Each method sets the data path and connection string first, because they are shared
        ' fields in this domain and the later writes depend on them.
        SollaVo.strSYSDBPfad = strDBPfad
        SollaVo.SetConnectionString(strDBPfad)
        ' The constructor picks up the server address from this domain's copied config.
        Dim objService As New RENBEDORService()
        Dim objDetail As UpdateWebDetail = objService.UpdateProduktgruppenDaten(strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
        ' The groups are written only when the server's message is empty.
        If objDetail.strMeldung = "" Then SollaVo.WriteProduktgruppenUpdate(objDetail.dsServerDaten)
        objService.Dispose()
        Return objDetail.strMeldung
    End Function

    ''' <summary>
    ''' J5 from UpdateServerDaten on, as GetWebdatenAbo runs it after a passed CheckLizenz.
    ''' </summary>
    Public Function AboDatenSchreiben(ByVal strDBPfad As String, ByVal strIDProduktgruppe As String) As String
        SollaVo.strSYSDBPfad = strDBPfad
        SollaVo.SetConnectionString(strDBPfad)
        Dim datStichdatum As Date = Now
        ' The current and the previous key date are both passed to the server and to the
        ' comparison, so only changes in between are treated as updates.
        Dim datLetztesStichdatum As Date = SollaVo.GetLetzterStichtag(datStichdatum)
        Dim objService As New RENBEDORService()
        Dim objDetail As UpdateWebDetail = objService.UpdateServerDaten(strIDProduktgruppe, datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
        Dim dsUpdate As New DataSet
        ' MakeServerClientAbgleich returns "YES" when dsUpdate has rows to write; the message is
        ' then cleared because WriteUpdateServerClient appends its report to it.
        Dim strMeldung As String = SollaVo.MakeServerClientAbgleich(dsUpdate, objDetail.dsServerDaten, strIDProduktgruppe, datStichdatum, datLetztesStichdatum, False)
        If strMeldung = "YES" Then
            strMeldung = ""
            SollaVo.WriteUpdateServerClient(dsUpdate, strMeldung, objService, datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, False)
        End If
        objService.Dispose()
        Return strMeldung
    End Function

    ''' <summary>
    ''' J7 from UpdateServerDaten on, as GetWebdatenEinzel runs it after a passed CheckAppLizenz,
    ''' with the subscription flag that a passed check sets (the RENBEDOR-aktuell tables).
    ''' </summary>
    Public Function EinzelDatenSchreiben(ByVal strDBPfad As String) As String
        SollaVo.strSYSDBPfad = strDBPfad
        SollaVo.SetConnectionString(strDBPfad)
        ' This flag makes the comparison include the current-news tables, as a passed subscription
        ' check would.
        SollaVo.bolSYSGueltigeAboLizenzVorhanden = True
        Dim objService As New RENBEDORService()
        ' The empty product group ID and Now for both dates ask the server for the single-purchase
        ' data.
        Dim objDetail As UpdateWebDetail = objService.UpdateServerDaten("", Now, Now, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
        Dim dsUpdate As New DataSet
        ' Anything other than "YES" is returned unchanged; once the local rows match the server's,
        ' this is "NO".
        Dim strMeldung As String = SollaVo.MakeAppServerClientAbgleich(dsUpdate, objDetail.dsServerDaten)
        If strMeldung = "YES" Then
            strMeldung = ""
            SollaVo.WriteUpdateAppServerClient(dsUpdate, strMeldung, objService, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
        End If
        objService.Dispose()
        Return strMeldung
    End Function

    ''' <summary>
    ''' UpdateWebStart with the proxy values that GetProxydaten reads from Settings.xml: server,
    ''' user and password, scheme 1 (Basic); returns its log text.
    ''' </summary>
    Public Function UpdateWebStartUeberProxy(ByVal strDBPfad As String, ByVal strProxy As String) As String
        ' These shared fields are what GetProxydaten would fill from Settings.xml; setting them
        ' directly skips the file.
        SollaVo.strSYSProxyServer = strProxy
        SollaVo.strSYSProxyUser = "benutzer"
        SollaVo.strSYSProxyPassword = "kennwort"
        SollaVo.strSYSProxyDomain = ""
        SollaVo.strSYSProxyAuthType = 1
        Return UpdateWebStartLauf(strDBPfad)
    End Function

    ''' <summary>
    ''' The licensed path of GetWebdatenAbo (Private), entered as UpdateWebStart enters it after a
    ''' passed local check; returns its log text.
    ''' </summary>
    Public Function WebdatenAboLizenziert(ByVal strIDProduktgruppe As String) As String
        ' GetWebdatenAbo is a private Shared method of modUpdateWebStart and can only be reached
        ' through reflection.
        Dim objMethode As MethodInfo = GetType(RENBEDORService).Assembly.GetType("SollaVo.modUpdateWebStart").GetMethod("GetWebdatenAbo", BindingFlags.NonPublic Or BindingFlags.Static)
        ' Index 0 is the ByRef log string; Invoke writes ByRef results back into the argument
        ' array, so the text is read from objArgumente(0) afterwards.
        Dim objArgumente() As Object = {"", strMachineID, strIDProduktgruppe, Now, SollaVo.GetLetzterStichtag(Now), strName, strOrt, strLizenzkey, strRegistrierkey, strFreischaltkey, "", False}
        objMethode.Invoke(Nothing, objArgumente)
        Return CStr(objArgumente(0))
    End Function

    ''' <summary>
    ''' J1 to J10 as the service's timer runs them (TimerService.DoWork, Private), with Settings.xml
    ''' pointing at the data folder and the current minute; returns the run log it wrote.
    ''' </summary>
    Public Function TaeglicherLauf(ByVal strDBPfad As String) As String
        Dim objManager As New SollaVo.SettingsManager
        Dim strOrdner As String = Path.Combine(objManager.GetSpecialFolder("CommonApplicationData"), "QuabeNor")
        Dim strDatei As String = Path.Combine(strOrdner, "Settings.xml")
        ' Any existing Settings.xml is kept as bytes so the Finally block can restore it exactly.
        Dim bytAlt() As Byte = If(File.Exists(strDatei), File.ReadAllBytes(strDatei), Nothing)
        Directory.CreateDirectory(strOrdner)
        Dim objSettings As New SollaVo.Settings
        objSettings.ServerDBParameter.LocalServer = strDBPfad
        Try
            ' UpdateTime is set to the current minute so that DoWork treats the run as due; if no
            ' log appears and the minute has changed in the meantime, for example from 0630 to
            ' 0631, the loop tries again with the new minute.
            Do
                objSettings.ServerDBParameter.UpdateTime = Now.ToString("HHmm")
                objManager.Save(objSettings, strDatei)
                Dim objTimer As New SollaVo.TimerService
                ' DoWork is a private instance method and is called like the timer calls it, with
                ' Nothing for both arguments.
                GetType(SollaVo.TimerService).GetMethod("DoWork", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objTimer, {Nothing, Nothing})
            Loop Until Directory.GetFiles(strDBPfad, "RENBEDORService*.log").Length > 0 OrElse objSettings.ServerDBParameter.UpdateTime = Now.ToString("HHmm")
        Finally
            ' The old settings file is restored, or the test's file is deleted if there was none
            ' before.
            If bytAlt Is Nothing Then File.Delete(strDatei) Else File.WriteAllBytes(strDatei, bytAlt)
        End Try
        ' Single expects exactly one run log and throws if there is none or more than one.
        Return File.ReadAllText(Directory.GetFiles(strDBPfad, "RENBEDORService*.log").Single())
    End Function

    ''' <summary>
    ''' UpdateWebStart on the data folder; returns its log text.
    ''' </summary>
    Public Function UpdateWebStartLauf(ByVal strDBPfad As String) As String
        Dim strMeldung As String = ""
        SollaVo.strSYSDBPfad = strDBPfad
        SollaVo.SetConnectionString(strDBPfad)
        ' strMeldung is passed ByRef and collects the whole run's log, which becomes the return
        ' value.
        SollaVo.UpdateWebStart(strMeldung, False)
        Return strMeldung
    End Function

End Class
