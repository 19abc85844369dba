Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports QuabeNor

''' <summary>
''' Dokumente lesen. Ein Datenordner mit einer Produktgruppe (RVS), einem Dokument (PDF
''' mit drei Seiten und Lesezeichen, Seitenindex in FSVIS), einem Wörterbuch (FSVWB) und einer
''' Lizenz, deren Schlüssel die Prüfung ablehnt. Die Daten lädt das Programm selbst (MakeStart,
''' MakeInhaltsverzeichnis); danach setzen die Tests, was eine bestandene Lizenzprüfung setzt
''' (Gueltig und Rechte der Produktgruppe), und öffnen das Dokument wie der Doppelklick im Baum
''' (OpenPDF mit dem Hauptfenster als Eltern). Kommentare, Favoriten und Verlauf liegen unter
''' XDG_DATA_HOME, das jeder Test auf einen eigenen Ordner stellt. Braucht eine Anzeige
''' (xvfb-run) und MONO_IOMAP=all.
''' </summary>
Public Class DokumentTests
    Implements IDisposable

    Private Const strIDDokument As String = "V-0001"
    Private Const strDatei As String = "V-0001.pdf"
    Private Const strTitel As String = "RVS 01.01.11 Testdokument"
    Private Const strIDWoerterbuch As String = "A-WB-01"
    Private Const strWBDatei As String = "A-WB-01.pdf"
    Private Const strIDProduktion As String = "WBP-1"

    Private ReadOnly arrSeiten As String() = {
        "Deckblatt" & vbLf & "Richtlinie Testdokument",
        "Kapitel Bodenmechanik" & vbLf & "Die Tragfaehigkeit des Untergrundes wird geprueft.",
        "Kapitel Asphalt" & vbLf & "Der Belag wird verdichtet."}

    Private ReadOnly strBasis As String = Path.Combine(Path.GetTempPath(), "DokumentTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly strDaten As String
    Private ReadOnly strXdgAlt As String
    Private ReadOnly frmLeser As frmHaupt
    Private ReadOnly frmEltern As Form

    Public Sub New()
        Directory.CreateDirectory(strBasis)
        strXdgAlt = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(strBasis, "benutzer"))

        strDaten = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
        DatenAnlegen()

        ' Das Hauptfenster (aktfrmHaupt) ohne seinen Start; die Dokumentfenster öffnen in einem
        ' eigenen MDI-Fenster, wie sonst im Hauptfenster.
        frmLeser = New frmHaupt
        frmEltern = New Form With {.IsMdiContainer = True, .Width = 1000, .Height = 750}
        frmEltern.Show()
        DatenLaden()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not TypeOf frm Is frmHaupt And frm IsNot frmEltern Then frm.Dispose()
        Next
        frmEltern.Dispose()
        frmLeser.Dispose()
        modGlobals.aktfrmHaupt = Nothing
        modGlobals.bolAktPDFGetOpen = False
        modGlobals.strAktPDFName = ""
        modGlobals.bolSYSGueltigeAboLizenzVorhanden = False
        modGlobals.bolSYSGueltigeEinzelLizenzVorhanden = False
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strXdgAlt)
        OrdnerLoeschen(strDaten)
        OrdnerLoeschen(strBasis)
    End Sub

#Region "Dokument öffnen"

    <Fact>
    Public Sub Dokument_AusDemBaum_OeffnetSeitenUndLesezeichenUndStehtImVerlauf()
        LizenzGueltig()

        Dim frm As frmPDF = DokumentOeffnen()

        Assert.Equal(strTitel, frm.Text)
        Assert.Equal(strDatei, frm.strPDFName)
        Assert.Equal("1 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Assert.Contains("Deckblatt", Seitentext(frm))
        ' Die Übergabe ist geräumt: das nächste Dokument kann öffnen.
        Assert.Equal("", modGlobals.strAktPDFName)
        Assert.False(modGlobals.bolAktPDFGetOpen)
        Assert.True(frmLeser.Enabled)

        ' Blättern.
        Steuerelement(Of Button)(frm, "butNavNext").PerformClick()
        Assert.Equal("2 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Assert.Contains("Bodenmechanik", Seitentext(frm))
        Steuerelement(Of Button)(frm, "butNavLast").PerformClick()
        Assert.Equal("3 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Steuerelement(Of Button)(frm, "butNavPrev").PerformClick()
        Assert.Equal("2 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Steuerelement(Of Button)(frm, "butNavFirst").PerformClick()
        Assert.Equal("1 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)

        ' Lesezeichen: ein Klick springt auf die Seite.
        Dim tvLesezeichen As TreeView = Steuerelement(Of TreeView)(frm, "pdfBookmarksView")
        Assert.Equal({"Bodenmechanik", "Asphalt"}, tvLesezeichen.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        KnotenKlicken(tvLesezeichen, tvLesezeichen.Nodes(1))
        Assert.Equal("3 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Assert.Contains("Asphalt", Seitentext(frm))

        ' Verlauf: gespeichert und im Baum des Hauptfensters.
        Assert.Single(modGlobals.dsVerlauf.Tables("Verlauf").Select("ID='" & strIDDokument & "'"))
        Assert.True(File.Exists(Path.Combine(strBasis, "benutzer", "QuabeNor", "Verlauf.xml")))
        Assert.True(modVerlauf.CheckVerlaufTEMPDokument(strIDDokument))
        Assert.Contains(strIDDokument & "|" & strDatei, BaumSchluessel(Steuerelement(Of TreeView)(frmLeser, "tvVerlauf")))

        ' Das zweite Fenster desselben Dokuments öffnet ebenso (Rückfrage mit "Ja").
        Using objMeldungen As New clsMeldungen(DialogResult.Yes)
            modPDFForm.OpenPDF(strIDDokument & "|" & strDatei, strTitel, frmEltern, False, False, 0)
            Warten(Function() Not modGlobals.bolAktPDFGetOpen)
            Assert.Single(objMeldungen.lstTexte)
            Assert.Contains("bereits geöffnet", objMeldungen.lstTexte(0))
        End Using
        Assert.Equal(2, frmEltern.MdiChildren.OfType(Of frmPDF).Count())
    End Sub

    <Fact>
    Public Sub Dokument_OhneLizenz_ZeigtKeineLizenzUndOeffnetNichts()
        ' Die Lizenz ist eingetragen, die Prüfung hat sie abgelehnt (Gueltig False).
        Assert.False(CBool(modGlobals.dtProduktgruppen.Rows(0)("Gueltig")))
        Dim strTitelMeldung As String = ""

        Using objDialog As New clsDialog(Of frmMSGBoxNoLizenz)(Sub(frm)
                                                                    strTitelMeldung = frm.strIDProdukt & "|" & frm.strIDArtikel
                                                                    frm.Close()
                                                                End Sub)
            modPDFForm.OpenPDF(strIDDokument & "|" & strDatei, strTitel, frmEltern, False, False, 0)
            Assert.Equal(1, objDialog.intGezeigt)
        End Using

        Assert.Equal("1|" & strIDDokument, strTitelMeldung)
        Assert.Empty(frmEltern.MdiChildren.OfType(Of frmPDF))
        Assert.False(modGlobals.bolAktPDFGetOpen)
    End Sub

    <Fact>
    Public Sub Dokument_EinzelbezugKunde_OhneLizenz_BekommtDenShop()
        ' Gültige Einzelbezugs-Lizenz (hinter der Prüfung), das Wörterbuch-Dokument aber ohne
        ' Lizenzzeile: der Shop statt des Hinweises.
        modGlobals.bolSYSGueltigeEinzelLizenzVorhanden = True
        modGlobals.dtAppLizenzen.Rows.Clear()
        Dim frmGezeigt As frmShop = Nothing

        Using objDialog As New clsDialog(Of frmShop)(Sub(frm)
                                                         frmGezeigt = frm
                                                         frm.Close()
                                                     End Sub)
            modPDFForm.OpenPDF(strIDWoerterbuch & "|" & strWBDatei, "Wörterbuch", frmEltern, False, False, 0)
            Assert.Equal(1, objDialog.intGezeigt)
        End Using

        Assert.Equal(strIDWoerterbuch, frmGezeigt.strIDArtikel)
        Assert.StartsWith("Wörterbuch Straße (", frmGezeigt.strPDFTitel)
        Assert.Equal("Close", frmGezeigt.aktLizenzPur.Status)
        Assert.Empty(frmEltern.MdiChildren)
    End Sub

    <Fact>
    Public Sub Dokument_Veraendert_WirdNichtGeoeffnet()
        LizenzGueltig()
        File.AppendAllText(Path.Combine(strDaten, strDatei), "%veraendert")

        Using objMeldungen As New clsMeldungen
            modPDFForm.OpenPDF(strIDDokument & "|" & strDatei, strTitel, frmEltern, False, False, 0)
            Assert.Single(objMeldungen.lstTexte)
            Assert.Contains("entspricht nicht der Originaldatei", objMeldungen.lstTexte(0))
        End Using
        Assert.Empty(frmEltern.MdiChildren.OfType(Of frmPDF))
    End Sub

    <Fact>
    Public Sub Dokument_Verschluesselt_fgp_WirdEntschluesseltGeoeffnet()
        LizenzGueltig()
        ' Dieselbe PDF als .fgp (mit dem Schlüssel aus modEncryptDecryptNew verschlüsselt).
        Dim bytFgp As Byte() = Verschluesseln(File.ReadAllBytes(Path.Combine(strDaten, strDatei)))
        File.WriteAllBytes(Path.Combine(strDaten, "V-0001.fgp"), bytFgp)
        Ausfuehren(Path.Combine(strDaten, "RENBEDOR3.fgd"), "UPDATE staProduktVersionen SET DateiDatei='V-0001.fgp', DateiExt='fgp', md5FGD=@p1", MD5Hex(bytFgp))
        DatenLaden()
        LizenzGueltig()

        Dim frm As frmPDF = DokumentOeffnen("V-0001.fgp")

        Assert.Equal("1 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Assert.Contains("Deckblatt", Seitentext(frm))
        ' Keine entschlüsselte Kopie bleibt liegen.
        Assert.Empty(Directory.GetFiles(Path.GetTempPath(), "tmp*.tmp").Where(Function(f) File.ReadAllBytes(f).Take(5).SequenceEqual(Encoding.ASCII.GetBytes("%PDF-"))))
    End Sub

#End Region

#Region "Suchen, Kommentare, Favoriten"

    <Fact>
    Public Sub Suchen_WortImDokument_ListeDerSeitenUndSprungZurFundstelle()
        LizenzGueltig()
        Dim frm As frmPDF = DokumentOeffnen()

        ' Wie aus der Volltextsuche des Hauptfensters: das offene Fenster sucht.
        modPDFForm.OpenPDFSuchen(strIDDokument & "|" & strDatei, strTitel, frmEltern, "Asphalt")

        Dim tvTreffer As TreeView = Steuerelement(Of TreeView)(frm, "tvVolltext")
        Assert.Equal({"Seite 3 - Asphalt"}, tvTreffer.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("3 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        Assert.Equal("Asphalt", Steuerelement(Of TextBox)(frm, "txtSuchen").Text)
        ' Nach der Suche lassen sich auch Seiten ohne Fundstelle aufschlagen.
        Steuerelement(Of Button)(frm, "butNavFirst").PerformClick()
        Assert.Equal("1 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
        KnotenKlicken(Steuerelement(Of TreeView)(frm, "pdfBookmarksView"), Steuerelement(Of TreeView)(frm, "pdfBookmarksView").Nodes(0))
        Assert.Equal("2 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)

        ' Ohne Treffer: Meldung, leere Liste.
        Using objMeldungen As New clsMeldungen
            frm.strSuchen = "Beton"
            frm.MakeSuchen()
            Assert.Equal({"Die Suche brachte kein Ergebnis!"}, objMeldungen.lstTexte)
        End Using
        Assert.Equal(0, tvTreffer.Nodes.Count)
    End Sub

    <Fact>
    Public Sub Suchen_NeuesFenster_SuchtNachDemLaden()
        LizenzGueltig()
        modPDFForm.OpenPDFSuchen(strIDDokument & "|" & strDatei, strTitel, frmEltern, "Bodenmechanik")
        Warten(Function() Not modGlobals.bolAktPDFGetOpen)
        Dim frm As frmPDF = frmEltern.MdiChildren.OfType(Of frmPDF).Single()
        Warten(Function() Steuerelement(Of TreeView)(frm, "tvVolltext").Nodes.Count > 0)

        Assert.Equal("Seite 2 - Bodenmechanik", Steuerelement(Of TreeView)(frm, "tvVolltext").Nodes(0).Text)
        Assert.Equal("2 von 3", Steuerelement(Of TextBox)(frm, "txtSeitenanzahl").Text)
    End Sub

    <Fact>
    Public Sub Kommentar_Schreiben_WirdGespeichertUndBeimNaechstenOeffnenGelesen()
        LizenzGueltig()
        Dim frm As frmPDF = DokumentOeffnen()
        Steuerelement(Of Button)(frm, "butNavNext").PerformClick()

        Using objDialog As New clsDialog(Of frmKommentar)(Sub(frmK)
                                                              Assert.Contains("Seite 2", frmK.lblTitel.Text)
                                                              frmK.txtKommentar.Text = "Prüfwert nachrechnen"
                                                              frmK.butSchreiben.PerformClick()
                                                          End Sub)
            Steuerelement(Of Button)(frm, "butKommentarBearbeiten").PerformClick()
            Assert.Equal(1, objDialog.intGezeigt)
        End Using

        Assert.Equal("Prüfwert nachrechnen", Steuerelement(Of TextBox)(frm, "txtKommentar").Text)
        Assert.StartsWith("Erstellt am:", Steuerelement(Of TextBox)(frm, "txtKommentarDatum").Text)
        Assert.True(File.Exists(Path.Combine(strBasis, "benutzer", "QuabeNor", strIDDokument & ".xml")))
        ' Auf Seite 1 steht kein Kommentar.
        Steuerelement(Of Button)(frm, "butNavPrev").PerformClick()
        Assert.Equal("", Steuerelement(Of TextBox)(frm, "txtKommentar").Text)
        frm.Close()

        ' Neu geöffnet: der Kommentar ist wieder da.
        Dim frm2 As frmPDF = DokumentOeffnen()
        Steuerelement(Of Button)(frm2, "butNavNext").PerformClick()
        Assert.Equal("Prüfwert nachrechnen", Steuerelement(Of TextBox)(frm2, "txtKommentar").Text)

        ' Ändern mit leerem Text löscht ihn.
        Using objDialog As New clsDialog(Of frmKommentar)(Sub(frmK)
                                                              Assert.Equal("Prüfwert nachrechnen", frmK.txtKommentar.Text)
                                                              frmK.txtKommentar.Text = ""
                                                              frmK.butSchreiben.PerformClick()
                                                          End Sub)
            Steuerelement(Of Button)(frm2, "butKommentarBearbeiten").PerformClick()
        End Using
        Assert.Equal("", Steuerelement(Of TextBox)(frm2, "txtKommentar").Text)
    End Sub

    <Fact>
    Public Sub Favorit_HinzufuegenUndEntfernen_StehtImFavoritenbaum()
        LizenzGueltig()
        Dim frm As frmPDF = DokumentOeffnen()
        Assert.True(Werkzeug(frm, "mnuAnzeigeZuFavorit").Enabled)
        Assert.False(Werkzeug(frm, "mnuAnzeigeVonFavorit").Enabled)

        Werkzeug(frm, "mnuAnzeigeZuFavorit").PerformClick()

        Assert.Single(modGlobals.dsFavoriten.Tables("Favoriten").Select("ID='" & strIDDokument & "'"))
        Assert.True(File.Exists(Path.Combine(strBasis, "benutzer", "QuabeNor", "Favoriten.xml")))
        Assert.Contains(strIDDokument & "|" & strDatei, BaumSchluessel(Steuerelement(Of TreeView)(frmLeser, "tvFavoriten")))
        Assert.False(Werkzeug(frm, "mnuAnzeigeZuFavorit").Enabled)
        Assert.True(Werkzeug(frm, "mnuAnzeigeVonFavorit").Enabled)

        Werkzeug(frm, "mnuAnzeigeVonFavorit").PerformClick()

        Assert.Empty(modGlobals.dsFavoriten.Tables("Favoriten").Select("ID='" & strIDDokument & "'"))
        Assert.DoesNotContain(strIDDokument & "|" & strDatei, BaumSchluessel(Steuerelement(Of TreeView)(frmLeser, "tvFavoriten")))
        Assert.True(Werkzeug(frm, "mnuAnzeigeZuFavorit").Enabled)
    End Sub

    <Fact>
    Public Sub Menueband_RechteDerLizenz_ZoomDrehenUndProblemmeldung()
        ' Die Produktgruppe erlaubt Drucken, aber weder Speichern noch Kopieren.
        LizenzGueltig()
        Dim frm As frmPDF = DokumentOeffnen()

        Assert.True(Werkzeug(frm, "mnuBearbeitenDrucken").Enabled)
        Assert.False(Werkzeug(frm, "mnuAnzeigePDFSpeichern").Enabled)
        Assert.False(Werkzeug(frm, "mnuAnzeigeTextSelector").Enabled)

        Werkzeug(frm, "mnuAnzeigeOriginalgroesze").PerformClick()
        Assert.Equal("100 %", Steuerelement(Of TextBox)(frm, "txtZoomProzent").Text)
        Werkzeug(frm, "mnuAnzeigeZoomVergroeszern2").PerformClick()
        Assert.Equal("125 %", Steuerelement(Of TextBox)(frm, "txtZoomProzent").Text)

        Werkzeug(frm, "mnuAnzeigeRotateRight").PerformClick()
        Assert.Contains("gedreht um 90°", Steuerelement(Of Control)(frm, "pdfPageView").Controls.OfType(Of Label).First().Text)
        Werkzeug(frm, "mnuAnzeigeRotateLeft").PerformClick()
        Assert.DoesNotContain("gedreht", Steuerelement(Of Control)(frm, "pdfPageView").Controls.OfType(Of Label).First().Text)

        Werkzeug(frm, "mnuAnzeigeKommentare").PerformClick()
        Assert.False(Steuerelement(Of Control)(frm, "panKommentar").Visible)

        Dim strDokument As String = ""
        Using objDialog As New clsDialog(Of frmProblemmeldung)(Sub(frmP)
                                                                   strDokument = frmP.lblDokument.Text
                                                                   frmP.Close()
                                                               End Sub)
            Werkzeug(frm, "mnuAnzeigeProblemmeldung").PerformClick()
            Assert.Equal(1, objDialog.intGezeigt)
        End Using
        Assert.StartsWith("Dokument: 01.01.11 Testdokument", strDokument)
    End Sub


    <Fact>
    Public Sub Speichern_KopieUndSeite_VerschluesseltAlsPDF()
        ' Die Produktgruppe erlaubt das Speichern des Dokuments und einzelner Seiten.
        LizenzGueltig()
        For Each aktRow As DataRow In modGlobals.dtProduktgruppen.Rows
            aktRow("PDFSpeichern") = True
            aktRow("PDFSeitenSpeichern") = True
        Next
        Dim frm As frmPDF = DokumentOeffnen()
        Dim strKopie As String = Path.Combine(strBasis, "Kopie.pdf")
        Dim strSeite As String = Path.Combine(strBasis, "Seite.pdf")

        Using objDialog As New clsDateiDialog(strKopie)
            Werkzeug(frm, "mnuAnzeigePDFSpeichern").PerformClick()
            Assert.Equal(1, objDialog.intGezeigt)
        End Using
        Steuerelement(Of Button)(frm, "butNavNext").PerformClick()
        Using objDialog As New clsDateiDialog(strSeite)
            Werkzeug(frm, "mnuAnzeigePDFSeitenSpeichern").PerformClick()
            Assert.Equal(1, objDialog.intGezeigt)
        End Using

        ' Beide verschlüsselt (Besitzer-Passwort); die Kopie hat alle drei Seiten, die Seite eine.
        Dim strInhaltKopie As String = Encoding.ASCII.GetString(File.ReadAllBytes(strKopie))
        Dim strInhaltSeite As String = Encoding.ASCII.GetString(File.ReadAllBytes(strSeite))
        Assert.StartsWith("%PDF-", strInhaltKopie)
        Assert.Contains("/Encrypt", strInhaltKopie)
        Assert.Contains("/Count 3", strInhaltKopie)
        Assert.Contains("/Encrypt", strInhaltSeite)
        Assert.Contains("/Count 1", strInhaltSeite)
    End Sub

    <Fact>
    Public Sub FensterAusReader_BleibtAlsFreiesFenster()
        LizenzGueltig()
        ' Eine Beilage zum Dokument: die Liste der Beilagen behält ihre drei Spalten.
        modGlobals.dtProduktVersionenArtikel.Rows.Add("PA-1", strIDDokument, "A-1", 1, "", "Beilage.pdf", "pdf")
        Dim frm As frmPDF = DokumentOeffnen()

        Werkzeug(frm, "mnuAnzeigeAusReader").PerformClick()
        Pumpen()

        Dim dgBeilagen As DataGridView = Steuerelement(Of DataGridView)(frm, "dgDokumenteZusatz")
        Assert.Equal({"Dateiname", "Ausgabedatum", "Außerkraftdatum"}, dgBeilagen.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))
        Assert.Null(frm.MdiParent)
        Assert.False(frm.IsDisposed)
        Assert.True(frm.Visible)
        Assert.Empty(frmEltern.MdiChildren)
        Assert.False(frmEltern.IsDisposed)
        Assert.Contains("Deckblatt", Seitentext(frm))
        ' Das freie Fenster bietet gleich "Fenster in Reader" an; es lässt sich verschieben und in
        ' der Größe ändern, zurück in den Reader holen und schließen.
        Assert.Equal({True, False}, {Werkzeug(frm, "mnuAnzeigeInReader").Available, Werkzeug(frm, "mnuAnzeigeAusReader").Available})
        frm.SetBounds(20, 20, 700, 500)
        Werkzeug(frm, "mnuAnzeigeInReader").PerformClick()
        Assert.Same(modGlobals.aktfrmHaupt, frm.MdiParent)
        Assert.Equal({False, True}, {Werkzeug(frm, "mnuAnzeigeInReader").Available, Werkzeug(frm, "mnuAnzeigeAusReader").Available})
        frm.Close()
        Assert.True(frm.IsDisposed)
    End Sub
#End Region

#Region "Wörterbuch"

    <Fact>
    Public Sub Woerterbuch_DokumentOeffnetImWoerterbuchViewerMitBegriffsliste()
        ' Einzelbezugs-Lizenz mit dem Wörterbuch, hinter der Prüfung.
        LizenzGueltig()
        modPDFForm.OpenPDF(strIDWoerterbuch & "|" & strWBDatei, "Wörterbuch", frmEltern, False, False, 0)
        Warten(Function() Not modGlobals.bolAktPDFGetOpen)

        Dim frm As frmPDFWB = frmEltern.MdiChildren.OfType(Of frmPDFWB).Single()
        Assert.Equal(strWBDatei, frm.strPDFName)
        Assert.Equal("", modGlobals.strAktPDFName)
        Assert.True(Steuerelement(Of Control)(frm, "panWBListe").Visible)
        Dim cmbBegriffe As ComboBox = Steuerelement(Of ComboBox)(frm, "cmbBegriffeSuchen")
        Assert.Equal(2, cmbBegriffe.Items.Count)
        ' Die Lesezeichen tragen die Begriffe.
        Dim tvLesezeichen As TreeView = Steuerelement(Of TreeView)(frm, "pdfBookmarksView")
        Assert.Equal({"Bodenmechanik (BM)", "Asphalt"}, tvLesezeichen.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())

        ' Begriff suchen: die Liste zeigt ihn.
        cmbBegriffe.Text = "Bodenmechanik"
        Steuerelement(Of Button)(frm, "butBegriffSuchen").PerformClick()
        Assert.Equal("Begriffe: 1", Steuerelement(Of Label)(frm, "lblDatensätze").Text)

        ' "Text markieren" schaltet den Viewer um, auch nach einer Eingabe ins Suchfeld.
        Dim pdfViewer As O2S.Components.PDFView4NET.PDFPageView = Steuerelement(Of Control)(frm, "pdfPageView")
        Steuerelement(Of CheckBox)(frm, "chkTextmarkieren").Checked = True
        Assert.Equal(O2S.Components.PDFView4NET.UserInteractiveWorkMode.TextSelect, pdfViewer.WorkMode)
        Steuerelement(Of TextBox)(frm, "txtSuchen").Text = "Asphalt"
        Steuerelement(Of CheckBox)(frm, "chkTextmarkieren").Checked = False
        Assert.Equal(O2S.Components.PDFView4NET.UserInteractiveWorkMode.None, pdfViewer.WorkMode)

        ' Aus dem Reader genommen bietet der Viewer gleich "Fenster in Reader" an.
        Werkzeug(frm, "mnuAnzeigeAusReader").PerformClick()
        Assert.Equal({True, False}, {Werkzeug(frm, "mnuAnzeigeInReader").Available, Werkzeug(frm, "mnuAnzeigeAusReader").Available})
    End Sub

    <Fact>
    Public Sub Woerterbuch_BegriffeImDokument_ErklaerungMitVerweis()
        LizenzGueltig()
        Dim frm As frmPDF = DokumentOeffnen()

        ' Registerkarte "Wörterbuch": die Begriffe, die im Dokument vorkommen, mit ihren Seiten.
        Dim tvBegriffe As TreeView = Steuerelement(Of TreeView)(frm, "tvWoerterbuch")
        Assert.Equal({"Asphalt", "Bodenmechanik (BM)"}, tvBegriffe.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("Seite 2", tvBegriffe.Nodes(1).Nodes(0).Text)

        ' Doppelklick auf den Begriff: die Erklärung mit dem Verweis auf "Asphalt"; ein Klick auf
        ' den Verweis zeigt dessen Erklärung.
        Dim strErklaerung As String = "", strNachVerweis As String = "", strVerweis As String = ""
        Using objDialog As New clsDialog(Of frmWoerterbuchReaderView)(
            Sub(frmWB)
                Dim txr As RichTextBoxLinks.RichTextBoxEx = frmWB.txrGesamt
                strErklaerung = txr.Text
                ' Der Verweis ist blau dargestellt.
                Dim intPos As Integer = Enumerable.Range(0, txr.TextLength).First(Function(i)
                                                                                      txr.Select(i, 1)
                                                                                      Return txr.SelectionColor.ToArgb() = Drawing.Color.Blue.ToArgb()
                                                                                  End Function)
                strVerweis = txr.SelectedText
                Dim ptVerweis As Drawing.Point = txr.GetPositionFromCharIndex(intPos)
                Dim miMausDown As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic)
                miMausDown.Invoke(txr, {New MouseEventArgs(MouseButtons.Left, 1, ptVerweis.X + 1, ptVerweis.Y + 2, 0)})
                strNachVerweis = txr.Text
                frmWB.Close()
            End Sub)
            Dim tvNode As Infragistics.Win.UltraWinTree.UltraTreeNode = CType(tvBegriffe.Nodes(1), Infragistics.Win.UltraWinTree.UltraTreeNode)
            CType(tvBegriffe, Infragistics.Win.UltraWinTree.UltraTree).ActiveNode = tvNode
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tvBegriffe, {EventArgs.Empty})
            Assert.Equal(1, objDialog.intGezeigt)
        End Using

        Assert.Contains("Lehre vom Boden", strErklaerung)
        Assert.Contains("siehe Asphalt", strErklaerung)
        Assert.Contains("Deckschicht", strNachVerweis)
        Assert.NotEqual("", strVerweis)
    End Sub

#End Region

#Region "Texteintrag"

    <Fact>
    Public Sub Texteintrag_OpenRTF_ZeigtDenText()
        Dim strText As String = ""
        Using objDialog As New clsDialog(Of frmRTF)(Sub(frm)
                                                        strText = frm.Text & "|" & frm.txrText.Text
                                                        frm.Close()
                                                    End Sub)
            modRTFForm.OpenRTF("AUS-1", frmEltern)
            Assert.Equal(1, objDialog.intGezeigt)
        End Using
        Assert.Equal("00 Vorbemerkung|Allgemeine Hinweise zur Anwendung.", strText.TrimEnd())
    End Sub

#End Region

#Region "Hilfen"

    ''' <summary>Produktgruppe, Lizenz (Schlüssel wird abgelehnt), Dokument, Index, Wörterbuch.</summary>
    Private Sub DatenAnlegen()
        Dim strDB As String = Path.Combine(strDaten, "RENBEDOR3.fgd")
        Dim bytPDF As Byte() = PDFErzeugen(arrSeiten, {"Bodenmechanik", "Asphalt"}, {1, 2})
        File.WriteAllBytes(Path.Combine(strDaten, strDatei), bytPDF)
        Dim bytWB As Byte() = PDFErzeugen({"Woerterbuch", "Bodenmechanik: Lehre vom Boden", "Asphalt: Deckschicht"}, {"Bodenmechanik", "Asphalt"}, {1, 2})
        File.WriteAllBytes(Path.Combine(strDaten, strWBDatei), bytWB)

        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, IDBaumArt, NurArtikelgruppen, Stichtag) VALUES ('PG-RVS', 1, 'RVS', 1, 0, 1)")
        Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, IDLizenzart, IDINTProduktgruppe) VALUES ('L-1', 4711, 'Muster', 'Wien', 'ABCD-EFGH-IJKL', 'R', 'F', '', 1, 1)")
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung) VALUES ('S-1', 'PG-RVS', '01.01.11', 4, 'Testdokument', 1)")
        Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite) VALUES (@p1, 'S-1', 'Testdokument', 1, '2020-01-01 00:00:00', @p2, @p2, 'pdf', @p3, 3, 1)", strIDDokument, strDatei, MD5Hex(bytPDF))
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstrukturAusnahmen (IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, BeschreibungRTF) VALUES ('AUS-1', 'S-0', 'PG-RVS', '00', 5, 'Vorbemerkung', @p1)", "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Allgemeine Hinweise zur Anwendung.\par}")
        ' Einzelbezug: das Wörterbuch.
        Ausfuehren(strDB, "INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTApplication) VALUES ('AL-1', 815, 'Muster', 'Wien', 'WXYZ', 'R', 'F', 1, 1)")
        Ausfuehren(strDB, "INSERT INTO staAppLizenzenArtikel (IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, IDArt, ZusatzWert) VALUES ('ALA-1', 'AL-1', 815, @p1, 1, 0)", strIDWoerterbuch)
        Ausfuehren(strDB, "INSERT INTO staAppArtikel (IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, IDWoerterbuchProduktion) VALUES (@p1, '', 1, 'Wörterbuch Straße', @p2, @p2, 'pdf', @p3, 3, 1, '2020-01-01 00:00:00', @p4)", strIDWoerterbuch, strWBDatei, MD5Hex(bytWB), strIDProduktion)

        Dim strIS As String = Path.Combine(strDaten, "FSVIS.fgd")
        For intSeite As Integer = 0 To arrSeiten.Length - 1
            Ausfuehren(strIS, "INSERT INTO staArtikelInhaltSeiten (IDArtikel, Seite, Inhalt) VALUES (@p1, @p2, @p3)", strIDDokument, intSeite + 1, arrSeiten(intSeite))
        Next

        Dim strWB As String = Path.Combine(strDaten, "FSVWB.fgd")
        Ausfuehren(strWB, "INSERT INTO staWoerterbuchProduktion (IDWoerterbuchProduktion, Bezeichnung) VALUES (@p1, 'Wörterbuch')", strIDProduktion)
        Ausfuehren(strWB, "INSERT INTO staWoerterbuchProduktionInhalt (IDWoerterbuchProduktionInhalt, IDBegriff, IDProduktVersion, Begriff, BegriffRTF, Kurz, KurzRTF, Definition, DefinitionRTF, Veraltet, BegriffBook, BegriffMitKurz, strInhaltNummer, PubArt, Sortierung, Seite, IDWoerterbuchProduktion) VALUES ('I-1', 'B-1', @p1, 'Bodenmechanik', @p2, 'BM', @p3, 'Lehre vom Boden, siehe Asphalt', @p4, 0, 'Bodenmechanik', 'Bodenmechanik (BM)', '01.01.11', 1, '1', 2, @p5)",
                    strIDDokument, Rtf("Bodenmechanik"), Rtf("BM"), Rtf("Lehre vom Boden, siehe Asphalt"), strIDProduktion)
        Ausfuehren(strWB, "INSERT INTO staWoerterbuchProduktionInhalt (IDWoerterbuchProduktionInhalt, IDBegriff, IDProduktVersion, Begriff, BegriffRTF, Kurz, KurzRTF, Definition, DefinitionRTF, Veraltet, BegriffBook, BegriffMitKurz, strInhaltNummer, PubArt, Sortierung, Seite, IDWoerterbuchProduktion) VALUES ('I-2', 'B-2', @p1, 'Asphalt', @p2, '', '', 'Deckschicht aus Bitumen', @p3, 0, 'Asphalt', 'Asphalt', '01.01.11', 1, '2', 3, @p4)",
                    strIDDokument, Rtf("Asphalt"), Rtf("Deckschicht aus Bitumen"), strIDProduktion)
        ' Verweis in der Erklärung von Bodenmechanik ("Lehre vom Boden, siehe Asphalt") auf Asphalt.
        Ausfuehren(strWB, "INSERT INTO staWoerterbuchProduktionLinks (IDWoerterbuchProduktionLinks, IDBegriffLinks, IDBegriff, IDBegriffZU, BStart, BEnde, IDWoerterbuchProduktion) VALUES ('LK-1', 'BL-1', 'B-1', 'B-2', 23, 30, @p1)", strIDProduktion)
    End Sub

    ''' <summary>
    ''' Lädt die Daten wie HauptDatenladen für einen lokalen Datenpfad: Verbindungen, MakeStart
    ''' (die Lizenzprüfung darin lehnt den Schlüssel ab) und die Inhaltsverzeichnisse zum heutigen
    ''' Stichtag; dann die Bäume Verlauf und Favoriten des Hauptfensters.
    ''' </summary>
    Private Sub DatenLaden()
        modGlobals.strSYSDBPfad = strDaten
        Dim strJet As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Locking Mode=0;Data Source='" & strDaten & "\"
        modGlobals.strConnectionRead = strJet & "RENBEDOR3.fgd';"
        modGlobals.strConnectionIndexRead = strJet & "FSVIG.fgd';"
        modGlobals.strConnectionSeitenIndexRead = strJet & "FSVIS.fgd';"
        modGlobals.strConnectionWBRead = strJet & "FSVWB.fgd';"

        modGlobals.dtLizenzen = New DataTable : modGlobals.dtProduktgruppen = New DataTable
        modGlobals.dtProduktionen = New DataTable : modGlobals.dtProduktgruppenstruktur = New DataTable
        modGlobals.dtProduktgruppenstrukturAusnahmen = New DataTable : modGlobals.dtProduktVersionen = New DataTable
        modGlobals.dtProduktVersionenArtikel = New DataTable : modGlobals.dtProduktgruppenArtikelgruppen = New DataTable
        modGlobals.dtProduktgruppenArtikelgruppenArtikel = New DataTable : modGlobals.dtAppLizenzen = New DataTable
        modGlobals.dtAppLizenzenArtikel = New DataTable : modGlobals.dtAppArtikel = New DataTable
        modGlobals.dtAppProdukt = New DataTable : modGlobals.dtAppProduktArtikel = New DataTable
        modGlobals.dtAppProduktVersionen = New DataTable : modGlobals.dtAppProduktVersionenArtikel = New DataTable
        modGlobals.dtPubInhaltsverzeichnis = New DataTable : modGlobals.dtPubAppInhaltsverzeichnis = New DataTable
        modGlobals.dtAktuellStrasse = New DataTable : modGlobals.dtAktuellSchiene = New DataTable
        modGlobals.dtNews = New DataTable : modGlobals.dtArtikelLink = New DataTable
        modGlobals.dsWoerterbuch = New DataSet : modGlobals.dsVerlauf = New DataSet : modGlobals.dsFavoriten = New DataSet

        Assert.Equal("", modDaten.MakeStart())
        modGlobals.datPUBStichtag = Now
        modDaten.MakeInhaltsverzeichnis(modGlobals.dtPubInhaltsverzeichnis, modGlobals.datPUBStichtag)
        frmLeser.TreeFillVerlauf()
        frmLeser.TreeFillFavoriten()
    End Sub

    ''' <summary>Was eine bestandene Prüfung der Abo- und der Einzelbezugs-Lizenz setzt: gültig, Drucken erlaubt.</summary>
    Private Sub LizenzGueltig()
        For Each aktRow As DataRow In modGlobals.dtAppLizenzen.Rows
            aktRow("Gueltig") = True
        Next
        For Each aktRow As DataRow In modGlobals.dtProduktgruppen.Rows
            aktRow("Gueltig") = True
            aktRow("Drucken") = True
            aktRow("PDFSpeichern") = False
            aktRow("PDFSeitenSpeichern") = False
            aktRow("PDFTextKopieren") = False
        Next
        modGlobals.bolSYSGueltigeAboLizenzVorhanden = True
        modGlobals.intSYSLizenzart = 1
    End Sub

    ''' <summary>Öffnet das Dokument wie der Doppelklick im Baum und wartet, bis es geladen ist.</summary>
    Private Function DokumentOeffnen(Optional ByVal strName As String = strDatei) As frmPDF
        Dim arrVorher As frmPDF() = frmEltern.MdiChildren.OfType(Of frmPDF).ToArray()
        modPDFForm.OpenPDF(strIDDokument & "|" & strName, strTitel, frmEltern, False, False, 0)
        Warten(Function() Not modGlobals.bolAktPDFGetOpen)
        Return frmEltern.MdiChildren.OfType(Of frmPDF).Except(arrVorher).Single()
    End Function

    Private Shared Sub Warten(ByVal fncFertig As Func(Of Boolean))
        Dim datEnde As DateTime = DateTime.Now.AddSeconds(30)
        Do
            Application.DoEvents()
            If fncFertig() Then Exit Do
            Threading.Thread.Sleep(20)
        Loop While DateTime.Now < datEnde
        For intNr As Integer = 1 To 5
            Application.DoEvents()
        Next
        Assert.True(fncFertig(), "Zeitüberschreitung")
    End Sub

    Private Shared Function Steuerelement(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True).Single(), T)
    End Function

    Private Shared Function Seitentext(ByVal frm As Form) As String
        Return Steuerelement(Of Control)(frm, "pdfPageView").Controls.OfType(Of RichTextBox).Single().Text
    End Function

    ''' <summary>Das Element des Menübands mit diesem Werkzeug-Schlüssel.</summary>
    Friend Shared Function Werkzeug(ByVal frm As Form, ByVal strKey As String) As ToolStripItem
        Dim lstElemente As New List(Of ToolStripItem)
        Dim fncSammeln As Action(Of ToolStripItemCollection) = Nothing
        fncSammeln = Sub(colItems)
                         For Each tsi As ToolStripItem In colItems
                             lstElemente.Add(tsi)
                             If TypeOf tsi Is ToolStripDropDownItem Then fncSammeln(DirectCast(tsi, ToolStripDropDownItem).DropDownItems)
                         Next
                     End Sub
        Dim stkControls As New Stack(Of Control)
        stkControls.Push(frm)
        Do While stkControls.Count > 0
            Dim ctl As Control = stkControls.Pop()
            If TypeOf ctl Is ToolStrip Then fncSammeln(DirectCast(ctl, ToolStrip).Items)
            For Each ctlKind As Control In ctl.Controls
                stkControls.Push(ctlKind)
            Next
        Loop
        Return lstElemente.Where(Function(tsi) TypeOf tsi.Tag Is Infragistics.Win.UltraWinToolbars.ToolBase AndAlso
                                               DirectCast(tsi.Tag, Infragistics.Win.UltraWinToolbars.ToolBase).Key = strKey).First()
    End Function

    Private Shared Sub KnotenKlicken(ByVal tv As TreeView, ByVal tnKnoten As TreeNode)
        Dim miKlick As MethodInfo = GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        miKlick.Invoke(tv, {New TreeNodeMouseClickEventArgs(tnKnoten, MouseButtons.Left, 1, 0, 0)})
    End Sub

    ''' <summary>Die DataKeys aller Knoten eines Baums (UltraTree).</summary>
    Friend Shared Function BaumSchluessel(ByVal tv As TreeView) As List(Of String)
        Dim lstSchluessel As New List(Of String)
        Dim stkKnoten As New Stack(Of TreeNode)(tv.Nodes.Cast(Of TreeNode))
        Do While stkKnoten.Count > 0
            Dim tn As TreeNode = stkKnoten.Pop()
            Dim objKnoten As Infragistics.Win.UltraWinTree.UltraTreeNode = TryCast(tn, Infragistics.Win.UltraWinTree.UltraTreeNode)
            If objKnoten IsNot Nothing AndAlso objKnoten.DataKey IsNot Nothing Then lstSchluessel.Add(CStr(objKnoten.DataKey))
            For Each tnKind As TreeNode In tn.Nodes
                stkKnoten.Push(tnKind)
            Next
        Loop
        Return lstSchluessel
    End Function

    Private Shared Function Rtf(ByVal strText As String) As String
        Return "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 " & strText & "}"
    End Function

    Private Shared Function MD5Hex(ByVal bytDaten As Byte()) As String
        Using objMD5 As MD5 = MD5.Create()
            Return String.Concat(objMD5.ComputeHash(bytDaten).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

    ''' <summary>
    ''' Verschlüsselt wie die .fgp-Dateien, die modEncryptDecryptNew entschlüsselt: Rijndael 128 Bit
    ''' ECB, ISO 10126, Schlüssel = SHA-256 des Passphrase-Textes aus dem Code, gekürzt.
    ''' </summary>
    Private Shared Function Verschluesseln(ByVal bytKlar As Byte()) As Byte()
        Dim bytSchluessel(15) As Byte
        Using objSha As SHA256 = SHA256.Create()
            Array.Copy(objSha.ComputeHash(Encoding.UTF8.GetBytes("<PASSPHRASE>")), bytSchluessel, 16)
        End Using
        Using objAes As New RijndaelManaged With {.Mode = CipherMode.ECB, .Padding = PaddingMode.ISO10126}
            Using objTransform As ICryptoTransform = objAes.CreateEncryptor(bytSchluessel, New Byte(15) {})
                Return objTransform.TransformFinalBlock(bytKlar, 0, bytKlar.Length)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Eine PDF mit Text je Seite (Helvetica) und Lesezeichen auf Seiten (0-basiert).
    ''' </summary>
    Friend Shared Function PDFErzeugen(ByVal arrTexte As String(), ByVal arrLesezeichen As String(), ByVal arrZiele As Integer()) As Byte()
        Dim intSeiten As Integer = arrTexte.Length
        Dim lstObjekte As New List(Of String)
        Dim fncNr As Func(Of Integer, Integer) = Function(i) i + 1
        Dim intSeite0 As Integer = 5            ' erste Seite: Objekt 5, ihr Inhalt 6, ...
        Dim intMarke0 As Integer = 5 + 2 * intSeiten
        Dim strKids As String = String.Join(" ", Enumerable.Range(0, intSeiten).Select(Function(i) (intSeite0 + 2 * i) & " 0 R"))

        lstObjekte.Add("<< /Type /Catalog /Pages 2 0 R /Outlines 3 0 R /PageMode /UseOutlines >>")
        lstObjekte.Add("<< /Type /Pages /Kids [" & strKids & "] /Count " & intSeiten & " >>")
        lstObjekte.Add("<< /Type /Outlines /First " & intMarke0 & " 0 R /Last " & (intMarke0 + arrLesezeichen.Length - 1) & " 0 R /Count " & arrLesezeichen.Length & " >>")
        lstObjekte.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>")
        For i As Integer = 0 To intSeiten - 1
            Dim sbInhalt As New StringBuilder("BT /F1 12 Tf 16 TL 72 770 Td")
            For Each strZeile As String In arrTexte(i).Split(CChar(vbLf))
                sbInhalt.Append(" (" & strZeile.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*")
            Next
            sbInhalt.Append(" ET")
            lstObjekte.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R >> >> /Contents " & (intSeite0 + 2 * i + 1) & " 0 R >>")
            lstObjekte.Add("<< /Length " & sbInhalt.Length & " >>" & vbLf & "stream" & vbLf & sbInhalt.ToString() & vbLf & "endstream")
        Next
        For j As Integer = 0 To arrLesezeichen.Length - 1
            Dim strMarke As String = "<< /Title (" & arrLesezeichen(j) & ") /Parent 3 0 R"
            If j > 0 Then strMarke &= " /Prev " & (intMarke0 + j - 1) & " 0 R"
            If j < arrLesezeichen.Length - 1 Then strMarke &= " /Next " & (intMarke0 + j + 1) & " 0 R"
            strMarke &= " /Dest [" & (intSeite0 + 2 * arrZiele(j)) & " 0 R /Fit] >>"
            lstObjekte.Add(strMarke)
        Next

        Dim sbPDF As New StringBuilder("%PDF-1.4" & vbLf)
        Dim lstOffsets As New List(Of Integer)
        For i As Integer = 0 To lstObjekte.Count - 1
            lstOffsets.Add(sbPDF.Length)
            sbPDF.Append((i + 1) & " 0 obj" & vbLf & lstObjekte(i) & vbLf & "endobj" & vbLf)
        Next
        Dim intXref As Integer = sbPDF.Length
        sbPDF.Append("xref" & vbLf & "0 " & (lstObjekte.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each intOffset As Integer In lstOffsets
            sbPDF.Append(intOffset.ToString("D10") & " 00000 n " & vbLf)
        Next
        sbPDF.Append("trailer" & vbLf & "<< /Size " & (lstObjekte.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & intXref & vbLf & "%%EOF" & vbLf)
        Return Encoding.ASCII.GetBytes(sbPDF.ToString())
    End Function

    ''' <summary>Füllt den Speichern-Dialog (Mono: DialogForm) mit dem Dateinamen und bestätigt.</summary>
    Private Class clsDateiDialog
        Implements IDisposable

        Public intGezeigt As Integer = 0
        Private ReadOnly strDatei As String
        Private ReadOnly timPruefen As New Timer With {.Interval = 100}

        Public Sub New(ByVal strDatei As String)
            Me.strDatei = strDatei
            AddHandler timPruefen.Tick, AddressOf Pruefen
            timPruefen.Start()
        End Sub

        Private Sub Pruefen(ByVal sender As Object, ByVal e As EventArgs)
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                If frm.GetType().Name = "DialogForm" AndAlso frm.Visible Then
                    timPruefen.Stop()
                    intGezeigt += 1
                    Dim lstControls As New List(Of Control)
                    Dim stk As New Stack(Of Control)({frm})
                    Do While stk.Count > 0
                        Dim ctl As Control = stk.Pop()
                        lstControls.Add(ctl)
                        For Each ctlKind As Control In ctl.Controls
                            stk.Push(ctlKind)
                        Next
                    Loop
                    Dim cmbName As ComboBox = lstControls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                    cmbName.Text = strDatei
                    Dim butSpeichern As Button = lstControls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Speichern")
                    butSpeichern.PerformClick()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timPruefen.Stop()
            timPruefen.Dispose()
        End Sub
    End Class

    ''' <summary>Bedient einen modalen Dialog des Typs T, sobald er sichtbar ist.</summary>
    Private Class clsDialog(Of T As Form)
        Implements IDisposable

        Public intGezeigt As Integer = 0
        Private ReadOnly subBedienen As Action(Of T)
        Private ReadOnly timPruefen As New Timer With {.Interval = 50}
        Private ReadOnly lstBedient As New List(Of Form)

        Public Sub New(ByVal subBedienen As Action(Of T))
            Me.subBedienen = subBedienen
            AddHandler timPruefen.Tick, AddressOf Pruefen
            timPruefen.Start()
        End Sub

        Private Sub Pruefen(ByVal sender As Object, ByVal e As EventArgs)
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                If TypeOf frm Is T AndAlso frm.Visible AndAlso Not lstBedient.Contains(frm) Then
                    lstBedient.Add(frm)
                    intGezeigt += 1
                    subBedienen(DirectCast(frm, T))
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timPruefen.Stop()
            timPruefen.Dispose()
        End Sub
    End Class

#End Region

End Class
