Imports System.Reflection
Imports System.Windows.Forms
Imports QuabeNor

''' <summary>
''' Menüband des Hauptfensters (frmHaupt, MainUltraToolbarsManager.ToolClick). Jeder Test klickt
''' ein Werkzeug in einem frmHaupt (nicht angezeigt; Datenpfad und Tabellen wie nach dem Start, aus
''' einem Testordner) und bedient den Dialog, den es öffnet, über einen Timer, der auch während des
''' modalen Dialogs läuft. Lizenzpflichtige Werkzeuge beginnen hinter der Prüfung: der Test setzt,
''' was eine bestandene Prüfung setzt (Gueltig der Produktgruppe, freigeschaltete Werkzeuge).
''' Braucht eine Anzeige (xvfb-run) und MONO_IOMAP=all; die Druckvorschau einen CUPS-Drucker.
''' </summary>
Public Class RibbonTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own data folder: the constructor creates it with all seed files and rows,
    ''' and Dispose deletes it. xUnit builds a new instance of the class for every test, so no two
    ''' tests share a folder.
    ''' </summary>
    Private ReadOnly strOrdner As String
    ''' <summary>
    ''' Database file inside strOrdner. Every seed insert and every Lesen check in the tests uses
    ''' it.
    ''' </summary>
    Private ReadOnly strDB As String
    ''' <summary>
    ''' The main window under test. It is never shown; Klicken reaches its menu band through the
    ''' form's control tree.
    ''' </summary>
    Private ReadOnly frmTest As frmHaupt

    ''' <summary>
    ''' Order matters here: the files and rows are seeded first, then the shared globals are reset
    ''' and loaded, and the main form is created last, once that state is in place.
    ''' </summary>
    Public Sub New()
        ' The four names passed here match the four *.fgd files that
        ' DatenpfadTesten_MeldetSchreibbar still expects to find in the folder.
        strOrdner = NeuerDatenordner("RENBEDOR3", "FSVIG", "FSVIS", "FSVWB")
        strDB = Path.Combine(strOrdner, "RENBEDOR3.fgd")
        ' IDINTProduktgruppe 1 is the same value that the licence row below refers to. 'PG-RVS' is
        ' the product group that every structure, production and article row below uses.
        Ausfuehren(strDB, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Sortierung, IDBaumArt, NurArtikelgruppen, Stichtag, nAktiv) VALUES ('PG-RVS', 1, 'RVS Straßenwesen', 1, 1, 0, 0, 0)")
        ' The only licence row. The licence tests assert that the row count stays 1 and that
        ' Freischaltung keeps 'FREI-1' after a rejected action.
        Ausfuehren(strDB, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, IDLizenzart, IDINTProduktgruppe) VALUES ('L1', 1, 'Muster', 'Wien', 'ABCDE-FGHIJ', 'REG-1', 'FREI-1', 1, 1)")
        ' This insert has no column list, so it depends on the column order of vgSoftwareClient.
        ' The second value is the client version that the update check compares with the server's
        ' Softwareversion.txt.
        Ausfuehren(strDB, "INSERT INTO vgSoftwareClient VALUES (1, 4.5)")
        ' Two documents sorted 1 and 2. Both the open dialog and the equivalence assistant later
        ' expect exactly two entries. The second argument is the structure id, the third the new
        ' number and the fourth the old number.
        Dokument("V1", "S1", "03.01.11", "01.11", "Brückenbau", 1)
        Dokument("V2", "S2", "03.02.12", "02.12", "Tunnelbau", 2)
        ' Das druckbare Inhaltsverzeichnis der Produktion (InhaltLink "ID|Datei") ist ein Artikel der Produktgruppe.
        Dim bytInhalt() As Byte = Text.Encoding.ASCII.GetBytes("%PDF-1.4 Inhaltsverzeichnis" & vbLf)
        ' The file name matches both the part after the bar in InhaltLink and the ArtikelDatei of
        ' the article row inserted below.
        File.WriteAllBytes(Path.Combine(strOrdner, "Inhalt2024.pdf"), bytInhalt)
        ' InhaltLink takes the form "ID|Datei", and INH2024 is the IDArtikel of the article
        ' inserted below. The Stichdatum lies before the stichtag set later in the constructor, so
        ' this production counts as current unless a test moves the stichtag earlier.
        Ausfuehren(strDB, "INSERT INTO staCDProduktion (IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, Stichdatum, nAktiv) VALUES ('P1', 'PG-RVS', 'RVS 2024', 'INH2024|Inhalt2024.pdf', '2024-01-01 00:00:00', 0)")
        ' This article group links the table-of-contents article to product group PG-RVS.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenArtikelgruppen (IDArtikelgruppe, IDProduktgruppe, Bezeichnung, nAktiv) VALUES ('AG1', 'PG-RVS', 'Verzeichnisse', 0)")
        ' The hash is computed from the same bytes that were written to the file, so md5FGD agrees
        ' with the file on disk.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenArtikelgruppenArtikel (IDArtikel, IDArtikelgruppe, Bezeichnung, ArtikelDatei, ArtikelExt, md5FGD, nAktiv) VALUES ('INH2024', 'AG1', 'Inhaltsverzeichnis', 'Inhalt2024.pdf', 'pdf', @p1, 0)", MD5Hex(bytInhalt))

        ' Reader-Zustand wie nach dem Start: Datenpfad, alle Tabellen geladen, Inhaltsverzeichnis.
        LokalEinstellen(strOrdner)
        ' Reflection replaces every public DataTable and DataSet field of modGlobals with an empty
        ' instance. These are shared fields, so without this step data loaded by an earlier test
        ' in the same process would still be there.
        For Each objFeld As FieldInfo In GetType(modGlobals).GetFields()
            If objFeld.FieldType Is GetType(DataTable) Then objFeld.SetValue(Nothing, New DataTable)
            If objFeld.FieldType Is GetType(DataSet) Then objFeld.SetValue(Nothing, New DataSet)
        Next
        ' The fresh table has no columns, so the IDArtikel column is added here by hand.
        dtSYSTEMPVerlauf.Columns.Add("IDArtikel", GetType(String))
        ' These flags are reset because tests assert on strAktPDFName and
        ' bolSYSLizenzAktuellGeloescht, and a value left over from an earlier test would break
        ' those checks.
        bolAktPDFGetOpen = False
        strAktPDFName = ""
        bolSYSLizenzAktuellGeloescht = False
        ' MakeStart must return an empty string. Any other text fails the constructor, and with it
        ' every test in the class.
        Assert.Equal("", MakeStart())
        ' A fixed stichtag that lies after the production's Stichdatum. The table-of-contents
        ' tests depend on the order of these two dates.
        datPUBStichtag = #6/1/2024#
        ' Builds dtPubInhaltsverzeichnis for that stichtag. The print test copies this table
        ' instead of changing it.
        MakeInhaltsverzeichnis(dtPubInhaltsverzeichnis, datPUBStichtag)
        ' The selected product group. MakeDruckInhaltsverzeichnis receives it in the print test.
        strSYSIDProduktgruppe = "PG-RVS"

        ' Created only after all globals are set, so the form starts from the prepared state.
        frmTest = New frmHaupt
    End Sub

    ''' <summary>
    ''' Teardown runs in the reverse order of construction: the form goes first, then the shared
    ''' reader state, then the folder with its files.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        frmTest.Dispose()
        ReaderZuruecksetzen()
        OrdnerLoeschen(strOrdner)
    End Sub

