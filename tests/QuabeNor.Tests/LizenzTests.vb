Imports System.Reflection
Imports System.Windows.Forms
Imports QuabeNor

''' <summary>
''' Lizenzen und Datenpfade (frmDBEingabe und die Dialoge dahinter). Die Formulare laufen
''' wie beim Benutzer: Felder füllen, Knöpfe drücken; Meldungen (MsgBox) fängt und beantwortet
''' clsMeldungen. Die Pfade und Proxy-Daten stehen in Settings.xml im gemeinsamen Ordner
''' (CommonApplicationData\QuabeNor); jeder Test sichert die Datei vorher und stellt sie danach
''' wieder her. Braucht eine Anzeige (xvfb-run) und MONO_IOMAP=all.
''' </summary>
Public Class LizenzTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temporary root, named with a fresh GUID in "N" format (32 hex digits,
    ''' no dashes), so folders from one test never collide with another; Dispose removes the whole
    ''' tree.
    ''' </summary>
    Private ReadOnly strBasis As String = Path.Combine(Path.GetTempPath(), "LizenzTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly strSettings As String
    ''' <summary>
    ''' Holds the Settings.xml that existed before the test. Nothing means there was no file, and
    ''' Dispose then deletes whatever the test wrote instead of restoring it.
    ''' </summary>
    Private ReadOnly bytSettingsAlt() As Byte

    ''' <summary>
    ''' Runs before every test, because xUnit builds a new instance of the class for each test
    ''' method. Every test therefore starts with no stored paths and no proxy data.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(strBasis)
        ' The path comes from the application's own SettingsManager, so the test checks the same
        ' file that the dialogs and modGetSetRegistry read and write.
        strSettings = Path.Combine(New SettingsManager().GetSpecialFolder("CommonApplicationData"), "QuabeNor", "Settings.xml")
        If File.Exists(strSettings) Then
            bytSettingsAlt = File.ReadAllBytes(strSettings)
            ' Removing the file lets tests assert File.Exists(strSettings) = False and be sure
            ' that any file present was written by the dialog under test.
            File.Delete(strSettings)
        End If
        ' modGlobals is module-level state that survives from one test instance to the next in the
        ' same process. Clearing the data path and machine ID stops a value set by an earlier test
        ' from changing how the next dialog opens.
        modGlobals.strSYSDBPfad = ""
        modGlobals.strSYSMachineID = ""
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, including failed ones. Settings.xml is put back before
    ''' the temporary tree is removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If bytSettingsAlt Is Nothing Then
            If File.Exists(strSettings) Then File.Delete(strSettings)
        Else
            File.WriteAllBytes(strSettings, bytSettingsAlt)
        End If
        OrdnerLoeschen(strBasis)
    End Sub

#Region "Datenpfad"

    <Fact>
    Public Sub Erststart_LeererOrdner_LegtDatenbankenAnUndSpeichertPfad()
        ' Neither "Neu" nor "Daten" exists yet. The test expects the dialog to create the whole
        ' chain and put the databases into it.
        Dim strDaten As String = Path.Combine(strBasis, "Neu", "Daten")
        ' clsGeaendert is the channel the dialogs report through. The tests read IDHaupt
        ' afterwards: "Close" after cancelling, the data path after saving, "" when nothing
        ' happened.
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        ' bolStart True is first-start mode. It opens with an empty path, the activation hint
        ' visible and saving disabled.
        Dim frm As frmDBEingabe = DialogOeffnen(True, aktGeaendert)

        Assert.Equal("", frm.txtPfad.Text)
        Assert.True(frm.lblLizenzAktivierung.Visible)
        Assert.False(frm.butSchreiben.Enabled)

        ' Typing the path must enable butSchreiben by itself. PerformClick does nothing on a
        ' disabled button, so a save that silently did nothing would fail the asserts below.
        frm.txtPfad.Text = strDaten
        ' While clsMeldungen is in scope it captures message boxes into lstTexte. An empty list
        ' proves the save path showed no message at all.
        Using objMeldungen As New clsMeldungen
            frm.butSchreiben.PerformClick()
            Assert.Empty(objMeldungen.lstTexte)
        End Using

        ' A successful save closes and disposes the form, so IsDisposed is the sign that the
        ' dialog finished.
        Assert.True(frm.IsDisposed)
        Assert.Equal(strDaten, aktGeaendert.IDHaupt)
        Assert.Equal("", aktGeaendert.IDNeben)
        ' The four database files must all be created, each with the .fgd extension. The name is
        ' passed as the assert message so a failure shows which file is missing.
        For Each strName As String In {"RENBEDOR3", "FSVIG", "FSVIS", "FSVWB"}
            Assert.True(File.Exists(Path.Combine(strDaten, strName & ".fgd")), strName)
        Next
        ' A freshly created main database must contain no license rows.
        Assert.Equal(0, Lesen(Path.Combine(strDaten, "RENBEDOR3.fgd"), "SELECT IDLizenzen FROM staLizenzen").Rows.Count)

        ' Wie InitializeData danach: der neue Pfad ist der aktuelle und ein lokaler Pfad.
        Assert.Equal(strDaten, modGetSetRegistry.RegDatenlesenLetzte())
        ' The new path is stored twice: as the last-used path and as the local database path. The
        ' next open uses both.
        Assert.Equal(strDaten, modGetSetRegistry.RegDatenlesen().strLocalDB)
        ' These steps repeat what the application does at startup: read the last path into the
        ' global, then classify it. CheckDatenpfad must see it as a client (local) path.
        modGlobals.strSYSDBPfad = modGetSetRegistry.RegDatenlesenLetzte()
        Assert.True(modGetCheckDatenpfad.CheckDatenpfad().bolClientPfad)

        ' Beim nächsten Öffnen steht der Pfad im Dialog.
        Dim frm2 As frmDBEingabe = DialogOeffnen(False, New clsGeaendert("", "", "", ""))
        ' A second open in normal mode (bolStart False) reads Settings.xml and shows the stored
        ' path with the "lokal" data location selected.
        Assert.Equal(strDaten, frm2.txtPfad.Text)
        Assert.Equal("lokal", frm2.optDatenort.Value)
        frm2.Close()
    End Sub

    <Fact>
    Public Sub Erststart_Beenden_OhnePfad_GibtCloseUndSchreibtNichts()
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        Dim frm As frmDBEingabe = DialogOeffnen(True, aktGeaendert)

        Using objMeldungen As New clsMeldungen
            frm.butBeenden.PerformClick()
            Assert.Empty(objMeldungen.lstTexte)
        End Using

        ' Cancelling a first start reports "Close" to the caller and must not create Settings.xml.
        Assert.Equal("Close", aktGeaendert.IDHaupt)
        Assert.False(File.Exists(strSettings))
    End Sub

    <Fact>
    Public Sub Speichern_OhnePfad_MeldetUndBleibtOffen()
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        Dim frm As frmDBEingabe = DialogOeffnen(True, aktGeaendert)

        ' Lizenzmodell hin und zurück: eine Änderung, Speichern wird möglich.
        frm.optDatenort.Value = "server"
        Assert.False(frm.panEinzelplatz.Visible)
        frm.optDatenort.Value = "lokal"
        Assert.True(frm.panEinzelplatz.Visible)
        Assert.True(frm.butSchreiben.Enabled)

        Using objMeldungen As New clsMeldungen
            frm.butSchreiben.PerformClick()
            ' An empty local path is refused with exactly one message, and the form stays open
            ' with IDHaupt untouched.
            Assert.Equal({"Bitte wählen Sie einen Datenpfad aus!"}, objMeldungen.lstTexte)
        End Using
        Assert.False(frm.IsDisposed)
        Assert.Equal("", aktGeaendert.IDHaupt)

        ' Beenden mit ungespeicherter Änderung fragt; "Nein" schließt ohne zu speichern.
        Using objMeldungen As New clsMeldungen(DialogResult.No)
            frm.butBeenden.PerformClick()
            Assert.Single(objMeldungen.lstTexte)
            Assert.Contains("wollen Sie diese speichern?", objMeldungen.lstTexte(0))
        End Using
        Assert.Equal("Close", aktGeaendert.IDHaupt)
        Assert.False(File.Exists(strSettings))
    End Sub

    <Fact>
    Public Sub Serverlizenz_MitOfflineKopie_SpeichertUndLiestPfade()
        ' The server folder already holds a RENBEDOR3 database. Saving to a server path needs
        ' existing data there, as the next test shows.
        Dim strServer As String = NeuerDatenordner("RENBEDOR3")
        ' The offline folder is not created here. The dialog must create it and place empty
        ' databases in it.
        Dim strOffline As String = Path.Combine(strBasis, "Offline")
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        Dim frm As frmDBEingabe = DialogOeffnen(False, aktGeaendert)

        Try
            ' The value "offline" shows the server panel with the offline checkbox ticked and the
            ' offline path field visible.
            frm.optDatenort.Value = "offline"
            Assert.True(frm.panServer.Visible)
            Assert.True(frm.chkOffline.Checked)
            Assert.True(frm.txtPfadOffline.Visible)
            frm.txtPfadServer.Text = strServer
            frm.txtPfadOffline.Text = strOffline
            Using objMeldungen As New clsMeldungen
                frm.butSchreiben.PerformClick()
                Assert.Empty(objMeldungen.lstTexte)
            End Using

            ' The caller receives the server path, not the offline copy. The stored settings keep
            ' all three roles apart: last, server and offline.
            Assert.Equal(strServer, aktGeaendert.IDHaupt)
            Dim objPfade As modGetSetRegistry.DBPfadeDetail = modGetSetRegistry.RegDatenlesen()
            Assert.Equal(strServer, objPfade.strLastDB)
            Assert.Equal(strServer, objPfade.strServerDB)
            Assert.Equal(strOffline, objPfade.strOfflineDB)
            ' Die Offline-Kopie bekommt die leeren Datenbanken für das Server-Update.
            Assert.True(File.Exists(Path.Combine(strOffline, "RENBEDOR3.fgd")))

            ' When the server path is active, CheckDatenpfad reports a server path and hands back
            ' the stored offline path.
            modGlobals.strSYSDBPfad = strServer
            Dim objAktiv As modGetCheckDatenpfad.DatenpfadAktiv = modGetCheckDatenpfad.CheckDatenpfad()
            Assert.True(objAktiv.bolServerPfad)
            Assert.Equal(strOffline, objAktiv.strOfflinePfad)

            Dim frm2 As frmDBEingabe = DialogOeffnen(False, New clsGeaendert("", "", "", ""))
            ' Reopening restores the "offline" choice from the stored paths, with both fields
            ' filled in.
            Assert.Equal("offline", frm2.optDatenort.Value)
            Assert.Equal(strServer, frm2.txtPfadServer.Text)
            Assert.Equal(strOffline, frm2.txtPfadOffline.Text)
            frm2.Close()
        Finally
            ' The server folder is removed even when an assert fails. The offline folder sits
            ' under strBasis and goes with Dispose.
            OrdnerLoeschen(strServer)
        End Try
    End Sub

    <Fact>
    Public Sub Serverlizenz_PfadOhneDaten_MeldetUndSpeichertNicht()
        ' The folder exists but is empty. This reaches the second check, "no data found", rather
        ' than the missing-path check.
        Dim strServer As String = Path.Combine(strBasis, "LeererServer")
        Directory.CreateDirectory(strServer)
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        Dim frm As frmDBEingabe = DialogOeffnen(False, aktGeaendert)

        frm.optDatenort.Value = "server"
        Using objMeldungen As New clsMeldungen
            frm.butSchreiben.PerformClick()
            ' The first click happens before any server path is entered and must fail on the empty
            ' field.
            Assert.Equal({"Bitte wählen Sie den Server-Datenpfad aus!"}, objMeldungen.lstTexte)
        End Using

        frm.txtPfadServer.Text = strServer
        Using objMeldungen As New clsMeldungen
            frm.butSchreiben.PerformClick()
            Assert.Single(objMeldungen.lstTexte)
            Assert.Contains("wurden keine Daten gefunden!", objMeldungen.lstTexte(0))
        End Using
        ' Both refusals leave the caller's result empty and write no Settings.xml. The form stays
        ' open and is closed by hand.
        Assert.Equal("", aktGeaendert.IDHaupt)
        Assert.False(File.Exists(strSettings))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ServerEingabe_NeuerPfad_KommtInDieListe()
        Dim strServer As String = Path.Combine(strBasis, "Server")
        Dim strOffline As String = Path.Combine(strBasis, "ServerOffline")
        Directory.CreateDirectory(strServer)
        Directory.CreateDirectory(strOffline)
        ' Builds a minimal staServer table in memory with the columns frmDBServerEingabe reads. It
        ' replaces the list the dialog would normally be given.
        Dim dsDatenbanken As New DataSet
        Dim dtServer As DataTable = dsDatenbanken.Tables.Add("staServer")
        For Each strSpalte As String In {"IDDatenbank", "IDArt"}
            dtServer.Columns.Add(strSpalte, GetType(Long))
        Next
        For Each strSpalte As String In {"Lizenzart", "Pfad", "Offline", "Last"}
            dtServer.Columns.Add(strSpalte, GetType(String))
        Next
        ' A single existing entry has IDDatenbank 4. The test expects the new entry to get 5, one
        ' above it, reported as the string "5".
        dtServer.Rows.Add(4L, 2L, "Server", "X", "", "X")
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        ' frmDBServerEingabe works on the passed DataSet itself. The new row is checked below in
        ' dtServer, not read back from any file.
        Dim frm As New frmDBServerEingabe With {.intArt = 1, .dsDatenbanken = dsDatenbanken, .aktGeaendert = aktGeaendert}
        frm.Show()
        ' Every form in this class gets a Pumpen call after Show, so its event processing runs
        ' before the test interacts with it.
        Pumpen()

        Using objMeldungen As New clsMeldungen
            ' The button is enabled by hand because PerformClick on a disabled button does
            ' nothing. That lets the empty-path check be reached.
            frm.butSchreiben.Enabled = True
            frm.butSchreiben.PerformClick()
            Assert.Equal({"Bitte suchen Sie einen Datenpfad aus!"}, objMeldungen.lstTexte)
        End Using

        frm.txtPfad.Text = strServer
        frm.chkOffline.Checked = True
        frm.txtPfadOffline.Text = strOffline
        Using objMeldungen As New clsMeldungen
            frm.butSchreiben.PerformClick()
            Assert.Empty(objMeldungen.lstTexte)
        End Using

        ' After saving, the form closes and reports the chosen folder as BezeichnungHaupt and the
        ' new ID as IDHaupt. The added row carries the path, the offline path and the license type
        ' "Server".
        Assert.True(frm.IsDisposed)
        Assert.Equal(strServer, aktGeaendert.BezeichnungHaupt)
        Assert.Equal("5", aktGeaendert.IDHaupt)
        Dim dRow As DataRow = dtServer.Select("IDDatenbank = 5")(0)
        Assert.Equal(strServer, dRow("Pfad"))
        Assert.Equal(strOffline, dRow("Offline"))
        Assert.Equal("Server", dRow("Lizenzart"))
    End Sub

    <Fact>
    Public Sub FileCopy_KopiertAlleDateienInDenNeuenOrdner()
        ' The source folder has a subfolder, so the copy must be recursive. Both the top-level
        ' file and the nested PDF must arrive with unchanged content.
        Dim strQuelle As String = Path.Combine(strBasis, "CD", "Daten")
        Dim strZiel As String = Path.Combine(strBasis, "Ziel")
        Directory.CreateDirectory(Path.Combine(strQuelle, "Dokumente"))
        Directory.CreateDirectory(strZiel)
        File.WriteAllText(Path.Combine(strQuelle, "RENBEDOR.fgd"), "Datenbank")
        File.WriteAllText(Path.Combine(strQuelle, "Dokumente", "A1.pdf"), "%PDF A1")

        Dim frm As New frmFileCopy With {.strPfad = strZiel, .strQuellPfad = strQuelle}
        ' ShowDialog returns only after the form closes, so the target is checked after the copy
        ' has run.
        frm.ShowDialog()

        Assert.Equal("Datenbank", File.ReadAllText(Path.Combine(strZiel, "RENBEDOR.fgd")))
        Assert.Equal("%PDF A1", File.ReadAllText(Path.Combine(strZiel, "Dokumente", "A1.pdf")))
    End Sub

#End Region

#Region "Lizenzen"

    <Fact>
    Public Sub Lizenzeingabe_LeerePflichtfelder_MeldetDieFelder()
        Dim frm As frmDBEingabe = DialogOeffnen(False, New clsGeaendert("", "", "", ""))

        Using objMeldungen As New clsMeldungen
            ' Three clicks produce three messages in order. With every field empty, name, place
            ' and key are all required. After name and key are filled, only Ort is missing. Manual
            ' activation also needs Aktivierung and Freischaltung.
            frm.butAutomatischeAktivierung.PerformClick()
            frm.txtName.Text = "Muster GmbH"
            frm.txtLizenzkey.Text = "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"
            frm.butAutomatischeAktivierung.PerformClick()
            frm.butManuelleAktivierung.PerformClick()
            Assert.Equal({"Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & "Kundenname" & vbCrLf & "Ort" & vbCrLf & "Lizenzkey" & vbCrLf,
                          "Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & "Ort" & vbCrLf,
                          "Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & "Ort" & vbCrLf & "Aktivierung" & vbCrLf & "Freischaltung" & vbCrLf}, objMeldungen.lstTexte)
        End Using
        frm.Close()
    End Sub

    <Fact>
    Public Sub Lizenzeingabe_WirdAbgewiesen_KeineLizenzGespeichert()
        ' All four databases exist, and the path is stored, so the dialog opens on this folder.
        Dim strDaten As String = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
        Try
            PfadEintragen(strDaten)
            Dim aktGeaendert As New clsGeaendert("", "", "", "")
            Dim frm As frmDBEingabe = DialogOeffnen(False, aktGeaendert)
            Assert.Equal(strDaten, frm.txtPfad.Text)

            frm.txtName.Text = "Muster GmbH"
            frm.txtOrt.Text = "Wien"
            frm.txtLizenzkey.Text = "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"
            frm.txtFreischaltung.Text = "12345-67890"
            Using objMeldungen As New clsMeldungen
                ' The three buttons fail at three different points: the key check, building the
                ' key, and the clipboard, which needs an activation first. None of them fills
                ' txtRegistrierung.
                frm.butAutomatischeAktivierung.PerformClick()
                frm.butAktivierung.PerformClick()
                frm.butClipboardLizenz.PerformClick()
                Assert.Equal({"Ungültiger Lizenzschlüssel!" & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!",
                              modLizenz.strKeyNichtErstellbar,
                              "Bitte erstellen Sie zuerst die Aktivierung!"}, objMeldungen.lstTexte)
            End Using
            Assert.Equal("", frm.txtRegistrierung.Text)

            ' Einzelbezug: kein Aktivierungsschlüssel, also keine Aktivierung.
            frm.tabLizenz.SelectedTab = frm.tabLizenz.Tabs("Einzelbezug")
            ' The pump after changing tabs lets the tab-change handling run before the Einzelbezug
            ' fields are filled.
            Pumpen()
            frm.txtAppName.Text = "Muster GmbH"
            frm.txtAppOrt.Text = "Wien"
            frm.txtAppLizenzkey.Text = "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY"
            Using objMeldungen As New clsMeldungen
                frm.butAppAutomatischeAktivierung.PerformClick()
                Assert.Single(objMeldungen.lstTexte)
                ' StartsWith is used because this message may carry extra text after
                ' strKeyNichtErstellbar.
                Assert.StartsWith(modLizenz.strKeyNichtErstellbar, objMeldungen.lstTexte(0))
            End Using
            Assert.Equal("", frm.txtAppRegistrierung.Text)

            frm.Close()
            ' After rejected input, closing reports nothing and neither license table gains a row.
            Assert.Equal("", aktGeaendert.IDHaupt)
            Dim strDB As String = Path.Combine(strDaten, "RENBEDOR3.fgd")
            Assert.Equal(0, Lesen(strDB, "SELECT IDLizenzen FROM staLizenzen").Rows.Count)
            Assert.Equal(0, Lesen(strDB, "SELECT IDAppLizenzen FROM staAppLizenzen").Rows.Count)
        Finally
            OrdnerLoeschen(strDaten)
        End Try
    End Sub

    <Fact>
    Public Sub GespeicherteLizenzen_MaskiertBlaetternUndLoeschen()
        ' Hinter der Prüfung: zwei Lizenzen stehen so in der Datenbank, wie eine bestandene
        ' Aktivierung sie schreibt.
        Dim strDaten As String = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
        Dim strDB As String = Path.Combine(strDaten, "RENBEDOR3.fgd")
        Try
            ' Product group 1 has to exist so that the licenses' IDINTProduktgruppe 1 shows up as
            ' its name in txtProduktgruppe.
            Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung) VALUES ('PG1', 1, 'RVS Straßenwesen')")
            ' The trailing values supply @p1 and @p2. The rows copy what a passed activation
            ' stores, so the dialog treats them as activated licenses.
            Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTProduktgruppe) VALUES (@p1, 7, 'Muster GmbH', 'Wien', @p2, 'R', 'F', '2020-01-01 00:00:00', 1, 1)",
                       "L1", "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY")
            Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTProduktgruppe) VALUES (@p1, 8, 'Beispiel AG', 'Graz', @p2, 'R', 'F', '2021-01-01 00:00:00', 1, 1)",
                       "L2", "12345-67890-ABCDE-FGHIJ-KLMNO")
            PfadEintragen(strDaten)
            Dim aktGeaendert As New clsGeaendert("", "", "", "")
            Dim frm As frmDBEingabe = DialogOeffnen(False, aktGeaendert)

            Assert.False(frm.lblLizenzAktivierung.Visible)
            ' A stored key is shown masked. For "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY" the first and last
            ' group stay and the middle three become "*****". The fields are read-only and
            ' activation is disabled.
            Assert.Equal("Lizenz 1 von 2", frm.txtLizenzanzahl.Text)
            Assert.Equal("Muster GmbH", frm.txtName.Text)
            Assert.Equal("ABCDE-*****-*****-*****-UVWXY", frm.txtLizenzkey.Text)
            Assert.Equal("RVS Straßenwesen", frm.txtProduktgruppe.Text)
            Assert.True(frm.txtLizenzkey.ReadOnly)
            Assert.False(frm.butAutomatischeAktivierung.Enabled)

            frm.butNavNext.PerformClick()
            Assert.Equal("Lizenz 2 von 2", frm.txtLizenzanzahl.Text)
            Assert.Equal("Beispiel AG", frm.txtName.Text)

            Using objMeldungen As New clsMeldungen(DialogResult.Yes)
                ' "Yes" to the delete question removes only the license on display, here the
                ' second one (L2). The counter drops to "1 von 1" and L1 remains in the database.
                frm.butLizenzLeeren.PerformClick()
                Assert.Equal({"Wollen Sie die ausgewählte und aktivierte Lizenz löschen?"}, objMeldungen.lstTexte)
            End Using
            Assert.Equal("Lizenz 1 von 1", frm.txtLizenzanzahl.Text)
            Dim dtRest As DataTable = Lesen(strDB, "SELECT IDLizenzen FROM staLizenzen")
            Assert.Equal(1, dtRest.Rows.Count)
            Assert.Equal("L1", dtRest.Rows(0)("IDLizenzen"))

            ' "New" clears the fields and makes them editable. "Previous" returns to the stored
            ' license.
            frm.butNavNew.PerformClick()
            Assert.Equal("Neue Lizenz", frm.txtLizenzanzahl.Text)
            Assert.Equal("", frm.txtName.Text)
            Assert.False(frm.txtName.ReadOnly)
            frm.butNavPrev.PerformClick()
            Assert.Equal("Muster GmbH", frm.txtName.Text)

            ' Nach dem Löschen lädt der Aufrufer den Pfad neu.
            Using objMeldungen As New clsMeldungen
                frm.butBeenden.PerformClick()
                Assert.Empty(objMeldungen.lstTexte)
            End Using
            ' After a license was deleted, closing reports the data path, so the caller reloads
            ' it.
            Assert.Equal(strDaten, aktGeaendert.IDHaupt)
            Assert.Equal("", aktGeaendert.IDNeben)
        Finally
            OrdnerLoeschen(strDaten)
        End Try
    End Sub

    <Fact>
    Public Sub CheckDBLizenzen_PrueftAltenBestandOhneZuLoeschen()
        ' With no database names, the folder stays empty. CheckDBLizenzen returns "" and must not
        ' create RENBEDOR.fgd while checking.
        Dim strAlt As String = NeuerDatenordner()
        Try
            Assert.Equal("", CheckDBLizenzen(strAlt))
            Assert.False(File.Exists(Path.Combine(strAlt, "RENBEDOR.fgd")))

            Dim strDB As String = Path.Combine(strAlt, "RENBEDOR.fgd")
            ' Builds an old-format database from the schema script copied next to the test
            ' binaries. With no license rows the result is "Leer".
            Mono.Data.Sqlite.SqliteConnection.CreateFile(strDB)
            Ausfuehren(strDB, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datenbank", "RENBEDOR.sql")))
            Assert.Equal("Leer", CheckDBLizenzen(strAlt))

            ' Even with a license row in place, the result stays "Leer" and the row is left in the
            ' database, so the check only reads.
            Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart) VALUES ('L1', 'Muster GmbH', 'Wien', 'K', 'R', 'F', 1)")
            Assert.Equal("Leer", CheckDBLizenzen(strAlt))
            Assert.Equal(1, Lesen(strDB, "SELECT IDLizenzen FROM staLizenzen").Rows.Count)
        Finally
            OrdnerLoeschen(strAlt)
        End Try
    End Sub

    <Fact>
    Public Sub Lizenzfunktionen_WeisenJedenSchluesselAb()
        ' Every flag starts as True, so the assert shows that GetLizenzZusatzWert set each one to
        ' False.
        Dim objWert As New modLizenz.LizenzkeyZusatzWert With {.intZusatzWert = 255, .bolPDFDrucken = True, .bolPDFSpeichern = True, .bolPDFTextKopieren = True, .bolDrucken = True}
        modLizenz.GetLizenzZusatzWert(objWert)
        Assert.False(objWert.bolPDFDrucken Or objWert.bolPDFSpeichern Or objWert.bolPDFTextKopieren Or objWert.bolDrucken)

        ' The key functions reject these inputs. MakeRegistrierkey returns no key but a message,
        ' CheckKey is False, and the detail functions report 0.
        Dim objKey As modLizenz.MakeKeyDetail = modLizenz.MakeRegistrierkey("Muster GmbH", "Wien", "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY")
        Assert.Equal("", objKey.strKey)
        Assert.NotEqual("", objKey.strMeldung)
        Assert.False(modLizenz.CheckKey(modLizenz.GetKeyDecrypted("ABCDE-FGHIJ-KLMNO-PQRST-UVWXY")))
        Assert.Equal(0, modLizenz.GetLizenzkeyDetail("ABCDE").intLizenzart)
        Assert.Equal(0, modLizenz.GetRegistrierkeyDetail(modLizenz.GetKeyDecrypted2("R")).intHDNrGesamt)
    End Sub


    <Fact>
    Public Sub ReAktivierung_GehtZumRENBEDORService_DerAbweist()
        ' Hinter der Prüfung: eine abgelaufene gespeicherte Lizenz. Der Dialog läuft in einer
        ' zweiten AppDomain, deren Konfiguration RENBEDORServiceUrl auf den Ersatz-Server zeigt,
        ' so wie QuabeNor.exe.config beim Benutzer.
        Dim strDaten As String = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
        Dim strServerOrdner As String = Path.Combine(strBasis, "Verlag")
        Directory.CreateDirectory(strServerOrdner)
        ' The license row's FreischaltungAm is 2020-01-01. Its Freischaltung "F" is checked at the
        ' end to show nothing was renewed.
        Ausfuehren(Path.Combine(strDaten, "RENBEDOR3.fgd"), "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTProduktgruppe) VALUES ('L1', 7, 'Muster GmbH', 'Wien', 'K', 'R', 'F', '2020-01-01 00:00:00', 1, 1)")
        PfadEintragen(strDaten)

        ' Port 0 lets the OS pick a free loopback port. The listener is stopped right away so the
        ' test server can bind to that number.
        Dim objFrei As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objFrei.Start()
        Dim intPort As Integer = CType(objFrei.LocalEndpoint, Net.IPEndPoint).Port
        objFrei.Stop()
        Dim strConfig As String = Path.Combine(strBasis, "QuabeNor.Tests.dll.config")
        ' The settings key is read from RENBEDORService.strEinstellungUrl, so this file names the
        ' same setting the client looks up. The value points it at the local server.
        File.WriteAllText(strConfig, "<?xml version=""1.0"" encoding=""utf-8""?><configuration><appSettings><add key=""" & RENBEDORService.strEinstellungUrl & """ value=""http://127.0.0.1:" & intPort & "/RENBEDORService.asmx"" /></appSettings></configuration>")

        ' Using stops the test server even when an assert inside fails.
        Using objServer As New Global.RENBEDORServer.clsRENBEDORServer(strServerOrdner)
            objServer.Starten(intPort)
            ' ConfigurationManager reads appSettings from the AppDomain's own configuration file.
            ' Only a new domain created with ConfigurationFile set sees the changed URL; the
            ' current domain keeps its own.
            Dim objDomaene As AppDomain = AppDomain.CreateDomain("LizenzTestsService", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = strConfig})
            Try
                ' clsDialogInDomaene inherits MarshalByRefObject, so the instance lives in the new
                ' domain and this call returns a proxy. ReAktivieren runs there and sends back a
                ' plain string array.
                Dim objDialog As clsDialogInDomaene = CType(objDomaene.CreateInstanceAndUnwrap(GetType(clsDialogInDomaene).Assembly.FullName, GetType(clsDialogInDomaene).FullName), clsDialogInDomaene)
                Dim arrMeldungen() As String = objDialog.ReAktivieren()
                Assert.Single(arrMeldungen)
                Assert.Contains("nicht bestätigt", arrMeldungen(0))
            Finally
                ' Unloading in Finally frees the second domain and the form created in it, even if
                ' the asserts fail.
                AppDomain.Unload(objDomaene)
            End Try
        End Using

        ' Nichts verlängert: die Freischaltung ist die alte.
        Assert.Equal("F", Lesen(Path.Combine(strDaten, "RENBEDOR3.fgd"), "SELECT Freischaltung FROM staLizenzen").Rows(0)(0))
        OrdnerLoeschen(strDaten)
    End Sub

    ''' <summary>Öffnet frmDBEingabe in der AppDomain, in der es erzeugt wird, und drückt "Lizenzen Abo reaktivieren".</summary>
    Public Class clsDialogInDomaene
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Runs inside the second domain, whose modGlobals are separate copies. bolStart is never
        ''' set, so the dialog opens in normal mode.
        ''' </summary>
        Public Function ReAktivieren() As String()
            Dim frm As New frmDBEingabe
            frm.aktGeaendert = New clsGeaendert("", "", "", "")
            frm.Show()
            ' The machine ID box being filled is the sign that loading has finished. A second
            ' Pumpen lets any remaining queued events run.
            Pumpen(Function() frm.txtIDMachine.Text <> "")
            Pumpen()
            Using objMeldungen As New clsMeldungen
                frm.butReAktivierung.PerformClick()
                ' Closing inside the Using block also captures any message raised while the form
                ' closes.
                frm.Close()
                Return objMeldungen.lstTexte.ToArray()
            End Using
        End Function
    End Class

#End Region

#Region "Proxy"

    <Fact>
    Public Sub Proxy_SpeichernVerschluesseltUndLiestZurueck()
        ' With no Settings.xml, the proxy fields open empty and saving is disabled.
        Dim frm As New frmOPTKonfiguration
        frm.Show()
        Pumpen()
        Assert.Equal("", frm.txtProxyServer.Text)
        Assert.False(frm.butSchreiben.Enabled)

        frm.txtProxyServer.Text = "proxy.example.local:3128"
        frm.txtProxyUser.Text = "hans"
        frm.txtProxyPassword.Text = "Geheim!42"
        frm.txtProxyDomain.Text = "FIRMA"
        ' Index 1 is shown as "Basic" when the form is reopened and read back as the Short value
        ' 1.
        frm.cmbProxyAuthType.SelectedIndex = 1
        Using objMeldungen As New clsMeldungen
            frm.butSchreiben.PerformClick()
            Assert.Empty(objMeldungen.lstTexte)
        End Using
        Assert.True(frm.IsDisposed)

        Dim strDatei As String = File.ReadAllText(strSettings)
        Assert.Contains("<ProxyServer>proxy.example.local:3128</ProxyServer>", strDatei)
        ' The password must not be stored as plain text. The stored element must end in "||"
        ' before its closing tag.
        Assert.DoesNotContain("Geheim!42", strDatei)
        Assert.Contains("||</ProxyPassword>", strDatei)

        ' Clearing the global first proves that GetProxydaten restores the original password from
        ' the file.
        modGlobals.strSYSProxyPassword = ""
        modGetSetRegistry.GetProxydaten()
        Assert.Equal("proxy.example.local:3128", modGlobals.strSYSProxyServer)
        Assert.Equal("hans", modGlobals.strSYSProxyUser)
        Assert.Equal("Geheim!42", modGlobals.strSYSProxyPassword)
        Assert.Equal("FIRMA", modGlobals.strSYSProxyDomain)
        Assert.Equal(CShort(1), modGlobals.strSYSProxyAuthType)

        ' Die Datenpfade bleiben beim Speichern des Proxys erhalten und umgekehrt.
        Dim strFehler As String = ""
        ' Writes data paths into the same Settings.xml. The second save below must keep them while
        ' the proxy values are cleared.
        modGetSetRegistry.RegDatenschreiben("/daten", "/daten", "", "", "", strFehler)
        Dim frm2 As New frmOPTKonfiguration
        frm2.Show()
        Pumpen()
        Assert.Equal("proxy.example.local:3128", frm2.txtProxyServer.Text)
        Assert.Equal("Geheim!42", frm2.txtProxyPassword.Text)
        Assert.Equal("Basic", frm2.cmbProxyAuthType.Text)
        ' Emptying server and password and saving leaves the last data path unchanged, clears the
        ' global server and writes an empty ProxyPassword element.
        frm2.txtProxyServer.Text = ""
        frm2.txtProxyPassword.Text = ""
        frm2.butSchreiben.PerformClick()
        Assert.Equal("/daten", modGetSetRegistry.RegDatenlesenLetzte())
        Assert.Equal("", modGlobals.strSYSProxyServer)
        Assert.Contains("<ProxyPassword />", File.ReadAllText(strSettings))
    End Sub

#End Region

#Region "Hilfen"

    ''' <summary>Öffnet frmDBEingabe nicht modal und wartet, bis es seine Daten gelesen hat.</summary>
    Private Function DialogOeffnen(ByVal bolStart As Boolean, ByVal aktGeaendert As clsGeaendert) As frmDBEingabe
        ' bolStart and aktGeaendert are set before Show, so they are in place when the form opens.
        Dim frm As New frmDBEingabe
        frm.bolStart = bolStart
        frm.aktGeaendert = aktGeaendert
        frm.Show()
        ' Waits until the machine ID box has text, the sign the form has read its data. The extra
        ' Pumpen then lets the remaining events run.
        Pumpen(Function() frm.txtIDMachine.Text <> "")
        Pumpen()
        Return frm
    End Function

    Private Sub PfadEintragen(ByVal strPfad As String)
        Dim strFehler As String = ""
        ' The error text from RegDatenschreiben is the assert message, so a failed write shows its
        ' reason.
        Assert.True(modGetSetRegistry.RegDatenschreiben(strPfad, strPfad, "", "", "", strFehler), strFehler)
    End Sub

#End Region

End Class
