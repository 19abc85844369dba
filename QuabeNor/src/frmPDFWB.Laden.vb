' Loads and drives a PDF reader form. The constructor hides the menu entries that depend on the
' license, and Load only starts a timer. The timer's first tick applies the configured page
' layout, calls MakeDaten, shows the entries the license allows and re-enables the main window.
' Bookmark titles are rewritten from the dictionary table staWoerterbuchProduktionInhalt,
' recursing through nested bookmarks. Selected text and link prefixes feed the term search through
' cmbBegriffeSuchen, MakeBegriffSuchen and ListFillBegriffe, while other links open as files from
' strSYSDBPfad or as web addresses; the flags bolFirstStart, bolAufbau and bolLinkExecuted
' coordinate these handlers.
Imports System.Text.RegularExpressions
Imports O2S.Components.PDFView4NET.Annotations

Partial Public Class frmPDFWB
    Inherits Form

    ''' <summary>
    ''' Starts True. When it is False, WorkModeChanged sets it to True while it unchecks
    ''' chkTextmarkieren and then sets it back to False.
    ''' </summary>
    Private bolAufbau As Boolean = True
    ''' <summary>
    ''' True until the first timStart tick has finished startup; WorkModeChanged ignores mode
    ''' changes while it is set.
    ''' </summary>
    Private bolFirstStart As Boolean = True
    Private bolMouseEnterElement As Boolean = False
    Private bolWBDBAktiv As Boolean = False
    Private bolDisplayStatusChange As Boolean = False
    ''' <summary>
    ''' When True, each page change highlights every result of txtSuchen's text again.
    ''' </summary>
    Private incrementalSearchStarted As Boolean = False
    Private strLastBegriff As String = ""
    ''' <summary>
    ''' BeforeLinkExecute sets this when a link is clicked in text-select mode, so AfterTextSelect
    ''' skips one selection event and then resets it.
    ''' </summary>
    Private bolLinkExecuted As Boolean = False
    Public srtLetzterSuchbegriff As String = ""
    Public bolNOTMakeSuchen As Boolean = False

    ''' <summary>
    ''' Saving, text copying and printing start hidden, and the first timer tick shows them only if
    ''' the license allows. The search history table is created here with a text column and a time
    ''' column.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
        ' The word list panel and its splitter start hidden.
        splitWBListe.Visible = False
        panWBListe.Visible = False
        tabPDFGesamt.DrawFilter = gloInfragisticsNoFocusRect
        dtBegriffVerlauf = New DataTable
        dtBegriffVerlauf.Columns.Add("Suchbegriff", Type.GetType("System.String"))
        dtBegriffVerlauf.Columns.Add("Zeit", Type.GetType("System.DateTime"))

        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeInReader").SharedProps.Visible = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeInReader").SharedProps.Enabled = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeAusReader").SharedProps.Visible = True
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeAusReader").SharedProps.Enabled = True
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigePDFSpeichern").SharedProps.Visible = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigePDFSpeichern").SharedProps.Enabled = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector").SharedProps.Visible = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector").SharedProps.Enabled = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuBearbeitenDrucken").SharedProps.Visible = False
        Me.MainUltraToolbarsManager.Tools.Item("mnuBearbeitenDrucken").SharedProps.Enabled = False
        ' Ctrl with the numeric keypad plus and minus keys become the shortcuts for zooming in and
        ' out.
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomVergroeszern2").SharedProps.Shortcut = CType(Keys.Control Or Keys.Add, Shortcut)
        Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomVerkleinern").SharedProps.Shortcut = CType(Keys.Control Or Keys.Subtract, Shortcut)
    End Sub

    ''' <summary>
    ''' Forces a full garbage collection once the form has closed; FormClosing has already disposed
    ''' the document.
    ''' </summary>
    Private Sub frmPDFWB_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Chooses the reader menu entry by how the form is hosted: without an MdiParent it offers
    ''' mnuAnzeigeInReader, as an MDI child it offers mnuAnzeigeAusReader. The choice is made again
    ''' on each Resize, not only once.
    ''' </summary>
    Private Sub frmPDF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If IsNothing(Me.MdiParent) Then
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeInReader").SharedProps.Visible = True
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeInReader").SharedProps.Enabled = True
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeAusReader").SharedProps.Visible = False
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeAusReader").SharedProps.Enabled = False
        Else
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeInReader").SharedProps.Visible = False
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeInReader").SharedProps.Enabled = False
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeAusReader").SharedProps.Visible = True
            Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeAusReader").SharedProps.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Performs the startup work once. Load only starts this timer, so the form already exists when
    ''' the document work runs. Clearing bolFirstStart and stopping the timer keep the setup from
    ''' running a second time.
    ''' </summary>
    Private Sub timStart_Tick(sender As System.Object, e As System.EventArgs) Handles timStart.Tick
        If bolFirstStart = True Then
            bolFirstStart = False
            timStart.Stop()
            timStart.Enabled = False
            ' Repaints and pumps pending messages so the form is drawn before MakeDaten runs.
            Me.Refresh()
            Application.DoEvents()
            ' Maps strSYSPDFDisplayMode to a page layout: 1 gives a single page, 2 one column, 3
            ' two columns starting on the left, and any other value one column. The three state
            ' buttons are set so that exactly one is checked, the one matching the layout.
            Select Case strSYSPDFDisplayMode
                Case 1
                    pdfPageView.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.SinglePage
                    Dim sbtDisplay As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage")
                    sbtDisplay.Checked = True
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn")
                    sbtDisplay.Checked = False
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns")
                    sbtDisplay.Checked = False
                Case 2
                    pdfPageView.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.OneColumn
                    Dim sbtDisplay As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage")
                    sbtDisplay.Checked = False
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn")
                    sbtDisplay.Checked = True
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns")
                    sbtDisplay.Checked = False
                Case 3
                    pdfPageView.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.TwoColumnLeft
                    Dim sbtDisplay As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage")
                    sbtDisplay.Checked = False
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn")
                    sbtDisplay.Checked = False
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns")
                    sbtDisplay.Checked = True
                Case Else
                    pdfPageView.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.OneColumn
                    Dim sbtDisplay As Infragistics.Win.UltraWinToolbars.StateButtonTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplaySinglePage")
                    sbtDisplay.Checked = False
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayOneColumn")
                    sbtDisplay.Checked = True
                    sbtDisplay = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeDisplayTwoColumns")
                    sbtDisplay.Checked = False
            End Select
            ' Fit-to-width zoom is applied for every layout before the data is loaded.
            pdfPageView.ZoomMode = O2S.Components.PDFView4NET.PDFZoomMode.FitWidth
            MakeDaten()
            ' The license checks below only reveal entries that the constructor hid; they never
            ' hide anything.
            If aktLizenzPDFDaten.bolPDFSpeichern = True Then
                Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigePDFSpeichern").SharedProps.Visible = True
                Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigePDFSpeichern").SharedProps.Enabled = True
            End If
            If aktLizenzPDFDaten.bolPDFTextKopieren = True Then
                Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector").SharedProps.Visible = True
                Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeTextSelector").SharedProps.Enabled = True
            End If
            If aktLizenzPDFDaten.bolDrucken = True Then
                Me.MainUltraToolbarsManager.Tools.Item("mnuBearbeitenDrucken").SharedProps.Visible = True
                Me.MainUltraToolbarsManager.Tools.Item("mnuBearbeitenDrucken").SharedProps.Enabled = True
            End If

            ' An empty strIDArtikel hides the problem-report entry.
            If strIDArtikel = "" Then
                Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeProblemmeldung").SharedProps.Visible = False
                Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeProblemmeldung").SharedProps.Enabled = False
            End If

            Me.Refresh()
            Application.DoEvents()

            ' Clears the shared open-in-progress flag and restores the main window by resuming its
            ' layout and enabling it. DoEvents between the steps lets each change be processed in
            ' order.
            bolAktPDFGetOpen = False
            Application.DoEvents()
            If Not IsNothing(aktfrmHaupt) Then
                aktfrmHaupt.ResumeLayout()
                Application.DoEvents()
                aktfrmHaupt.Enabled = True
                Application.DoEvents()
            End If
            ' Puts the caret into txtSuchen so a search term can be typed at once, then lets the
            ' main window select the ribbon tab for this form.
            Me.Focus()
            txtSuchen.Focus()
            If Not IsNothing(aktfrmHaupt) Then aktfrmHaupt.MakeRibbonTabSelect(Me)
        End If
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Only starts timStart; all initialisation that needs the created form happens in its first
    ''' tick.
    ''' </summary>
    Private Sub frmPDF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        timStart.Enabled = True
        timStart.Start()
    End Sub

    ''' <summary>
    ''' Disposes the document before the form goes. Any exception, such as one raised when
    ''' pdfDocument is already Nothing, is swallowed so closing continues.
    ''' </summary>
    Private Sub frmPDF_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            pdfDocument.Dispose()
            pdfDocument = Nothing
        Catch ex As Exception

        End Try
        GC.Collect()
    End Sub

    ''' <summary>
    ''' PageUp and PageDown move one page back or forward in the viewer.
    ''' </summary>
    Private Sub frmPDF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.PageUp
                pdfPageView.GoToPrevPage()
            Case System.Windows.Forms.Keys.PageDown
                pdfPageView.GoToNextPage()
        End Select
    End Sub

    ''' <summary>
    ''' Takes a search request from outside: a non-empty strSuchen is copied into the search combo
    ''' and the term search runs, while an empty one does nothing.
    ''' </summary>
    Public Sub MakeWBSuchen()
        If strSuchen <> "" Then
            cmbBegriffeSuchen.Text = strSuchen
            MakeBegriffSuchen()
        End If
    End Sub

    ''' <summary>
    ''' Renames each top-level bookmark. A title equal to 'Word-Lesezeichen' becomes 'Lesezeichen'.
    ''' Any other title is looked up by BegriffBook, first as an exact match and then as a prefix
    ''' match, and takes BegriffMitKurz from the first row found. Titles without a match stay
    ''' unchanged, and lookup errors are ignored.
    ''' </summary>
    Private Sub MakeLesezeichentext()
        For Each aktBookmark In pdfPageView.Document.Bookmarks
            Dim strPDFLesezeichen As String = aktBookmark.Title
            If strPDFLesezeichen = "Word-Lesezeichen" Then
                aktBookmark.Title = "Lesezeichen"
            Else
                Try
                    ' Brackets the LIKE wildcards for DataTable.Select and doubles single quotes
                    ' for the string literal. For example, the title 50%_A gives the pattern
                    ' 50[%][_]A, which is queried as Like '50[%][_]A%'.
                    Dim strLikeMuster As String = Regex.Replace(strPDFLesezeichen, "([%_\[*])", "[$1]")
                    strPDFLesezeichen = Replace(strPDFLesezeichen, "'", "''")
                    strLikeMuster = Replace(strLikeMuster, "'", "''")
                    Dim drgefundene() As DataRow = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("BegriffBook='" & strPDFLesezeichen & "'", "")
                    If drgefundene.Length > 0 Then
                        Dim aktRow As DataRow = drgefundene(0)
                        aktBookmark.Title = aktRow.Item("BegriffMitKurz")
                    Else
                        ' Fallback: the first row whose BegriffBook starts with the title.
                        drgefundene = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("BegriffBook Like '" & strLikeMuster & "%'", "")
                        If drgefundene.Length > 0 Then
                            Dim aktRow As DataRow = drgefundene(0)
                            aktBookmark.Title = aktRow.Item("BegriffMitKurz")
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            ' Sits outside the Try and runs for every top-level bookmark, including the renamed
            ' one.
            MakeLesezeichenNode(aktBookmark)
        Next
        ' Clearing and reassigning the document makes the bookmark panel read the tree again with
        ' the new titles.
        pdfBookmarksView.Document = Nothing
        pdfBookmarksView.Document = pdfPageView.Document
    End Sub

    ''' <summary>
    ''' Walks the children of aktBookmark depth-first with the same exact-then-prefix lookup,
    ''' recursing into each child before moving on to its next sibling. A bookmark without children
    ''' ends the recursion. Unlike the top-level loop, there is no Try here, so a lookup exception
    ''' propagates to the caller.
    ''' </summary>
    Private Sub MakeLesezeichenNode(ByRef aktBookmark As O2S.Components.PDFView4NET.PDFBookmark)
        For Each aktUnterLesezeichen In aktBookmark.Bookmarks
            Dim strPDFLesezeichen As String = aktUnterLesezeichen.Title
            Dim strLikeMuster As String = Regex.Replace(strPDFLesezeichen, "([%_\[*])", "[$1]")
            strPDFLesezeichen = Replace(strPDFLesezeichen, "'", "''")
            strLikeMuster = Replace(strLikeMuster, "'", "''")
            Dim drgefundene() As DataRow = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("BegriffBook='" & strPDFLesezeichen & "'", "")
            If drgefundene.Length > 0 Then
                Dim aktRow As DataRow = drgefundene(0)
                aktUnterLesezeichen.Title = aktRow.Item("BegriffMitKurz")
            Else
                drgefundene = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("BegriffBook Like '" & strLikeMuster & "%'", "")
                If drgefundene.Length > 0 Then
                    Dim aktRow As DataRow = drgefundene(0)
                    aktUnterLesezeichen.Title = aktRow.Item("BegriffMitKurz")
                End If
            End If
            MakeLesezeichenNode(aktUnterLesezeichen)
        Next
    End Sub