#Region "Hilfen"
    ''' <summary>
    ''' Writes one small PDF-like file and inserts the matching structure row (IDArt 4) and version
    ''' row. strNummer is the current number and strNummerAlt the old one that the equivalence
    ''' assistant maps from.
    ''' </summary>
    Private Sub Dokument(ByVal strID As String, ByVal strStruktur As String, ByVal strNummer As String, ByVal strNummerAlt As String, ByVal strTitel As String, ByVal intSortierung As Integer)
        ' The id is part of the content, so each document's bytes, and therefore its md5FGD, are
        ' different.
        Dim bytPDF() As Byte = Text.Encoding.ASCII.GetBytes("%PDF-1.4 " & strID & vbLf)
        File.WriteAllBytes(Path.Combine(strOrdner, strID & ".pdf"), bytPDF)
        ' The values are bound in order to @p1..@p5.
        Ausfuehren(strDB, "INSERT INTO staProduktgruppenstruktur (IDProduktgruppenStruktur, IDProduktgruppe, NUMMER, NUMMERAlt, IDArt, Titel, Sortierung, nAnzeigen, nAktiv) VALUES (@p1, 'PG-RVS', @p2, @p3, 4, @p4, @p5, 0, 0)",
                   strStruktur, strNummer, strNummerAlt, strTitel, intSortierung)
        ' DateiLink carries a leading backslash, while DateiDatei is the bare file name. The open
        ' test expects the bare name, "V1.pdf", in strAktPDFName.
        Ausfuehren(strDB, "INSERT INTO staProduktVersionen (IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, DateiLink, DateiDatei, DateiExt, md5FGD, nAktiv) VALUES (@p1, @p2, @p3, 1, '2024-01-01 00:00:00', @p4, @p5, 'pdf', @p6, 0)",
                   strID, strStruktur, strTitel, "\" & strID & ".pdf", strID & ".pdf", MD5Hex(bytPDF))
    End Sub

    ''' <summary>
    ''' BitConverter.ToString produces uppercase pairs joined by dashes. Removing the dashes leaves
    ''' 32 hex digits; for example, the bytes 0x0A and 0xFF give "0A-FF" and then "0AFF".
    ''' </summary>
    Private Shared Function MD5Hex(ByVal bytDaten() As Byte) As String
        Using objMD5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(objMD5.ComputeHash(bytDaten)).Replace("-", "")
        End Using
    End Function

    ''' <summary>Was eine bestandene Abo-Prüfung für die Produktgruppe setzt.</summary>
    Private Shared Sub HinterDerPruefung()
        ' Marks every product group row as valid, so tools that check the subscription get past
        ' that check.
        For Each drGruppe As DataRow In dtProduktgruppen.Rows
            drGruppe("Gueltig") = True
        Next
        ' Together with licence kind 1, these are the values a passed check would leave behind.
        bolSYSGueltigeAboLizenzVorhanden = True
        intSYSLizenzart = 1
    End Sub

    ''' <summary>
    ''' Klickt das Werkzeug mit diesem Key im Menüband, wie ein Benutzer. Sichtbar und frei sind die
    ''' Werkzeuge im Programm je nach Lizenzart und Registerkarte (MakeMenu, MakeRVSRVENichtsGruppe).
    ''' </summary>
    Private Sub Klicken(ByVal strKey As String)
        ' The program shows and enables tools according to licence kind and ribbon tab. Forcing
        ' both on lets the click reach the handler whatever that state is.
        With frmTest.MainUltraToolbarsManager.Tools(strKey).SharedProps
            .Enabled = True
            .Visible = True
        End With
        ' Finds the ToolStripItem whose Tag is the tool with this key, and First throws if none is
        ' found. PerformClick returns only after any modal dialog it opens has closed, so
        ' BeiFenster must be armed before Klicken is called.
        Elemente(frmTest).First(Function(t) TypeOf t.Tag Is Infragistics.Win.UltraWinToolbars.ToolBase AndAlso
                                              CType(t.Tag, Infragistics.Win.UltraWinToolbars.ToolBase).Key = strKey).PerformClick()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first and yields the top-level Items of every ToolStrip it
    ''' meets. Drop-down sub-items are not walked.
    ''' </summary>
    Private Shared Iterator Function Elemente(ByVal ctlEltern As Control) As IEnumerable(Of ToolStripItem)
        For Each ctlKind As Control In ctlEltern.Controls
            If TypeOf ctlKind Is ToolStrip Then
                For Each tsi As ToolStripItem In CType(ctlKind, ToolStrip).Items
                    Yield tsi
                Next
            End If
            ' Recursion covers every child control, including the ToolStrip itself, so strips
            ' nested inside panels or other strips are found too.
            For Each tsi As ToolStripItem In Elemente(ctlKind)
                Yield tsi
            Next
        Next
    End Function

    ''' <summary>
    ''' Führt objAktion mit dem ersten sichtbaren Fenster vom Typ T (oder mit dem Klassennamen
    ''' strKlasse) aus, sobald es offen ist, und schließt es danach, falls es noch offen ist.
    ''' </summary>
    Private Shared Sub BeiFenster(Of T As Form)(ByVal objAktion As Action(Of T), Optional ByVal strKlasse As String = Nothing)
        ' This is a Windows Forms timer, so it ticks on the UI thread from the message loop. That
        ' loop keeps running inside a modal ShowDialog, which is why the timer reaches dialogs
        ' opened by the click.
        Dim timWarten As New Timer With {.Interval = 100}
        AddHandler timWarten.Tick, Sub()
                                       ' Takes the first visible form of type T. When strKlasse is
                                       ' given, the runtime type name must match as well, which
                                       ' lets T be plain Form for a dialog class that cannot be
                                       ' named in code.
                                       Dim frmOffen As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso (strKlasse Is Nothing OrElse f.GetType.Name = strKlasse))
                                       ' The window is not open yet; the check runs again on the
                                       ' next tick, 100 ms later.
                                       If frmOffen Is Nothing Then Return
                                       ' The timer is stopped before the action runs. Actions pump
                                       ' messages through Pumpen or PerformClick, and a
                                       ' still-running timer would tick again during that and run
                                       ' the action a second time.
                                       timWarten.Stop()
                                       timWarten.Dispose()
                                       Try
                                           objAktion(frmOffen)
                                       Finally
                                           ' If the action already closed or disposed the window,
                                           ' nothing more happens. Otherwise closing it ends the
                                           ' modal loop, so the blocked click call returns.
                                           If Not frmOffen.IsDisposed AndAlso frmOffen.Visible Then frmOffen.Close()
                                       End Try
                                   End Sub
        ' Arming only starts the timer, so control returns at once and the caller can go on to the
        ' click.
        timWarten.Start()
    End Sub

    ''' <summary>
    ''' Waits up to 10 seconds for an MDI child named frmPDF. If none appears, the function returns
    ''' Nothing, which the tests then reject with Assert.NotNull.
    ''' </summary>
    Private Function PDFFenster() As Form
        Pumpen(Function() frmTest.MdiChildren.Any(Function(f) f.Name = "frmPDF"))
        Return frmTest.MdiChildren.FirstOrDefault(Function(f) f.Name = "frmPDF")
    End Function

    ''' <summary>
    ''' Startet den Ersatz-Server auf einem freien Port und trägt seine Adresse dort ein, wo der
    ''' Client seine Einstellung RENBEDORServiceUrl hält (ohne eigene Konfigurationsdatei).
    ''' </summary>
    Private Function ServerStarten(ByVal strServerOrdner As String) As Global.RENBEDORServer.clsRENBEDORServer
        ' The server folder must exist before the server is constructed over it.
        Directory.CreateDirectory(strServerOrdner)
        ' Listening on port 0 makes the operating system pick a free loopback port. The listener
        ' reads that port and releases it again so the server can bind to it.
        Dim objFrei As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objFrei.Start()
        Dim intPort As Integer = CType(objFrei.LocalEndpoint, Net.IPEndPoint).Port
        objFrei.Stop()
        Dim objServer As New Global.RENBEDORServer.clsRENBEDORServer(strServerOrdner)
        objServer.Starten(intPort)
        ServiceAdresse("http://127.0.0.1:" & intPort & "/RENBEDORService.asmx")
        Return objServer
    End Function

    ''' <summary>
    ''' An instance is created and disposed first, and only then is the private shared field
    ''' strEinstellungWert overwritten. Reversing the two steps would let the construction run after
    ''' the URL has been set.
    ''' </summary>
    Private Shared Sub ServiceAdresse(ByVal strUrl As String)
        Using objErst As New RENBEDORService
        End Using
        ' GetField returns Nothing if the field is not found under this name, and the SetValue
        ' call then throws.
        GetType(RENBEDORService).GetField("strEinstellungWert", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, strUrl)
    End Sub

    ''' <summary>Die Nummer des letzten Auftrags der CUPS-Warteschlangen (lpstat), 0 ohne Aufträge.</summary>
    Private Shared Function LetzterDruckauftrag() As Integer
        ' "-W all -o" also lists completed jobs, so a job that has already printed still counts.
        Dim objLpstat As Process = Process.Start(New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strListe As String = objLpstat.StandardOutput.ReadToEnd()
        objLpstat.WaitForExit()
        ' Takes the number after the last dash of the first token on each line; for example,
        ' "Drucker-17 user 1024" gives 17. The highest number found is returned, and
        ' DefaultIfEmpty makes that 0 when there are no jobs.
        Return Text.RegularExpressions.Regex.Matches(strListe, "^\S+-(\d+)\s", Text.RegularExpressions.RegexOptions.Multiline).Cast(Of Text.RegularExpressions.Match).Select(Function(m) CInt(m.Groups(1).Value)).DefaultIfEmpty(0).Max()
    End Function

    ''' <summary>Die Wörter der PDF, die cups-pdf für den Auftrag schreibt, mit ihrer linken Kante in Punkt (pdftotext -bbox).</summary>
    Private Shared Function GedruckteWoerter(ByVal intAuftrag As Integer) As List(Of KeyValuePair(Of String, Double))
        ' The folder under the user's home where the cups-pdf output for a job is looked for.
        Dim strOrdner As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim strText As String = ""
        Dim datEnde As Date = Now.AddSeconds(30)
        ' Polls for up to 30 seconds until the pdftotext output contains the closing </doc>,
        ' because the PDF file can appear before it is completely written.
        Do While Now < datEnde And Not strText.Contains("</doc>")
            Threading.Thread.Sleep(500)
            ' For job 17, for example, the pattern is "*job_17.pdf". A missing folder or file
            ' simply leads to the next round.
            Dim strPDF As String = If(Directory.Exists(strOrdner), Directory.GetFiles(strOrdner, "*job_" & intAuftrag & ".pdf").FirstOrDefault(), Nothing)
            If strPDF Is Nothing Then Continue Do
            ' -bbox writes word elements with their coordinates in points, and "-" sends that
            ' output to stdout.
            Dim objText As Process = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & strPDF & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            strText = objText.StandardOutput.ReadToEnd()
            objText.WaitForExit()
        Loop
        ' Captures xMin and the word text, and parses xMin with the invariant culture so the
        ' decimal point is read the same in every locale. For example, <word xMin="56.8"
        ' ...>03.01.11</word> gives ("03.01.11", 56.8).
        Return Text.RegularExpressions.Regex.Matches(strText, "<word xMin=""([\d.]+)""[^>]*>([^<]*)</word>").Cast(Of Text.RegularExpressions.Match).Select(Function(m) New KeyValuePair(Of String, Double)(m.Groups(2).Value, Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture))).ToList()
    End Function

    Private Shared Function Modus(ByVal strPfad As String) As String
        ' "%a" prints the octal permission bits, for example "777". Trim removes the trailing
        ' newline.
        Dim objStat As Process = Process.Start(New ProcessStartInfo("stat", "-c %a """ & strPfad & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strModus As String = objStat.StandardOutput.ReadToEnd().Trim()
        objStat.WaitForExit()
        Return strModus
    End Function
#End Region

#Region "Start / RVS"
    <Fact>
    Public Sub Oeffnen_OeffnetDokumentNachNummer()
        ' The open tool starts behind the licence check, so the state of a passed check is set
        ' first.
        HinterDerPruefung()
        ' -1 marks "dialog never reached", which keeps it apart from an empty list.
        Dim intListe As Integer = -1
        BeiFenster(Of frmOeffnen)(Sub(f)
                                      intListe = f.cmbDokument.Items.Count
                                      f.cmbDokument.Text = "03.01.11"
                                      f.butOeffnen.PerformClick()
                                  End Sub)
        ' This call returns only once the dialog armed above has been handled and closed.
        Klicken("mnuDateiOeffnen")

        ' Both seeded documents appear in the list.
        Assert.Equal(2, intListe)
        Dim frmPDF As Form = PDFFenster()
        Assert.NotNull(frmPDF)
        ' The title is the product-group prefix, the number and the document title, as seeded for
        ' V1.
        Assert.StartsWith("RVS 03.01.11 Brückenbau", frmPDF.Text)
        Assert.Equal("V1", strAktPDFIDArtikel)
        Assert.Equal("V1.pdf", strAktPDFName)
    End Sub

    <Fact>
    Public Sub Oeffnen_UnbekannteNummer_Meldung()
        HinterDerPruefung()
        ' The catcher has to be alive before the click, because the message box opens inside the
        ' dialog's button handler.
        Using objMeldungen As New clsMeldungen
            BeiFenster(Of frmOeffnen)(Sub(f)
                                          f.cmbDokument.Text = "99.99.99"
                                          f.butOeffnen.PerformClick()
                                          ' Keeps the dialog open until the catcher's timer has
                                          ' recorded and closed the message box.
                                          Pumpen(Function() objMeldungen.lstTexte.Count > 0)
                                      End Sub)
            Klicken("mnuDateiOeffnen")
            ' Assert.Single demands exactly one message, and it must name the unknown number.
            Assert.Contains("99.99.99", Assert.Single(objMeldungen.lstTexte))
        End Using
        ' After the message, no PDF window is opened.
        Assert.Empty(frmTest.MdiChildren)
    End Sub

    <Fact>
    Public Sub InhaltsverzeichnisAnzeigen_OeffnetVerzeichnisDerProduktion()
        HinterDerPruefung()
        ' Die neuere Produktion einer anderen Produktgruppe gilt nicht für die gewählte.
        Dim drAndere As DataRow = dtProduktionen.NewRow
        drAndere("IDProduktgruppe") = "PG-RVE"
        drAndere("Bezeichnung") = "RVE 2024"
        drAndere("InhaltLink") = "INH2024|Inhalt2024.pdf"
        drAndere("Stichdatum") = #3/1/2024#
        dtProduktionen.Rows.Add(drAndere)
        Klicken("mnuInhaltsverzeichnisAnzeigen")

        Dim frmPDF As Form = PDFFenster()
        Assert.NotNull(frmPDF)
        ' The window title is the Bezeichnung of production P1.
        Assert.Equal("RVS 2024", frmPDF.Text)
        Assert.Equal("Inhalt2024.pdf", strAktPDFName)
        Assert.True(bolAktPDFOhnePasswort)
    End Sub

    <Fact>
    Public Sub InhaltsverzeichnisAnzeigen_OhneProduktionZumStichtag_Meldung()
        HinterDerPruefung()
        ' Moving the stichtag before P1's Stichdatum leaves no production that qualifies for it.
        datPUBStichtag = #6/1/2023#
        Using objMeldungen As New clsMeldungen
            Klicken("mnuInhaltsverzeichnisAnzeigen")
            Assert.Contains("kein druckbares Inhaltsverzeichnis", Assert.Single(objMeldungen.lstTexte))
        End Using
        Assert.Empty(frmTest.MdiChildren)
    End Sub

    ''' <summary>
    ''' Der Bericht so, wie GetDruckInhaltsverzeichnis ihn baut (mnuInhaltsverzeichnisDrucken): das
    ''' lädt rptInhalt.xml aus Application.ExecutablePath, im Test ist das testhost; daher lädt der
    ''' Test die Berichtsdefinition aus QuabeNor und gibt das Verzeichnis aus
    ''' MakeDruckInhaltsverzeichnis in die Vorschau frmPrint.
    ''' </summary>
    <Fact>
    Public Sub InhaltsverzeichnisDrucken_VorschauZeigtDieDokumenteUndDruckt()
        ' Ohne Drucker legt Monos Vorschau keine Seiten an und lässt sich nicht schließen.
        Assert.True(Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0, "Die Druckvorschau braucht einen CUPS-Drucker (cupsd mit einer Warteschlange).")
        ' Working on a copy leaves the shared dtPubInhaltsverzeichnis unchanged.
        Dim dtDruck As DataTable = dtPubInhaltsverzeichnis.Copy
        ' All rows start with IDPos 0. The view below keeps only rows whose IDPos is no longer 0
        ' after MakeDruckInhaltsverzeichnis, sorted by it; the assertion later expects both
        ' documents there.
        dtDruck.Columns.Add("IDPos", GetType(Long))
        For Each drZeile As DataRow In dtDruck.Rows
            drZeile("IDPos") = 0
        Next
        MakeDruckInhaltsverzeichnis(dtDruck, strSYSIDProduktgruppe)
        Dim objDefinition As New Xml.XmlDocument
        ' The embedded definition inside the assembly of frmHaupt. If the resource name does not
        ' match, the stream is Nothing and Load fails.
        Using objStream As Stream = GetType(frmHaupt).Assembly.GetManifestResourceStream("QuabeNor.rptInhalt.xml")
            objDefinition.Load(objStream)
        End Using
        Dim objBericht As New C1.C1Report.C1Report
        ' "repInh" selects the report inside the definition file.
        objBericht.Load(objDefinition, "repInh")
        Dim dvDruck As New DataView(dtDruck, "IDPos <> 0", "IDPos", DataViewRowState.CurrentRows)
        objBericht.DataSource.Recordset = dvDruck

        Dim intSeiten As Integer = 0
        Dim intRandLinks As Integer = 0
        ' Counts the printed pages and keeps the left margin, in hundredths of an inch, from the
        ' most recent page.
        AddHandler objBericht.Document.PrintPage, Sub(sender As Object, e As Drawing.Printing.PrintPageEventArgs)
                                                      intSeiten += 1
                                                      intRandLinks = e.MarginBounds.Left
                                                  End Sub
        Dim bolDokument As Boolean = False
        ' The job number before printing, so a higher number afterwards proves that a new job was
        ' queued.
        Dim intAuftragVorher As Integer = LetzterDruckauftrag()
        Using frmVorschau As New frmPrint
            frmVorschau.c1Report = objBericht
            ' Inside the preview, the action first waits until at least one page has been
            ' rendered. Then it arms a second watcher for the print dialog before pressing the
            ' toolbar button, because that button call blocks until the dialog closes.
            BeiFenster(Of frmPrint)(Sub(f)
                                        bolDokument = f.Document Is objBericht.Document
                                        Pumpen(Function() intSeiten > 0)
                                        ' Der Druckknopf der Werkzeugleiste, dann OK im Druckdialog.
                                        Dim tbLeiste As ToolBar = f.Controls.OfType(Of ToolBar).Single()
                                        ' The print dialog is found by its class name, and its
                                        ' AcceptButton is clicked as OK.
                                        BeiFenster(Of Form)(Sub(d) CType(d.AcceptButton, Button).PerformClick(), "DialogForm")
                                        ' ToolBar has no public way to click one of its buttons,
                                        ' so the protected OnButtonClick is invoked through
                                        ' reflection with the first button.
                                        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tbLeiste, {New ToolBarButtonClickEventArgs(tbLeiste.Buttons(0))})
                                    End Sub)
            ' Returns once the watcher closes the preview after printing.
            frmVorschau.ShowDialog()
        End Using

        Assert.True(bolDokument)
        Assert.True(intSeiten > 0)
        Assert.True(LetzterDruckauftrag() > intAuftragVorher, "Kein Auftrag in der CUPS-Warteschlange.")
        Assert.Equal(2, dvDruck.Count)
        ' Auf dem Papier (cups-pdf) steht die Nummer dort, wo die Vorschau sie zeigt: Rand plus linke
        ' Kante ihres Felds, von 1/100 Zoll in Punkt.
        Dim lstWoerter As List(Of KeyValuePair(Of String, Double)) = GedruckteWoerter(LetzterDruckauftrag())
        ' Field Left is taken in twips, 1/1440 inch: dividing by 14.4 gives hundredths of an inch,
        ' the margin is added, and multiplying by 0.72 converts to points. For example, a margin
        ' of 100 and a Left of 1440 give (100+100)*0.72 = 144 pt.
        Dim dblLinks As Double = (intRandLinks + objBericht.Fields("txtNUMMERGesamt").Left / 14.4) * 0.72
        Assert.Contains(lstWoerter, Function(w) w.Key.Contains("Tunnelbau"))
        ' Allows 2 points of tolerance for where the number starts.
        Assert.InRange(lstWoerter.First(Function(w) w.Key.StartsWith("03.01.11")).Value, dblLinks - 2, dblLinks + 2)
        ' The first row by IDPos is V1's entry.
        Assert.StartsWith("RVS 03.01.11 Brückenbau", CStr(dvDruck(0)("TitelGesamt")))
    End Sub

    <Fact>
    Public Sub AequivalenzAssistent_OeffnetDokumentNachAlterNummer()
        HinterDerPruefung()
        Klicken("mnuAequivalenzAssistent")
        ' The assistant is an owned, modeless form, so Klicken returns while it is still open.
        Dim frmAssistent As frmAequivalenz = frmTest.OwnedForms.OfType(Of frmAequivalenz).Single()
        ' One entry for each seeded old number.
        Assert.Equal(2, frmAssistent.cmbAlt.Items.Count)

        ' Die alte Nummer 02.12 wählen: die neue Nummer und der Titel folgen.
        frmAssistent.cmbAlt.Text = "02.12"
        Assert.Equal("03.02.12", frmAssistent.cmbNeu.Text)
        Assert.StartsWith("03.02.12 - Tunnelbau", frmAssistent.txtTitel.Text)

        ' Opening a document leaves the assistant open.
        frmAssistent.butOeffnen.PerformClick()
        Dim frmPDF As Form = PDFFenster()
        Assert.NotNull(frmPDF)
        Assert.StartsWith("RVS 03.02.12 - Tunnelbau", frmPDF.Text)
        Assert.Equal("V2", strAktPDFIDArtikel)

        ' Ein zweiter Klick holt den offenen Assistenten nach vorn.
        Klicken("mnuAequivalenzAssistent")
        Assert.Single(frmTest.OwnedForms.OfType(Of frmAequivalenz))
        ' The modeless assistant is not closed by any watcher, so the test closes it itself.
        frmAssistent.Close()
    End Sub
#End Region

#Region "Dokument / Lizenz / Update / Info"
    <Fact>
    Public Sub DokumentEinstellungen_SpeichertDocSettings()
        ' This is the shared settings file the dialog writes to. Its previous content is backed up
        ' and restored in Finally so the machine keeps its settings.
        Dim strDatei As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QuabeNor", "DocSettings.xml")
        Dim bytAlt() As Byte = If(File.Exists(strDatei), File.ReadAllBytes(strDatei), Nothing)
        Try
            BeiFenster(Of frmOPTPDFKonfiguration)(Sub(f)
                                                      ' Toggling the checkbox makes the expected value the
                                                      ' opposite of the one read before the click,
                                                      ' whatever that value was.
                                                      f.chkSYSPDFPrerenderDocumentPages.Checked = Not f.chkSYSPDFPrerenderDocumentPages.Checked
                                                      f.butSchreiben.PerformClick()
                                                  End Sub)
            ' Read before the click, while it still holds the value the dialog will start from.
            Dim bolVorher As Boolean = strSYSPDFPrerenderDocumentPages
            Klicken("mnuDatenPDFOptionen")
            ' Boolean.ToString gives "True" or "False", and the file holds them in lowercase.
            Assert.Contains("<PrerenderDocumentPages>" & (Not bolVorher).ToString.ToLower & "</PrerenderDocumentPages>", File.ReadAllText(strDatei))
        Finally
            ' Deletes the file when it did not exist before; otherwise writes the old bytes back.
            If bytAlt Is Nothing Then File.Delete(strDatei) Else File.WriteAllBytes(strDatei, bytAlt)
        End Try
    End Sub

    <Fact>
    Public Sub SetAccountRights_GibtAllenBenutzernRechteAufDenOrdner()
        Dim strNeu As String = Path.Combine(strOrdner, "QuabeNor")
        Directory.CreateDirectory(strNeu)
        ' Starting from 700 makes "777" proof that SetAccountRights changed the mode.
        Process.Start("chmod", "700 """ & strNeu & """").WaitForExit()
        SetAccountRights(strNeu)
        Assert.Equal("777", Modus(strNeu))
    End Sub

    <Fact>
    Public Sub LizenzHinzufuegen_MeldetDieAblehnung()
        Dim strMeldung As String = ""
        Dim aktLizenzPur As clsLizenzPur = Nothing
        BeiFenster(Of frmLizenzAssistentHinzu)(Sub(f)
                                                   ' The reference is captured inside the dialog so its
                                                   ' Status can still be checked after the dialog has
                                                   ' closed.
                                                   aktLizenzPur = f.aktLizenzPur
                                                   f.txtName.Text = "Neu GmbH"
                                                   f.txtOrt.Text = "Graz"
                                                   f.txtLizenzkey.Text = "ZZZZZ-YYYYY"
                                                   f.butAktivieren.PerformClick()
                                                   strMeldung = f.lblMeldung.Text
                                               End Sub)
        Klicken("mnuDatenLizenzenHinzu")

        Assert.Equal(modLizenz.strKeyNichtErstellbar, strMeldung)
        Assert.Equal("", aktLizenzPur.Status)
        ' A rejected key adds no licence row and no app-licence row.
        Assert.Equal(1, Lesen(strDB, "SELECT IDLizenzen FROM staLizenzen").Rows.Count)
        Assert.Equal(0, Lesen(strDB, "SELECT IDAppLizenzen FROM staAppLizenzen").Rows.Count)
    End Sub

    <Fact>
    Public Sub LizenzHinzufuegen_OhneLizenzschluessel_NenntDasFeld()
        Dim strMeldung As String = ""
        BeiFenster(Of frmLizenzAssistentHinzu)(Sub(f)
                                                   f.txtName.Text = "Neu GmbH"
                                                   f.txtOrt.Text = "Graz"
                                                   f.butAktivieren.PerformClick()
                                                   strMeldung = f.lblMeldung.Text
                                               End Sub)
        Klicken("mnuDatenLizenzenHinzu")
        Assert.Equal("Folgende Felder müssen ausgefüllt werden: Lizenzschlüssel", strMeldung)
    End Sub

    <Fact>
    Public Sub LizenzReaktivieren_RENBEDORServiceLehntAb()
        ' A local server with an empty folder, which rejects the reactivation. Disposing it at the
        ' end of the Using block shuts it down.
        Using objServer As Global.RENBEDORServer.clsRENBEDORServer = ServerStarten(Path.Combine(strOrdner, "Verlag"))
            Dim strMeldung As String = ""
            Dim strAuswahl As String = ""
            Dim aktLizenzPur As clsLizenzPur = Nothing
            BeiFenster(Of frmLizenzAssistentReAktivieren)(Sub(f)
                                                              aktLizenzPur = f.aktLizenzPur
                                                              strAuswahl = f.cmbLizenz.Text
                                                              f.butReAktivieren.PerformClick()
                                                              strMeldung = f.lblMeldung.Text
                                                          End Sub)
            Klicken("mnuDatenLizenzenReaktivieren")

            ' The combo text is built from name, location and key of the seeded licence.
            Assert.Equal("Muster, Wien  –  ABCDE-FGHIJ", strAuswahl)
            Assert.Contains("nicht bestätigt", strMeldung)
            Assert.Equal("", aktLizenzPur.Status)
        End Using
        ' Freischaltung keeps its seeded value after the rejection.
        Assert.Equal("FREI-1", Lesen(strDB, "SELECT Freischaltung FROM staLizenzen").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub LizenzReaktivieren_OhneService_MeldetKeineVerbindung()
        ' Nothing listens on loopback port 1, so the connection attempt fails.
        ServiceAdresse("http://127.0.0.1:1/RENBEDORService.asmx")
        Dim strMeldung As String = ""
        BeiFenster(Of frmLizenzAssistentReAktivieren)(Sub(f)
                                                          f.butReAktivieren.PerformClick()
                                                          strMeldung = f.lblMeldung.Text
                                                      End Sub)
        Klicken("mnuDatenLizenzenReaktivieren")
        Assert.StartsWith("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden", strMeldung)
    End Sub

    <Fact>
    Public Sub LizenzDeaktivieren_PruefungLehntAb_LizenzBleibt()
        Dim strMeldung As String = ""
        Dim aktLizenzPur As clsLizenzPur = Nothing
        BeiFenster(Of frmLizenzAssistentLoeschen)(Sub(f)
                                                      aktLizenzPur = f.aktLizenzPur
                                                      f.butDeaktivieren.PerformClick()
                                                      strMeldung = f.lblMeldung.Text
                                                  End Sub)
        Klicken("mnuDatenLizenzenLoeschen")

        Assert.Equal("Die Lizenz kann nicht deaktiviert werden: " & modLizenz.strLizenzNichtPruefbar, strMeldung)
        ' The failed check leaves the licence untouched, both in memory and in the database.
        Assert.Equal("", aktLizenzPur.Status)
        Assert.False(bolSYSLizenzAktuellGeloescht)
        Assert.Equal(1, Lesen(strDB, "SELECT IDLizenzen FROM staLizenzen").Rows.Count)
    End Sub

    <Fact>
    Public Sub OnlineVerbindungTesten_RENBEDORServiceAntwortet()
        Dim strVerlag As String = Path.Combine(strOrdner, "Verlag")
        Directory.CreateDirectory(strVerlag)
        ' 4.6 is higher than the client version 4.5 seeded in vgSoftwareClient.
        File.WriteAllText(Path.Combine(strVerlag, "Softwareversion.txt"), "4.6")
        Using objServer As Global.RENBEDORServer.clsRENBEDORServer = ServerStarten(strVerlag)
            Dim strErgebnis As String = ""
            BeiFenster(Of frmRENBEDORServiceTesten)(Sub(f)
                                                        ' The result appears in the text box only after the
                                                        ' connection attempt, so the action pumps until the
                                                        ' text mentions the address.
                                                        Pumpen(Function() f.txtErgebnis.Text.Contains("Adresse"))
                                                        strErgebnis = f.txtErgebnis.Text
                                                    End Sub)
            Klicken("mnuHelpOnlineVerbindungtesten")
            Assert.StartsWith("Die Verbindung zum RENBEDOR-Service ist in Ordnung.", strErgebnis)
            Assert.Contains("Aktuelle Programmversion: 4.6", strErgebnis)
        End Using
    End Sub

    <Fact>
    Public Sub OnlineVerbindungTesten_OhneService_MeldetKeineVerbindung()
        ServiceAdresse("http://127.0.0.1:1/RENBEDORService.asmx")
        Dim strErgebnis As String = ""
        BeiFenster(Of frmRENBEDORServiceTesten)(Sub(f)
                                                    Pumpen(Function() f.txtErgebnis.Text.Contains("Adresse"))
                                                    strErgebnis = f.txtErgebnis.Text
                                                End Sub)
        Klicken("mnuHelpOnlineVerbindungtesten")
        Assert.StartsWith("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden.", strErgebnis)
        Assert.Contains("127.0.0.1:1", strErgebnis)
    End Sub

    <Fact>
    Public Sub DatenpfadTesten_MeldetSchreibbar()
        Dim strErgebnis As String = ""
        BeiFenster(Of frmDBPfadACLTesten)(Sub(f)
                                              Pumpen(Function() f.txtErgebnis.Text <> "")
                                              strErgebnis = f.txtErgebnis.Text
                                          End Sub)
        Klicken("mnuHelpDBPfadBerechtigungenTesten")
        Assert.StartsWith("Im Datenpfad kann geschrieben werden.", strErgebnis)
        Assert.Contains("RENBEDOR3.fgd: beschreibbar", strErgebnis)
        Assert.EndsWith("Die Berechtigungen im Datenpfad sind in Ordnung.", strErgebnis)
        ' The write check must leave exactly the four seeded databases in place and no log files
        ' behind.
        Assert.Equal(4, Directory.GetFiles(strOrdner, "*.fgd").Length)
        Assert.Empty(Directory.GetFiles(strOrdner, "*.Log"))
    End Sub

    <Theory>
    <InlineData("/proc", "Im Datenpfad können keine Dateien angelegt werden!")>
    <InlineData("/gibt/es/nicht", "Der Datenpfad ist nicht vorhanden oder nicht erreichbar!")>
    Public Sub DatenpfadTesten_OhneSchreibrecht(ByVal strPfad As String, ByVal strBeginn As String)
        ' /proc: dort kann auch root keine Datei anlegen.
        strSYSDBPfad = strPfad
        Dim strErgebnis As String = ""
        BeiFenster(Of frmDBPfadACLTesten)(Sub(f)
                                              Pumpen(Function() f.txtErgebnis.Text <> "")
                                              strErgebnis = f.txtErgebnis.Text
                                          End Sub)
        Klicken("mnuHelpDBPfadBerechtigungenTesten")
        Assert.StartsWith(strBeginn, strErgebnis)
    End Sub

    ''' <summary>Die Werkzeuge, deren Dialoge andere Aufgaben schreiben: der Klick öffnet sie.</summary>
    <Theory>
    <InlineData("mnuDatenDatenpfade", "frmDBEingabe")>
    <InlineData("mnuDatenProxy", "frmOPTKonfiguration")>
    <InlineData("mnuDatenUpdateOnline", "frmLokalWebUpdate")>
    <InlineData("mnuDatenupdateCD", "frmLokalCDUpdate")>
    <InlineData("mnuDatenupdateServer", "frmLokalServerUpdate")>
    Public Sub Werkzeug_OeffnetSeinenDialog(ByVal strKey As String, ByVal strFenster As String)
        ' Server Update: Datenpfad auf einem Server, dessen Pfad die Datenbank hat.
        aktSYSDatenpfad.strServerPfad = strOrdner
        Dim strGefunden As String = ""
        ' Each case expects a different form type, so this watcher matches the form by Name
        ' instead of using BeiFenster(Of T).
        Dim timWarten As New Timer With {.Interval = 100}
        AddHandler timWarten.Tick, Sub()
                                       Dim frmOffen As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = strFenster AndAlso f.Visible)
                                       If frmOffen Is Nothing Then Return
                                       timWarten.Stop()
                                       strGefunden = frmOffen.GetType.Name
                                       ' Closing the form ends its modal loop, so Klicken returns.
                                       frmOffen.Close()
                                   End Sub
        timWarten.Start()
        Klicken(strKey)
        ' If the form never appeared, strGefunden stays empty and the assertion below fails.
        timWarten.Dispose()
        Assert.Equal(strFenster, strGefunden)
    End Sub

    <Fact>
    Public Sub Info_ZeigtVersion()
        Dim strText As String = ""
        ' Label6 holds the version line of the info window.
        BeiFenster(Of frmInfo)(Sub(f) strText = f.Label6.Text)
        Klicken("mnuHelpInfo")
        Assert.Equal("RENBEDOR Reader V" & strSYSQuabeNorVersion, strText)
    End Sub

    <Fact>
    Public Sub UpdateErinnerung_Spaeter_OhneErinnern_SpeichertNein()
        Dim strDatei As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QuabeNor", "Settings.xml")
        Dim bytAlt() As Byte = If(File.Exists(strDatei), File.ReadAllBytes(strDatei), Nothing)
        Try
            ' Sets the last-update date that the hint text has to show.
            datPUBLetztesUpdate = #3/15/2024#
            Dim strHinweis As String = ""
            BeiFenster(Of frmUpdateInfo)(Sub(f)
                                             strHinweis = f.lblHinweis.Text
                                             f.chkErinnern.Checked = False
                                             f.butBeenden.PerformClick()
                                         End Sub)
            ' The reminder is opened directly instead of through the menu band.
            frmTest.openUpdateInfo()

            ' "{0:d}" is the short date format of the current culture.
            Assert.Contains("letztes Update: " & String.Format("{0:d}", #3/15/2024#), strHinweis)
            ' Turning off the reminder and choosing later stores "Nein".
            Assert.Equal("Nein", RegDatenlesenUpdateRemember())
            ' Choosing later must not open the online update.
            Assert.False(Application.OpenForms.OfType(Of frmLokalWebUpdate).Any())
        Finally
            If bytAlt Is Nothing Then File.Delete(strDatei) Else File.WriteAllBytes(strDatei, bytAlt)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateErinnerung_UpdateDurchfuehren_MeldetJa()
        ' Four empty strings. Only IDHaupt is checked afterwards.
        Dim aktGeaendert As New clsGeaendert("", "", "", "")
        Using frmErinnerung As New frmUpdateInfo
            frmErinnerung.aktGeaendert = aktGeaendert
            BeiFenster(Of frmUpdateInfo)(Sub(f) f.butUpdate.PerformClick())
            frmErinnerung.ShowDialog()
        End Using
        ' The update button writes "Ja" into the object passed to the dialog.
        Assert.Equal("Ja", aktGeaendert.IDHaupt)
    End Sub
#End Region

End Class
