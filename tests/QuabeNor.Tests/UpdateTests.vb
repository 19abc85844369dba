Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports Mono.Data.Sqlite

''' <summary>
''' Die Updates des Readers (Datenträger, lokaler Server, Web-Service, Offline-Datei)
''' und die Startseite. Jeder Test baut seine Datenordner aus den Schemas, ruft den Code des
''' Readers so auf, wie das Programm ihn verbindet, und prüft, was im Datenordner landet.
''' Lizenzpflichtige Teile: Die Prüfungen lehnen ab (lokal wie beim Ersatz-Server); die Tests
''' dahinter setzen, was eine bestandene Prüfung setzt, und rufen den Teil hinter ihr auf.
''' Braucht MONO_IOMAP=all (der Reader baut Pfade mit "\").
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    ''' <summary>
    ''' Every folder passed through Neu is recorded here, so Dispose can delete each one after the
    ''' test. That includes the data folders built from the schemas and the plain temp folders.
    ''' </summary>
    Private ReadOnly lstOrdner As New List(Of String)
    ''' <summary>
    ''' Only ServerStarten assigns this, so it stays Nothing in tests that need no web server;
    ''' Dispose checks for that.
    ''' </summary>
    Private objServer As Global.RENBEDORServer.clsRENBEDORServer

    ''' <summary>
    ''' These are the known contents of the three documents. Tests compare both the copied file
    ''' bytes and the stored md5FGD hex against them. bytV3 lies on the medium folder, bytV4 in the
    ''' server folder, and bytA1 serves the single-purchase article and the offline import.
    ''' </summary>
    Private ReadOnly bytV3() As Byte = Text.Encoding.ASCII.GetBytes("%PDF-1.4 Laermschutz vom Datentraeger" & vbLf)
    Private ReadOnly bytV4() As Byte = Text.Encoding.ASCII.GetBytes("%PDF-1.4 Leitplanken vom Verlagsserver" & vbLf)
    Private ReadOnly bytA1() As Byte = Text.Encoding.ASCII.GetBytes("%PDF-1.4 Einzelbezug A1" & vbLf)

    ''' <summary>
    ''' xUnit builds a fresh instance for every test, so the constructor clears the module-wide
    ''' reader globals that an earlier test may have set. The assembly turns off parallel runs
    ''' because all tests share these globals.
    ''' </summary>
    Public Sub New()
        ReaderZuruecksetzen()
    End Sub

    ''' <summary>
    ''' The server is disposed before the folders are deleted, because its data folder is among
    ''' them. The globals are reset last, so the next test starts from the start state even if this
    ''' one failed midway.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not objServer Is Nothing Then objServer.Dispose()
        For Each strOrdner As String In lstOrdner
            OrdnerLoeschen(strOrdner)
        Next
        ReaderZuruecksetzen()
    End Sub

#Region "Datenträger"

    ''' <summary>
    ''' Runs the medium update on a shown form. The local folder has group PG1 and no versions, and
    ''' the medium carries production P2, structure S3 and version V3. The test then checks each
    ''' store the update touches: the main database, both index databases and the copied file.
    ''' </summary>
    <Fact>
    Public Sub CDUpdate_UpdateDurchfuehren_SchreibtZeilenDokumentIndexUndPruefsumme()
        Dim strLokal As String = LokalerOrdner()
        Dim strCD As String = CDOrdner()
        ' All four values start empty. After a successful run the update marks IDHaupt with "JA",
        ' and the program reads that flag to know main data changed.
        Dim objGeaendert As New clsGeaendert("", "", "", "")

        ' The catcher encloses the form so that message boxes raised while the form closes are
        ' still recorded. The empty-list assertion after the inner Using therefore covers closing
        ' as well.
        Using objFaenger As New Meldungsfaenger
            Using frm As New frmLokalCDUpdate With {.aktGeaendert = objGeaendert, .strCDROMPfad = strCD}
                frm.Show()
                frm.UpdateDurchfuehren()

                Assert.Contains("Es sind Updates verfügbar", frm.txtLog.Text)
                Assert.Contains("Produktversion Lärmschutz hinzugefügt", frm.txtLog.Text)
                ' Closing through butBeenden runs the form's own end path inside the catcher, so
                ' any message it shows is counted.
                frm.butBeenden.PerformClick()
            End Using
            Assert.Empty(objFaenger.lstMeldungen)
        End Using

        Assert.Equal("JA", objGeaendert.IDHaupt)
        Assert.Equal(bytV3, File.ReadAllBytes(Path.Combine(strLokal, "V3.pdf")))
        ' V3 on the medium has no md5FGD, so the value read here must have been computed from the
        ' copied file. The test builds the expected value from bytV3 with MD5Hex (32 uppercase hex
        ' digits).
        Dim dtVersion As DataTable = Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT IDProduktgruppenStruktur, md5FGD FROM staProduktVersionen WHERE IDProduktVersion = 'V3'")
        Assert.Equal("S3", dtVersion.Rows(0)("IDProduktgruppenStruktur"))
        Assert.Equal(MD5Hex(bytV3), dtVersion.Rows(0)("md5FGD"))
        ' The production row P2 is copied along with the version; exactly one row is expected, so
        ' it is not doubled.
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staCDProduktion WHERE IDCDProduktion = 'P2'").Rows.Count)
        ' The full-text index row goes to FSVIG.fgd and the per-page index row to FSVIS.fgd, both
        ' keyed by the article ID V3.
        Assert.Equal("Die Lärmschutzwand an der Autobahn", Lesen(Path.Combine(strLokal, "FSVIG.fgd"), "SELECT Inhalt FROM staArtikelInhalt WHERE IDArtikel = 'V3'").Rows(0)(0))
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "FSVIS.fgd"), "SELECT * FROM staArtikelInhaltSeiten WHERE IDArtikel = 'V3'").Rows.Count)
    End Sub

    ''' <summary>
    ''' The first run copies everything, so the second form sees matching rows and reports that no
    ''' updates were found. Both forms use the same medium folder and the same local folder.
    ''' </summary>
    <Fact>
    Public Sub CDUpdate_ZweiterLauf_FindetKeineUpdates()
        ' The returned path is not needed. The call matters because it points the reader's data
        ' path and connections at the new local folder.
        LokalerOrdner()
        Dim strCD As String = CDOrdner()

        Using frm As New frmLokalCDUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .strCDROMPfad = strCD}
            frm.Show()
            frm.UpdateDurchfuehren()
        End Using
        Using frm As New frmLokalCDUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .strCDROMPfad = strCD}
            frm.Show()
            frm.UpdateDurchfuehren()
            Assert.Contains("Es wurden keine Updates gefunden", frm.txtLog.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A freshly created empty folder has no RENBEDOR.fgd, so the update stops before writing. The
    ''' single message the code shows names that file, and IDHaupt stays empty because nothing was
    ''' copied.
    ''' </summary>
    <Fact>
    Public Sub CDUpdate_FalscherOrdner_ZeigtDieMeldungDesCodes()
        LokalerOrdner()
        Dim strFalsch As String = NeuerOrdner()
        Dim objGeaendert As New clsGeaendert("", "", "", "")

        Using objFaenger As New Meldungsfaenger
            Using frm As New frmLokalCDUpdate With {.aktGeaendert = objGeaendert, .strCDROMPfad = strFalsch}
                frm.Show()
                frm.UpdateDurchfuehren()

                Assert.DoesNotContain("Updates werden geschrieben", frm.txtLog.Text)
                ' After the failed run, the test expects the activation button to be visible on
                ' the form.
                Assert.True(frm.butAutomatischeAktivierung.Visible)
                frm.butBeenden.PerformClick()
            End Using
            Assert.Contains(objFaenger.lstMeldungen, Function(s) s.Contains("RENBEDOR.fgd"))
        End Using
        Assert.Equal("", objGeaendert.IDHaupt)
    End Sub

#End Region

#Region "Lokaler Server"

    ''' <summary>
    ''' The medium folder doubles as the server data path and the local folder as the offline path.
    ''' The local-server form then copies from the former into the latter.
    ''' </summary>
    <Fact>
    Public Sub ServerUpdate_SchreibtInDenOfflinePfadMitPruefsumme()
        Dim strOffline As String = LokalerOrdner()
        Dim strServer As String = CDOrdner()
        ServerPfadeSetzen(strServer, strOffline)

        Using objFaenger As New Meldungsfaenger
            Using frm As New frmLokalServerUpdate With {.aktGeaendert = New clsGeaendert("", "", "", "")}
                frm.Show()
                ' Unlike the medium form, this form's update is started by clicking
                ' butAutomatischeAktivierung. The test clicks it the way a user would.
                frm.butAutomatischeAktivierung.PerformClick()
                Assert.Contains("Es sind Updates verfügbar", frm.txtLog.Text)
            End Using
            Assert.Empty(objFaenger.lstMeldungen)
        End Using

        Assert.Equal(bytV3, File.ReadAllBytes(Path.Combine(strOffline, "V3.pdf")))
        ' "inkl. Überprüfung" ist angekreuzt: die Prüfsumme kommt aus der Datei.
        Assert.Equal(MD5Hex(bytV3), Lesen(Path.Combine(strOffline, "RENBEDOR3.fgd"), "SELECT md5FGD FROM staProduktVersionen WHERE IDProduktVersion = 'V3'").Rows(0)(0))
        ' The index row lands in the offline folder's FSVIG.fgd, the same folder that received the
        ' document.
        Assert.Equal(1, Lesen(Path.Combine(strOffline, "FSVIG.fgd"), "SELECT * FROM staArtikelInhalt WHERE IDArtikel = 'V3'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ServerUpdate_ZweiterLauf_FindetKeineUpdates()
        Dim strOffline As String = LokalerOrdner()
        Dim strServer As String = CDOrdner()
        ' Die Lizenz auch beim Server; Ja/Nein-Spalten ohne Wert auf beiden Seiten.
        Ausfuehren(Path.Combine(strServer, "RENBEDOR.fgd"), "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTProduktgruppe) VALUES ('L1', 1, 'Muster', 'Wien', 'KEY', '', '', 1, 1)")
        ServerPfadeSetzen(strServer, strOffline)

        ' Each pass uses a new form over the same two folders. The first pass must report updates
        ' and the second must report none.
        For Each strErwartet As String In {"Es sind Updates verfügbar", "Es wurden keine Updates gefunden"}
            Using frm As New frmLokalServerUpdate With {.aktGeaendert = New clsGeaendert("", "", "", "")}
                frm.Show()
                frm.butAutomatischeAktivierung.PerformClick()
                Assert.Contains(strErwartet, frm.txtLog.Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ServerUpdate_FalscherServerOrdner_ZeigtDieMeldungDesCodes()
        Dim strOffline As String = LokalerOrdner()
        ' The server path points into a subfolder that was never created. The test expects the
        ' code to treat that as write-protected.
        ServerPfadeSetzen(Path.Combine(NeuerOrdner(), "fehlt"), strOffline)

        Using objFaenger As New Meldungsfaenger
            Using frm As New frmLokalServerUpdate With {.aktGeaendert = New clsGeaendert("", "", "", "")}
                frm.Show()
                frm.butAutomatischeAktivierung.PerformClick()
            End Using
            ' Comparing the whole list means exactly one message appeared, and it is the
            ' write-protection text.
            Assert.Equal({"Der Server-Datenpfad ist schreibgeschützt, daher kann kein Update erfolgen!"}, objFaenger.lstMeldungen)
        End Using
    End Sub

#End Region

#Region "Web-Service"

    ''' <summary>
    ''' The local license L1 is not marked valid, so the web update only fetches content rows. The
    ''' new group PG2 and the version V4 arrive, but V4.pdf is not downloaded and the license date
    ''' Aenderung stays empty.
    ''' </summary>
    <Fact>
    Public Sub WebUpdate_OhneGueltigeLizenz_HoltDieInhalteOhneDokumente()
        Dim strLokal As String = LokalerOrdner()
        ServerStarten()
        Dim objGeaendert As New clsGeaendert("", "", "", "")

        Using frm As New frmLokalWebUpdate With {.aktGeaendert = objGeaendert, .bolKeinDatenaufbau = True}
            frm.Show()
            ' UpdateStarten returns while the work continues in the background. Abwarten pumps
            ' messages until UpdateLaeuft is False, and only then is the log complete.
            frm.UpdateStarten()
            Abwarten(frm)

            Assert.Contains("Die Lizenz ist nicht gültig, es werden nur die Inhalte ohne Dokumente aktualisiert", frm.txtLog.Text)
            Assert.Contains("Es sind Updates verfügbar", frm.txtLog.Text)
            Assert.Contains("Produktversion Leitplanken hinzugefügt", frm.txtLog.Text)
            Assert.True(frm.bolNeueDaten)
        End Using

        Assert.Equal("JA", objGeaendert.IDHaupt)
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM vgProduktgruppe WHERE IDProduktgruppe = 'PG2'").Rows.Count)
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staProduktVersionen WHERE IDProduktVersion = 'V4'").Rows.Count)
        Assert.False(File.Exists(Path.Combine(strLokal, "V4.pdf")))
        ' Ohne Lizenz kein Aktualisierungsdatum
        Assert.True(IsDBNull(Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT Aenderung FROM staLizenzen WHERE IDLizenzen = 'L1'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub WebUpdate_GueltigeLizenzen_DerServerLehntAb_UndDasFormularZeigtEs()
        Dim strLokal As String = LokalerOrdner()
        ServerStarten()
        ' Wie nach bestandener Prüfung beim Laden: Gueltig der Abo- und der Einzelbezugs-Lizenz
        dtProduktgruppen = LizenzTabelle("IDProduktgruppe", "PG1", "IDLizenzen", "L1")
        dtAppLizenzen = LizenzTabelle("IDAppLizenzen", "AL1", "Name", "Muster")
        ' These are the further license columns the update reads from dtAppLizenzen. After adding
        ' them, only Lizenzkey is filled on the one row.
        For Each strSpalte As String In {"Ort", "Lizenzkey", "Registrierung", "Freischaltung"}
            dtAppLizenzen.Columns.Add(strSpalte, GetType(String)).DefaultValue = ""
        Next
        dtAppLizenzen.Rows(0)("Lizenzkey") = "EINZEL-KEY"

        Using frm As New frmLokalWebUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .bolKeinDatenaufbau = True}
            frm.Show()
            frm.UpdateStarten()
            Abwarten(frm)

            Dim strLog As String = frm.txtLog.Text
            Assert.Contains("Update der Produktgruppe: RVS Straßenwesen", strLog)
            Assert.Contains("Update der Einzelbezugs-Lizenz: EINZEL-KEY", strLog)
            ' Splitting on the phrase yields one more part than there are occurrences, so the
            ' result minus one counts them. Two are expected, one rejection for the product group
            ' and one for the single-purchase license.
            Assert.Equal(2, strLog.Split({"Die Lizenz wurde nicht bestätigt"}, StringSplitOptions.None).Length - 1)
        End Using

        Assert.False(File.Exists(Path.Combine(strLokal, "V4.pdf")))
        Assert.True(IsDBNull(Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT Aenderung FROM staLizenzen WHERE IDLizenzen = 'L1'").Rows(0)(0)))
    End Sub

    ''' <summary>
    ''' This skips the server-side check. The abo flag is set as a passed check would set it, and
    ''' WebdatenAbgleichenSchreiben is called directly with the L1/PG1 values that LokalerOrdner
    ''' stored. The test checks that the document, the index, a checksum equal to the server's, and
    ''' today's date in Aenderung all arrive.
    ''' </summary>
    <Fact>
    Public Sub WebUpdate_HinterDerLizenzpruefung_LaedtDokumentUndIndexUndTraegtDasDatumEin()
        Dim strLokal As String = LokalerOrdner()
        ServerStarten()
        bolSYSGueltigeAboLizenzVorhanden = True

        Using frm As New frmLokalWebUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .bolKeinDatenaufbau = True}
            frm.Show()
            Using objService As New RENBEDORService
                Assert.True(frm.WebdatenAbgleichenSchreiben(objService, "", "L1", "PG1", Now, GetLetzterStichtag(Now), "Muster", "Wien", "KEY", "", "", False))
            End Using
            ' The assertion reads strCopyTxtLogText, where the "korrekt übertragen" line is
            ' expected after the direct call.
            Assert.Contains("korrekt übertragen", frm.strCopyTxtLogText)
        End Using

        Assert.Equal(bytV4, File.ReadAllBytes(Path.Combine(strLokal, "V4.pdf")))
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "FSVIG.fgd"), "SELECT * FROM staArtikelInhalt WHERE IDArtikel = 'V4'").Rows.Count)
        Assert.Equal(MD5Hex(bytV4), Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT md5FGD FROM staProduktVersionen WHERE IDProduktVersion = 'V4'").Rows(0)(0))
        ' Only the date part is compared, so the time the row was written does not matter.
        Assert.Equal(Today, CDate(Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT Aenderung FROM staLizenzen WHERE IDLizenzen = 'L1'").Rows(0)(0)).Date)
    End Sub

    <Fact>
    Public Sub WebUpdate_UeberProxyMitAnmeldung_LaedtDasDokument()
        Dim strLokal As String = LokalerOrdner()
        ServerStarten()
        bolSYSGueltigeAboLizenzVorhanden = True
        ' Der Server unter einem Namen (lokale Adressen gehen am Proxy vorbei), der Proxy verlangt Basic.
        Dim intServerPort As Integer = New Uri(strSYSUpdateGetFile).Port
        ServiceAdresseSetzen("http://renbedor.test:" & intServerPort & "/RENBEDORService.asmx")
        strSYSUpdateGetFile = "http://renbedor.test:" & intServerPort & "/Service3/getit.aspx"
        Dim lstWeitergereicht As New List(Of String)
        Dim objProxy As TcpListener = ProxyStarten(intServerPort, lstWeitergereicht)
        ' The proxy listens on a port the system picked; its address is given as host:port.
        strSYSProxyServer = "127.0.0.1:" & CType(objProxy.LocalEndpoint, IPEndPoint).Port
        strSYSProxyUser = "benutzer"
        strSYSProxyPassword = "kennwort"
        strSYSProxyDomain = ""
        strSYSProxyAuthType = 1
        ' The Finally stops the proxy even when an assertion inside fails. Stopping the listener
        ' makes AcceptTcpClient throw a SocketException, which ends the accept loop. Clearing
        ' strSYSProxyServer keeps later tests from going through a proxy that no longer runs.
        Try
            Using frm As New frmLokalWebUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .bolKeinDatenaufbau = True}
                frm.Show()
                Using objService As New RENBEDORService
                    Assert.True(frm.WebdatenAbgleichenSchreiben(objService, "", "L1", "PG1", Now, GetLetzterStichtag(Now), "Muster", "Wien", "KEY", "", "", False))
                End Using
            End Using
        Finally
            objProxy.Stop()
            strSYSProxyServer = ""
        End Try

        Assert.Equal(bytV4, File.ReadAllBytes(Path.Combine(strLokal, "V4.pdf")))
        ' Both the document download and the service call must have passed the proxy with a
        ' correct login. The proxy records each request line with the absolute address, as clients
        ' send it to a proxy.
        Assert.Contains(lstWeitergereicht, Function(z) z.StartsWith("POST http://renbedor.test:" & intServerPort & "/Service3/getit.aspx "))
        Assert.Contains(lstWeitergereicht, Function(z) z.StartsWith("POST http://renbedor.test:" & intServerPort & "/RENBEDORService.asmx "))
    End Sub

    ''' <summary>
    ''' The single-purchase path runs behind the license check. The server gets two version articles
    ''' and one article in each of the two current-news tables, each with its own document. One run
    ''' must write all of them and set the AL1 date, and a second run must find nothing.
    ''' </summary>
    <Fact>
    Public Sub WebUpdate_EinzelbezugHinterDerLizenzpruefung_LaedtDokumentUndTraegtDasDatumEin()
        Dim strLokal As String = LokalerOrdner()
        ServerStarten()
        ' Dazu zwei Versionsartikel und je ein RENBEDOR-aktuell-Artikel; die letzten schreibt der
        ' Reader mit der Abo-Lizenz, die eine bestandene Prüfung setzt.
        bolSYSGueltigeAboLizenzVorhanden = True
        ' The server reads from RENBEDOR2.fgd in its own data folder, so extra rows go there
        ' directly.
        Dim strServerDB As String = Path.Combine(objServer.strDatenordner, "RENBEDOR2.fgd")
        For Each strID As String In {"VA1", "VA2"}
            ' Going by these calls, Ausfuehren binds its trailing arguments to @p1, @p2, @p3 and
            ' @p4 in order. Here both ID columns get the same value, for example "VA1".
            Ausfuehren(strServerDB, "INSERT INTO staAppProduktVersionenArtikel (IDAppProduktVersionArtikel, IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, nAktiv) VALUES (@p1, @p1, @p2, @p3, @p4, 'pdf', 0)", strID, "Versionsartikel " & strID, "\" & strID & ".pdf", strID & ".pdf")
            File.WriteAllBytes(Path.Combine(objServer.strDatenordner, strID & ".pdf"), bytA1)
        Next
        For Each strTabelle As String In {"pubRENBEDORAktuellStrasse", "pubRENBEDORAktuellSchiene"}
            ' The table name serves as article ID, name suffix and file name all at once. Each
            ' table therefore gets one row whose document is named after the table.
            Ausfuehren(strServerDB, "INSERT INTO " & strTabelle & " (IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, nAktiv) VALUES (@p1, @p2, @p3, @p4, 'pdf', 0)", strTabelle, "Aktuell " & strTabelle, "\" & strTabelle & ".pdf", strTabelle & ".pdf")
            File.WriteAllBytes(Path.Combine(objServer.strDatenordner, strTabelle & ".pdf"), bytA1)
        Next

        Using frm As New frmLokalWebUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .bolKeinDatenaufbau = True}
            frm.Show()
            Using objService As New RENBEDORService
                Assert.True(frm.WebdatenEinzelAbgleichenSchreiben(objService, "", "AL1", Now, "Muster", "Wien", "EINZEL-KEY", "", ""))
                Assert.DoesNotContain("Fehler Datenschreiben", frm.strCopyTxtLogText)
                Assert.Contains("Einzelbezug Produktversion Artikel Versionsartikel VA2 hinzugefügt", frm.strCopyTxtLogText)
                Assert.Contains("Artikel Aktuell pubRENBEDORAktuellSchiene hinzugefügt", frm.strCopyTxtLogText)
                ' Die geschriebenen Zeilen gleichen denen des Servers: Der nächste Lauf findet nichts.
                Assert.False(frm.WebdatenEinzelAbgleichenSchreiben(objService, "", "AL1", Now, "Muster", "Wien", "EINZEL-KEY", "", ""))
            End Using
        End Using

        Assert.Equal(bytA1, File.ReadAllBytes(Path.Combine(strLokal, "A1.pdf")))
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staAppArtikel WHERE IDArtikel = 'A1'").Rows.Count)
        ' The two version articles VA1 and VA2 from the server must both be present locally.
        Assert.Equal(2, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staAppProduktVersionenArtikel").Rows.Count)
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM pubRENBEDORAktuellStrasse").Rows.Count)
        Assert.Equal(Today, CDate(Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT Aenderung FROM staAppLizenzen WHERE IDAppLizenzen = 'AL1'").Rows(0)(0)).Date)
    End Sub

    <Fact>
    Public Sub WebUpdate_EinzelbezugSchreibfehler_WirdGemeldetStattAbzubrechen()
        Dim strLokal As String = LokalerOrdner()
        ServerStarten()
        ' Ohne Index-Tabelle scheitert das Löschen des alten Index von A1: A1 bleibt aus, der Lauf geht weiter.
        Ausfuehren(Path.Combine(strLokal, "FSVIG.fgd"), "DROP TABLE staArtikelInhalt")
        Using objFaenger As New Meldungsfaenger, frm As New frmLokalWebUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .bolKeinDatenaufbau = True}
            frm.Show()
            Using objService As New RENBEDORService
                ' True is expected even though A1 failed, and no A1 row may appear in
                ' staAppArtikel.
                Assert.True(frm.WebdatenEinzelAbgleichenSchreiben(objService, "", "AL1", Now, "Muster", "Wien", "EINZEL-KEY", "", ""))
                Assert.Contains("Einzelbezug Artikel A1.pdf wurde nicht übernommen", frm.strCopyTxtLogText)
                Assert.DoesNotContain("Fehler Datenschreiben", frm.strCopyTxtLogText)
                Assert.Equal(0, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staAppArtikel").Rows.Count)

                ' Erster Lauf im Programm, und schon die Index-Datenbank geht nicht auf: Meldung, nichts geschrieben.
                Dim typModul As Type = GetType(frmLokalWebUpdate).Assembly.GetType("QuabeNor.modUpdateAppServerClientSchreiben")
                ' Setting these two shared fields of the module to Nothing makes the next call
                ' behave like the first one in the program. The call then has to open the index
                ' databases itself, and it can no longer open FSVIG.fgd once it is deleted.
                For Each strFeld As String In {"myConnIndex", "myConnSeitenIndex"}
                    typModul.GetField(strFeld, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
                Next
                File.Delete(Path.Combine(strLokal, "FSVIG.fgd"))
                frm.WebdatenEinzelAbgleichenSchreiben(objService, "", "AL1", Now, "Muster", "Wien", "EINZEL-KEY", "", "")
                ' Exactly one message box is expected for the failed open.
                Assert.Single(objFaenger.lstMeldungen)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WebUpdate_OhneVerbindung_ZeigtDenFehlerImProtokoll()
        LokalerOrdner()
        ' A port that was free a moment ago has no listener behind it, so the service connection
        ' is refused. The update must log the connection error before any product group is
        ' processed.
        ServiceAdresseSetzen("http://127.0.0.1:" & FreierPort() & "/RENBEDORService.asmx")

        Using frm As New frmLokalWebUpdate With {.aktGeaendert = New clsGeaendert("", "", "", ""), .bolKeinDatenaufbau = True}
            frm.Show()
            frm.UpdateStarten()
            Abwarten(frm)
            Assert.Contains("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden.", frm.txtLog.Text)
            Assert.DoesNotContain("Update der Produktgruppe", frm.txtLog.Text)
            Assert.False(frm.bolNeueDaten)
        End Using
    End Sub

#End Region

#Region "Offline-Datei"

    ''' <summary>
    ''' Builds an encrypted offline file for license AL9 with article A1, and imports it through the
    ''' form. The machine check rejects it, with both a log line and a message. The test then calls
    ''' WriteUpdateAppDateiImport directly on the decrypted data, as the form does after a passed
    ''' check.
    ''' </summary>
    <Fact>
    Public Sub OfflineDatei_LizenzpruefungLehntAb_DahinterLandenZeilenDokumentUndIndex()
        Dim strLokal As String = LokalerOrdner()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Einzelbezug.zgd")
        Dim dsImport As DataSet = OfflineDaten(strLokal)
        File.WriteAllText(strDatei, modCryptString.strEncrypt(DatensatzAlsXml(dsImport)), New Text.UTF8Encoding(False))
        ' A fixed machine ID is set here; the import then rejects the file as not meant for this
        ' machine.
        strSYSMachineID = "4711"
        Dim objGeaendert As New clsGeaendert("", "", "", "")

        Using objFaenger As New Meldungsfaenger
            Using frm As New frmLokalAppDatenimport With {.aktGeaendert = objGeaendert, .strAktDBPfad = strLokal}
                frm.Show()
                ' Gives the newly shown form half a second of message processing before the path
                ' is entered and the button clicked.
                Warten(500)
                frm.txtDateipfad.Text = strDatei
                frm.butDatenImport.PerformClick()
                Assert.Contains("ist nicht für diesen Rechner bestimmt!", frm.txtLog.Text)

                ' Hinter der Prüfung: die Datei so gelesen, wie das Formular sie liest
                Dim dsGelesen As New DataSet
                dsGelesen.ReadXml(New StringReader(modCryptString.strDecrypt(File.ReadAllText(strDatei, Text.Encoding.UTF8))))
                ' Points the data path and connections at the local folder again right before the
                ' direct write call.
                LokalEinstellen(strLokal)
                Assert.True(WriteUpdateAppDateiImport(dsGelesen, frm))
            End Using
            Assert.Contains("Die ausgewählte Datei ist nicht für diesen Rechner bestimmt!", objFaenger.lstMeldungen)
        End Using

        ' IDHaupt stays empty on this path, while the document, article, license and decoded index
        ' text arrive.
        Assert.Equal("", objGeaendert.IDHaupt)
        Assert.Equal(bytA1, File.ReadAllBytes(Path.Combine(strLokal, "A1.pdf")))
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staAppArtikel WHERE IDArtikel = 'A1'").Rows.Count)
        Assert.Equal(1, Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM staAppLizenzen WHERE IDAppLizenzen = 'AL9'").Rows.Count)
        ' The import decodes the Base64 index text from OfflineDaten, so the stored text is the
        ' plain string again.
        Assert.Equal("Einzelbezug Inhalt", Lesen(Path.Combine(strLokal, "FSVIG.fgd"), "SELECT Inhalt FROM staArtikelInhalt WHERE IDArtikel = 'A1'").Rows(0)(0))
    End Sub

#End Region

#Region "Startseite"

    <Fact>
    Public Sub Startseite_frmStart_ZeigtDieSeiteDesServers()
        ServerStarten()
        ' With this flag set, the shown form loads the server's start page. The test polls for up
        ' to 15 seconds until the HTML text is filled.
        bolSYSStartReady = True

        Using frm As New frmStart
            frm.Show()
            Dim datEnde As Date = Now.AddSeconds(15)
            Do While frm.strCopyHTMLText = "" AndAlso Now < datEnde
                Warten(50)
            Loop
            ' The extra 300 ms of message processing lets anything queued after loading run. The
            ' form must still be open and visible afterwards.
            Warten(300)
            Assert.Contains("Willkommen beim Ersatz-Server", frm.strCopyHTMLText)
            Assert.False(frm.IsDisposed)
            Assert.True(frm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Startseite_OhneSeiteBeimServer_BleibtDerTextLeer()
        ServerStarten()
        ' Without Startseite.html on the server the page fetch finds nothing. WebWerbungStart is
        ' called directly, with a worker that is never run, and the text must stay empty.
        File.Delete(Path.Combine(objServer.strDatenordner, "Startseite.html"))

        Using frm As New frmStart
            WebWerbungStart(frm, New System.ComponentModel.BackgroundWorker)
            Assert.Equal("", frm.strCopyHTMLText)
        End Using
    End Sub

#End Region

#Region "Daten und Umgebung"

    ''' <summary>
    ''' Der Datenordner des Readers: Produktgruppe PG1 mit einer Lizenz (die die Prüfung ablehnt),
    ''' eine Einzelbezugs-Lizenz AL1. Globale Pfade und Verbindungen zeigen darauf.
    ''' </summary>
    Private Function LokalerOrdner() As String
        ' The four databases come from the reader schemas in a new folder, which Neu registers for
        ' deletion. Besides RENBEDOR3 this includes both index databases and FSVWB, because
        ' LokalEinstellen needs connections for all four.
        Dim strOrdner As String = Neu(NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB"))
        Dim strDB As String = Path.Combine(strOrdner, "RENBEDOR3.fgd")
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, IDBaumArt, nAktiv) VALUES ('PG1', 1, 'RVS Straßenwesen', 3, 0)")
        ' IDINTProduktgruppe 1 links license L1 to group PG1, which carries the same internal
        ' number. The empty Registrierung and Freischaltung values are what make the local check
        ' fail.
        Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTProduktgruppe) VALUES ('L1', 1, 'Muster', 'Wien', 'KEY', '', '', 1, 1)")
        Ausfuehren(strDB, "INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey) VALUES ('AL1', 1, 'Muster', 'Wien', 'EINZEL-KEY')")
        ' Done last, so the reader's connections point at a folder that already holds its rows.
        LokalEinstellen(strOrdner)
        Return strOrdner
    End Function

    ''' <summary>
    ''' Ein Datenträger (oder Server-Pfad): RENBEDOR.fgd im alten Schema mit der Produktion P2, der
    ''' Struktur S3 und ihrer Version V3 samt Dokument und Index.
    ''' </summary>
    Private Function CDOrdner() As String
        ' This is the old-schema main database RENBEDOR.fgd, plus the two index databases, which
        ' is the layout a medium or server path has.
        Dim strOrdner As String = Neu(NeuerDatenordner("RENBEDOR", "FSVIG", "FSVIS"))
        Dim strDB As String = Path.Combine(strOrdner, "RENBEDOR.fgd")
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, nAktiv) VALUES ('PG1', 1, 'RVS Straßenwesen', 0)")
        Ausfuehren(strDB, "INSERT INTO staCDProduktion (IDCDProduktion, IDProduktgruppe, Bezeichnung, Stichdatum, nAktiv) VALUES ('P2', 'PG1', 'RVS 2025', '2025-01-01 00:00:00', 0)")
        ' The chain is P2 and S3 under PG1, and V3 under S3. V3 has no md5FGD, so the target's
        ' checksum has to come from the copied file.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, nAnzeigen, nAktiv) VALUES ('S3', 'PG1', '04.02.11', 4, 'Lärmschutz', 0, 0)")
        ' DateiLink begins with a backslash. The reader joins it onto the folder, which on Linux
        ' works only with MONO_IOMAP=all.
        Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, nAktiv) VALUES ('V3', 'S3', 'Lärmschutz', 1, '2024-06-01 00:00:00', '\V3.pdf', 'V3.pdf', 'pdf', 0)")
        Ausfuehren(Path.Combine(strOrdner, "FSVIG.fgd"), "INSERT INTO staArtikelInhalt (IDArtikel, Inhalt) VALUES ('V3', 'Die Lärmschutzwand an der Autobahn')")
        Ausfuehren(Path.Combine(strOrdner, "FSVIS.fgd"), "INSERT INTO staArtikelInhaltSeiten (IDArtikel, Seite, Inhalt) VALUES ('V3', 1, 'Die Lärmschutzwand')")
        File.WriteAllBytes(Path.Combine(strOrdner, "V3.pdf"), bytV3)
        Return strOrdner
    End Function

    ''' <summary>
    ''' Startet den Ersatz-Server auf einem freien Port mit einem eigenen Datenordner (RENBEDOR2.fgd
    ''' im Schema der Reader-Datenbank, die die Spalten seiner Antworten hat): neue Produktgruppe
    ''' PG2, Struktur S4 mit Version V4 in PG1, Einzelbezugs-Artikel A1, Startseite. Die Adressen
    ''' des Readers zeigen darauf.
    ''' </summary>
    Private Sub ServerStarten()
        ' The server folder uses the reader schema, because its answer columns match that schema.
        ' The main file is renamed to RENBEDOR2.fgd, the name the server reads.
        Dim strOrdner As String = Neu(NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS"))
        File.Move(Path.Combine(strOrdner, "RENBEDOR3.fgd"), Path.Combine(strOrdner, "RENBEDOR2.fgd"))
        Dim strDB As String = Path.Combine(strOrdner, "RENBEDOR2.fgd")
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, nAktiv) VALUES ('PG1', 1, 'RVS Straßenwesen', 0)")
        ' PG2 does not exist locally, so the web update has to report it as added.
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, nAktiv) VALUES ('PG2', 2, 'RVE Eisenbahnwesen', 0)")
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, nAnzeigen, nAktiv) VALUES ('S4', 'PG1', '05.01.11', 4, 'Leitplanken', 0, 0)")
        ' Unlike the medium, the server provides md5FGD. The value is computed from bytV4, so the
        ' checksum stored locally must match the served file.
        Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, md5FGD, nAktiv) VALUES ('V4', 'S4', 'Leitplanken', 1, '2024-06-01 00:00:00', '\V4.pdf', 'V4.pdf', 'pdf', @p1, 0)", MD5Hex(bytV4))
        Ausfuehren(strDB, "INSERT INTO staAppArtikel (IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, Ausgabedatum, nAktiv) VALUES ('A1', 'Einzelbezug A1', '\A1.pdf', 'A1.pdf', 'pdf', @p1, '2024-06-01 00:00:00', 0)", MD5Hex(bytA1))
        ' This row links article A1 to license AL1. That link is how the single-purchase update
        ' finds A1 for AL1.
        Ausfuehren(strDB, "INSERT INTO staAppLizenzenArtikel (IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, nAktiv) VALUES ('ALA1', 'AL1', 1, 'A1', '2024-06-01 00:00:00', 0)")
        Ausfuehren(Path.Combine(strOrdner, "FSVIG.fgd"), "INSERT INTO staArtikelInhalt (IDArtikel, Inhalt) VALUES ('V4', 'Die Leitplanke am Straßenrand')")
        Ausfuehren(Path.Combine(strOrdner, "FSVIS.fgd"), "INSERT INTO staArtikelInhaltSeiten (IDArtikel, Seite, Inhalt) VALUES ('V4', 1, 'Die Leitplanke')")
        File.WriteAllBytes(Path.Combine(strOrdner, "V4.pdf"), bytV4)
        File.WriteAllBytes(Path.Combine(strOrdner, "A1.pdf"), bytA1)
        File.WriteAllText(Path.Combine(strOrdner, "Startseite.html"), "<html><body><h1>Willkommen beim Ersatz-Server</h1></body></html>")

        ' After the port is chosen, all three reader addresses (service, file download and start
        ' page) are pointed at it on 127.0.0.1.
        Dim intPort As Integer = FreierPort()
        objServer = New Global.RENBEDORServer.clsRENBEDORServer(strOrdner)
        objServer.Starten(intPort)
        ServiceAdresseSetzen("http://127.0.0.1:" & intPort & "/RENBEDORService.asmx")
        strSYSUpdateGetFile = "http://127.0.0.1:" & intPort & "/Service3/getit.aspx"
        strSYSGetStart = "http://127.0.0.1:" & intPort & "/Service3/getstart.aspx"
    End Sub

    ''' <summary>
    ''' Der Inhalt einer Offline-Datei (Einzelbezug): Lizenz AL9, Artikel A1 mit Dokument (Base64
    ''' in staFiles) und Index (Base64), in den Spalten der lokalen Tabellen.
    ''' </summary>
    Private Function OfflineDaten(ByVal strLokal As String) As DataSet
        ' Each table is cloned from the local schema with an always-false WHERE, so it has the
        ' local columns and no rows. The import can then match columns by name.
        Dim dsDaten As New DataSet("dsAppImport")
        For Each strTabelle As String In {"staAppLizenzen", "staAppLizenzenArtikel", "staAppArtikel", "staAppArtikelArtikelgruppen", "staAppProdukt", "staAppProduktArtikel", "staAppProduktVersionen", "staAppProduktVersionenArtikel"}
            Dim dtLeer As DataTable = Lesen(Path.Combine(strLokal, "RENBEDOR3.fgd"), "SELECT * FROM " & strTabelle & " WHERE 1 = 0")
            dtLeer.TableName = strTabelle
            dsDaten.Tables.Add(dtLeer)
        Next
        ' The values fill the columns of staAppLizenzen in schema order, so they depend on how
        ' that table is laid out in the schema.
        dsDaten.Tables("staAppLizenzen").Rows.Add("AL9", 9, "Muster", "Wien", "KEY-9", "REG-9", "FREI-9", Now, 1, 1, Now)
        Dim drArtikel As DataRow = dsDaten.Tables("staAppArtikel").NewRow
        drArtikel("IDArtikel") = "A1"
        drArtikel("Bezeichnung") = "Einzelbezug A1"
        drArtikel("ArtikelLink") = "\A1.pdf"
        drArtikel("ArtikelDatei") = "A1.pdf"
        dsDaten.Tables("staAppArtikel").Rows.Add(drArtikel)
        ' staFiles carries each document as Base64, keyed by article ID in strIDIndex, with its
        ' byte length. The import writes A1.pdf from it.
        Dim dtDateien As DataTable = dsDaten.Tables.Add("staFiles")
        dtDateien.Columns.Add("strIDIndex", GetType(String))
        dtDateien.Columns.Add("bytFileBase64", GetType(String))
        dtDateien.Columns.Add("dblFileSize", GetType(Double))
        dtDateien.Rows.Add("A1", Convert.ToBase64String(bytA1), bytA1.Length)
        Dim dtInhalt As DataTable = dsDaten.Tables.Add("staArtikelInhalt")
        dtInhalt.Columns.Add("IDArtikel", GetType(String))
        dtInhalt.Columns.Add("Inhalt", GetType(String))
        dtInhalt.Rows.Add("A1", Convert.ToBase64String(Text.Encoding.Default.GetBytes("Einzelbezug Inhalt")))
        Dim dtSeiten As DataTable = dsDaten.Tables.Add("staArtikelInhaltSeiten")
        dtSeiten.Columns.Add("IDArtikel", GetType(String))
        dtSeiten.Columns.Add("Seite", GetType(Long))
        dtSeiten.Columns.Add("Inhalt", GetType(String))
        dtSeiten.Rows.Add("A1", 1, Convert.ToBase64String(Text.Encoding.Default.GetBytes("Seite eins")))
        Return dsDaten
    End Function

    ''' <summary>
    ''' Writing the schema into the XML keeps the column types. ReadXml on the other side then
    ''' rebuilds the same typed tables.
    ''' </summary>
    Private Shared Function DatensatzAlsXml(ByVal dsDaten As DataSet) As String
        Using objText As New StringWriter
            dsDaten.WriteXml(objText, XmlWriteMode.WriteSchema)
            Return objText.ToString
        End Using
    End Function

    ''' <summary>
    ''' Builds one row holding the two given values plus Gueltig = True, the shape the update reads
    ''' from dtProduktgruppen and dtAppLizenzen.
    ''' </summary>
    Private Shared Function LizenzTabelle(ByVal strSpalte1 As String, ByVal strWert1 As String, ByVal strSpalte2 As String, ByVal strWert2 As String) As DataTable
        Dim dtLizenz As New DataTable
        dtLizenz.Columns.Add(strSpalte1, GetType(String))
        dtLizenz.Columns.Add(strSpalte2, GetType(String))
        dtLizenz.Columns.Add("Gueltig", GetType(Boolean))
        dtLizenz.Rows.Add(strWert1, strWert2, True)
        Return dtLizenz
    End Function

    ''' <summary>
    ''' With the offline flag set, the server update copies from strServerPfad into strOfflinePfad.
    ''' A fixed machine ID is set as well.
    ''' </summary>
    Private Sub ServerPfadeSetzen(ByVal strServer As String, ByVal strOffline As String)
        Dim objPfad As New modGetCheckDatenpfad.DatenpfadAktiv
        objPfad.bolOfflinePfad = True
        objPfad.strServerPfad = strServer
        objPfad.strOfflinePfad = strOffline
        aktSYSDatenpfad = objPfad
        strSYSMachineID = "4711"
    End Sub

    Private Function NeuerOrdner() As String
        ' The GUID written without dashes gives each test its own folder under the temp path, so
        ' parallel runs or leftovers cannot collide.
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "UpdateTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strOrdner)
        Return Neu(strOrdner)
    End Function

    ''' <summary>
    ''' Registers the folder for deletion in Dispose and returns it unchanged, so calls can be
    ''' nested inline.
    ''' </summary>
    Private Function Neu(ByVal strOrdner As String) As String
        lstOrdner.Add(strOrdner)
        Return strOrdner
    End Function

    ''' <summary>
    ''' Each hash byte becomes two uppercase hex digits, so 16 bytes give a 32-character string.
    ''' This is the form compared against md5FGD.
    ''' </summary>
    Private Shared Function MD5Hex(ByVal bytDaten() As Byte) As String
        Using objMD5 As MD5 = MD5.Create()
            Return String.Concat(objMD5.ComputeHash(bytDaten).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

    ''' <summary>
    ''' Ohne eigene Konfigurationsdatei liest RENBEDORService keine Adresse; der Test trägt die
    ''' Adresse des Ersatz-Servers dort ein, wo der Client seine Einstellung hält.
    ''' </summary>
    Friend Shared Sub ServiceAdresseSetzen(ByVal strUrl As String)
        ' Creating and disposing one instance first makes the type's shared initialization run
        ' before the shared field is overwritten. Otherwise that initialization could run later
        ' and replace the test address.
        Using objErst As New RENBEDORService
        End Using
        GetType(RENBEDORService).GetField("strEinstellungWert", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, strUrl)
    End Sub

    ''' <summary>
    ''' Ein Proxy auf 127.0.0.1: ohne die Basic-Anmeldung "benutzer:kennwort" antwortet er 407, mit
    ''' ihr reicht er die Anfrage an den Ersatz-Server weiter und merkt sich ihre erste Zeile.
    ''' </summary>
    Private Shared Function ProxyStarten(ByVal intServerPort As Integer, ByVal lstWeitergereicht As List(Of String)) As TcpListener
        ' Port 0 lets the system pick a free port. The caller reads the actual port from
        ' LocalEndpoint.
        Dim objProxy As New TcpListener(IPAddress.Loopback, 0)
        objProxy.Start()
        ' The accept loop runs on a background task and hands each connection to its own task.
        ' This lets requests proceed together while the test thread pumps messages.
        Threading.Tasks.Task.Run(Sub()
                                     Do
                                         Dim objClient As TcpClient
                                         Try
                                             objClient = objProxy.AcceptTcpClient()
                                         Catch ex As SocketException
                                             Exit Do
                                         End Try
                                         Threading.Tasks.Task.Run(Sub() ProxyAnfrage(objClient, intServerPort, lstWeitergereicht))
                                     Loop
                                 End Sub)
        Return objProxy
    End Function

    Private Shared Sub ProxyAnfrage(ByVal objClient As TcpClient, ByVal intServerPort As Integer, ByVal lstWeitergereicht As List(Of String))
        Using objClient
            Dim objStrom As NetworkStream = objClient.GetStream()
            Dim strKopf As String = ""
            ' Reads the headers one byte at a time until the blank line, so no body bytes are
            ' consumed early. If the client closes first, the handler simply returns.
            Do Until strKopf.EndsWith(vbCrLf & vbCrLf)
                Dim intZeichen As Integer = objStrom.ReadByte()
                If intZeichen < 0 Then Return
                strKopf &= ChrW(intZeichen)
            Loop
            Dim arrZeilen() As String = strKopf.TrimEnd().Split({vbCrLf}, StringSplitOptions.None)
            ' The exact header line must be present, Basic with Base64 of "benutzer:kennwort".
            ' Without it, the proxy answers 407 and closes, which prompts the client to retry with
            ' credentials.
            If Not arrZeilen.Contains("Proxy-Authorization: Basic " & Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("benutzer:kennwort"))) Then
                Dim bytAntwort() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 407 Proxy Authentication Required" & vbCrLf & "Proxy-Authenticate: Basic realm=""proxy""" & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                objStrom.Write(bytAntwort, 0, bytAntwort.Length)
                Return
            End If
            ' Several handler tasks may add at once, so additions are locked on the list itself.
            SyncLock lstWeitergereicht
                lstWeitergereicht.Add(arrZeilen(0))
            End SyncLock
            ' Weiter als HTTP/1.0 (der Server schließt nach der Antwort) mit Pfad statt Adresse.
            Dim arrAnfrage() As String = arrZeilen(0).Split(" "c)
            Dim strWeiter As String = arrAnfrage(0) & " " & New Uri(arrAnfrage(1)).PathAndQuery & " HTTP/1.0" & vbCrLf & "Host: 127.0.0.1:" & intServerPort & vbCrLf
            ' Proxy headers, Host, Connection and Expect are dropped, because the forwarded
            ' request brings its own Host and closes by using HTTP 1.0.
            For Each strZeile As String In arrZeilen.Skip(1).Where(Function(z) Not (z.StartsWith("Proxy-") Or z.StartsWith("Host:") Or z.StartsWith("Connection:") Or z.StartsWith("Expect:")))
                strWeiter &= strZeile & vbCrLf
            Next
            ' "Content-Length:" is 15 characters, so Substring(15) leaves the number. Without the
            ' header the length is 0, and bytInhalt becomes an empty array.
            Dim intLaenge As Integer = arrZeilen.Where(Function(z) z.StartsWith("Content-Length:")).Select(Function(z) CInt(z.Substring(15))).FirstOrDefault()
            Dim bytInhalt(intLaenge - 1) As Byte
            Dim intGelesen As Integer = 0
            Do While intGelesen < intLaenge
                intGelesen += objStrom.Read(bytInhalt, intGelesen, intLaenge - intGelesen)
            Loop
            Using objServer As New TcpClient("127.0.0.1", intServerPort)
                Dim objZiel As NetworkStream = objServer.GetStream()
                Dim bytKopf() As Byte = Text.Encoding.ASCII.GetBytes(strWeiter & vbCrLf)
                objZiel.Write(bytKopf, 0, bytKopf.Length)
                objZiel.Write(bytInhalt, 0, intLaenge)
                ' The server closes after answering a 1.0 request, so CopyTo ends once the whole
                ' response has reached the client.
                objZiel.CopyTo(objStrom)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Binding to port 0 gets a port from the system. The listener is stopped at once, and the
    ''' number is returned for the next listener to use.
    ''' </summary>
    Private Shared Function FreierPort() As Integer
        Dim objFrei As New TcpListener(IPAddress.Loopback, 0)
        objFrei.Start()
        Dim intPort As Integer = CType(objFrei.LocalEndpoint, IPEndPoint).Port
        objFrei.Stop()
        Return intPort
    End Function

    ''' <summary>
    ''' Polls for up to 60 seconds while pumping messages. The extra 200 ms lets the last progress
    ''' messages reach the log before the test asserts that the update has ended.
    ''' </summary>
    Private Shared Sub Abwarten(ByVal frm As frmLokalWebUpdate)
        Dim datEnde As Date = Now.AddSeconds(60)
        Do While frm.UpdateLaeuft AndAlso Now < datEnde
            Warten(20)
        Loop
        Warten(200)
        Assert.False(frm.UpdateLaeuft)
    End Sub

#End Region

End Class

''' <summary>
''' Hilfen für die Tests des Readers (Updates und Suche).
''' </summary>
Friend Module ReaderTestHilfen

    ''' <summary>Datenpfad und die acht Verbindungen des Readers auf strOrdner.</summary>
    Friend Sub LokalEinstellen(ByVal strOrdner As String)
        ' Each of the four databases gets a read and a write connection string, eight in all. For
        ' example, "/tmp/x" with RENBEDOR3 gives Data Source='/tmp/x\RENBEDOR3.fgd'.
        strSYSDBPfad = strOrdner
        strConnectionRead = Jet(strOrdner, "RENBEDOR3", True)
        strConnectionIndexRead = Jet(strOrdner, "FSVIG", True)
        strConnectionSeitenIndexRead = Jet(strOrdner, "FSVIS", True)
        strConnectionWBRead = Jet(strOrdner, "FSVWB", True)
        strConnectionWrite = Jet(strOrdner, "RENBEDOR3", False)
        strConnectionIndexWrite = Jet(strOrdner, "FSVIG", False)
        strConnectionSeitenIndexWrite = Jet(strOrdner, "FSVIS", False)
        strConnectionWBWrite = Jet(strOrdner, "FSVWB", False)
    End Sub

    Private Function Jet(ByVal strOrdner As String, ByVal strDatenbank As String, ByVal bolLesen As Boolean) As String
        ' Only the read strings add the Read mode; the write strings leave the mode unset. The
        ' backslash in the path depends on MONO_IOMAP.
        Return "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Locking Mode=0;" & If(bolLesen, "Mode=Read|Share Exclusive;", "") & "Data Source='" & strOrdner & "\" & strDatenbank & ".fgd';"
    End Function

    ''' <summary>Die globalen Werte, die die Tests setzen, wieder wie beim Start.</summary>
    Friend Sub ReaderZuruecksetzen()
        ' This sets every global a test here may change back to its start value, including the
        ' license tables, license flags, machine ID and start-page flag.
        dtProduktgruppen = Nothing
        dtAppLizenzen = Nothing
        bolSYSGueltigeAboLizenzVorhanden = False
        bolSYSGueltigeEinzelLizenzVorhanden = False
        intSYSLizenzart = 0
        bolMakeMD5Lokal = False
        strSYSMachineID = ""
        bolSYSStartReady = False
        ' Übergabe an frmPDF: OpenPDF wartet, bis das vorige Dokument sie abgeholt hat.
        bolAktPDFGetOpen = False
        strAktPDFName = ""
        strAktPDFIDArtikel = ""
    End Sub

    ''' <summary>Lässt die Nachrichten des Formulars laufen (Worker-Fortschritt, Timer).</summary>
    Friend Sub Warten(ByVal intMillisekunden As Integer)
        ' Pumps the message queue every 10 ms until the time is up. Background-worker progress and
        ' WinForms timers then run on this thread while the test waits.
        Dim datEnde As Date = Now.AddMilliseconds(intMillisekunden)
        Do While Now < datEnde
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

End Module

''' <summary>
''' Schließt die Meldungsfenster (MsgBox/MessageBox) und Dateidialoge, die der Code während des
''' Tests öffnet, und merkt sich die Texte der Meldungen. Der Timer läuft im Nachrichtenkreis des
''' modalen Fensters.
''' </summary>
Friend Class Meldungsfaenger
    Implements IDisposable

    ''' <summary>
    ''' Holds the text of every message box the timer closed, in order. Tests compare it whole, by
    ''' count, or by content.
    ''' </summary>
    Friend ReadOnly lstMeldungen As New List(Of String)
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread, including inside the message loop of a modal box.
    ''' That lets it close boxes that block the code under test.
    ''' </summary>
    Private WithEvents timPruefen As New Timer With {.Interval = 50}

    Friend Sub New()
        timPruefen.Start()
    End Sub

    Private Sub timPruefen_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timPruefen.Tick
        ' Takes a copy of the open forms first, because closing a form changes
        ' Application.OpenForms during the loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim strTyp As String = frm.GetType().FullName
            If strTyp.Contains("MessageBox") Then
                ' The message text is read from the private field msgbox_text when the box form
                ' has one. Otherwise the window text is recorded.
                Dim objFeld As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                lstMeldungen.Add(If(objFeld Is Nothing, frm.Text, CStr(objFeld.GetValue(frm))))
                frm.Close()
            ElseIf strTyp.Contains("CommonDialog") Then
                ' File dialogs are cancelled and not recorded, so code that opens one carries on
                ' as if the user had cancelled it.
                frm.DialogResult = DialogResult.Cancel
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stops the timer so no box is closed once the test has left the catcher's Using block.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timPruefen.Stop()
        timPruefen.Dispose()
    End Sub

End Class
