Imports System.Windows.Forms
Imports QuabeNor

''' <summary>
''' Start und Datenbanken: der Reader startet auf einem Datenordner, liest alle
''' Tabellen und füllt seine Bäume daraus; beim Schließen speichert er die Fensterlage.
''' Settings.xml im gemeinsamen Ordner wird vorher gesichert und danach wiederhergestellt.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly strDaten As String = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
    Private ReadOnly strSettings As String = Path.Combine(New SettingsManager().GetSpecialFolder("CommonApplicationData"), "QuabeNor", "Settings.xml")
    Private ReadOnly bytSettingsAlt() As Byte

    Public Sub New()
        If File.Exists(strSettings) Then bytSettingsAlt = File.ReadAllBytes(strSettings) : File.Delete(strSettings)
        Dim strDB As String = Path.Combine(strDaten, "RENBEDOR3.fgd")
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Sortierung, nAktiv) VALUES (@p1, @p2, @p3, @p4, @p5)", "PG-RVS", 1, "RVS Straßenwesen", 1, True)
        Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTProduktgruppe) VALUES (@p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)", "L1", 1, "Muster", "Wien", "ABCDE-FGHIJ", "REG", "FREI", 1, 1)
        Ausfuehren(strDB, "INSERT INTO pubRENBEDORAktuellStrasse (IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, nAktiv) VALUES (@p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)", "AK1", 1, "Heft 1/2026", "\AK1.pdf", "AK1.pdf", "pdf", New Date(2026, 1, 1), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If bytSettingsAlt Is Nothing Then File.Delete(strSettings) Else File.WriteAllBytes(strSettings, bytSettingsAlt)
        ReaderZuruecksetzen()
        OrdnerLoeschen(strDaten)
    End Sub

    ''' <summary>Trägt den Datenordner ein und startet den Reader darauf, wie beim Programmstart.</summary>
    Private Function ReaderStarten() As frmHaupt
        Dim strFehler As String = ""
        Assert.True(modGetSetRegistry.RegDatenschreiben(strDaten, strDaten, "", "", "", strFehler), strFehler)
        Dim frm As New frmHaupt
        frm.Show()
        Pumpen(Function() modGlobals.bolSYSStartReady)
        Return frm
    End Function

    <Fact>
    Public Sub Start_AufDatenordner_FuelltBaeumeUndSpeichertFensterlage()
        Using objMeldungen As New clsMeldungen(DialogResult.No)
            Dim frm As frmHaupt = ReaderStarten()
            Assert.True(modGlobals.bolSYSStartReady)
            ' MakeStart hat alle Tabellen der frischen Datenbank gelesen (eine fehlgeschlagene
            ' Abfrage käme als Meldung); die Meldungen sind die Ablehnung der Abo-Lizenz.
            Assert.All(objMeldungen.lstTexte, Sub(strText) Assert.Contains("Abo-Lizenz", strText))
            Assert.Contains("Die aktuelle Abo-Lizenz ist ungültig!", objMeldungen.lstTexte)
            Assert.Equal("RVS Straßenwesen", modGlobals.dtProduktgruppen.Rows(0)("Bezeichnung"))
            ' Ohne gültige Lizenz (jeder Schlüssel wird abgewiesen) bleiben RVS/RVE verborgen,
            ' RENBEDOR-aktuell zeigt seine Hefte.
            Dim tvAktuellStrasse As Infragistics.Win.UltraWinTree.UltraTree = frm.Controls.Find("tvAktuellStrasse", True).Single()
            Assert.Contains(tvAktuellStrasse.Nodes.Cast(Of Infragistics.Win.UltraWinTree.UltraTreeNode), Function(n) n.Text = "Heft 1/2026")
            frm.Close()
            Pumpen()
        End Using
        Assert.NotEqual("", New SettingsManager().Load(strSettings).ALLGEMEIN.Start)
    End Sub

    <Fact>
    Public Sub Update_DatenNeuGeladen_ZeigtDenBaumDerGruppe()
        Dim strDB As String = Path.Combine(strDaten, "RENBEDOR3.fgd")
        Ausfuehren(strDB, "UPDATE vgProduktgruppe SET IDBaumArt = 1, NurArtikelgruppen = 0, Stichtag = 0, nAktiv = 0")
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung, nAnzeigen, nAktiv) VALUES ('E1', 'PG-RVS', '03', 1, 'Brücken', 1, 0, 0), ('E2', 'PG-RVS', '03.01', 2, 'Planung', 1, 0, 0), ('S1', 'PG-RVS', '03.01.11', 4, 'Brückenbau', 1, 0, 0)")
        Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, nAktiv) VALUES ('V1', 'S1', 'Brückenbau', 1, '2024-01-01 00:00:00', '\V1.pdf', 'V1.pdf', 'pdf', 0)")
        Using objMeldungen As New clsMeldungen(DialogResult.No)
            Dim frm As frmHaupt = ReaderStarten()
            ' Nach einem Update löscht und lädt der Reader seine Daten neu (frmHaupt.Menuefunktionen.vb).
            ' Tunnelbau tritt erst in Jahren außer Kraft und gilt noch.
            Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, IDArt, Titel, Sortierung, nAnzeigen, nAktiv, Ausserkraftdatum) VALUES ('S2', 'PG-RVS', '03.01.12', 4, 'Tunnelbau', 2, 0, 0, '2099-12-31 00:00:00')")
            Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, nAktiv) VALUES ('V2', 'S2', 'Tunnelbau', 1, '2024-01-01 00:00:00', '\V2.pdf', 'V2.pdf', 'pdf', 0)")
            frm.Datenloeschen()
            frm.HauptDatenladen(False)
            Pumpen()

            Dim tabMenu As Infragistics.Win.UltraWinTabControl.UltraTabControl = frm.Controls.Find("tabMenu", True).Single()
            Dim tvRVS As Infragistics.Win.UltraWinTree.UltraTree = frm.Controls.Find("tvRVS", True).Single()
            Assert.Equal("RVS", tabMenu.SelectedTab.Key)
            Assert.True(tvRVS.Visible)
            Assert.Contains("V2|V2.pdf", DokumentTests.BaumSchluessel(tvRVS))
            ' Nur die Seite des gewählten Reiters ist zu sehen, auch nach einem Klick auf einen anderen.
            Assert.Equal({tabMenu.Tabs("RVS").TabPage}, tabMenu.TabPages.Cast(Of TabPage).Where(Function(p) p.Visible))
            For intIndex As Integer = tabMenu.TabPages.Count - 1 To 0 Step -1
                tabMenu.SelectedIndex = intIndex
                Pumpen()
                Assert.Equal({tabMenu.TabPages(intIndex)}, tabMenu.TabPages.Cast(Of TabPage).Where(Function(p) p.Visible))
            Next
            frm.Close()
            Pumpen()
        End Using
    End Sub

End Class
