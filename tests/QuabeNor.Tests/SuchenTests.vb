Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Windows.Forms

''' <summary>
''' Die Suche des Readers an drei Stellen (Schnellsuche im Hauptfenster, Volltextsuche in
''' frmInhalt, Suche im geöffneten Dokument) und die Ansichten von frmInhalt. Jeder Test legt einen
''' Datenordner mit Indexzeilen an und lädt ihn mit HauptDatenladen wie beim Start. Die
''' Lizenzprüfung lehnt ab und sperrt die Schnellsuche; die Tests dahinter setzen, was eine
''' bestandene Prüfung setzt (Gueltig, intSYSLizenzart, MakeMenu), und suchen dann wie ein
''' Benutzer. Das Dokument selbst öffnet frmPDF (in den Dokument-Tests): geprüft wird bis zum Aufruf, der
''' das Fenster des Dokuments anlegt.
''' </summary>
Public Class SuchenTests
    Implements IDisposable

    ''' <summary>
    ''' The data folder is built once per test by DatenordnerAnlegen in the constructor and deleted
    ''' in Dispose. Because it is ReadOnly, it can only be assigned in the constructor.
    ''' </summary>
    Private ReadOnly strOrdner As String
    ''' <summary>
    ''' The "N" format gives the GUID as 32 hex digits with no dashes. Each test instance therefore
    ''' gets its own folder for history and favourites, and no run sees entries left by another.
    ''' </summary>
    Private ReadOnly strBenutzerOrdner As String = Path.Combine(Path.GetTempPath(), "SuchenTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This captures XDG_DATA_HOME before the constructor overwrites it, so Dispose can put it
    ''' back. If the variable was unset this is Nothing, and restoring Nothing removes the variable
    ''' again.
    ''' </summary>
    Private ReadOnly strXdgAlt As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    Private frmReader As frmHaupt
    ''' <summary>Der Reader hängt den Monat der Ausgabe an den Titel (Sprache der Umgebung).</summary>
    Private ReadOnly strJanuar As String = Format(New Date(2024, 1, 1), "MMMM yyyy")
    ''' <summary>Schließt jede Meldung, die der Reader im Test zeigt, und merkt sie sich.</summary>
    Private ReadOnly objFaenger As New Meldungsfaenger

    ''' <summary>
    ''' Each test creates a new instance, so this runs before every test.
    ''' </summary>
    Public Sub New()
        ' The reader's shared state is reset here at the start and again in Dispose at the end, so
        ' no test sees globals from the one before.
        ReaderZuruecksetzen()
        ' Verlauf und Favoriten des Readers liegen im Benutzerordner; der Test nimmt einen eigenen.
        Directory.CreateDirectory(strBenutzerOrdner)
        ' The variable must point at the private folder before any reader code runs, so that
        ' history written during the test (for example by VerlaufTEMPDokumentSchreiben) lands in
        ' strBenutzerOrdner.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strBenutzerOrdner)
        ' The data folder is created only after the environment is prepared.
        strOrdner = DatenordnerAnlegen()
    End Sub

    ''' <summary>
    ''' Teardown order matters: the catcher is disposed first, then the forms are closed while
    ''' bolSYSClosing is set, then the shared state is reset, and only then are the folders deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        objFaenger.Dispose()
        ' Das Schließen des Hauptfensters speichert Einstellungen und beendet das Programm; im
        ' Test nicht (frmHaupt_FormClosing endet bei bolSYSClosing gleich).
        bolSYSClosing = True
        ' ToList takes a snapshot of the open forms. Disposing a form removes it from
        ' Application.OpenForms, which would change the live collection while it is being
        ' enumerated.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Dispose()
        Next
        ' The flag is cleared again so the next test's reader handles its own closing normally.
        bolSYSClosing = False
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strXdgAlt)
        ' This reset runs only after every form is gone, so no window can write back into the
        ' freshly cleared globals.
        ReaderZuruecksetzen()
        OrdnerLoeschen(strOrdner)
        OrdnerLoeschen(strBenutzerOrdner)
    End Sub

