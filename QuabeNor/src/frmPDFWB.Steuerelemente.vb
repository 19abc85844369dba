' Drives a PDF viewing form: it keeps a zoom percentage box and preset zoom steps in step with the
' page view, runs a full-text search whose hits fill a tree that navigates to pages, and fills a
' grid of dictionary terms from a search box. Shared flags coordinate the handlers. bolAufbau is
' raised while TreefillSearch rebuilds the tree so TextChanged and the text-mark checkbox ignore
' events. bolSucheGeaendert makes only the first edit after a fill clear stale hits.
' bolNOTMakeSuchen plus a one-shot timer keeps a committed combo selection from searching twice.
' It also holds a random 10-character string generator and bottom-panel centering.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Text
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Security.Cryptography

Partial Public Class frmPDFWB
    Inherits System.Windows.Forms.Form

#Region "Eigene Instanzvariablen"

#End Region

#Region "Zoom"
    ''' <summary>
    ''' Caps the view's zoom at 6400 percent and mirrors each reported zoom change into the
    ''' percentage box, whatever caused the change.
    ''' </summary>
    Private Sub pdfPageView_ZoomChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pdfPageView.ZoomChanged
        Dim intZoom As Long

        If pdfPageView.Zoom > 6400 Then
            pdfPageView.Zoom = 6400
        End If
        ' Assigning to a Long rounds away any fractional zoom, so the box shows whole percents
        ' only.
        intZoom = pdfPageView.Zoom
        txtZoomProzent.Text = intZoom & " %"
    End Sub

    ''' <summary>
    ''' Enter applies the typed value. Non-numeric input and values of zero or below are dropped by
    ''' rewriting the box with the current zoom, so the box does not keep text the view did not
    ''' take.
    ''' </summary>
    Private Sub txtZoomProzent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtZoomProzent.KeyPress
        Dim lngWert As Long

        If e.KeyChar = Chr(13) Then
            If IsNumeric(txtZoomProzent.Text) Then
                ' Implicit string-to-Long conversion, e.g. "150" becomes 150; values above 6400
                ' are passed on and left to the cap in the ZoomChanged handler.
                lngWert = txtZoomProzent.Text
                If lngWert > 0 Then
                    pdfPageView.Zoom = lngWert
                Else
                    txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
                End If
            Else
                txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
            End If
            ' Selecting all lets the next keystrokes replace the whole entry, including the " %"
            ' suffix.
            txtZoomProzent.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Focus, mouse-down and double-click all select the full text for the same reason, so the user
    ''' never has to delete the suffix by hand.
    ''' </summary>
    Private Sub txtZoomProzent_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoomProzent.GotFocus
        txtZoomProzent.SelectAll()
    End Sub

    Private Sub txtZoomProzent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtZoomProzent.MouseDown
        txtZoomProzent.SelectAll()
    End Sub

    Private Sub txtZoomProzent_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoomProzent.DoubleClick
        txtZoomProzent.SelectAll()
    End Sub


    ''' <summary>
    ''' Both buttons step through the same fixed preset ladder, one step down or up.
    ''' </summary>
    Private Sub butZoomMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZoomMinus.Click
        ZoomMinus()
    End Sub

    Private Sub butZoomPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZoomPlus.Click
        ZoomPlus()
    End Sub

    Private Sub ZoomOriginal()
    End Sub

    ''' <summary>
    ''' Fits the whole page into the visible area; the next handler fits the page width only.
    ''' </summary>
    Private Sub ZoomFenster()
        pdfPageView.ZoomMode = PDFZoomMode.FitVisible
    End Sub

    Private Sub ZoomFensterbreite()
        pdfPageView.ZoomMode = PDFZoomMode.FitWidth
    End Sub

    ''' <summary>
    ''' Steps down to the next lower preset of 1, 10, 25, 50, 75, 100, 125, 150, 175, 200, 300, 400,
    ''' 600, 800, 1000, 1200, 1600, 2400, 3200, 6400. Each range ends on a preset, so an exact
    ''' preset drops a full step: 130 goes to 125 and 125 goes to 100. A zoom of 1 stays at 1, and
    ''' values below 1 match no case and leave the zoom unchanged.
    ''' </summary>
    Private Sub ZoomMinus()
        Dim lngZoom As Long

        ' The Long conversion rounds, so 100.4 is treated as 100 and steps down to 75.
        lngZoom = pdfPageView.Zoom

        Select Case lngZoom
            Case 1 To 10
                pdfPageView.Zoom = 1
            Case 11 To 25
                pdfPageView.Zoom = 10
            Case 26 To 50
                pdfPageView.Zoom = 25
            Case 51 To 75
                pdfPageView.Zoom = 50
            Case 76 To 100
                pdfPageView.Zoom = 75
            Case 101 To 125
                pdfPageView.Zoom = 100
            Case 126 To 150
                pdfPageView.Zoom = 125
            Case 151 To 175
                pdfPageView.Zoom = 150
            Case 176 To 200
                pdfPageView.Zoom = 175
            Case 201 To 300
                pdfPageView.Zoom = 200
            Case 301 To 400
                pdfPageView.Zoom = 300
            Case 401 To 600
                pdfPageView.Zoom = 400
            Case 601 To 800
                pdfPageView.Zoom = 600
            Case 801 To 1000
                pdfPageView.Zoom = 800
            Case 1001 To 1200
                pdfPageView.Zoom = 1000
            Case 1201 To 1600
                pdfPageView.Zoom = 1200
            Case 1601 To 2400
                pdfPageView.Zoom = 1600
            Case 2401 To 3200
                pdfPageView.Zoom = 2400
            Case 3201 To 6400
                pdfPageView.Zoom = 3200
            Case Is > 6400
                pdfPageView.Zoom = 6400
        End Select
        ' The box is rewritten from the view's resulting zoom, not from the preset chosen above.
        txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
    End Sub

    ''' <summary>
    ''' Steps up to the next higher preset of the same ladder, e.g. 130 goes to 150 and an exact 100
    ''' goes to 125. A zoom at or above 6400 lands in the empty last case and stays where it is.
    ''' </summary>
    Private Sub ZoomPlus()
        Dim lngZoom As Long

        lngZoom = pdfPageView.Zoom

        Select Case lngZoom
            Case 1 To 10
                pdfPageView.Zoom = 25
            Case 11 To 25
                pdfPageView.Zoom = 50
            Case 26 To 50
                pdfPageView.Zoom = 75
            Case 51 To 75
                pdfPageView.Zoom = 100
            Case 76 To 100
                pdfPageView.Zoom = 125
            Case 101 To 125
                pdfPageView.Zoom = 150
            Case 126 To 150
                pdfPageView.Zoom = 175
            Case 151 To 175
                pdfPageView.Zoom = 200
            Case 176 To 200
                pdfPageView.Zoom = 300
            Case 201 To 300
                pdfPageView.Zoom = 400
            Case 301 To 400
                pdfPageView.Zoom = 600
            Case 401 To 600
                pdfPageView.Zoom = 800
            Case 601 To 800
                pdfPageView.Zoom = 1000
            Case 801 To 1000
                pdfPageView.Zoom = 1200
            Case 1001 To 1200
                pdfPageView.Zoom = 1600
            Case 1201 To 1600
                pdfPageView.Zoom = 2400
            Case 1601 To 2400
                pdfPageView.Zoom = 3200
            Case 2401 To 3200
                pdfPageView.Zoom = 6400
            ' Anything between the 3200 step and the cap goes straight to 6400.
            Case 3201 To 6399
                pdfPageView.Zoom = 6400
            Case Is >= 6400

        End Select
        txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
    End Sub
#End Region

    ''' <summary>
    ''' Enter runs the page index search for strIDArtikel, lists the hits in the tree, then
    ''' highlights all occurrences in the view.
    ''' </summary>
    Private Sub txtSuchen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSuchen.KeyPress
        Dim dtSuchIndexSeite As DataTable

        If Asc(e.KeyChar) = 13 Then
            ' Value is DBNull after the clear button, so a cleared box does not search.
            If Not (IsNothing(txtSuchen.Value) OrElse IsDBNull(txtSuchen.Value)) Then
                If txtSuchen.Text <> "" Then
                    dtSuchIndexSeite = New DataTable
                    DoSearchIndexSeiten(dtSuchIndexSeite, txtSuchen.Text, strIDArtikel)
                    TreefillSearch(dtSuchIndexSeite)
                    ' The table can be released here because TreefillSearch has already copied
                    ' page and word into node texts and tags.
                    dtSuchIndexSeite.Dispose()

                    ' The clear button is the only place in this form that sets this flag back to
                    ' False.
                    incrementalSearchStarted = True
                    pdfPageView.SearchText(txtSuchen.Text, PDFHighlightSearchResultsMode.AllResults)
                    pdfPageView.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The two editor buttons are told apart by their Tag strings.
    ''' </summary>
    Private Sub txtSuchen_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSuchen.EditorButtonClick
        Dim dtSuchIndexSeite As DataTable

        Select Case e.Button.Tag
            Case "SearchClear"
                ' Clearing empties the hit tree, sets the box to DBNull and removes the view's
                ' highlights.
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Me.SuspendLayout()
                tvVolltext.BeginUpdate()
                tvVolltext.Nodes.Clear()
                tvVolltext.EndUpdate()
                txtSuchen.Value = DBNull.Value
                Me.ResumeLayout()

                txtSuchen.Focus()
                pdfPageView.ClearSearch()
                incrementalSearchStarted = False

                Windows.Forms.Cursor.Current = Cursors.Default
            ' Same search as the Enter path, but it also selects the "Suchen" tab, whose
            ' SelectedTabChanged handler puts focus back into the search box.
            Case "SearchSearch"

                If Not (IsNothing(txtSuchen.Value) OrElse IsDBNull(txtSuchen.Value)) Then
                    If txtSuchen.Text <> "" Then

                        dtSuchIndexSeite = New DataTable
                        DoSearchIndexSeiten(dtSuchIndexSeite, txtSuchen.Text, strIDArtikel)
                        TreefillSearch(dtSuchIndexSeite)
                        dtSuchIndexSeite.Dispose()

                        incrementalSearchStarted = True
                        pdfPageView.SearchText(txtSuchen.Text, PDFHighlightSearchResultsMode.AllResults)
                        pdfPageView.Refresh()
                        tabPDFGesamt.Tabs("Suchen").Selected = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The first edit after a fill clears the stale hit tree; the bolAufbau check keeps events
    ''' raised while TreefillSearch is building from clearing it.
    ''' </summary>
    Private Sub txtSuchen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchen.TextChanged
        If bolAufbau = False Then
            If bolSucheGeaendert = False Then
                bolSucheGeaendert = True
                tvVolltext.Nodes.Clear()
            End If
        End If
        ' Later edits do not clear the tree again until TreefillSearch resets bolSucheGeaendert.
        ' bolAufbau is left as it is, so chkTextmarkieren still switches the work mode.
    End Sub


    ''' <summary>
    ''' Rebuilds the hit tree from the search table, one node per row, sorted by page and then by
    ''' word. Node keys start at 2 and only need to differ from each other. The display page is
    ''' Seite+1 when intAktStartSeite is 1, otherwise Seite+intAktStartSeite: Seite 0 shows as
    ''' "Seite 1" with start 1 and as "Seite 5" with start 5.
    ''' </summary>
    Public Sub TreefillSearch(ByRef dtSuchIndexSeite As System.Data.DataTable)
        Dim nodeNeuschild As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim drIndexSeite As DataRow()
        Dim lngSeite As Long

        Windows.Forms.Cursor.Current = Cursors.WaitCursor


        tvVolltext.BeginUpdate()
        tvVolltext.Nodes.Clear()
        ' Raised for the whole rebuild so TextChanged and the text-mark checkbox ignore events
        ' fired meanwhile.
        bolAufbau = True

        lngSeite = 1
        If dtSuchIndexSeite.Rows.Count > 0 Then
            Me.SuspendLayout()

            ' An empty filter returns every row, so only the sort order applies.
            drIndexSeite = dtSuchIndexSeite.Select("", "Seite, Wort")

            For Each drIndexSuche As DataRow In drIndexSeite
                lngSeite = lngSeite + 1
                nodeNeuschild = tvVolltext.Nodes.Add(lngSeite.ToString)
                With nodeNeuschild
                    If intAktStartSeite = 1 Then
                        .Text = "Seite " & drIndexSuche("Seite") + 1 & " - " & drIndexSuche("Wort")
                    Else
                        .Text = "Seite " & drIndexSuche("Seite") + intAktStartSeite & " - " & drIndexSuche("Wort")
                    End If
                    ' The tag always holds Seite+1 and the word, split by "|", whatever
                    ' intAktStartSeite is. tvVolltext_DoubleClick parses this format, so both
                    ' sides must change together.
                    .Tag = drIndexSuche("Seite") + 1 & "|" & drIndexSuche("Wort")
                    .DataKey = drIndexSuche("Seite") + 1
                End With
            Next
            Me.ResumeLayout()
        Else
            ' With no rows the tree stays empty and only a message is shown.
            MsgBox("Die Suche brachte kein Ergebnis!", MsgBoxStyle.Information)
        End If

        bolAufbau = False
        ' Resetting this lets the next edit of the search box clear the tree again.
        bolSucheGeaendert = False
        tvVolltext.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Double-clicking a hit node shows that hit's page in the view.
    ''' </summary>
    Private Sub tvVolltext_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvVolltext.DoubleClick
        If Not IsNothing(tvVolltext.ActiveNode) Then 'war ein weier Datenknoten angeklickt?
            ' Nodes tagged "0" are skipped.
            If Not tvVolltext.ActiveNode.Tag = "0" Then 'Ja, zugehörige Seite anzeigen

                Dim strSplit As String()
                Dim lngAnzahl As Long
                Dim lngSeite As Long
                Dim strWort As String

                Me.Cursor = Cursors.WaitCursor

                ' The first part of the tag is read as the page and the second as the word.
                strSplit = Split(tvVolltext.ActiveNode.Tag, "|")

                lngAnzahl = 0
                For Each strEintrag As String In strSplit
                    Select Case lngAnzahl
                        Case 0
                            lngSeite = strEintrag
                        Case 1
                            strWort = strEintrag
                    End Select
                    lngAnzahl = lngAnzahl + 1
                Next

                incrementalSearchStarted = True
                ' Subtracting one undoes the +1 stored in the tag, so Seite 4 becomes tag "5|…"
                ' and PageNumber 4.
                pdfPageView.PageNumber = lngSeite - 1
                Me.Cursor = Cursors.Default

            End If
        End If
    End Sub

    ''' <summary>
    ''' Select Case True takes the first true case; the empty null-tab case comes first so e.Tab.Key
    ''' is never read on a null tab.
    ''' </summary>
    Private Sub tabPDFGesamt_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tabPDFGesamt.SelectedTabChanged
        Select Case True
            Case IsNothing(e.Tab)
            Case e.Tab.Key = "Suchen"
                txtSuchen.Focus()
        End Select
    End Sub


    ''' <summary>
    ''' Builds a 10-character string from the 37-character alphabet below. Each character comes from
    ''' 4 cryptographic random bytes read as a UInt32, taken modulo the alphabet length and plus one
    ''' for Mid's 1-based index. For example, 100 mod 37 = 26 picks position 27.
    ''' </summary>
    Private Function GetPasswort() As String
        Dim strPW As String
        Dim strZulassungszeichen As String
        Dim strTest As String
        Dim strDigit As String
        Dim bytZufall(3) As Byte

        strTest = ""
        strZulassungszeichen = "2345679ACDEFGHJKLMNPQRSTUVWXYZ!§$%&*#"

        ' Using disposes the generator once the string is complete.
        Using rngZufall As New RNGCryptoServiceProvider
            While Len(strTest) < 10
                rngZufall.GetBytes(bytZufall)
                strDigit = Mid$(strZulassungszeichen, CInt(BitConverter.ToUInt32(bytZufall, 0) Mod CUInt(Len(strZulassungszeichen))) + 1, 1)
                strTest = strTest + strDigit
            End While
        End Using
        strPW = strTest
        Return strPW
    End Function

    ''' <summary>
    ''' Centres the page navigation panel in the bottom panel, e.g. width 800 and navigation 200
    ''' give Left 300. If the bottom panel is not wider, the navigation panel sits at the left edge
    ''' instead.
    ''' </summary>
    Private Sub panBottom_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles panBottom.Resize
        Dim intMitte, intSeitennavigationWidth As Integer

        intMitte = panBottom.Width
        intSeitennavigationWidth = panSeitennavigation.Width
        If intMitte > intSeitennavigationWidth Then
            ' The Double result is rounded on assignment to the Integer Left, so 801 gives 300.5
            ' and then 300.
            panSeitennavigation.Left = intMitte / 2 - intSeitennavigationWidth / 2
        Else
            panSeitennavigation.Left = 0
        End If
        panSeitennavigation.Refresh()
    End Sub

    ''' <summary>
    ''' Binds the term combo to a sorted view of staWoerterbuchProduktionInhalt, showing Begriff and
    ''' returning IDBegriff. It suggests entries whose text contains what is typed.
    ''' </summary>
    Private Sub DropDownFill()
        Dim dv As DataView

        dv = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").DefaultView
        dv.Sort = "BegriffMitKurz, Veraltet, PubArt, Sortierung, strInhaltNummer"
        cmbBegriffeSuchen.Items.Clear()

        cmbBegriffeSuchen.DataSource = dv
        cmbBegriffeSuchen.DisplayMember = "Begriff"
        cmbBegriffeSuchen.ValueMember = "IDBegriff"

        cmbBegriffeSuchen.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        cmbBegriffeSuchen.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        cmbBegriffeSuchen.Items.ValueList.FormatFilteredItems = Infragistics.Win.DefaultableBoolean.True
    End Sub

    ''' <summary>
    ''' Switches the view between text selection with an I-beam cursor and no interaction; ignored
    ''' while bolAufbau is raised.
    ''' </summary>
    Private Sub chkTextmarkieren_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTextmarkieren.CheckedChanged

        If bolAufbau = False Then

            If chkTextmarkieren.Checked = True Then
                pdfPageView.WorkMode = UserInteractiveWorkMode.TextSelect
                pdfPageView.Cursor = Cursors.IBeam
            Else
                pdfPageView.WorkMode = UserInteractiveWorkMode.None
                pdfPageView.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub butBegriffSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBegriffSuchen.Click
        MakeBegriffSuchen()
    End Sub

    ''' <summary>
    ''' A committed selection searches at once and sets bolNOTMakeSuchen until the timer ticks, so a
    ''' following Enter keypress does not run the same search again.
    ''' </summary>
    Private Sub cmbBegriffeSuchen_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBegriffeSuchen.SelectionChangeCommitted
        bolNOTMakeSuchen = True
        MakeBegriffSuchen()
        timSuchen.Enabled = True
        timSuchen.Start()
    End Sub

    ''' <summary>
    ''' Enter on a non-empty combo searches unless a committed selection has just done so.
    ''' </summary>
    Private Sub cmbIDBegriff_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbBegriffeSuchen.KeyPress
        If Asc(e.KeyChar) = 13 And cmbBegriffeSuchen.Text <> "" Then
            If bolNOTMakeSuchen = False Then
                MakeBegriffSuchen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-shot: stopping and disabling on the first tick ends the suppression window.
    ''' </summary>
    Private Sub timSuchen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timSuchen.Tick
        timSuchen.Stop()
        timSuchen.Enabled = False
        bolNOTMakeSuchen = False
    End Sub

    ''' <summary>
    ''' Both buttons share FindBegriffVerlauf; the flag gives the direction, False backward and True
    ''' forward.
    ''' </summary>
    Private Sub butMovePrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butMovePrev.Click
        FindBegriffVerlauf(False)
    End Sub

    Private Sub butMoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butMoveNext.Click
        FindBegriffVerlauf(True)
    End Sub

    ''' <summary>
    ''' Slashes, single quotes and double quotes are removed before the term is passed on, so
    ''' "a/b's" becomes "abs". The stripped text is also what srtLetzterSuchbegriff records.
    ''' </summary>
    Private Sub MakeBegriffSuchen()
        Dim strBegriff As String

        If IsNothing(cmbBegriffeSuchen.Text) Then
            ListFillBegriffe("Leer")
        Else
            strBegriff = cmbBegriffeSuchen.Text
            strBegriff = strBegriff.Replace("/", "")
            strBegriff = strBegriff.Replace("'", "")
            strBegriff = strBegriff.Replace("""", "")
            ListFillBegriffe("Suchbegriff", strBegriff)
        End If
    End Sub


    ''' <summary>
    ''' Opens the publication of the single selected term row, passing that row's Begriff along.
    ''' With no selection or several rows it hides the button instead.
    ''' </summary>
    Private Sub butWBPublikationOeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWBPublikationOeffnen.Click

        Dim datPDF As DokumentPDFDaten
        Dim strID As String

        If dgBegriffe.Selected.Rows.Count = 1 Then
            strID = dgBegriffe.Selected.Rows(0).Cells("IDProduktVersion").Text
            datPDF = GetArtikelDokumentPDFDaten(strID)
            If datPDF.strPDFName <> "" And datPDF.strBezeichnungGesamt <> "" Then
                OpenPDFSuchen(datPDF.strPDFName, datPDF.strBezeichnungGesamt, aktfrmHaupt, dgBegriffe.Selected.Rows(0).Cells("Begriff").Text)
            End If
        Else
            butWBPublikationOeffnen.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' strAction chooses how staBegriffListe is filled. "Leer" and "Volltextsuche" fill nothing and
    ''' only rebind and format what the table already holds. After filling, rows are de-duplicated
    ''' by IDBegriff, bound to the grid with the chosen sort, formatted, and counted into
    ''' lblDatensätze.
    ''' </summary>
    Private Sub ListFillBegriffe(ByVal strAction As String, Optional ByVal strID As String = "")
        Dim drBegriff, drBegriffUnique As DataRow
        Dim strIDBegriffAkt, strIDBegriffPrev As String
        Dim strSort As String
        Dim drArray() As DataRow

        Me.Cursor = Cursors.WaitCursor

        dgBegriffe.Enabled = False
        dgBegriffe.SuspendLayout()

        ' Cleared on every call; only the "Suchbegriff" branch sets it again.
        srtLetzterSuchbegriff = ""

        strSort = "BegriffMitKurz, Veraltet, PubArt, Sortierung, strInhaltNummer"

        Select Case strAction
            Case "Leer"
            Case "PDFLink"
                cmbBegriffeSuchen.Text = ""
                MakeDataBegriffeLink(strID)
            Case "Suchbegriff"
                MakeDataBegriffeSuche(strID)
                srtLetzterSuchbegriff = strID
                ' Search results are ordered by intPos first, ahead of the usual term ordering.
                strSort = "intPos, BegriffMitKurz, Veraltet, PubArt, Sortierung, strInhaltNummer"
            Case "Volltextsuche"
        End Select

        strIDBegriffAkt = ""
        strIDBegriffPrev = ""
        ' Rows are sorted by IDBegriff so duplicates sit next to each other. Each row whose ID
        ' equals the previous one is deleted, so IDs A, A, B keep one A. AcceptChanges then
        ' removes the deleted rows from the table.
        drArray = dsWoerterbuch.Tables("staBegriffListe").Select("", "IDBegriff")
        For Each drBegriffUnique In drArray
            strIDBegriffAkt = drBegriffUnique("IDBegriff")
            If strIDBegriffAkt <> strIDBegriffPrev Then
                strIDBegriffPrev = drBegriffUnique("IDBegriff")
            Else
                drBegriffUnique.Delete()
            End If
        Next
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()

        dsWoerterbuch.Tables("staBegriffListe").DefaultView.Sort = strSort
        dgBegriffe.DataSource = dsWoerterbuch.Tables("staBegriffListe").DefaultView
        dsWoerterbuch.Tables("staBegriffListe").DefaultView.ApplyDefaultSort = True

        dgBegriffeMakeFormat()
        MakeSelectionClear()

        dgBegriffe.ResumeLayout()
        dgBegriffe.Enabled = True
        dgBegriffe.Refresh()
        ' Lets the re-enabled grid repaint before the count label is set.
        Application.DoEvents()

        If dsWoerterbuch.Tables("staBegriffListe").Rows.Count > 0 Then
            lblDatensätze.Text = "Begriffe: " & dsWoerterbuch.Tables("staBegriffListe").Rows.Count.ToString
        Else
            ' An empty table reads "0" after "Leer" and "kein Suchergebnis" after the other
            ' actions.
            Select Case strAction
                Case "Leer"
                    lblDatensätze.Text = "Begriffe: 0"
                Case "PDFLink", "Suchbegriff", "Volltextsuche"
                    lblDatensätze.Text = "Begriffe: kein Suchergebnis"
            End Select
        End If

        ' For a PDF link with results, the bookmark node for the first table row's Begriff is
        ' looked up and the first grid row is selected.
        If dsWoerterbuch.Tables("staBegriffListe").Rows.Count > 0 And strAction = "PDFLink" Then
            drBegriff = dsWoerterbuch.Tables("staBegriffListe").Rows(0)
            StartFindLesezeichenNode(drBegriff("Begriff"))
            dgBegriffe.Selected.Rows.Add(dgBegriffe.Rows(0))
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the term cell to bold for search-term rows and to bold italic for bolAusBegriff rows.
    ''' Rows whose IDProduktVersion yields a PDF name and title get the embedded open button; one
    ''' PDF data lookup runs per row. Finally the first row is made active.
    ''' </summary>
    Private Sub dgBegriffeMakeFormat()
        Dim datPDF As DokumentPDFDaten
        Dim strID As String

        ' One button draws the cell and the other is used while editing it; both come from the
        ' shared container editor.
        UltraControlContainerEditor1.EditingControl = butListeEdit 'Define the button as the control to appear inside the cell
        UltraControlContainerEditor1.RenderingControl = butListeRender 'Define the button as the control to appear in the cell
        For Each dgBegriffeRow As UltraGridRow In dgBegriffe.Rows
            If dgBegriffeRow.Cells("bolIstSuchBegriff").Value = True Then
                dgBegriffeRow.Cells("Begriff").Appearance.FontData.Bold = DefaultableBoolean.True
            ElseIf dgBegriffeRow.Cells("bolAusBegriff").Value = True Then
                dgBegriffeRow.Cells("Begriff").Appearance.FontData.Bold = DefaultableBoolean.True
                dgBegriffeRow.Cells("Begriff").Appearance.FontData.Italic = DefaultableBoolean.True
            End If

            strID = dgBegriffeRow.Cells("IDProduktVersion").Text
            datPDF = GetArtikelDokumentPDFDaten(strID)
            If datPDF.strPDFName <> "" And datPDF.strBezeichnungGesamt <> "" Then
                dgBegriffeRow.Cells("butOeffnen").EditorComponent = UltraControlContainerEditor1
                dgBegriffeRow.Cells("butOeffnen").Activate()
            End If
        Next

        ' The loop exits after its first pass, so it only activates the first row and does nothing
        ' on an empty grid.
        For Each dgBegriffeRow As UltraGridRow In dgBegriffe.Rows
            dgBegriffe.ActiveRow = dgBegriffeRow
            Exit For
        Next

    End Sub

End Class