#Region "PDFSeitenansicht"


    ''' <summary>
    ''' Keeps the toolbar in step with the viewer's work mode. The zoom state button that does not
    ''' belong to the new mode is unchecked, and chkTextmarkieren is cleared in every mode except
    ''' text selection. Changes are ignored until startup has finished.
    ''' </summary>
    Private Sub pdfPageView_WorkModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pdfPageView.WorkModeChanged
        If bolFirstStart = True Then Exit Sub
        Dim sbtTool As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Select Case pdfPageView.WorkMode
            Case O2S.Components.PDFView4NET.UserInteractiveWorkMode.ZoomMarquee
                sbtTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomDynamisch")
                sbtTool.Checked = False
                ' If bolAufbau is already True, the checkbox is changed directly; otherwise
                ' bolAufbau is True only for the duration of the change.
                If bolAufbau = True Then
                    chkTextmarkieren.Checked = False
                Else
                    bolAufbau = True
                    Me.chkTextmarkieren.Checked = False
                    bolAufbau = False
                End If
            Case O2S.Components.PDFView4NET.UserInteractiveWorkMode.ZoomDynamic
                sbtTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomBereichVergroeszern")
                sbtTool.Checked = False
                If bolAufbau = True Then
                    chkTextmarkieren.Checked = False
                Else
                    bolAufbau = True
                    Me.chkTextmarkieren.Checked = False
                    bolAufbau = False
                End If
            Case O2S.Components.PDFView4NET.UserInteractiveWorkMode.TextSelect
                sbtTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomDynamisch")
                sbtTool.Checked = False
                sbtTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomBereichVergroeszern")
                sbtTool.Checked = False
            Case Else
                sbtTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomDynamisch")
                sbtTool.Checked = False
                sbtTool = Me.MainUltraToolbarsManager.Tools.Item("mnuAnzeigeZoomBereichVergroeszern")
                sbtTool.Checked = False
                If bolAufbau = True Then
                    chkTextmarkieren.Checked = False
                Else
                    bolAufbau = True
                    Me.chkTextmarkieren.Checked = False
                    bolAufbau = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Turns a text selection into a term search. Selections of 3 to 40 characters are used as they
    ''' are, longer ones are cut to their first 40 characters (a 55-character selection searches for
    ''' characters 1 to 40), and 1 or 2 characters are ignored.
    ''' </summary>
    Private Sub pdfPageView_AfterTextSelect(sender As Object, e As O2S.Components.PDFView4NET.AfterTextSelectEventArgs) Handles pdfPageView.AfterTextSelect
        If bolLinkExecuted = True Then
            bolLinkExecuted = False
            Exit Sub
        End If
        If e.TextSelection.Text <> "" Then
            If e.TextSelection.Text.Length > 2 Then
                If e.TextSelection.Text.Length < 41 Then
                    cmbBegriffeSuchen.Text = e.TextSelection.Text
                Else
                    cmbBegriffeSuchen.Text = e.TextSelection.Text.Substring(0, 40)
                End If
                MakeBegriffSuchen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides every link before the viewer runs it. LNKINT| targets go to ListFillBegriffe, LNK|
    ''' and LINK| go to modPDFForm.OpenLink, other launch targets open from strSYSDBPfad, and other
    ''' URIs open as web addresses. GOTO is left to the viewer and every other action type is
    ''' cancelled. Exceptions are ignored, leaving e.Cancel as already set.
    ''' </summary>
    Private Sub pdfPageView_BeforeLinkExecute(sender As Object, e As O2S.Components.PDFView4NET.BeforeLinkExecuteEventArgs) Handles pdfPageView.BeforeLinkExecute
        If pdfPageView.WorkMode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.TextSelect Then
            bolLinkExecuted = True
        Else
            bolLinkExecuted = False
        End If

        Dim strTMP As String = "", strPDFFileName As String = "", strDirectory As String = ""
        Try
            Dim link As PDFLinkAnnotation = e.Link
            ' Action type names are compared upper-cased.
            Select Case UCase(link.Action.Type.ToString)
                Case "LAUNCH"
                    Dim LaunchLink As O2S.Components.PDFView4NET.Actions.PDFLaunchAction = link.Action
                    strTMP = LaunchLink.FileName
                    ' The prefix is searched in an upper-cased copy but cut from the original
                    ' text. InStr gives the 1-based position p, and p+6 is the 0-based index after
                    ' the bar: for 'lnkint|Abc', p=1 and Substring(7) yields 'Abc'.
                    If InStr(UCase(strTMP), "LNKINT|") > 0 Then
                        e.Cancel = True
                        Dim lngStartPos As Long = InStr(UCase(strTMP), "LNKINT|")
                        lngStartPos += 6
                        strTMP = strTMP.Substring(lngStartPos, strTMP.Length - lngStartPos)
                        ListFillBegriffe("PDFLink", strTMP)
                    Else
                        ' The 1-based position of the last slash equals the 0-based index of the
                        ' next character, so this keeps the text after it. Without a slash
                        ' InStrRev returns 0, and the whole string is kept.
                        strPDFFileName = strTMP.Substring(InStrRev(strTMP, "/"), strTMP.Length - InStrRev(strTMP, "/"))
                        e.Cancel = True
                        ' Targets containing '.fgp' are cancelled without opening anything.
                        If InStr(strTMP, ".fgp") > 0 Then
                        Else
                            ' Strips LAUNCH: in upper or lower case, turns slashes into
                            ' backslashes and keeps only the file name, which is then looked for
                            ' in strSYSDBPfad. For example, 'LAUNCH:docs/a.pdf' becomes
                            ' strSYSDBPfad\a.pdf. Nothing opens when that file does not exist.
                            strPDFFileName = Replace(strTMP, "LAUNCH:", "")
                            strPDFFileName = Replace(strPDFFileName, "launch:", "")
                            strPDFFileName = Replace(strPDFFileName, "/", "\")
                            If InStr(strPDFFileName, "\") > 0 Then
                                strPDFFileName = strPDFFileName.Substring(InStrRev(strPDFFileName, "\"), strPDFFileName.Length - InStrRev(strPDFFileName, "\"))
                            End If
                            strTMP = strSYSDBPfad & "\" & strPDFFileName
                            strDirectory = strSYSDBPfad & "\"
                            If System.IO.File.Exists(strTMP) = True Then
                                Process.Start(strTMP)
                            End If
                        End If
                    End If
                Case "URI"
                    Dim UriLink As O2S.Components.PDFView4NET.Actions.PDFUriAction = link.Action
                    strTMP = UriLink.URI
                    strPDFFileName = Replace(strTMP, "URI:", "")
                    strPDFFileName = Replace(strPDFFileName, "Uri:", "")
                    strPDFFileName = Replace(strPDFFileName, "uri:", "")
                    ' Uses the same offsets as for launch links. 'LNKINT|' has 7 characters,
                    ' 'LNK|' 4 and 'LINK|' 5, so adding 6, 3 or 4 to the 1-based match position
                    ' gives the index after the bar.
                    If InStr(UCase(strPDFFileName), "LNKINT|") > 0 Then
                        e.Cancel = True
                        Dim lngStartPos As Long = InStr(UCase(strPDFFileName), "LNKINT|")
                        lngStartPos += 6
                        strPDFFileName = strPDFFileName.Substring(lngStartPos, strPDFFileName.Length - lngStartPos)
                        ListFillBegriffe("PDFLink", strPDFFileName)
                    ElseIf InStr(UCase(strPDFFileName), "LNK|") > 0 Then
                        e.Cancel = True
                        '-------------------------------------------------------------------
                        '18.04.2005 URIs als Link ausfuehren
                        '-------------------------------------------------------------------
                        Dim lngStartPos As Long = InStr(UCase(strPDFFileName), "LNK|")
                        lngStartPos += 3
                        strPDFFileName = strPDFFileName.Substring(lngStartPos, strPDFFileName.Length - lngStartPos)
                        modPDFForm.OpenLink(strPDFFileName, Me.ParentForm)
                    ElseIf InStr(UCase(strPDFFileName), "LINK|") > 0 Then
                        e.Cancel = True
                        Dim lngStartPos As Long = InStr(UCase(strPDFFileName), "LINK|")
                        lngStartPos += 4
                        strPDFFileName = strPDFFileName.Substring(lngStartPos, strPDFFileName.Length - lngStartPos)
                        modPDFForm.OpenLink(strPDFFileName, Me.ParentForm)
                    Else
                        Dim bolSendNur As Boolean = False
                        strPDFFileName = strPDFFileName.Trim()
                        If strPDFFileName.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
                            bolSendNur = True
                        End If
                        If strPDFFileName.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                            bolSendNur = True
                        End If
                        If strPDFFileName.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then
                            bolSendNur = True
                        End If
                        If bolSendNur = False Then
                            strPDFFileName = "http://" & strPDFFileName
                        End If
                        e.Cancel = True
                        Dim uriZiel As Uri = Nothing
                        If Uri.TryCreate(strPDFFileName, UriKind.Absolute, uriZiel) AndAlso _
                            (uriZiel.Scheme = Uri.UriSchemeHttp OrElse uriZiel.Scheme = Uri.UriSchemeHttps OrElse uriZiel.Scheme = Uri.UriSchemeFtp) Then
                            Process.Start(uriZiel.AbsoluteUri)
                        End If
                    End If
                ' GOTO links are not cancelled, so the viewer performs the jump itself.
                Case "GOTO"
                Case Else
                    e.Cancel = True
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current page from the zero-based PageNumber. With intAktStartSeite 1 the text
    ''' reads like '3 von 10'. Otherwise numbering begins at that start: start 5, index 2 and 10
    ''' pages give '7 (5 - 14)'. An active incremental search is highlighted again, and any failure
    ''' shows '0'.
    ''' </summary>
    Private Sub pdfPageView_PageNumberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pdfPageView.PageNumberChanged
        Try
            If intAktStartSeite = 1 Then
                Me.txtSeitenanzahl.Text = pdfPageView.PageNumber + 1 & " von " & pdfPageView.Document.Pages.Count
            Else
                Me.txtSeitenanzahl.Text = pdfPageView.PageNumber + intAktStartSeite & " (" & intAktStartSeite & " - " & pdfPageView.Document.Pages.Count + intAktStartSeite - 1 & ")"
            End If
            If incrementalSearchStarted = True Then
                pdfPageView.SearchText(Me.txtSuchen.Text, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
            End If
        Catch ex As Exception
            Me.txtSeitenanzahl.Text = "0"
        End Try
    End Sub
    Private Sub butNavFirst_Click(sender As System.Object, e As System.EventArgs) Handles butNavFirst.Click
        pdfPageView.GoToFirstPage()
    End Sub

    Private Sub butNavPrev_Click(sender As System.Object, e As System.EventArgs) Handles butNavPrev.Click
        pdfPageView.GoToPrevPage()
    End Sub

    Private Sub butNavNext_Click(sender As System.Object, e As System.EventArgs) Handles butNavNext.Click
        pdfPageView.GoToNextPage()
    End Sub

    Private Sub butNavLast_Click(sender As System.Object, e As System.EventArgs) Handles butNavLast.Click
        pdfPageView.GoToLastPage()
    End Sub

    ''' <summary>
    ''' On Enter, converts the typed page back to a zero-based index. With intAktStartSeite 1 the
    ''' value must lie between 1 and the page count, or the display is restored. With another start,
    ''' lower values are raised to the start and values past the last page restore the display:
    ''' start 5 with 10 pages maps 3 to index 0, 9 to index 4, and 20 to no change.
    ''' </summary>
    Private Sub txtSeitenanzahl_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSeitenanzahl.KeyPress
        If e.KeyChar = Chr(13) Then
            If IsNumeric(txtSeitenanzahl.Text) Then
                Dim lngAktSeite As Long = CType(txtSeitenanzahl.Text, Long)
                If intAktStartSeite = 1 Then
                    If lngAktSeite <= pdfPageView.Document.Pages.Count And lngAktSeite > 0 Then
                        pdfPageView.PageNumber = lngAktSeite - 1
                    Else
                        txtSeitenanzahl.Text = pdfPageView.PageNumber + 1 & " von " & pdfPageView.Document.Pages.Count
                    End If
                Else
                    If lngAktSeite < intAktStartSeite Then
                        lngAktSeite = intAktStartSeite
                    End If
                    If lngAktSeite <= pdfPageView.Document.Pages.Count + intAktStartSeite - 1 Then
                        pdfPageView.PageNumber = lngAktSeite - intAktStartSeite
                    Else
                        txtSeitenanzahl.Text = pdfPageView.PageNumber + intAktStartSeite & " (" & intAktStartSeite & " - " & pdfPageView.Document.Pages.Count + intAktStartSeite - 1 & ")"
                    End If
                End If
            Else
                ' Non-numeric input restores the display, or shows '0' when the document has no
                ' pages.
                If pdfPageView.Document.Pages.Count > 0 Then
                    If intAktStartSeite = 1 Then
                        txtSeitenanzahl.Text = pdfPageView.PageNumber + 1 & " von " & pdfPageView.Document.Pages.Count
                    Else
                        txtSeitenanzahl.Text = pdfPageView.PageNumber + intAktStartSeite & " (" & intAktStartSeite & " - " & pdfPageView.Document.Pages.Count + intAktStartSeite - 1 & ")"
                    End If
                Else
                    txtSeitenanzahl.Text = "0"
                End If
            End If
            ' Selecting all lets the next number be typed straight over the old one.
            txtSeitenanzahl.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Focus, click and double-click also select the whole text.
    ''' </summary>
    Private Sub txtSeitenanzahl_GotFocus(sender As Object, e As System.EventArgs) Handles txtSeitenanzahl.GotFocus
        txtSeitenanzahl.SelectAll()
    End Sub

    Private Sub txtSeitenanzahl_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles txtSeitenanzahl.MouseDown
        txtSeitenanzahl.SelectAll()
    End Sub

    Private Sub txtSeitenanzahl_DoubleClick(sender As Object, e As System.EventArgs) Handles txtSeitenanzahl.DoubleClick
        txtSeitenanzahl.SelectAll()
    End Sub

    ''' <summary>
    ''' Caps the zoom at 6400 percent and shows it as a whole number followed by a percent sign.
    ''' </summary>
    Private Sub PDFViewer_OnZoomChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If pdfPageView.Zoom > 6400 Then
            pdfPageView.Zoom = 6400
        End If
        txtZoomProzent.Text = CType(pdfPageView.Zoom, Long) & " %"
    End Sub
#End Region

End Class
