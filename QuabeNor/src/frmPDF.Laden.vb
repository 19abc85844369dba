Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Printing
Imports O2S.Components.PDF4NET.Security

''' <summary>
''' Der Dokument-Viewer (frmPDF): Aufbau, Laden des Dokuments aus der Übergabe von OpenPDF /
''' OpenPDFSuchen (strAktPDF*), Menüband, Seitennavigation und die Ereignisse der Seitenansicht.
''' Vorbild ist der Wörterbuch-Viewer frmPDFWB.
''' </summary>
Partial Public Class frmPDF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ein Klick auf einen Verweis im Textauswahl-Modus löst danach noch eine Textauswahl aus;
    ''' die wird einmal übergangen.
    ''' </summary>
    Private bolLinkExecuted As Boolean = False

    ''' <summary>
    ''' Speichern, Seite speichern, Text auswählen und Drucken bleiben verborgen, bis timStart_Tick
    ''' die Rechte des Dokuments kennt; die Favoriten-Knöpfe stellt CheckFavorit.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The icon is taken from the application resources, so every document window shows the
        ' same icon as the other windows of the program.
        Me.Icon = My.Resources.RENBEDORIcon

        ' bolFirstStart stays True until the first timStart tick; timStart_Tick checks it so that
        ' the setup runs only once, even if the timer fires again.
        bolFirstStart = True
        bolAufbau = False
        bolSucheGeaendert = False
        ' Page 1 is the default printed start page; MakeDaten replaces it with the article's page
        ' offset when the document belongs to an article.
        intAktStartSeite = 1
        strAktSuchenText = ""
        strSuchen = ""
        strIDArtikel = ""
        ' The dictionary table starts empty instead of Nothing, so code that reads it before any
        ' dictionary is loaded finds a table with no rows.
        dtAktWoerterbuch = New DataTable

        ' The shared draw filter is set on the tab control here, in the same way as on the other
        ' windows that use it.
        tabPDFGesamt.DrawFilter = gloInfragisticsNoFocusRect
        ' Die Begriffe zeigt ListFillWoerterbuch nur, wenn das Dokument welche hat.
        tabPDFGesamt.Tabs("Wörterbuch").Visible = False
        ' The panel for related documents and its splitter start hidden; they are hidden and shown
        ' together so that no empty splitter is left on screen.
        splitDokumenteZusatz.Visible = False
        panDokumenteZusatz.Visible = False

        With Me.MainUltraToolbarsManager.Tools
            ' The window starts with "aus Reader" offered; frmPDF_Resize swaps the two buttons as
            ' soon as it learns whether the form has an MDI parent.
            .Item("mnuAnzeigeInReader").SharedProps.Visible = False
            .Item("mnuAnzeigeInReader").SharedProps.Enabled = False
            .Item("mnuAnzeigeAusReader").SharedProps.Visible = True
            .Item("mnuAnzeigeAusReader").SharedProps.Enabled = True
            ' These six tools start both hidden and disabled; timStart_Tick and CheckFavorit
            ' switch on only those that the document's rights allow.
            For Each strKey As String In New String() {"mnuAnzeigePDFSpeichern", "mnuAnzeigePDFSeitenSpeichern", "mnuAnzeigeTextSelector", "mnuBearbeitenDrucken", "mnuAnzeigeZuFavorit", "mnuAnzeigeVonFavorit"}
                .Item(strKey).SharedProps.Visible = False
                .Item(strKey).SharedProps.Enabled = False
            Next
            ' Strg mit Plus und Minus des Ziffernblocks vergrößert und verkleinert.
            .Item("mnuAnzeigeZoomVergroeszern2").SharedProps.Shortcut = CType(Keys.Control Or Keys.Add, Shortcut)
            ' The casts turn the key combinations into Shortcut values, so Ctrl with numeric-pad
            ' plus zooms in and Ctrl with numeric-pad minus zooms out.
            .Item("mnuAnzeigeZoomVerkleinern").SharedProps.Shortcut = CType(Keys.Control Or Keys.Subtract, Shortcut)
        End With
    End Sub

    Private Sub frmPDF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load only starts the timer; the slow build runs in the first tick, after the form has
        ' appeared on screen.
        timStart.Enabled = True
        timStart.Start()
    End Sub

    ''' <summary>
    ''' Der Aufbau läuft einmal beim ersten Tick, wenn das Fenster schon gezeichnet ist. Was auch
    ''' immer dabei geschieht: am Ende sind die Übergabe (strAktPDFName) und bolAktPDFGetOpen
    ''' geräumt und das Hauptfenster wieder bedienbar, damit das nächste Dokument öffnen kann.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timStart.Tick
        ' A second tick does nothing, and the timer is stopped and disabled before any work
        ' begins, so the build cannot run twice.
        If bolFirstStart = False Then Exit Sub
        bolFirstStart = False
        timStart.Stop()
        timStart.Enabled = False

        Dim bolGeladen As Boolean = False
        Try
            ' Refresh and DoEvents let the empty window paint before the document is loaded, which
            ' can take some time.
            Me.Refresh()
            Application.DoEvents()
            ' The layout comes from the user setting; FitWidth then scales each page to the width
            ' of the view.
            SetAnzeigeLayout(strSYSPDFDisplayMode)
            pdfPageView.ZoomMode = PDFZoomMode.FitWidth

            ' bolGeladen stays False if MakeDaten throws, so the Catch and the check further down
            ' treat an exception the same way as a failed load.
            bolGeladen = MakeDaten()

            If bolGeladen Then
                With Me.MainUltraToolbarsManager.Tools
                    ' Each right in aktLizenzPDFDaten switches on its own tool; a right that is
                    ' False leaves that tool hidden, as the constructor set it.
                    If aktLizenzPDFDaten.bolPDFSpeichern = True Then
                        .Item("mnuAnzeigePDFSpeichern").SharedProps.Visible = True
                        .Item("mnuAnzeigePDFSpeichern").SharedProps.Enabled = True
                    End If
                    If aktLizenzPDFDaten.bolPDFSeitenSpeichern = True Then
                        .Item("mnuAnzeigePDFSeitenSpeichern").SharedProps.Visible = True
                        .Item("mnuAnzeigePDFSeitenSpeichern").SharedProps.Enabled = True
                    End If
                    If aktLizenzPDFDaten.bolPDFTextKopieren = True Then
                        .Item("mnuAnzeigeTextSelector").SharedProps.Visible = True
                        .Item("mnuAnzeigeTextSelector").SharedProps.Enabled = True
                    End If
                    If aktLizenzPDFDaten.bolDrucken = True Then
                        .Item("mnuBearbeitenDrucken").SharedProps.Visible = True
                        .Item("mnuBearbeitenDrucken").SharedProps.Enabled = True
                    End If
                    ' Without an article ID there is nothing a problem report could refer to, so
                    ' that tool is removed.
                    If strIDArtikel = "" Then
                        .Item("mnuAnzeigeProblemmeldung").SharedProps.Visible = False
                        .Item("mnuAnzeigeProblemmeldung").SharedProps.Enabled = False
                    End If
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolGeladen = False
        Finally
            ' The Finally runs after success, failure and exceptions alike; this is what keeps a
            ' failed window from blocking the next OpenPDF call.
            strAktPDFName = ""
            bolAktPDFGetOpen = False
            Application.DoEvents()
            If Not IsNothing(aktfrmHaupt) Then
                aktfrmHaupt.ResumeLayout()
                aktfrmHaupt.Enabled = True
                Application.DoEvents()
            End If
        End Try

        ' The window closes only after the cleanup above, so the main window is already enabled
        ' again; closing also runs FormClosing, which disposes pdfDocument.
        If Not bolGeladen Then
            Me.Close()
            Exit Sub
        End If

        Me.Refresh()
        Me.Focus()
        txtSuchen.Focus()
        ' The main window is asked to select the ribbon tab for this window once it is loaded and
        ' focused.
        If Not IsNothing(aktfrmHaupt) Then aktfrmHaupt.MakeRibbonTabSelect(Me)

        ' A search passed in by the caller runs only now, when the document is loaded and visible,
        ' so hits can be highlighted in the view.
        If strSuchen <> "" Then MakeSuchen()
    End Sub

    ''' <summary>
    ''' Übernimmt die Übergabe von OpenPDF, lädt das Dokument (eine .fgp-Datei entschlüsselt) und
    ''' füllt, was zum Dokument gehört: Startseite, Wörterbuch-Begriffe, zugehörige Dokumente,
    ''' Favoriten-Knöpfe und die Kommentare. False, wenn das Dokument nicht geladen werden konnte.
    ''' </summary>
    Private Function MakeDaten() As Boolean
        ' The hand-over values are copied into this window's own fields first, because the globals
        ' are cleared right afterwards and may be overwritten by the next document.
        strPDFName = strAktPDFName
        strPDFPfad = strAktPDFPfad
        ' The two-operand If turns a Nothing hand-over into an empty string, so later checks
        ' compare against "" without guarding for Nothing.
        strIDArtikel = If(strAktPDFIDArtikel, "")
        strSuchen = If(strAktPDFSuchen, "")
        bolOhnePasswort = bolAktPDFOhnePasswort
        ' Die Übergabe ist gelesen; das nächste OpenPDF darf sie füllen.
        strAktPDFName = ""

        ' The lower-case extension is kept, for example ".pdf" or ".fgp", so later comparisons
        ' need not care about case.
        strPathExt = LCase(Path.GetExtension(strPDFName))
        ' The title label shows the window caption, which is set before the form loads.
        lblDokuTitel.Text = Me.Text

        ' Rechte des Dokuments (bei Dokumenten ohne Lizenzprüfung alle aus).
        aktLizenzPDFDaten = GetArtikelLizenzPDFDaten(strIDArtikel)

        ' Seite, die im Dokument als Seite 1 gedruckt ist (davor liegen Titelseiten).
        intAktStartSeite = 1
        If strIDArtikel <> "" Then
            ' A value below 1 from GetArtikelSeite is raised to 1, so the page arithmetic in
            ' SeitenanzeigeSchreiben and DokumentSpeichern never starts below page 1.
            intAktStartSeite = GetArtikelSeite(strIDArtikel)
            If intAktStartSeite < 1 Then intAktStartSeite = 1
        End If

        Try
            ' Folder and file name are joined with a backslash; any failure shows a message and
            ' returns False, which makes timStart_Tick close the window.
            PDFDokumentLaden(pdfDocument, strPDFPfad & "\" & strPDFName)
        Catch ex As Exception
            MessageBox.Show("Das Dokument konnte nicht geöffnet werden!" & vbNewLine & vbNewLine & ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try

        ' pubIntOpenStartSeite counts from 1 and PageNumber from 0, hence the minus one: a
        ' requested page 5 goes to index 4. Zero or less leaves the view on its first page.
        If pubIntOpenStartSeite > 0 Then
            pdfPageView.PageNumber = CInt(pubIntOpenStartSeite - 1)
        End If
        ' The page field is written after the start page is set, so it shows that page and not the
        ' first one.
        SeitenanzeigeSchreiben()

        ' Begriffe des Wörterbuchs, das der Benutzer hat, im Dokument.
        Dim strIDWoerterbuchProduktion As String = GetWoerterbuchProduktion()
        ' bolMitWoerterbuch turns True only when a licensed dictionary exists, MakeDSWoerterbuch
        ' returns an empty string, and the content table is in the dataset; BegriffAusVerweis
        ' relies on all three.
        bolMitWoerterbuch = False
        If strIDWoerterbuchProduktion <> "" Then
            If MakeDSWoerterbuch(strIDWoerterbuchProduktion) = "" Then
                If dsWoerterbuch.Tables.Contains("staWoerterbuchProduktionInhalt") Then
                    bolMitWoerterbuch = True
                    ListFillWoerterbuch()
                End If
            End If
        End If

        ' Related documents are listed only for documents that have an article ID.
        If strIDArtikel <> "" Then DokumenteZusatzListFill()

        ' Favorites are read only if the dataset is missing or has no Favoriten table, so an
        ' already loaded set is reused rather than read again.
        If IsNothing(dsFavoriten) OrElse Not dsFavoriten.Tables.Contains("Favoriten") Then FavoritenDatenLesen()
        If strIDArtikel <> "" Then CheckFavorit()

        ' The comment file is read first, then the comments for the current page;
        ' PageNumberChanged calls KommentareDatenlesen again on every page change.
        KommentareDatenfileLesen()
        KommentareDatenlesen()

        Return True
    End Function

    ''' <summary>
    ''' Die Wörterbuch-Produktion des ersten Wörterbuchs im Einzelbezug (nach Titel), das der
    ''' Benutzer mit gültiger Lizenz hat; "" wenn keines.
    ''' </summary>
    Private Function GetWoerterbuchProduktion() As String
        ' With no table of contents, or no dictionary column in it, there is no dictionary to
        ' offer, and the function returns an empty string.
        If IsNothing(dtPubAppInhaltsverzeichnis) Then Return ""
        If Not dtPubAppInhaltsverzeichnis.Columns.Contains("IDWoerterbuchProduktion") Then Return ""
        ' Select filters out rows with an empty production ID and sorts by Titel; the first row
        ' whose licence is valid wins, so the choice is alphabetical and not by licence date.
        For Each aktRow As DataRow In dtPubAppInhaltsverzeichnis.Select("IDWoerterbuchProduktion<>''", "Titel")
            If GetArtikelLizenzPDFDaten(CStr(aktRow("IDStruktur"))).bolGueltig Then
                Return CStr(aktRow("IDWoerterbuchProduktion"))
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Sucht strSuchen im Dokument (von OpenPDFSuchen, auch für ein schon offenes Fenster): Liste
    ''' der Fundstellen je Seite, Markierung im Dokument, Registerkarte "Suchen".
    ''' </summary>
    Public Sub MakeSuchen()
        ' Nothing to search leaves the view and the lists as they are.
        If IsNothing(strSuchen) OrElse strSuchen = "" Then Exit Sub

        strAktSuchenText = strSuchen
        ' bolAufbau is True while both search boxes get the text, and is reset before the search
        ' itself starts.
        bolAufbau = True
        txtSuchen.Text = strAktSuchenText
        txtSearch.Text = strAktSuchenText
        bolAufbau = False

        Dim dtbSuchIndexSeiten As New DataTable
        ' The page list is built from the search index for this article; the table is only needed
        ' to fill the result tree and is disposed after that.
        DoSearchIndexSeiten(dtbSuchIndexSeiten, strAktSuchenText, strIDArtikel)
        TreefillSearch(dtbSuchIndexSeiten)
        dtbSuchIndexSeiten.Dispose()

        ' The flag is set before SearchText so that later searches can tell a search has already
        ' been started in this view.
        incrementalSearchStarted = True
        ' AllResults highlights every hit in the document, not just the first one;
        ' PageNumberChanged depends on these highlights staying in place.
        pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
        pdfPageView.Refresh()
        tabPDFGesamt.Tabs.Item("Suchen").Selected = True
    End Sub

    ''' <summary>
    ''' Seitenlayout nach der Einstellung (1 einzelne Seite, 2 fortlaufend, 3 zwei Spalten; sonst
    ''' fortlaufend) samt den drei Knöpfen dazu.
    ''' </summary>
    Private Sub SetAnzeigeLayout(ByVal intDisplayMode As Short)
        ' Example: a setting of 2, or any value other than 1 and 3, takes the Case Else branch and
        ' gives OneColumn with the one-column button checked.
        Dim strKnopf As String
        Select Case intDisplayMode
            Case 1
                pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.SinglePage
                strKnopf = "mnuAnzeigeDisplaySinglePage"
            Case 3
                pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.TwoColumnLeft
                strKnopf = "mnuAnzeigeDisplayTwoColumns"
            Case Else
                pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.OneColumn
                strKnopf = "mnuAnzeigeDisplayOneColumn"
        End Select
        ' Der Knopf wird nur gesetzt; das Layout steht schon.
        bolDisplayStatusChange = True
        ' Exactly one of the three buttons ends up checked, the one matching strKnopf; the flag
        ' set above stops the Checked changes from running ChangeDisplaystatus.
        For Each strKey As String In New String() {"mnuAnzeigeDisplaySinglePage", "mnuAnzeigeDisplayOneColumn", "mnuAnzeigeDisplayTwoColumns"}
            Dim sbtDisplay As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item(strKey)
            sbtDisplay.Checked = (strKey = strKnopf)
        Next
        bolDisplayStatusChange = False
    End Sub

    ''' <summary>
    ''' Seitenzahl im Feld unten: "n von Anzahl", oder mit Titelseiten die gedruckte Seitenzahl
    ''' und der Bereich (wie txtSeitenanzahl_KeyPress sie liest).
    ''' </summary>
    Private Sub SeitenanzeigeSchreiben()
        ' A missing document or one with no pages shows "0" rather than throwing on Pages.Count.
        If IsNothing(pdfPageView.Document) OrElse pdfPageView.Document.Pages.Count = 0 Then
            txtSeitenanzahl.Text = "0"
        ElseIf intAktStartSeite = 1 Then
            ' PageNumber counts from 0, so index 0 shows "1 von 10" for a ten-page document.
            txtSeitenanzahl.Text = pdfPageView.PageNumber + 1 & " von " & pdfPageView.Document.Pages.Count
        Else
            ' Example with start page 3 and 10 pages: index 2 shows "1 (-1 bis 8)"; the title
            ' pages before it get 0 and -1. Arithmetic binds tighter than &, so each number is
            ' worked out before it is joined.
            txtSeitenanzahl.Text = pdfPageView.PageNumber - intAktStartSeite + 2 & " (" & 2 - intAktStartSeite & " bis " & pdfPageView.Document.Pages.Count - intAktStartSeite + 1 & ")"
        End If
    End Sub

    Private Sub frmPDF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Errors while disposing are swallowed so that the form still closes.
            pdfDocument.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmPDF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A full collection runs once the window is closed, after the document was disposed in
        ' FormClosing.
        GC.Collect()
    End Sub

    Private Sub frmPDF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Page Up and Page Down on the form turn the pages of the view, in the same way as the
            ' navigation buttons.
            Case Keys.PageUp
                pdfPageView.GoToPrevPage()
            Case Keys.PageDown
                pdfPageView.GoToNextPage()
        End Select
    End Sub

    ''' <summary>
    ''' Ohne MDI-Eltern ist das Fenster frei: angeboten wird "in Reader"; angedockt "aus Reader".
    ''' </summary>
    Private Sub frmPDF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The menu buttons then gain the handler also called directly after docking and undocking,
        ' because those steps need not raise Resize.
        Dim bolFrei As Boolean = IsNothing(Me.MdiParent)
        With Me.MainUltraToolbarsManager.Tools
            .Item("mnuAnzeigeInReader").SharedProps.Visible = bolFrei
            .Item("mnuAnzeigeInReader").SharedProps.Enabled = bolFrei
            .Item("mnuAnzeigeAusReader").SharedProps.Visible = Not bolFrei
            .Item("mnuAnzeigeAusReader").SharedProps.Enabled = Not bolFrei
        End With
    End Sub

