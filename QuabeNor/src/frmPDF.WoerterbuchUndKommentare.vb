Imports System.Xml
Imports System.IO
Imports System.Text.RegularExpressions

Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports Infragistics.Win

Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Fonts
Imports O2S.Components.PDF4NET.IO

Partial Public Class frmPDF
    Inherits System.Windows.Forms.Form

    '
    '
    '
    '
    '
    '
    '
    Private Sub CheckFavorit()
        ' Looks up the current article ID in the Favoriten table with a quoted string filter, so
        ' only an exact ID match counts as a favourite. The menu state depends only on what
        ' dsFavoriten holds at the moment of the call. After the favourites table changes, this
        ' has to run again to keep the two menu items in step.
        Dim aktRows() As DataRow
        '
        aktRows = dsFavoriten.Tables("Favoriten").Select("ID='" & strIDArtikel & "'")
        ' Exactly one of the two menu items is visible and enabled at a time, depending on whether
        ' the article is already a favourite.
        If aktRows.Length > 0 Then
            MainUltraToolbarsManager.Tools("mnuAnzeigeZuFavorit").SharedProps.Visible = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeZuFavorit").SharedProps.Enabled = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeVonFavorit").SharedProps.Visible = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeVonFavorit").SharedProps.Enabled = True
        Else
            MainUltraToolbarsManager.Tools("mnuAnzeigeZuFavorit").SharedProps.Visible = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeZuFavorit").SharedProps.Enabled = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeVonFavorit").SharedProps.Visible = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeVonFavorit").SharedProps.Enabled = False
        End If
        aktRows = Nothing
    End Sub
    ''' <summary>
    ''' Builds the dictionary tab for the current article. Each term row with a matching
    ''' IDProduktVersion becomes a top-level node tagged "DOK", and SeitenNodeFill hangs one "SEITE"
    ''' child under it for each index page whose text contains the term. At the same time it
    ''' rebuilds dtAktWoerterbuch, which the click handlers query by IDBegriff to get the plain term
    ''' back. Nodes are added to tvWoerterbuch as it stands; nothing here clears the tree first.
    ''' </summary>
    Public Sub ListFillWoerterbuch()
        Dim tvNodeEB1 As Infragistics.Win.UltraWinTree.UltraTreeNode
        '
        Dim aktDataRowWB, nextDataRowWB As DataRow
        Dim aktDatatableWB As DataTable
        '
        Dim strName As String = ""
        Dim strNameSuchen As String = ""
        '
        Me.Cursor = Cursors.WaitCursor
        ' Layout is suspended while many nodes are added and resumed once the tree is complete.
        Me.tvWoerterbuch.SuspendLayout()
        '
        aktDatatableWB = New DataTable
        ' aktDatatableWB is filled once for the article and then reused for every term.
        ' SeitenNodeFill filters it on the Inhalt column and sorts by Seite, so it must carry both
        ' columns after this call.
        DoSearchIndexWB(aktDatatableWB, strIDArtikel)
        '
        Dim ID_Nr As Long = 1
        '
        dtAktWoerterbuch.Dispose()
        ' The table is replaced rather than cleared, so the previous article's terms are gone and
        ' all five columns are strings. The instance disposed just above must already exist when
        ' this runs.
        dtAktWoerterbuch = New DataTable
        dtAktWoerterbuch.Columns.Add("IDBegriff", Type.GetType("System.String"))
        dtAktWoerterbuch.Columns.Add("Begriff", Type.GetType("System.String"))
        dtAktWoerterbuch.Columns.Add("BegriffRTF", Type.GetType("System.String"))
        dtAktWoerterbuch.Columns.Add("Kurz", Type.GetType("System.String"))
        dtAktWoerterbuch.Columns.Add("KurzRTF", Type.GetType("System.String"))
        '
        For Each aktDataRowWB In dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("IDProduktVersion='" & strIDArtikel & "'", "Begriff, Kurz")
            ' Terms arrive sorted by Begriff, then Kurz. Tree order and the row order of
            ' dtAktWoerterbuch both follow that sort, and the same order is used for the ID_Nr
            ' node keys.
            nextDataRowWB = dtAktWoerterbuch.NewRow
            strName = ""
            strNameSuchen = ""

            ' Nulls are turned into "" so dtAktWoerterbuch never holds DBNull in these columns.
            If IsDBNull(aktDataRowWB("IDBegriff")) = False Then
                nextDataRowWB("IDBegriff") = aktDataRowWB("IDBegriff")
            Else
                nextDataRowWB("IDBegriff") = ""
            End If
            If IsDBNull(aktDataRowWB("Begriff")) = False Then
                nextDataRowWB("Begriff") = aktDataRowWB("Begriff")
                strName = aktDataRowWB("Begriff")
                strNameSuchen = strName
            Else
                nextDataRowWB("Begriff") = ""
            End If
            If IsDBNull(aktDataRowWB("BegriffRTF")) = False Then
                nextDataRowWB("BegriffRTF") = aktDataRowWB("BegriffRTF")
            Else
                nextDataRowWB("BegriffRTF") = ""
            End If
            If IsDBNull(aktDataRowWB("Kurz")) = False Then
                nextDataRowWB("Kurz") = aktDataRowWB("Kurz")
                If Trim(aktDataRowWB("Kurz")) <> "" Then
                    ' Kurz is appended to the displayed name only, e.g. "Begriff (ABC)". The
                    ' search uses strNameSuchen.
                    strName = strName & " (" & Trim(aktDataRowWB("Kurz")) & ")"
                End If
            Else
                nextDataRowWB("Kurz") = ""
            End If
            If IsDBNull(aktDataRowWB("KurzRTF")) = False Then
                nextDataRowWB("KurzRTF") = aktDataRowWB("KurzRTF")
            Else
                nextDataRowWB("KurzRTF") = ""
            End If
            dtAktWoerterbuch.Rows.Add(nextDataRowWB)
            '
            tvNodeEB1 = Me.tvWoerterbuch.Nodes.Add(ID_Nr.ToString)
            With tvNodeEB1
                .Text = strName
                .Tag = "DOK"
                ' DataKey takes IDBegriff straight from the source row, without the ""
                ' substitution used for dtAktWoerterbuch. The double-click handler passes this
                ' value to openBegriff, and the click handlers read it from the parent of a page
                ' node.
                .DataKey = aktDataRowWB("IDBegriff")
                '
                .Override.NodeDoubleClickAction = NodeDoubleClickAction.None
                '
                .Override.NodeAppearance.FontData.SizeInPoints = 10
                .Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
                .Override.NodeAppearance.Image = My.Resources.picCharacterBoldSmall16
                '
                .Override.SelectedNodeAppearance.Image = My.Resources.picCharacterBoldSmall16
            End With
            '
            ID_Nr += 1
            ' Only Begriff is searched. Terms with an empty or null Begriff get a node but no page
            ' children.
            If Trim(strNameSuchen) <> "" Then
                ' The term is trimmed here, so leading or trailing spaces stored in Begriff do not
                ' narrow the Like match. ID_Nr goes in ByRef and comes back past every key used
                ' for this term's page nodes.
                SeitenNodeFill(tvNodeEB1, ID_Nr, aktDatatableWB, Trim(strNameSuchen))
            End If
            ' The tab is made visible only when at least one term exists. With no terms its
            ' visibility is left unchanged.
            Me.tabPDFGesamt.Tabs("Wörterbuch").Visible = True
        Next
        ' AcceptChanges turns the rows just added into unchanged rows, so the rebuilt table
        ' carries no pending changes.
        dtAktWoerterbuch.AcceptChanges()
        '
        Application.DoEvents()
        '
        Me.tvWoerterbuch.ResumeLayout()
        ' The wait cursor set at the start stays on through DoEvents, ResumeLayout and the full
        ' repaint, and returns to default only as the last step.
        Me.Refresh()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Adds one page child under tvNodeEB1 for each row of dtSearchIndexWB whose Inhalt contains
    ''' strNameSuchen, in Seite order, using a Like filter with % on both sides. Before the filter
    ''' is built, each %, _, [, ] and * in the term is wrapped in brackets so Like treats it as a
    ''' plain character; for example "50%" becomes "50[%]". A term found on no page leaves the node
    ''' without children and intAnzahl unchanged. The tree node and the table are ByRef here but are
    ''' only extended or read, never replaced.
    ''' </summary>
    Private Sub SeitenNodeFill(ByRef tvNodeEB1 As Infragistics.Win.UltraWinTree.UltraTreeNode, _
                                ByRef intAnzahl As Long, _
                                ByRef dtSearchIndexWB As DataTable, _
                                ByVal strNameSuchen As String)
        '
        Dim i As Integer
        Dim aktRows() As DataRow
        Dim aktDataRow As DataRow
        Dim nodeTVNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        '
        strNameSuchen = Regex.Replace(strNameSuchen, "([%_\[\]*])", "[$1]")
        ' Single quotes are doubled because the term sits inside a quoted filter literal, e.g.
        ' "O'Neil" becomes "O''Neil".
        strNameSuchen = Replace(strNameSuchen, "'", "''")
        '
        aktRows = dtSearchIndexWB.Select("Inhalt Like '%" & strNameSuchen & "%'", "Seite")
        ' Every matching index row yields its own node, with no merging. If the index lists the
        ' same page in two rows that both match, the term gets two page nodes for it.
        For i = 0 To aktRows.Length - 1
            aktDataRow = aktRows(i)
            ' intAnzahl is ByRef and shared with the caller's ID_Nr, so it advances by 2 per page
            ' node. Example: term key 1, ID_Nr 2; pages get keys 3 and 5; ID_Nr returns as 6, the
            ' next term's key. No key repeats, with or without pages.
            intAnzahl = intAnzahl + 1
            nodeTVNode = tvNodeEB1.Nodes.Add(intAnzahl.ToString)
            With nodeTVNode
                .Text = "Seite " & aktDataRow("Seite")
                .Tag = "SEITE"
                .DataKey = aktDataRow("Seite")
                '
                .Override.NodeAppearance.Image = My.Resources.picDocument16
                '
                .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
            End With
            intAnzahl = intAnzahl + 1
        Next
    End Sub
    ''' <summary>
    ''' On a single click, a page node moves the viewer to its page if needed and highlights every
    ''' occurrence of its parent's term. Any other node, which here means a term node, clears the
    ''' search and resets incrementalSearchStarted. strAktSuchenText and incrementalSearchStarted
    ''' are form-level state that the double-click handler also sets.
    ''' </summary>
    Private Sub tvWoerterbuch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvWoerterbuch.Click
        Dim aktRows() As DataRow
        '
        Dim lngSeite As Long
        Dim strIDBegriff As String
        Dim aktDataRow As DataRow
        '
        If Not IsNothing(tvWoerterbuch.ActiveNode) Then
            ' Tag is compared with string constants. A node whose Tag is neither "SEITE" nor
            ' handled above falls into Case Else and clears the search.
            Select Case tvWoerterbuch.ActiveNode.Tag
                Case "SEITE"
                    lngSeite = tvWoerterbuch.ActiveNode.DataKey
                    ' Nodes tagged "SEITE" are only created as children of term nodes, so Parent
                    ' is always set here.
                    strIDBegriff = tvWoerterbuch.ActiveNode.Parent.DataKey
                    '
                    strAktSuchenText = ""
                    ' The search text is the plain Begriff, not the displayed "Begriff (Kurz)"
                    ' text, matching what SeitenNodeFill searched for.
                    aktRows = dtAktWoerterbuch.Select("IDBegriff='" & strIDBegriff & "'", "")
                    ' When no row matches, for example a term whose IDBegriff was stored as ""
                    ' because it was null, strAktSuchenText stays "". In that case neither page
                    ' change nor search happens below, but incrementalSearchStarted is still set
                    ' to True.
                    If aktRows.Length > 0 Then
                        aktDataRow = aktRows(0)
                        If IsDBNull(aktDataRow("Begriff")) = False Then
                            strAktSuchenText = aktDataRow("Begriff")
                        End If
                    End If
                    '
                    Me.incrementalSearchStarted = True
                    '
                    If strAktSuchenText <> "" Then
                        ' DataKey holds the 1-based page from the search index, PageNumber is
                        ' zero-based, hence the -1. Example: "Seite 12" is index 11.
                        If pdfPageView.PageNumber <> lngSeite - CType(1, Long) Then
                            pdfPageView.PageNumber = lngSeite - CType(1, Long)
                        End If
                        ' AllResults asks the viewer to highlight every occurrence of the term
                        ' rather than a single hit, and Refresh then repaints the page view.
                        pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        pdfPageView.Refresh()
                    End If
                Case Else
                    strAktSuchenText = ""
                    pdfPageView.ClearSearch()
                    Me.incrementalSearchStarted = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a term node opens that term in a modal reader window. Double-clicking a page
    ''' node looks up the parent term as the click handler does, then either searches it when the
    ''' viewer already shows that page or only switches to the page otherwise.
    ''' </summary>
    Private Sub tvInhalt_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvWoerterbuch.DoubleClick
        Dim aktRows() As DataRow
        '
        Dim lngSeite As Long
        Dim strIDBegriff As String
        Dim aktDataRow As DataRow
        '
        If Not IsNothing(tvWoerterbuch.ActiveNode) Then
            Select Case tvWoerterbuch.ActiveNode.Tag
                Case "DOK"
                    ' The term node's DataKey, the IDBegriff set in ListFillWoerterbuch, is the
                    ' only input the reader form receives.
                    openBegriff(tvWoerterbuch.ActiveNode.DataKey)
                    '
                Case "SEITE"
                    lngSeite = tvWoerterbuch.ActiveNode.DataKey
                    strIDBegriff = tvWoerterbuch.ActiveNode.Parent.DataKey
                    '
                    strAktSuchenText = ""
                    aktRows = dtAktWoerterbuch.Select("IDBegriff='" & strIDBegriff & "'", "")
                    If aktRows.Length > 0 Then
                        aktDataRow = aktRows(0)
                        If IsDBNull(aktDataRow("Begriff")) = False Then
                            strAktSuchenText = aktDataRow("Begriff")
                        End If
                    End If
                    '
                    Me.incrementalSearchStarted = True
                    '
                    If pdfPageView.PageNumber = lngSeite - CType(1, Long) Then
                        ' The search runs only when the viewer was already on the node's page and
                        ' a term text was found. The Else branch below moves the page without
                        ' calling SearchText.
                        If strAktSuchenText <> "" Then
                            pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                            pdfPageView.Refresh()
                        End If
                    Else
                        pdfPageView.PageNumber = lngSeite - CType(1, Long)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Shows frmWoerterbuchReaderView for one term ID as a borderless modal dialog centred on its
    ''' parent. ShowDialog blocks until the user closes it. Because a form closed after ShowDialog
    ''' is hidden rather than disposed, it is disposed explicitly right afterwards.
    ''' </summary>
    Private Sub openBegriff(ByVal strIDBegriff As String)
        Dim frmNeu As New frmWoerterbuchReaderView
        frmNeu.strIDBegriff = strIDBegriff
        frmNeu.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frmNeu.MaximizeBox = False
        frmNeu.MinimizeBox = False
        frmNeu.ShowInTaskbar = False
        frmNeu.ControlBox = False
        frmNeu.StartPosition = FormStartPosition.CenterParent
        frmNeu.ShowDialog()
        frmNeu.Dispose()
    End Sub

    ''' <summary>
    ''' Double-clicking either the comment text or its date box opens the same comment editor as the
    ''' edit button.
    ''' </summary>
    Private Sub txtKommentar_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKommentar.DoubleClick, txtKommentarDatum.DoubleClick
        KommentareOeffnen()
    End Sub
    Private Sub butKommentarBearbeiten_Click(sender As Object, e As EventArgs) Handles butKommentarBearbeiten.Click
        KommentareOeffnen()
    End Sub
    ''' <summary>
    ''' Opens frmKommentar modally for the page on screen and hands it the shared dsKommentar and a
    ''' fresh clsGeaendert object. After the dialog closes, IDHaupt equal to "JA" on that object is
    ''' the signal that comments changed. Only then are they written, reloaded and shown again. Any
    ''' other value leaves file and display as they were.
    ''' </summary>
    Private Sub KommentareOeffnen()
        Dim aktGeaendert As clsGeaendert
        Dim frmNeu As New frmKommentar
        aktGeaendert = New clsGeaendert("", "", "", "")
        With frmNeu
            .aktGeaendert = aktGeaendert
            .strIDArtikel = Me.strIDArtikel
            ' intLocalSeite is 1-based, one more than the viewer's zero-based index.
            .intLocalSeite = Me.pdfPageView.PageNumber + 1
            ' The editor gets both the 1-based page and intAktStartSeite. The delete, display and
            ' print code here store and show pages relative to that start page.
            .intLocalStartSeite = intAktStartSeite
            .strTitel = Me.Text
            .dsKommentar = dsKommentar
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog()
            ' Disposing the dialog does not affect aktGeaendert, which this method still holds and
            ' reads right after.
            .Dispose()
            '
            If aktGeaendert.IDHaupt = "JA" Then
                ' Write first, then reload: KommentareDatenfileLesen replaces dsKommentar with a
                ' new DataSet read from the file. Reversing the order would discard the dialog's
                ' edits.
                KommentareDatenfileSchreiben()
                KommentareDatenfileLesen()
                ' KommentareDatenlesen then fills the two text boxes from the freshly read set for
                ' the page currently shown.
                KommentareDatenlesen()
            End If
            '
        End With
    End Sub

    ''' <summary>
    ''' After a Yes answer, with No as the default button, removes one comment row for the page on
    ''' screen. If the article's comment file exists, the same three calls as in the editor then
    ''' save, reload and redisplay it.
    ''' </summary>
    Private Sub butKommentarLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKommentarLoeschen.Click
        Dim aktDatarow As DataRow
        Dim aktRows() As DataRow
        '
        Dim strFilename As String
        Dim strPath As String
        '
        If MessageBox.Show("Wollen Sie den Kommentar der aktuellen Seite löschen?", "Kommentar löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            ' Comments are stored with page numbers relative to intAktStartSeite, while PageNumber
            ' is zero-based. Example: start page 3, viewer index 4 (fifth page) gives stored Seite
            ' 5 - 2 = 3.
            aktRows = dsKommentar.Tables("Kommentare").Select("Seite=" & CStr(pdfPageView.PageNumber + 1 - (intAktStartSeite - 1)), "")
            ' With no row for the page, nothing is deleted and the text boxes keep their content.
            If aktRows.Length > 0 Then
                aktDatarow = aktRows(0)
                ' Only the first matching row is removed, so each click deletes one comment for
                ' the page.
                aktDatarow.Delete()
                ' AcceptChanges drops the deleted row from the table, so WriteXml no longer
                ' contains it.
                dsKommentar.Tables("Kommentare").AcceptChanges()
                '
                strPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                ' The path is LocalApplicationData\QuabeNor\<article ID>.xml, built the same way
                ' in the read and write methods.
                strFilename = strPath & "\QuabeNor\" & Me.strIDArtikel & ".xml"
                ' The file is rewritten only if it already exists. Otherwise the deletion stays in
                ' this in-memory set only.
                If File.Exists(strFilename) = True Then
                    KommentareDatenfileSchreiben()
                    KommentareDatenfileLesen()
                    KommentareDatenlesen()
                End If
            End If
        End If
    End Sub
    '
    Private Sub butKommentareDrucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKommentareDrucken.Click
        '
        c1r = New C1.C1Report.C1Report
        '
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath)
        ' The resource name must match the embedded file exactly. For an unknown name the stream
        ' is Nothing and Load fails.
        Dim manifestStream As Stream = assembly.GetManifestResourceStream("QuabeNor.rptKommentare.xml")
        ' Prints all comments of the article. The report layout comes from an embedded XML
        ' resource. A flat table dtSummary is built with one row per comment in page order, and
        ' that table becomes the report's record source before the preview form is shown.
        Dim manifest As System.Xml.XmlDocument = New System.Xml.XmlDocument
        manifest.Load(manifestStream)
        ' The stream is disposed as soon as the XmlDocument has parsed it. The report then loads
        ' the layout named rptKommentare from that parsed document, not from the stream.
        manifestStream.Dispose()
        assembly = Nothing
        c1r.Load(manifest, "rptKommentare")
        '
        Dim dtSummary As DataTable
        Dim aktDatarow As DataRow
        Dim nextDatarow As DataRow
        Dim strFusszeile As String
        '
        Dim lngIDOrder As Long = 0
        Dim strErstellt As String
        Dim aktZeit As DateTime
        '
        dtSummary = New DataTable
        '
        dtSummary.Columns.Add("IDOrder", Type.GetType("System.Int64"))
        ' Seite and Erstellt are string columns because they hold finished display text such as
        ' "Seite: 5", not raw values.
        dtSummary.Columns.Add("Seite", Type.GetType("System.String"))
        dtSummary.Columns.Add("Erstellt", Type.GetType("System.String"))
        dtSummary.Columns.Add("Kommentar", Type.GetType("System.String"))
        '
        For Each aktDatarow In dsKommentar.Tables("Kommentare").Select("", "Seite")
            ' strErstellt is reset for each row so dates never carry over from the previous
            ' comment.
            strErstellt = ""
            ' IDOrder numbers the rows in page order, 1, 2, 3, following the Seite sort.
            lngIDOrder += 1
            nextDatarow = dtSummary.NewRow
            nextDatarow.BeginEdit()
            nextDatarow("IDOrder") = lngIDOrder
            ' This reverses the relative numbering used when storing: stored Seite 3 with start
            ' page 3 prints as "Seite: 5".
            nextDatarow("Seite") = "Seite: " & (CLng(aktDatarow("Seite")) + (intAktStartSeite - 1))
            '
            If IsDBNull(aktDatarow("ErstelltAm")) = False Then
                aktZeit = aktDatarow("ErstelltAm")
                strErstellt = "Erstellt am: " & aktZeit.ToLongDateString & " " & aktZeit.ToShortTimeString
            End If
            ' Dates show as long date plus short time in the current culture. The creation date
            ' comes first and a change date is appended after it. A null part is left out, and
            ' with both null the column stays "".
            If IsDBNull(aktDatarow("GeaendertAm")) = False Then
                aktZeit = aktDatarow("GeaendertAm")
                If strErstellt <> "" Then
                    strErstellt = (strErstellt & " Geändert am: " & aktZeit.ToLongDateString & " " & aktZeit.ToShortTimeString)
                Else
                    strErstellt = ("Geändert am: " & aktZeit.ToLongDateString & " " & aktZeit.ToShortTimeString)
                End If
            End If
            nextDatarow("Erstellt") = strErstellt
            ' The comment is copied as it is, so a null comment stays DBNull in the report row.
            nextDatarow("Kommentar") = aktDatarow("Kommentar")
            nextDatarow.EndEdit()
            dtSummary.Rows.Add(nextDatarow)
            '
        Next
        '
        strFusszeile = "{\rtf1\ansi\ansicpg1252\deff0\deftab1134{\fonttbl{\f0\fswiss\fprq2\fcharset0 Arial;}}" & vbNewLine
        ' The footer is one RTF document built over several strings. The group opened in the first
        ' string is closed only by the final "}", so any added line has to go before that last
        ' string.
        strFusszeile = strFusszeile & "\viewkind4\uc1\pard\brdrt\brdrs\brdrw20\brsp20\brdrbtw \tqc\tx4536\tqr\tx9072\tx9204\tx9912\tx10620\tx11328\tx12036\tx12744\tx13452\tx14160\tx14868\tx15576\tx16284\tx16992\lang1024\f0\fs12\line  \line  \par" & vbNewLine
        strFusszeile = strFusszeile & "\pard\sl360\slmult1\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912   \line\fs18  \b\fs16  \par" & vbNewLine
        strFusszeile = strFusszeile & "\pard\qj\tqc\tx4536\tqr\tx9072\tx9204\tx9912\tx10620\tx11328\tx12036\tx12744\tx13452\tx14160\tx14868\tx15576\tx16284\tx16992\b0\fs12 Zu beziehen bei der Musterverlag GmbH, A-0000 Musterstadt, Beispielgasse 1, Tel. +43/1/000 00 00, E-Mail: office@verlag.example \par" & vbNewLine
        strFusszeile = strFusszeile & "\pard\tx708\tx1416\tx2124\tx2832\tx3540\tx4248\tx4956\tx5664\tx6372\tx7080\tx7788\tx8496\tx9204\tx9912\par" & vbNewLine
        strFusszeile = strFusszeile & "}" & vbNewLine
        '
        c1r.Fields("txtKopfzeile2").Text = Me.Text
        c1r.Fields("txrFusszeileRTF").Text = strFusszeile
        ' The format {0:d} gives the short date of the current culture, without the time.
        c1r.Fields("txtDruckdatum").Text = "Druckdatum: " & String.Format("{0:d}", Now)
        '
        c1r.DataSource.ConnectionString = ""
        c1r.DataSource.RecordSource = ""
        ' The connection string and record source are emptied so the report takes its rows from
        ' dtSummary instead of running a query of its own.
        c1r.DataSource.Recordset = dtSummary
        '
        Dim frmNeu As New frmPrint
        With frmNeu
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            .MaximizeBox = True
            .MinimizeBox = True
            .ShowInTaskbar = False
            .ControlBox = True
            .StartPosition = FormStartPosition.CenterParent
            .c1Report = c1r
            ' The preview form receives the loaded report through its c1Report member and is shown
            ' modally with this form as owner. The cursor is reset after it closes, before the
            ' form is disposed.
            .ShowDialog(Me)
            Me.Cursor = Cursors.Default
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Replaces dsKommentar with a new DataSet for the current article, so any unsaved change in
    ''' the old set is dropped. Files written by KommentareDatenfileSchreiben carry an inline
    ''' schema. ReadXml therefore restores column types such as the Int64 Seite and the DateTime
    ''' dates, which the numeric "Seite=" filters and the date casts rely on.
    ''' </summary>
    Private Sub KommentareDatenfileLesen()
        Dim strPath As String
        Dim strFilename As String
        '
        strPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        strFilename = strPath & "\QuabeNor\" & Me.strIDArtikel & ".xml"
        '
        dsKommentar = New DataSet
        ' With no file, an empty Kommentare table with the full column set is built, so later
        ' Select calls on "Kommentare" always find the table.
        If File.Exists(strFilename) = True Then
            dsKommentar.ReadXml(strFilename)
        Else
            dsKommentar.Tables.Add("Kommentare")
            ' Seite is Int64 so that filters such as "Seite=3" compare numbers, matching the typed
            ' column that a file read with its schema provides.
            dsKommentar.Tables("Kommentare").Columns.Add("Seite", Type.GetType("System.Int64"))
            dsKommentar.Tables("Kommentare").Columns.Add("Kategorie", Type.GetType("System.String"))
            dsKommentar.Tables("Kommentare").Columns.Add("Merkmal", Type.GetType("System.String"))
            dsKommentar.Tables("Kommentare").Columns.Add("ErstelltAm", Type.GetType("System.DateTime"))
            dsKommentar.Tables("Kommentare").Columns.Add("ErstelltVon", Type.GetType("System.String"))
            dsKommentar.Tables("Kommentare").Columns.Add("GeaendertAm", Type.GetType("System.DateTime"))
            dsKommentar.Tables("Kommentare").Columns.Add("Kommentar", Type.GetType("System.String"))
        End If
        '
    End Sub
    '
    Private Sub KommentareDatenfileSchreiben()
        '
        Try
            ' Writes dsKommentar with its schema to LocalApplicationData\QuabeNor\<article
            ' ID>.xml, creating the QuabeNor folder first when needed. WriteXml overwrites an
            ' existing file completely, so the file always mirrors the whole in-memory set,
            ' including deletions already accepted.
            Dim strPath As String
            Dim strFilename As String
            '
            strPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            strFilename = strPath & "\QuabeNor\" & Me.strIDArtikel & ".xml"
            '
            If Dir(strPath & "\QuabeNor", FileAttribute.Directory) = "" Then
                ' Dir returns "" when nothing by that name exists, and MkDir then creates the
                ' single QuabeNor folder under the existing LocalApplicationData folder.
                MkDir(strPath & "\QuabeNor")
            End If
            '
            dsKommentar.WriteXml(strFilename, XmlWriteMode.WriteSchema)
            '
        Catch ex As Exception
            ' Errors are only reported. The callers still reload from the file afterwards, so the
            ' display then shows what was last written.
            MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        '
    End Sub
    ''' <summary>
    ''' Shows the comment for the page on screen in the two text boxes. Both boxes are cleared
    ''' first, so a page without a comment shows empty fields instead of the previous page's text.
    ''' Only the first matching row is used, and the page key follows the same relative numbering as
    ''' the delete code.
    ''' </summary>
    Private Sub KommentareDatenlesen()
        Dim aktRows() As DataRow
        Dim aktDatarow As DataRow
        txtKommentarDatum.Text = ""
        txtKommentar.Text = ""
        '
        aktRows = dsKommentar.Tables("Kommentare").Select("Seite=" & CStr(pdfPageView.PageNumber + 1 - (intAktStartSeite - 1)), "")
        If aktRows.Length > 0 Then
            Dim strDatum As String
            Dim aktZeit As DateTime
            strDatum = ""
            aktDatarow = aktRows(0)
            If IsDBNull(aktDatarow("ErstelltAm")) = False Then
                aktZeit = aktDatarow("ErstelltAm")
                strDatum = "Erstellt am: " & aktZeit.ToLongDateString & " " & aktZeit.ToShortTimeString
            End If
            ' The date text follows the same rule as the print list: creation date, then change
            ' date, with either part left out when null.
            If IsDBNull(aktDatarow("GeaendertAm")) = False Then
                aktZeit = aktDatarow("GeaendertAm")
                If strDatum <> "" Then
                    strDatum = strDatum & " Geändert am: " & aktZeit.ToLongDateString & " " & aktZeit.ToShortTimeString
                Else
                    strDatum = "Geändert am: " & aktZeit.ToLongDateString & " " & aktZeit.ToShortTimeString
                End If
            End If
            txtKommentarDatum.Text = strDatum
            If IsDBNull(aktDatarow("Kommentar")) = False Then
                txtKommentar.Text = aktDatarow("Kommentar")
            End If
        End If
    End Sub
    '
    Public Sub DokumenteZusatzListFill()
        '
        Dim aktRows() As DataRow
        ' Decides which of three tables supplies the extra documents for the current ID and binds
        ' the dgDokumenteZusatz grid to a filtered, sorted view of that table. The three flags are
        ' reset first so a previous article's source does not linger, and afterwards they record
        ' which table the grid is bound to.
        bolDokumentZusatz = False
        bolAppProduktZusatz = False
        bolAppDokumentZusatz = False
        '
        aktRows = dtProduktVersionenArtikel.Select("IDProduktVersion='" & strIDArtikel & "'", "Sortierung, ArtikelDatei")
        ' The three tables are checked in this order, and the first with matching rows wins. Only
        ' one of the three flags ends up True.
        If aktRows.Length > 0 Then
            splitDokumenteZusatz.Visible = True
            panDokumenteZusatz.Visible = True
            bolDokumentZusatz = True
            '
            Dim aktdv As DataView
            ' A separate DataView carries the sort and filter, so the grid does not depend on the
            ' table's DefaultView.
            aktdv = New DataView(dtProduktVersionenArtikel)
            aktdv.Sort = "Sortierung, ArtikelDatei"
            aktdv.RowFilter = "IDProduktVersion='" & strIDArtikel & "'"
            ' The Select above only tests whether rows exist. The grid shows the DataView, whose
            ' Sort and RowFilter repeat the same order and condition.
            dgDokumenteZusatz.DataSource = aktdv
            '
            dtProduktVersionenArtikel.DefaultView.Sort = String.Empty
            ' The table's DefaultView sort and filter are cleared so that anything bound to the
            ' default view sees all rows, unsorted.
            dtProduktVersionenArtikel.DefaultView.RowFilter = String.Empty
        Else
            aktRows = dtAppProduktArtikel.Select("IDAppProdukt='" & strIDArtikel & "'", "Sortierung, ArtikelDatei")
            If aktRows.Length > 0 Then
                splitDokumenteZusatz.Visible = True
                panDokumenteZusatz.Visible = True
                bolAppProduktZusatz = True
                '
                Dim aktdv As DataView
                aktdv = New DataView(dtAppProduktArtikel)
                aktdv.Sort = "Sortierung, ArtikelDatei"
                aktdv.RowFilter = "IDAppProdukt='" & strIDArtikel & "'"
                dgDokumenteZusatz.DataSource = aktdv
                '
                dtAppProduktArtikel.DefaultView.Sort = String.Empty
                dtAppProduktArtikel.DefaultView.RowFilter = String.Empty
            Else
                aktRows = dtAppProduktVersionenArtikel.Select("IDAppProduktVersion='" & strIDArtikel & "'", "Sortierung, ArtikelDatei")
                If aktRows.Length > 0 Then
                    splitDokumenteZusatz.Visible = True
                    panDokumenteZusatz.Visible = True
                    bolAppDokumentZusatz = True
                    '
                    Dim aktdv As DataView
                    aktdv = New DataView(dtAppProduktVersionenArtikel)
                    aktdv.Sort = "Sortierung, ArtikelDatei"
                    aktdv.RowFilter = "IDAppProduktVersion='" & strIDArtikel & "'"
                    dgDokumenteZusatz.DataSource = aktdv
                    '
                    dtAppProduktVersionenArtikel.DefaultView.Sort = String.Empty
                    dtAppProduktVersionenArtikel.DefaultView.RowFilter = String.Empty
                Else
                    splitDokumenteZusatz.Visible = False
                    panDokumenteZusatz.Visible = False
                    ' With no attached documents, both panels are hidden and the selection reset
                    ' below is skipped.
                    Exit Sub
                End If
            End If
        End If

        '
        dgDokumenteZusatz.Refresh()
        ' The selection reset runs only after the grid has been rebound and refreshed, and only in
        ' the three cases where a table had matching rows.
        Me.MakeDokumenteZusatzSelectionClear()
    End Sub
End Class