#Region "Schnellsuche im Hauptfenster"

    ''' <summary>
    ''' The search tests call ReaderLaden and then PruefungBestanden in that order.
    ''' PruefungBestanden edits the rows that ReaderLaden loaded and calls MakeMenu on frmReader,
    ''' which ReaderLaden creates.
    ''' </summary>
    <Fact>
    Public Sub Schnellsuche_FreierText_FuelltDieTrefferlisteUndDieSuchseite()
        ReaderLaden()
        PruefungBestanden()

        ' Only V1's full text contains "Brücke" (as "Brücken" and "Brücke"). V2's text does not,
        ' so exactly one hit is expected.
        Suchfeld().Text = "Brücke"
        frmReader.butSuchen.PerformClick()

        ' The month part comes from strJanuar, which is formatted from the seeded Ausgabedatum in
        ' the current culture, so the expected title follows the machine's language.
        Assert.Equal({"RVS 03.01.11 Brückenbau (" & strJanuar & ")"}, Trefferliste().Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) n.Text).ToArray)
        ' The node tag joins the version ID and the file name with "|". For V1 these are "V1" and
        ' "V1.pdf", as seeded in DatenordnerAnlegen.
        Assert.Equal("V1|V1.pdf", Trefferliste().Nodes(0).Tag)
        ' The hit list is also shown in an frmInhalt window switched to search mode, with the hit
        ' count written into its label.
        Dim frmSuche As frmInhalt = Inhaltsfenster()
        Assert.Equal("Suche", frmSuche.strArt)
        ' StartsWith is used so that only the beginning of the label is fixed, whatever follows
        ' it.
        Assert.StartsWith("Suche nach ""Brücke"": 1 Dokument gefunden", frmSuche.lblAnzahl.Text)
    End Sub

    <Fact>
    Public Sub Schnellsuche_TrefferDoppelklick_OeffnetDasDokument()
        ReaderLaden()
        PruefungBestanden()
        ' "Tunnel" occurs only in V2's full text, so Nodes(0) below is the Tunnelbau document.
        Suchfeld().Text = "Tunnel"
        frmReader.butSuchen.PerformClick()

        ' The node is activated first, as a mouse click would do, and then the double click is
        ' raised directly.
        Trefferliste().ActiveNode = Trefferliste().Nodes(0)
        Ereignis(Trefferliste(), "OnDoubleClick", EventArgs.Empty)

        DokumentGeoeffnet("V2", "RVS 03.01.12 Tunnelbau (" & strJanuar & ")")
    End Sub

    <Fact>
    Public Sub Schnellsuche_EintragDerListe_OeffnetDasDokument()
        ReaderLaden()
        PruefungBestanden()

        Suchfeld().Text = "RVS 03.01.11 Brückenbau (" & strJanuar & ")"
        frmReader.butSuchen.PerformClick()

        DokumentGeoeffnet("V1", "RVS 03.01.11 Brückenbau (" & strJanuar & ")")
        Assert.Equal(0, Trefferliste().Nodes.Count)
    End Sub

    <Fact>
    Public Sub Schnellsuche_GesperrteLizenzart_SperrtSuchfeldUndKnopf()
        ReaderLaden()
        ' This checks the baseline after loading: the field is enabled. That way, the later False
        ' results can come only from the MakeMenu call below.
        Assert.True(Suchfeld().Enabled)

        ' Lizenzarten außer 1 bis 6 (hier 0, wie timStart_Tick ohne Daten) sperren die Suche
        GetType(frmHaupt).GetMethod("MakeMenu", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmReader, {CShort(0)})

        Assert.False(Suchfeld().Enabled)
        Assert.False(frmReader.butSuchen.Enabled)
    End Sub

    <Fact>
    Public Sub Schnellsuche_LeererText_SuchtNicht_UndOhneTrefferKommtDieMeldung()
        ReaderLaden()
        PruefungBestanden()

        ' With empty text, the click neither shows a message nor opens a search window.
        Suchfeld().Text = ""
        frmReader.butSuchen.PerformClick()
        Assert.Empty(objFaenger.lstMeldungen)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is frmInhalt AndAlso CType(f, frmInhalt).strArt = "Suche")

        ' "Hängebrücke" occurs in neither full text, so the only effect is the single no-result
        ' message.
        Suchfeld().Text = "Hängebrücke"
        frmReader.butSuchen.PerformClick()
        Assert.Equal({"Die Suche brachte kein Ergebnis!"}, objFaenger.lstMeldungen)
        Assert.Equal(0, Trefferliste().Nodes.Count)
    End Sub

#End Region

#Region "Volltextsuche in frmInhalt"

    <Fact>
    Public Sub Inhaltssuche_MakeSearch_ListetTrefferMitTextausschnitt_UndEinKlickOeffnet()
        ReaderLaden()
        PruefungBestanden()
        Dim frmSuche As frmInhalt = Inhaltsfenster()
        ' strArt is set to "Suche" and the tree refilled, so the window is in search mode before
        ' text is typed.
        frmSuche.strArt = "Suche"
        frmSuche.MakeTreeFill()

        frmSuche.txtSearch.Text = "Spannbeton"
        ' Enter is simulated as a key press with character 13, which the text box handles as the
        ' start of the search.
        Ereignis(frmSuche.txtSearch, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))

        Assert.StartsWith("Suche nach ""Spannbeton"": 1 Dokument gefunden", frmSuche.lblAnzahl.Text)
        Dim dtTreffer As New DataTable
        ' The search routine is called directly here, because the snippet and count columns are
        ' not visible in the label.
        modSuchen.DoSearchIndexWithSnippet(dtTreffer, "Spannbeton")
        Assert.Contains("<b>Spannbeton</b>", CStr(dtTreffer.Rows(0)("strSnippet")))
        ' Über 150 Zeichen geht der Ausschnitt bis zum Ende des Wortes weiter.
        Assert.EndsWith("festgehalten...", CStr(dtTreffer.Rows(0)("strSnippet")))
        ' Klammern im Suchtext sind Text, kein Muster.
        Dim dtKlammer As New DataTable
        ' Taken as a regular expression, "(Tunnel)" would be a group, matching "Belüftung Tunnel"
        ' but not V2's literal "Belüftung (Tunnel)". A count of 1 shows the brackets are matched
        ' as plain text.
        modSuchen.DoSearchIndexWithSnippet(dtKlammer, "Belüftung (Tunnel)")
        Assert.Equal(1, dtKlammer.Rows(0)("intInhaltAnzahl"))
        ' This assertion reads dtTreffer, the Spannbeton result, not dtKlammer: its first row
        ' belongs to V1.
        Assert.Equal("V1", dtTreffer.Rows(0)("IDArtikel"))

        ' Klick auf den Treffer (Verweis "ID=V1" der Ergebnisseite)
        Dim objKlick As New WebBrowserNavigatingEventArgs(New Uri("about:ID=V1"), "")
        ' The private navigation handler receives the same "ID=…" link a click on the result page
        ' would produce.
        frmSuche.GetType().GetMethod("webSuchergebnis_Navigating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmSuche, {frmSuche.webSuchergebnis, objKlick})
        ' Cancel being set means the browser does not follow the link; the handler opens the
        ' document itself.
        Assert.True(objKlick.Cancel)
        ' Only a title prefix is checked, so the month suffix does not matter here.
        DokumentGeoeffnet("V1", "RVS 03.01.11 Brückenbau")
    End Sub

    <Fact>
    Public Sub Inhaltssuche_LeererText_LaesstDieErgebnisseStehen()
        ReaderLaden()
        PruefungBestanden()
        Dim frmSuche As frmInhalt = Inhaltsfenster()
        frmSuche.strArt = "Suche"
        frmSuche.MakeTreeFill()
        frmSuche.txtSearch.Text = "Tunnel"
        Ereignis(frmSuche.txtSearch, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Dim strAnzahl As String = frmSuche.lblAnzahl.Text

        ' Searching again with empty text clears the remembered search text but leaves the
        ' previous results and count label as they were.
        frmSuche.txtSearch.Text = ""
        Ereignis(frmSuche.txtSearch, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))

        Assert.Equal("", frmSuche.strAktSuchenText)
        Assert.Equal(strAnzahl, frmSuche.lblAnzahl.Text)
    End Sub

#End Region

#Region "Suche im Dokument"

    <Fact>
    Public Sub Dokumentsuche_DoSearchIndexSeiten_ListetTrefferJeSeite()
        ReaderLaden()
        PruefungBestanden()

        ' Der Index zählt ab Seite 1, die Suche liefert die Seite ab 0.
        Dim dtSeiten As New DataTable
        ' "Fels" is seeded only on page 3 of V2's page index. The result is zero-based: stored
        ' page 3 comes back as 2.
        DoSearchIndexSeiten(dtSeiten, "Fels", "V2")
        Assert.Equal({2L}, dtSeiten.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("Seite"))).ToArray)

        ' Im Dokumentfenster: Suchtext und Enter; der Treffer trägt die Seite der Datei (ab 1).
        Using frm As New frmPDF
            frm.strIDArtikel = "V2"
            frm.txtSuchen.Text = "Fels"
            Ereignis(frm.txtSuchen, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            ' The tag is the file's page, counted from 1, followed by "|" and the search text. So
            ' the zero-based 2 from the index appears as "3|Fels".
            Assert.Equal({"3|Fels"}, frm.tvVolltext.Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode).Select(Function(n) CStr(n.Tag)).ToArray)
        End Using
        ' No message was raised, not even by the frmPDF window that was created without a loaded
        ' file.
        Assert.Empty(objFaenger.lstMeldungen)
    End Sub

#End Region

#Region "Ansichten von frmInhalt"

    <Fact>
    Public Sub Inhalt_Produktgruppe_ZeigtDieStrukturMitDenDokumenten()
        ReaderLaden()
        PruefungBestanden()
        Dim frmAnsicht As frmInhalt = Inhaltsfenster()
        ' An empty strArt selects the product-group view: the table of contents with chapters,
        ' sections and their documents.
        frmAnsicht.strArt = ""
        frmAnsicht.MakeTreeFill()

        Dim lstTexte As List(Of String) = Knotentexte(frmAnsicht.tvInhalt.Nodes)
        ' Section nodes show number and title; document nodes add the month of issue.
        Assert.Contains("RVS Straßenwesen Inhaltsverzeichnis", lstTexte)
        Assert.Contains("03.01 Allgemeines", lstTexte)
        Assert.Contains("03.01.11 Brückenbau (" & strJanuar & ")", lstTexte)
        Assert.Contains("03.01.12 Tunnelbau (" & strJanuar & ")", lstTexte)

        ' Aus dem Reader genommen bietet das Fenster gleich "Fenster in Reader" an.
        DokumentTests.Werkzeug(frmAnsicht, "mnuAnzeigeAusReader").PerformClick()
        Assert.Null(frmAnsicht.MdiParent)
        Assert.Equal({True, False}, {DokumentTests.Werkzeug(frmAnsicht, "mnuAnzeigeInReader").Available, DokumentTests.Werkzeug(frmAnsicht, "mnuAnzeigeAusReader").Available})
    End Sub

    <Fact>
    Public Sub Inhalt_EinzelbezugAktuellUndVerlauf_ZeigenIhreEintraege()
        ReaderLaden()
        PruefungBestanden()
        VerlaufTEMPDokumentSchreiben("V2")
        Dim frmAnsicht As frmInhalt = Inhaltsfenster()

        frmAnsicht.strArt = "Einzelbezug"
        ' The same window is reused for each strArt. MakeTreeFill rebuilds tvInhalt from the
        ' tables chosen by the current strArt.
        frmAnsicht.MakeTreeFill()
        ' E1's node carries the month of its Ausgabedatum, formatted in the same culture as
        ' strJanuar.
        Assert.Contains("Sonderdruck Fahrbahn (" & Format(New Date(2024, 6, 1), "MMMM yyyy") & ")", Knotentexte(frmAnsicht.tvInhalt.Nodes))

        frmAnsicht.strArt = "RENBEDORAktuellStrasse"
        frmAnsicht.MakeTreeFill()
        Assert.Contains("Aktuell Straße 1/2025", Knotentexte(frmAnsicht.tvInhalt.Nodes))

        frmAnsicht.strArt = "RENBEDORAktuellSchiene"
        frmAnsicht.MakeTreeFill()
        Assert.Contains("Aktuell Schiene 1/2025", Knotentexte(frmAnsicht.tvInhalt.Nodes))

        frmAnsicht.strArt = "Verlauf"
        frmAnsicht.MakeTreeFill()
        Assert.Contains(Knotentexte(frmAnsicht.tvInhalt.Nodes), Function(s) s.Contains("Tunnelbau"))
    End Sub

    <Fact>
    Public Sub Texteintrag_ImBaumDesHauptfensters_DoppelklickZeigtSeinenText()
        ReaderLaden()
        Dim tvRVS As Infragistics.Win.UltraWinTree.UltraTree = CType(frmReader.Controls.Find("tvRVS", True)(0), Infragistics.Win.UltraWinTree.UltraTree)
        ' The path takes the first child at four levels. It relies on the tree shape built from
        ' the seeded chapter, section and text entries, and the assertion on the text guards that
        ' shape.
        tvRVS.ActiveNode = tvRVS.Nodes(0).Nodes(0).Nodes(0).Nodes(0)
        Assert.Equal("Vorbemerkung", tvRVS.ActiveNode.Text)

        Dim strText As String = ""
        ' The text window is read and closed from a timer tick on the UI thread. This keeps the
        ' double click below from leaving a window open that would stall the test.
        Using timText As New Timer With {.Interval = 50}
            AddHandler timText.Tick, Sub()
                                         Dim frmText As frmRTF = Application.OpenForms.OfType(Of frmRTF)().FirstOrDefault(Function(f) f.Visible)
                                         ' Until a visible frmRTF exists, the tick does nothing
                                         ' and waits for the next interval.
                                         If frmText Is Nothing Then Return
                                         ' The timer is stopped before the window is closed, so a
                                         ' later tick cannot act on a window that is closing.
                                         timText.Stop()
                                         strText = frmText.Text & "|" & frmText.txrText.Text
                                         frmText.Close()
                                     End Sub
            timText.Start()
            Ereignis(tvRVS, "OnDoubleClick", EventArgs.Empty)
        End Using
        ' TrimEnd drops trailing whitespace, such as a line end produced by the closing \par of
        ' the seeded RTF.
        Assert.Equal("03.01.10 Vorbemerkung|Hinweise zur Anwendung.", strText.TrimEnd())
    End Sub

#End Region

#Region "Zuletzt geöffnete Dokumente"

    <Fact>
    Public Sub LetzteDokumente_AktuellDokument_KommtOhneLizenzpruefungWieder()
        ReaderLaden()
        ' This setting is shared by every test through the default settings instance, so the
        ' Finally block sets it back even when an assertion fails.
        Global.QuabeNor.My.MySettings.Default.bolDokumenteStartLaden = True
        Try
            Dim tvAktuell As Infragistics.Win.UltraWinTree.UltraTree = CType(frmReader.Controls.Find("tvAktuellStrasse", True)(0), Infragistics.Win.UltraWinTree.UltraTree)
            tvAktuell.ActiveNode = tvAktuell.Nodes(1)
            Ereignis(tvAktuell, "OnDoubleClick", EventArgs.Empty)
            ' Pumpen keeps processing messages until the reader clears its flag for an open in
            ' progress.
            Pumpen(Function() Not bolAktPDFGetOpen)
            DokumentGeoeffnet("AS1", "Aktuell Straße 1/2025")
            ' Schließen merkt sich die offenen Dokumente, der nächste Start öffnet sie wieder.
            GetType(frmHaupt).GetMethod("SaveLastDokumente", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmReader, Nothing)
            Application.OpenForms.OfType(Of frmPDF)().First().Dispose()
            strAktPDFIDArtikel = ""
            ' The private flag is reset so MakeLastDokumente acts as on a fresh start, not as if
            ' the documents were already loaded.
            GetType(frmHaupt).GetField("bolLastDokumenteGeladen", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frmReader, False)
            ' Eine Ablehnung (frmMSGBoxNoLizenz) wird geschlossen, damit der Test nicht hängt.
            Using timLizenz As New Timer With {.Interval = 50}
                AddHandler timLizenz.Tick, Sub()
                                               For Each frmAbgelehnt As frmMSGBoxNoLizenz In Application.OpenForms.OfType(Of frmMSGBoxNoLizenz)().ToList()
                                                   objFaenger.lstMeldungen.Add("keine Lizenz")
                                                   frmAbgelehnt.Close()
                                               Next
                                           End Sub
                timLizenz.Start()
                GetType(frmHaupt).GetMethod("MakeLastDokumente", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmReader, Nothing)
                Pumpen(Function() Not bolAktPDFGetOpen)
            End Using
        Finally
            ' This runs even if the reopen fails, so other tests start with the setting off.
            Global.QuabeNor.My.MySettings.Default.bolDokumenteStartLaden = False
        End Try

        DokumentGeoeffnet("AS1", "Aktuell Straße 1/2025")
        Assert.Empty(objFaenger.lstMeldungen)
    End Sub

#End Region

#Region "Daten und Umgebung"

    ''' <summary>
    ''' Produktgruppe RVS (Baumart 1) mit Kapitel 03, Abschnitt 03.01 und zwei Dokumenten (V1, V2)
    ''' mit Volltext- und Seitenindex; je ein Eintrag RENBEDOR-aktuell Straße/Schiene; ein
    ''' Einzelbezugs-Artikel E1 mit Lizenz. Die Lizenzen lehnt die Prüfung ab.
    ''' </summary>
    Private Function DatenordnerAnlegen() As String
        ' The four named databases are created empty. Rows below go into the main database, the
        ' full-text database (FSVIG) and the page-index database (FSVIS); FSVWB receives no rows
        ' here.
        Dim strNeu As String = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
        Dim strDB As String = Path.Combine(strNeu, "RENBEDOR3.fgd")
        ' IDINTProduktgruppe 1 matches the value in licence L1 on the next line, which ties the
        ' licence to this group.
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, IDBaumArt, NurArtikelgruppen, Stichtag, nAktiv) VALUES ('PG1', 1, 'RVS Straßenwesen', 1, 0, 0, 0)")
        Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTProduktgruppe) VALUES ('L1', 1, 'Muster', 'Wien', 'KEY', 'REG', 'FREI', 1, 1)")
        Ausfuehren(strDB, "INSERT INTO staCDProduktion (IDCDProduktion, IDProduktgruppe, Bezeichnung, Stichdatum, nAktiv) VALUES ('P1', 'PG1', 'RVS 2024', '2024-01-01 00:00:00', 0)")
        ' IDArt values used in this folder: 1 for the chapter, 2 for the section, 4 for documents
        ' and 5 for the text entry.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung, nAnzeigen, nAktiv) VALUES ('S0', 'PG1', '03', 1, 'Brücken und Tunnel', 1, 0, 0)")
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung, nAnzeigen, nAktiv) VALUES ('S00', 'PG1', '03.01', 2, 'Allgemeines', 2, 0, 0)")
        ' Ein Texteintrag (Strukturart 5) vor den Dokumenten, sein Text steht in der Ausnahme.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung, nAnzeigen, nAktiv) VALUES ('S01', 'PG1', '03.01.10', 5, 'Vorbemerkung', 3, 0, 0)")
        ' The RTF is passed as a parameter, so its backslashes and braces never have to be escaped
        ' in the SQL text.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstrukturAusnahmen (IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, BeschreibungRTF) VALUES ('AUS1', 'S01', 'PG1', '03.01.10', 5, 'Vorbemerkung', @p1)", "{\rtf1\ansi Hinweise zur Anwendung.\par}")
        ' Columns: 0 is the version ID and file name, 1 the structure ID, 2 the number, 3 the
        ' title and 4 the full text that the searches run against.
        Dim arrDokumente(,) As String = {{"V1", "S1", "03.01.11", "Brückenbau", "Allgemeine Grundlagen für Planung und Bau von Brücken im Straßennetz. Die Brücke aus Spannbeton wird jährlich geprüft, die Ergebnisse der Prüfung werden im Prüfbuch des Bauwerks festgehalten und ausgewertet."},
                                         {"V2", "S2", "03.01.12", "Tunnelbau", "Der Tunnel im Fels braucht eine Belüftung (Tunnel)."}}
        For intDok As Integer = 0 To 1
            Dim bytDatei() As Byte = DokumentTests.PDFErzeugen({arrDokumente(intDok, 3)}, {arrDokumente(intDok, 3)}, {0})
            File.WriteAllBytes(Path.Combine(strNeu, arrDokumente(intDok, 0) & ".pdf"), bytDatei)
            Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung, nAnzeigen, nAktiv) VALUES (@p1, 'PG1', @p2, 4, @p3, 3, 0, 0)", arrDokumente(intDok, 1), arrDokumente(intDok, 2), arrDokumente(intDok, 3))
            Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, md5FGD, nAktiv) VALUES (@p1, @p2, @p3, 1, '2024-01-01 00:00:00', @p4, @p5, 'pdf', @p6, 0)",
                       arrDokumente(intDok, 0), arrDokumente(intDok, 1), arrDokumente(intDok, 3), "\" & arrDokumente(intDok, 0) & ".pdf", arrDokumente(intDok, 0) & ".pdf", MD5Hex(bytDatei))
            ' The full text goes into FSVIG under the version ID, which is the ID the search
            ' returns as IDArtikel.
            Ausfuehren(Path.Combine(strNeu, "FSVIG.fgd"), "INSERT INTO staArtikelInhalt (IDArtikel, Inhalt) VALUES (@p1, @p2)", arrDokumente(intDok, 0), arrDokumente(intDok, 4))
        Next
        ' Seitenindex von V2: der Fels steht auf Seite 3 (die erste Seite ist 1)
        For Each objSeite In {New With {.intSeite = 1, .strInhalt = "Tunnelbau Einleitung"}, New With {.intSeite = 2, .strInhalt = "Vortrieb"}, New With {.intSeite = 3, .strInhalt = "Der Tunnel im Fels"}}
            ' Pages are stored counted from 1; only page 3 contains "Fels".
            Ausfuehren(Path.Combine(strNeu, "FSVIS.fgd"), "INSERT INTO staArtikelInhaltSeiten (IDArtikel, Seite, Inhalt) VALUES ('V2', @p1, @p2)", objSeite.intSeite, objSeite.strInhalt)
        Next
        Dim bytAktuell() As Byte = DokumentTests.PDFErzeugen({"Aktuell Straße"}, {"Aktuell"}, {0})
        File.WriteAllBytes(Path.Combine(strNeu, "AS1.pdf"), bytAktuell)
        ' AS1 gets a real file and hash, unlike AE1 below, because it is the only aktuell entry
        ' that a test opens.
        Ausfuehren(strDB, "INSERT INTO pubRENBEDORAktuellStrasse (IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, Ausgabedatum, nAktiv) VALUES ('AS1', 'Aktuell Straße 1/2025', '\AS1.pdf', 'AS1.pdf', 'pdf', @p1, '2025-01-01 00:00:00', 0)", MD5Hex(bytAktuell))
        Ausfuehren(strDB, "INSERT INTO pubRENBEDORAktuellSchiene (IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, nAktiv) VALUES ('AE1', 'Aktuell Schiene 1/2025', '\AE1.pdf', 'AE1.pdf', 'pdf', '2025-01-01 00:00:00', 0)")
        Ausfuehren(strDB, "INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTApplication) VALUES ('AL1', 1, 'Muster', 'Wien', 'EKEY', 'EREG', 'EFREI', 1, 1)")
        Ausfuehren(strDB, "INSERT INTO staAppArtikel (IDArtikel, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, IDWoerterbuchProduktion, nAktiv) VALUES ('E1', 'Sonderdruck Fahrbahn', '\E1.pdf', 'E1.pdf', 'pdf', '2024-06-01 00:00:00', '', 0)")
        Ausfuehren(strDB, "INSERT INTO staAppLizenzenArtikel (IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, nAktiv) VALUES ('ALA1', 'AL1', 1, 'E1', '2024-06-01 00:00:00', 0)")
        Return strNeu
    End Function

    ''' <summary>
    ''' Das Hauptfenster mit den Daten des Ordners, geladen mit HauptDatenladen wie beim Start
    ''' (die Tabellen vorher leer angelegt wie in InitializeData).
    ''' </summary>
    Private Sub ReaderLaden()
        LokalEinstellen(strOrdner)
        ' Every shared table is replaced with an empty one, so rows from a previous test or load
        ' cannot stay in the globals.
        dtLizenzen = New DataTable : dtProduktgruppen = New DataTable : dtProduktionen = New DataTable
        dtProduktgruppenstruktur = New DataTable : dtProduktgruppenstrukturAusnahmen = New DataTable
        dtProduktVersionen = New DataTable : dtProduktVersionenArtikel = New DataTable
        dtProduktgruppenArtikelgruppen = New DataTable : dtProduktgruppenArtikelgruppenArtikel = New DataTable
        dtAppLizenzen = New DataTable : dtAppLizenzenArtikel = New DataTable : dtAppArtikel = New DataTable
        dtAppProdukt = New DataTable : dtAppProduktArtikel = New DataTable : dtAppProduktVersionen = New DataTable
        dtAppProduktVersionenArtikel = New DataTable : dtPubInhaltsverzeichnis = New DataTable
        dtPubAppInhaltsverzeichnis = New DataTable : dtAktuellStrasse = New DataTable : dtAktuellSchiene = New DataTable
        dtNews = New DataTable : dtArtikelLink = New DataTable
        dsWoerterbuch = New DataSet : dsVerlauf = New DataSet : dsFavoriten = New DataSet
        ' The active data path is marked as a local client path before loading.
        Dim objPfad As New modGetCheckDatenpfad.DatenpfadAktiv
        objPfad.bolClientPfad = True
        aktSYSDatenpfad = objPfad
        bolSYSDBPfadIsLocal = True

        ' Die Prüfung lehnt die Lizenzen ab; die Meldungen dazu werden geschlossen.
        frmReader = New frmHaupt
        frmReader.Show()
        frmReader.timStart.Stop()
        frmReader.HauptDatenladen(False)
        ' The wait lets the refusal messages appear and be caught before the assertion.
        Warten(200)
        Assert.Contains("Die aktuelle Einzelbezugs-Lizenz ist ungültig!", objFaenger.lstMeldungen)
        ' The list is cleared so later empty-list checks see only the test's own messages.
        objFaenger.lstMeldungen.Clear()
    End Sub

    ''' <summary>
    ''' Was eine bestandene Lizenzprüfung setzt: Gueltig der Produktgruppe und der
    ''' Einzelbezugs-Lizenz, Lizenzart 1, das Menü dazu und das Inhaltsverzeichnis der Artikel.
    ''' </summary>
    Private Sub PruefungBestanden()
        ' Every group row and every app-licence row is marked valid, standing in for licence
        ' checks that would otherwise fail.
        For Each drGruppe As DataRow In dtProduktgruppen.Rows
            drGruppe("Gueltig") = True
        Next
        For Each drApp As DataRow In dtAppLizenzen.Rows
            drApp("Gueltig") = True
        Next
        bolSYSGueltigeAboLizenzVorhanden = True
        bolSYSGueltigeEinzelLizenzVorhanden = True
        ' Licence type 1 lies within the range 1 to 6 that keeps the search enabled; MakeMenu is
        ' called with the same value.
        intSYSLizenzart = 1
        GetType(frmHaupt).GetMethod("MakeMenu", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmReader, {CShort(1)})
    End Sub

    ''' <summary>Die Schnellsuche des Hauptfensters (cmbSuchen) und ihre Trefferliste (tvVolltext).</summary>
    Private Function Suchfeld() As Infragistics.Win.UltraWinEditors.UltraComboEditor
        ' Controls.Find searches all nested children. Index 0 fails with an exception if the
        ' control is missing or has another type.
        Return CType(frmReader.Controls.Find("cmbSuchen", True)(0), Infragistics.Win.UltraWinEditors.UltraComboEditor)
    End Function

    Private Function Trefferliste() As Infragistics.Win.UltraWinTree.UltraTree
        Return CType(frmReader.Controls.Find("tvVolltext", True)(0), Infragistics.Win.UltraWinTree.UltraTree)
    End Function

    Private Function Inhaltsfenster() As frmInhalt
        ' First throws if no frmInhalt is open, which makes a missing window obvious.
        Return Application.OpenForms.OfType(Of frmInhalt).First()
    End Function

    ''' <summary>
    ''' Der Aufruf, der ein Dokument öffnet, ist durch: Verlauf eingetragen, Übergabe an frmPDF
    ''' gesetzt und das Fenster des Dokuments mit seinem Titel angelegt.
    ''' </summary>
    Private Sub DokumentGeoeffnet(ByVal strIDArtikel As String, ByVal strTitelAnfang As String)
        ' All three parts of an open are checked: the history entry, the ID handed to frmPDF, and
        ' a document window whose title starts with the given text.
        Assert.True(CheckVerlaufTEMPDokument(strIDArtikel))
        Assert.Equal(strIDArtikel, strAktPDFIDArtikel)
        Assert.Contains(Application.OpenForms.OfType(Of frmPDF)(), Function(f) f.Text.StartsWith(strTitelAnfang))
    End Sub

    ''' <summary>Ein Ereignis eines Steuerelements auslösen, wie es die Eingabe tut.</summary>
    Private Shared Sub Ereignis(ByVal ctlZiel As Control, ByVal strMethode As String, ByVal objArgs As EventArgs)
        Dim objMethode As MethodInfo = Nothing
        Dim objTyp As Type = ctlZiel.GetType()
        ' DeclaredOnly finds only methods declared on that exact type. The loop starts at the
        ' runtime type, so an override is found first, then walks up to base types such as Control
        ' where handlers like OnDoubleClick are declared.
        Do While objMethode Is Nothing AndAlso objTyp IsNot Nothing
            objMethode = objTyp.GetMethod(strMethode, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            objTyp = objTyp.BaseType
        Loop
        ' If no type declares the method, objMethode is still Nothing here and the call throws.
        objMethode.Invoke(ctlZiel, {objArgs})
        ' The short wait lets messages queued by the event be processed before the caller asserts.
        Warten(50)
    End Sub

    Private Shared Function Knotentexte(ByVal colKnoten As Infragistics.Win.UltraWinTree.TreeNodesCollection) As List(Of String)
        Dim lstTexte As New List(Of String)
        ' The walk is depth-first with each parent before its children, so the list holds every
        ' level of the tree.
        For Each objKnoten As Infragistics.Win.UltraWinTree.UltraTreeNode In colKnoten
            lstTexte.Add(objKnoten.Text)
            lstTexte.AddRange(Knotentexte(objKnoten.Nodes))
        Next
        Return lstTexte
    End Function

    Private Shared Function MD5Hex(ByVal bytDaten() As Byte) As String
        Using objMD5 As MD5 = MD5.Create()
            ' "X2" writes each of the 16 hash bytes as two uppercase hex digits, giving 32
            ' characters.
            Return String.Concat(objMD5.ComputeHash(bytDaten).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

#End Region

End Class