#Region "Seitennavigation"

    Private Sub butNavFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNavFirst.Click
        pdfPageView.GoToFirstPage()
    End Sub

    Private Sub butNavPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNavPrev.Click
        pdfPageView.GoToPrevPage()
    End Sub

    Private Sub butNavNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNavNext.Click
        pdfPageView.GoToNextPage()
    End Sub

    Private Sub butNavLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNavLast.Click
        pdfPageView.GoToLastPage()
    End Sub

    ''' <summary>
    ''' Neue Seite: Seitenzahl und der Kommentar der Seite. Die Fundstellen einer Suche bleiben
    ''' markiert (AllResults); die Suche wird hier nicht neu gestartet, weil sie sonst zur nächsten
    ''' Fundstelle springt und der Benutzer Seiten ohne Treffer nicht erreicht.
    ''' </summary>
    Private Sub pdfPageView_PageNumberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pdfPageView.PageNumberChanged
        ' Errors while updating the page field or the comments are caught, and the field then
        ' shows "0" instead of the page.
        Try
            SeitenanzeigeSchreiben()
            If Not IsNothing(dsKommentar) Then KommentareDatenlesen()
        Catch ex As Exception
            txtSeitenanzahl.Text = "0"
        End Try
    End Sub

#End Region

#Region "Seitenansicht: Textauswahl und Verweise"

    ''' <summary>
    ''' Ausgewählter Text kommt in die Zwischenablage, wenn das Dokument das Kopieren erlaubt.
    ''' </summary>
    Private Sub pdfPageView_AfterTextSelect(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterTextSelectEventArgs) Handles pdfPageView.AfterTextSelect
        ' The flag is cleared on the first text selection after a link click, so only that single
        ' selection is skipped and the link target is not copied.
        If bolLinkExecuted = True Then
            bolLinkExecuted = False
            Exit Sub
        End If
        ' The right is checked here as well, not only by the button's visibility; without it
        ' nothing reaches the clipboard.
        If aktLizenzPDFDaten.bolPDFTextKopieren = False Then Exit Sub
        If e.TextSelection.Text <> "" Then
            Try
                ' Clipboard.SetText can throw when another program holds the clipboard; the copy
                ' is then just dropped.
                Clipboard.SetText(e.TextSelection.Text)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Verweise im Dokument: Sprünge im Dokument führt die Ansicht selbst aus; "LNKINT|" zeigt den
    ''' Wörterbuch-Begriff, "LNK|" und "LINK|" öffnen das verknüpfte Dokument (OpenLink, mit
    ''' Lizenzprüfung), eine Datei wird nur aus dem Datenpfad gestartet, Web-Adressen im Browser.
    ''' Alles andere wird nicht ausgeführt.
    ''' </summary>
    Private Sub pdfPageView_BeforeLinkExecute(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.BeforeLinkExecuteEventArgs) Handles pdfPageView.BeforeLinkExecute
        ' The flag is set only in text-selection mode, because only there does a link click also
        ' raise AfterTextSelect.
        bolLinkExecuted = (pdfPageView.WorkMode = UserInteractiveWorkMode.TextSelect)

        Dim strTMP As String, strZiel As String
        ' The binary If takes the MDI parent when there is one, otherwise the main window, as
        ' owner for a linked document.
        Dim frmEltern As Form = If(Me.MdiParent, CType(aktfrmHaupt, Form))
        Try
            Dim link As PDFLinkAnnotation = e.Link
            ' Every branch except GOTO sets e.Cancel, so the view itself follows only jumps within
            ' the document.
            Select Case UCase(link.Action.Type.ToString)
                Case "LAUNCH"
                    e.Cancel = True
                    Dim LaunchLink As O2S.Components.PDFView4NET.Actions.PDFLaunchAction = link.Action
                    strTMP = LaunchLink.FileName
                    If InStr(UCase(strTMP), "LNKINT|") > 0 Then
                        ' InStr counts from 1 and Substring from 0, so adding 6 skips the seven
                        ' characters of "LNKINT|": for "LNKINT|12|3|8", InStr is 1 and
                        ' Substring(7) gives "12|3|8".
                        BegriffAusVerweis(strTMP.Substring(InStr(UCase(strTMP), "LNKINT|") + 6))
                    ElseIf InStr(LCase(strTMP), ".fgp") = 0 Then
                        ' Nur der Dateiname zählt; gestartet wird er aus dem Datenpfad.
                        strZiel = Replace(Replace(strTMP, "LAUNCH:", "", , , CompareMethod.Text), "/", "\")
                        ' InStrRev gives the 1-based position of the last backslash, so Substring
                        ' from it keeps only the file name: "LAUNCH:docs/anhang.xls" becomes
                        ' "docs\anhang.xls" and then "anhang.xls".
                        If InStr(strZiel, "\") > 0 Then strZiel = strZiel.Substring(InStrRev(strZiel, "\"))
                        strZiel = strSYSDBPfad & "\" & strZiel
                        ' A file that does not exist in the data folder is silently ignored.
                        If File.Exists(strZiel) Then Process.Start(strZiel)
                    End If
                Case "URI"
                    e.Cancel = True
                    Dim UriLink As O2S.Components.PDFView4NET.Actions.PDFUriAction = link.Action
                    strTMP = Replace(UriLink.URI, "URI:", "", , , CompareMethod.Text)
                    If InStr(UCase(strTMP), "LNKINT|") > 0 Then
                        BegriffAusVerweis(strTMP.Substring(InStr(UCase(strTMP), "LNKINT|") + 6))
                    ElseIf InStr(UCase(strTMP), "LNK|") > 0 Then
                        ' The offsets 3 and 4 skip "LNK|" and "LINK|" in the same way as for
                        ' LNKINT.
                        modPDFForm.OpenLink(strTMP.Substring(InStr(UCase(strTMP), "LNK|") + 3), frmEltern)
                    ElseIf InStr(UCase(strTMP), "LINK|") > 0 Then
                        modPDFForm.OpenLink(strTMP.Substring(InStr(UCase(strTMP), "LINK|") + 4), frmEltern)
                    Else
                        strTMP = strTMP.Trim()
                        If Not (strTMP.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Or
                                strTMP.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Or
                                strTMP.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase)) Then
                            strTMP = "http://" & strTMP
                        End If
                        Dim uriZiel As Uri = Nothing
                        ' Only an absolute URI whose scheme is http, https or ftp is started;
                        ' anything else that fails to parse, or has another scheme, is dropped.
                        If Uri.TryCreate(strTMP, UriKind.Absolute, uriZiel) AndAlso
                            (uriZiel.Scheme = Uri.UriSchemeHttp OrElse uriZiel.Scheme = Uri.UriSchemeHttps OrElse uriZiel.Scheme = Uri.UriSchemeFtp) Then
                            Process.Start(uriZiel.AbsoluteUri)
                        End If
                    End If
                Case "GOTO"
                Case Else
                    e.Cancel = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ein Wörterbuch-Verweis "IDBegriff|Beginn|Ende": die Erklärung des Begriffs, wenn das
    ''' Wörterbuch geladen ist und den Begriff kennt.
    ''' </summary>
    Private Sub BegriffAusVerweis(ByVal strVerweis As String)
        If Not bolMitWoerterbuch Then Exit Sub
        ' Only the first field of "IDBegriff|Beginn|Ende" is used: "12|3|8" gives the term ID
        ' "12".
        Dim strIDBegriff As String = Split(strVerweis, "|")(0)
        ' A quote in the ID is doubled for the Select filter; the term opens only if the
        ' production content holds a row with that ID.
        If dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("IDBegriff='" & Replace(strIDBegriff, "'", "''") & "'").Length > 0 Then
            openBegriff(strIDBegriff)
        End If
    End Sub

#End Region

#Region "Menüband"

    ''' <summary>
    ''' Alle Knöpfe des Menübands nach ihrem Schlüssel.
    ''' </summary>
    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick
        ' Each case runs from the tool's key; keys not listed here do nothing.
        Select Case e.Tool.Key

            Case "mnuAnzeigePDFSpeichern"
                ' The rights are checked again at click time, so a tool cannot act on a document
                ' that lacks the right even if it is reached somehow.
                If aktLizenzPDFDaten.bolPDFSpeichern = False Then Exit Sub
                DokumentSpeichern(False)

            Case "mnuAnzeigePDFSeitenSpeichern"
                If aktLizenzPDFDaten.bolPDFSeitenSpeichern = False Then Exit Sub
                DokumentSpeichern(True)

            Case "mnuBearbeitenDrucken"
                If aktLizenzPDFDaten.bolDrucken = False Then Exit Sub
                DokumentDrucken()

            Case "mnuAnzeigeZuFavorit"
                ' CheckFavorit runs after each change so that only the fitting button, add or
                ' remove, is offered.
                FavoritenDatenSchreiben(strIDArtikel)
                CheckFavorit()

            Case "mnuAnzeigeVonFavorit"
                FavoritenDatenLoeschen(strIDArtikel)
                CheckFavorit()

            Case "mnuAnzeigeOriginalgroesze"
                ' A zoom of 100 shows the page at its original size.
                pdfPageView.Zoom = 100

            Case "mnuAnzeigeFenstergroesze"
                pdfPageView.ZoomMode = PDFZoomMode.FitHeight

            Case "mnuAnzeigeFensterbreite"
                pdfPageView.ZoomMode = PDFZoomMode.FitWidth

            Case "mnuAnzeigeZoomVergroeszern2"
                ZoomPlus()

            Case "mnuAnzeigeZoomVerkleinern"
                ZoomMinus()

            Case "mnuAnzeigeZoomBereichVergroeszern", "mnuAnzeigeZoomDynamisch", "mnuAnzeigeTextSelector"
                ' Während die Knöpfe umgestellt werden, lösen sie ToolClick erneut aus; das wird
                ' übergangen.
                If bolDisplayStatusChange = False Then ChangeZoomWorkMode(e.Tool.Key)

            Case "mnuAnzeigeDisplaySinglePage", "mnuAnzeigeDisplayOneColumn", "mnuAnzeigeDisplayTwoColumns"
                If bolDisplayStatusChange = False Then ChangeDisplaystatus(e.Tool.Key)

            Case "mnuAnzeigeRotateRight"
                SeiteDrehen(90)

            Case "mnuAnzeigeRotateLeft"
                SeiteDrehen(-90)

            Case "mnuAnzeigeKommentare"
                ' Panel and splitter are toggled together, based on the panel's current
                ' visibility.
                Dim bolZeigen As Boolean = Not panKommentar.Visible
                panKommentar.Visible = bolZeigen
                splitKommentar.Visible = bolZeigen

            Case "mnuAnzeigeProblemmeldung"
                If strIDArtikel <> "" Then
                    ' The problem report opens as a fixed modal dialog without a control box,
                    ' centred on this window, and is disposed once it closes.
                    Dim frmProblemmeldungen As New frmProblemmeldung
                    frmProblemmeldungen.strIDDokument = strIDArtikel
                    frmProblemmeldungen.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    frmProblemmeldungen.MaximizeBox = False
                    frmProblemmeldungen.MinimizeBox = False
                    frmProblemmeldungen.ShowInTaskbar = False
                    frmProblemmeldungen.ControlBox = False
                    frmProblemmeldungen.StartPosition = FormStartPosition.CenterParent
                    frmProblemmeldungen.ShowDialog(Me)
                    frmProblemmeldungen.Dispose()
                End If

            Case "mnuAnzeigeInReader"
                Try
                    ' Docking makes the window an MDI child of the main window; errors are
                    ' swallowed, and the button swap below runs either way.
                    Me.SuspendLayout()
                    Me.MdiParent = aktfrmHaupt
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception
                End Try
                frmPDF_Resize(Me, EventArgs.Empty)

            Case "mnuAnzeigeAusReader"
                Try
                    ' The size is saved first, because removing the MDI parent and resetting the
                    ' window state can change it; it is restored after DoEvents has processed
                    ' those changes.
                    Dim intWidth As Integer = Me.Width
                    Dim intHeight As Integer = Me.Height
                    Me.SuspendLayout()
                    ' The MDI events are removed before the parent is cleared.
                    MdiEreignisseEntfernen(Me)
                    Me.MdiParent = Nothing
                    Me.StartPosition = FormStartPosition.CenterScreen
                    Me.WindowState = FormWindowState.Normal
                    Application.DoEvents()
                    Me.Width = intWidth
                    Me.Height = intHeight
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception
                    ' On an error the layout is still resumed, so the form is not left with its
                    ' layout suspended.
                    Me.ResumeLayout()
                    Me.Refresh()
                End Try
                frmPDF_Resize(Me, EventArgs.Empty)

        End Select
    End Sub

    ''' <summary>
    ''' Dreht die angezeigte Seite um 90 Grad (intGrad 90 oder -90).
    ''' </summary>
    Private Sub SeiteDrehen(ByVal intGrad As Integer)
        ' Rotation is read as an integer in degrees from the page shown in the view and written
        ' back to that page.
        Dim intRot As Integer = CInt(pdfDocument.Pages(pdfPageView.PageNumber).Rotation)
        ' The added 360 keeps the result from 0 to 270: from 0 with -90, -90 Mod 360 is -90, +360
        ' gives 270, and Mod 360 leaves 270; from 270 with +90 the result is 0.
        intRot = ((intRot + intGrad) Mod 360 + 360) Mod 360
        pdfDocument.Pages(pdfPageView.PageNumber).Rotation = CType(intRot, PDFPageRotation)
    End Sub

    ''' <summary>
    ''' Speichert eine verschlüsselte Kopie: das ganze Dokument (nichts erlaubt) oder nur die
    ''' angezeigte Seite (Drucken und Kopieren erlaubt); das Besitzer-Passwort ist zufällig.
    ''' </summary>
    Private Sub DokumentSpeichern(ByVal bolNurSeite As Boolean)
        Dim aktSaveAsFileDialog As New SaveFileDialog
        If Not bolNurSeite Then
            ' Example with caption "X": the whole document is named "X.pdf"; page index 4 gives
            ' "X_Seite_5.pdf" with start page 1, and "X_Seite_3.pdf" with start page 3, matching
            ' the page field.
            aktSaveAsFileDialog.FileName = Me.Text & ".pdf"
        ElseIf intAktStartSeite = 1 Then
            aktSaveAsFileDialog.FileName = Me.Text & "_Seite_" & (pdfPageView.PageNumber + 1) & ".pdf"
        Else
            aktSaveAsFileDialog.FileName = Me.Text & "_Seite_" & (pdfPageView.PageNumber - intAktStartSeite + 2) & ".pdf"
        End If
        aktSaveAsFileDialog.Filter = "PDF Datei (*.pdf)|*.pdf"
        aktSaveAsFileDialog.FilterIndex = 1
        aktSaveAsFileDialog.RestoreDirectory = True

        ' Cancelling the dialog ends here without writing anything.
        If aktSaveAsFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        DokumentSpeichernNach(aktSaveAsFileDialog.FileName, bolNurSeite)
    End Sub

    Private Sub DokumentSpeichernNach(ByVal strDatei As String, ByVal bolNurSeite As Boolean)
        ' The view's document is saved into memory and loaded again as a separate document object,
        ' which is then encrypted and saved to the chosen file.
        Dim oMemory As New MemoryStream
        pdfDocument.Save(oMemory)
        oMemory.Position = 0
        Dim oDoc As New O2S.Components.PDF4NET.PDFDocument(oMemory)
        oDoc.SerialNumber = "<PDF4NET-SERIAL-NUMBER>"
        oMemory.Close()

        Try
            ' An existing file at the chosen path is deleted first, then written anew.
            If File.Exists(strDatei) Then File.Delete(strDatei)
            If bolNurSeite Then
                Dim oDocTMP As New O2S.Components.PDF4NET.PDFDocument
                oDocTMP.SerialNumber = "<PDF4NET-SERIAL-NUMBER>"
                ' The single-page copy may be printed in full quality and its content extracted,
                ' but it cannot be changed, filled in or reassembled.
                oDocTMP.PDFVersion = O2S.Components.PDF4NET.PDFVersion.Version17
                oDocTMP.SecurityManager = New PDFSecurityManager
                oDocTMP.SecurityManager.KeySize = EncryptionKeySize.Use128BitKey
                oDocTMP.SecurityManager.OwnerPassword = System.Text.Encoding.ASCII.GetBytes(GetPasswort)
                oDocTMP.SecurityManager.AllowPrint = True
                oDocTMP.SecurityManager.FullQualityPrint = True
                oDocTMP.SecurityManager.AllowModifyDocument = False
                oDocTMP.SecurityManager.AllowExtractContent = True
                oDocTMP.SecurityManager.AllowInteractiveEdit = False
                oDocTMP.SecurityManager.AllowFormsFill = False
                oDocTMP.SecurityManager.AllowAccessibilityExtractContent = True
                oDocTMP.SecurityManager.AllowAssembleDocument = False
                ' Only the page at the view's current index is copied into the new document.
                oDocTMP.Pages.Add(oDoc.Pages(pdfPageView.PageNumber))
                oDocTMP.Save(strDatei)
                oDocTMP.Dispose()
            Else
                oDoc.SecurityManager = New PDFSecurityManager
                oDoc.SecurityManager.KeySize = EncryptionKeySize.Use128BitKey
                oDoc.SecurityManager.OwnerPassword = System.Text.Encoding.ASCII.GetBytes(GetPasswort)
                ' The full copy allows nothing: no printing, no extracting and no changes.
                oDoc.SecurityManager.AllowPrint = False
                oDoc.SecurityManager.FullQualityPrint = False
                oDoc.SecurityManager.AllowModifyDocument = False
                oDoc.SecurityManager.AllowExtractContent = False
                oDoc.SecurityManager.AllowInteractiveEdit = False
                oDoc.SecurityManager.AllowFormsFill = False
                oDoc.SecurityManager.AllowAccessibilityExtractContent = False
                oDoc.SecurityManager.AllowAssembleDocument = False
                oDoc.Save(strDatei)
            End If
        Catch ex As Exception
            MessageBox.Show("Das Dokument konnte nicht gespeichert werden!" & vbNewLine & vbNewLine & ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ' oDoc is disposed after both branches, and also after a failed save.
        oDoc.Dispose()
    End Sub

    ''' <summary>
    ''' Druckt über den Druckdialog (eine Kopie, vorbelegt die angezeigte Seite). In eine Datei und
    ''' auf PDF-Drucker (Treibername mit "PDF" oder "ADOBE") wird nur gedruckt, wenn die Lizenz das
    ''' erlaubt (bolSYSPDFDrucken).
    ''' </summary>
    Private Sub DokumentDrucken()
        ' A document with no pages is not printed.
        If pdfPageView.Document.Pages.Count <= 0 Then Exit Sub

        Dim aktDDialog As New PrintDialog()
        ' The dialog starts with the last used printer and one copy, limited to pages 1 through
        ' the page count, with the current page as the range: index 3 gives pages 4 to 4.
        aktDDialog.PrinterSettings.PrintFileName = strPDFName
        If aktDrucker <> "" Then aktDDialog.PrinterSettings.PrinterName = aktDrucker
        aktDDialog.PrinterSettings.Copies = 1
        aktDDialog.PrinterSettings.MinimumPage = 1
        aktDDialog.PrinterSettings.MaximumPage = pdfPageView.Document.Pages.Count
        aktDDialog.PrinterSettings.FromPage = pdfPageView.PageNumber + 1
        aktDDialog.PrinterSettings.ToPage = pdfPageView.PageNumber + 1
        aktDDialog.AllowPrintToFile = False
        aktDDialog.AllowSomePages = True
        aktDDialog.AllowSelection = False
        aktDDialog.AllowCurrentPage = False
        aktDDialog.PrintToFile = False
        aktDDialog.ShowHelp = False
        aktDDialog.ShowNetwork = False

        If aktDDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then
            aktDDialog.Dispose()
            Exit Sub
        End If
        ' Print to file is refused even though the dialog does not offer it.
        If aktDDialog.PrinterSettings.PrintToFile Then
            MessageBox.Show("Das Erstellen von digitalen Dateien aus dieser Anwendung ist laut Lizenzvertrag nicht zulässig!", "RENBEDOR Reader Lizenzverstoß", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            aktDDialog.Dispose()
            Exit Sub
        End If
        ' The chosen printer is kept in aktDrucker and offered again the next time.
        aktDrucker = aktDDialog.PrinterSettings.PrinterName
        DokumentDruckenAuf(aktDDialog.PrinterSettings)
        aktDDialog.Dispose()
    End Sub

    Private Sub DokumentDruckenAuf(ByVal objDrucker As System.Drawing.Printing.PrinterSettings)
        ' Der Drucker zählt nach seinem Treiber, nicht nach seinem Namen.
        Dim rk As PRINTER_INFO_2 = GetPrinterInfo(objDrucker.PrinterName)
        ' A failed query has already shown its message and returns an empty structure whose driver
        ' name is Nothing, so printing stops here.
        If IsNothing(rk.pDriverName) Then Exit Sub
        If bolSYSPDFDrucken = False Then
            ' UCase makes the test case-insensitive: any driver name containing "pdf" or "adobe"
            ' is refused unless bolSYSPDFDrucken allows PDF output.
            If InStr(UCase(rk.pDriverName), "PDF") > 0 Or InStr(UCase(rk.pDriverName), "ADOBE") > 0 Then
                MessageBox.Show("Das Erstellen von PDF-Dokumenten aus dieser Anwendung ist laut Lizenzvertrag nicht zulässig!", "RENBEDOR Reader Lizenzverstoß", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' The print flags are set and the main window is disabled before the progress splash
        ' opens, so nothing else can be started during printing.
        bolAktDruck = True
        bolAktPDFGetPrint = True
        If Not IsNothing(aktfrmHaupt) Then
            aktfrmHaupt.Enabled = False
            Application.DoEvents()
            aktfrmHaupt.SuspendLayout()
        End If
        OpenSplashSPrintBGW()
        Try
            ' The pages are scaled to fit the printer margins.
            Dim prnSet As New PDFPrintSettings(objDrucker)
            prnSet.PageScaling = PageScaling.FitToPrinterMargins
            pdfDocument.Print(prnSet)
        Catch ex As Exception
            MessageBox.Show("Das Dokument konnte nicht gedruckt werden!" & vbNewLine & vbNewLine & ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The Finally clears both flags and re-enables the main window whether printing worked
            ' or not.
            bolAktPDFGetPrint = False
            bolAktDruck = False
            If Not IsNothing(aktfrmHaupt) Then
                aktfrmHaupt.Enabled = True
                Application.DoEvents()
                aktfrmHaupt.ResumeLayout()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Die Angaben des Druckers (PRINTER_INFO_2) aus der Druckerwarteschlange. Ein Fehler wird
    ''' gemeldet; dann ist das Ergebnis leer.
    ''' </summary>
    Private Function GetPrinterInfo(ByVal sName As String) As PRINTER_INFO_2
        Dim hPrinter As IntPtr = IntPtr.Zero
        Dim pBytesNeeded As Integer = -1
        Dim pPrinterInfo As IntPtr = IntPtr.Zero

        Try
            ' A printer name that cannot be opened throws, so the Catch below shows the message
            ' and no handle is left open.
            If OpenPrinter(sName, hPrinter, IntPtr.Zero) = False Then
                Throw New System.ComponentModel.Win32Exception("Der Drucker """ & sName & """ wurde nicht gefunden.")
            End If
            Try
                ' The first call passes no buffer and only returns the needed size in
                ' pBytesNeeded; the second call fills a buffer of that size.
                GetPrinter(hPrinter, 2, IntPtr.Zero, 0, pBytesNeeded)
                pPrinterInfo = Marshal.AllocHGlobal(pBytesNeeded)
                If GetPrinter(hPrinter, 2, pPrinterInfo, pBytesNeeded, pBytesNeeded) = False Then
                    Throw New System.ComponentModel.Win32Exception("Der Drucker """ & sName & """ konnte nicht abgefragt werden.")
                End If
                ' Return inside the Try still runs the Finally, so the handle is closed and the
                ' buffer freed after PtrToStructure has read it.
                Return CType(Marshal.PtrToStructure(pPrinterInfo, GetType(PRINTER_INFO_2)), PRINTER_INFO_2)
            Finally
                ClosePrinter(hPrinter)
                ' Freeing IntPtr.Zero does nothing, so this also holds when the allocation was
                ' never reached.
                Marshal.FreeHGlobal(pPrinterInfo)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ' Nothing for a structure is its default value, with every field empty; DokumentDruckenAuf
        ' tests pDriverName for this.
        Return Nothing
    End Function

    ''' <summary>
    ''' Bereich vergrößern, dynamischer Zoom und Text auswählen schließen einander aus; ein
    ''' abgewählter Knopf stellt die Maus auf "nichts".
    ''' </summary>
    Private Sub ChangeZoomWorkMode(ByVal strButton As String)
        ' The flag is True while the buttons are changed, so the Checked changes do not come back
        ' through ToolClick into this method.
        bolDisplayStatusChange = True
        Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item(strButton)
        ' Example: checking "Text auswählen" while dynamic zoom is on switches to TextSelect,
        ' unchecks the other two buttons and shows the I-beam cursor; unchecking it again sets
        ' WorkMode to None.
        If aktButton.Checked Then
            Select Case strButton
                Case "mnuAnzeigeZoomBereichVergroeszern"
                    pdfPageView.WorkMode = UserInteractiveWorkMode.ZoomMarquee
                Case "mnuAnzeigeZoomDynamisch"
                    pdfPageView.WorkMode = UserInteractiveWorkMode.ZoomDynamic
                Case "mnuAnzeigeTextSelector"
                    pdfPageView.WorkMode = UserInteractiveWorkMode.TextSelect
            End Select
            For Each strKey As String In New String() {"mnuAnzeigeZoomBereichVergroeszern", "mnuAnzeigeZoomDynamisch", "mnuAnzeigeTextSelector"}
                If strKey <> strButton Then
                    Dim sbtAndere As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item(strKey)
                    sbtAndere.Checked = False
                End If
            Next
            pdfPageView.Cursor = If(strButton = "mnuAnzeigeTextSelector", Cursors.IBeam, Cursors.Default)
        Else
            pdfPageView.WorkMode = UserInteractiveWorkMode.None
            pdfPageView.Cursor = Cursors.Default
        End If
        pdfPageView.Refresh()
        bolDisplayStatusChange = False
    End Sub

    ''' <summary>
    ''' Einzelne Seite, fortlaufend und zwei Spalten schließen einander aus; ein abgewählter Knopf
    ''' stellt das Layout des Dokuments ein.
    ''' </summary>
    Private Sub ChangeDisplaystatus(ByVal strButton As String)
        bolDisplayStatusChange = True
        Dim aktButton As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item(strButton)
        ' A checked button sets its own layout and unchecks the other two; unchecking the active
        ' one falls back to the layout the document defines.
        If aktButton.Checked Then
            Select Case strButton
                Case "mnuAnzeigeDisplaySinglePage"
                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.SinglePage
                Case "mnuAnzeigeDisplayOneColumn"
                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.OneColumn
                Case "mnuAnzeigeDisplayTwoColumns"
                    pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.TwoColumnLeft
            End Select
            For Each strKey As String In New String() {"mnuAnzeigeDisplaySinglePage", "mnuAnzeigeDisplayOneColumn", "mnuAnzeigeDisplayTwoColumns"}
                If strKey <> strButton Then
                    Dim sbtAndere As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item(strKey)
                    sbtAndere.Checked = False
                End If
            Next
        Else
            pdfPageView.PageDisplayLayout = PDFPageDisplayLayout.DocumentDefault
        End If
        bolDisplayStatusChange = False
    End Sub

#End Region

End Class
