' Builds and shows a list of dictionary terms for the PDF dictionary form, and lets the user jump
' from a term to the PDF. MakeDataBegriffeSuche (text search) or MakeDataBegriffeLink (contents
' link) fills the staBegriffListe table in dsWoerterbuch with rows copied from
' staWoerterbuchProduktionInhalt, tags each row with flags saying how it was found, and keeps one
' row per IDBegriff. The grid dgBegriffe has the same columns as that table and hides the
' technical ones. A double click walks the PDF bookmark tree depth-first, with a found flag shared
' across the recursive calls, and jumps to the matching bookmark. Each search is also logged in
' dtBegriffVerlauf, and FindBegriffVerlauf steps backward or forward through that log from
' strLastBegriff.
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports Infragistics.Win.Misc
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Actions

Partial Public Class frmPDFWB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sequential layout with CharSet.Auto mirrors the Win32 PRINTER_INFO_2 structure, so
    ''' marshaling depends on the exact field order and types below; reordering or retyping a field
    ''' shifts every later field.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Public Structure PRINTER_INFO_2
        Public pServerName As String
        Public pPrinterName As String
        Public pShareName As String
        Public pPortName As String
        Public pDriverName As String
        Public pComment As String
        Public pLocation As String
        ''' <summary>
        ''' A pointer in the native structure, held here as a 32-bit Integer rather than an IntPtr.
        ''' </summary>
        Public pDevMode As Integer
        Public pSepFile As String
        Public pPrintProcessor As String
        Public pDatatype As String
        Public pParameters As String
        Public pSecurityDescriptor As Integer
        Public Attributes As Integer
        Public Priority As Integer
        Public DefaultPriority As Integer
        Public StartTime As Integer
        Public UntilTime As Integer
        Public Status As Integer
        Public cJobs As Integer
        Public AveragePPM As Integer
    End Structure

    ''' <summary>
    ''' Serves both the render and the edit button. Without an active row nothing happens. Otherwise
    ''' it loads the PDF data for the row's IDProduktVersion and opens the PDF with the row's
    ''' Begriff as the search text.
    ''' </summary>
    Private Sub butListeRender_Click(sender As Object, e As EventArgs) Handles butListeRender.Click, butListeEdit.Click
        Dim OneDokumentPDF As DokumentPDFDaten
        Dim StrIDProduktversion As String

        If Not (IsNothing(dgBegriffe.ActiveRow)) Then
            StrIDProduktversion = dgBegriffe.ActiveRow.Cells("IDProduktVersion").Text
            OneDokumentPDF = GetArtikelDokumentPDFDaten(StrIDProduktversion)

            ' VB treats a Nothing string as equal to "", so missing values also skip the open.
            ' Both conditions are always evaluated because the code uses And, not AndAlso.
            If (OneDokumentPDF.strPDFName <> "") And (OneDokumentPDF.strBezeichnungGesamt <> "") Then
                ' Documents of the product group strSYSIDRVS get "RVS " in front of their title.
                ' Both branches otherwise pass the same arguments.
                If OneDokumentPDF.strIDProduktgruppe = strSYSIDRVS Then
                    OpenPDFSuchen(OneDokumentPDF.strPDFName, "RVS " & OneDokumentPDF.strBezeichnungGesamt, aktfrmHaupt, dgBegriffe.ActiveRow.Cells("Begriff").Text)
                Else
                    OpenPDFSuchen(OneDokumentPDF.strPDFName, OneDokumentPDF.strBezeichnungGesamt, aktfrmHaupt, dgBegriffe.ActiveRow.Cells("Begriff").Text)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The link has the form IDBegriff|Start|End. The method collects all terms whose link ranges
    ''' in staWoerterbuchProduktionLinks enclose that page range, resolving each link row through
    ''' IDBegriffZU to its content rows.
    ''' </summary>
    Private Sub MakeDataBegriffeLink(ByVal strLink As String)
        'Aufruf aus dem Inhaltsverzeichnis
        'Link wird aufgebaut aus ID-Begriff | Beginn | Ende
        'Anzahl ist immer 3. Abkürzung wird nicht übergeben und nie berücksichtigt

        If strLink.Length < 40 Then
            ' A link shorter than 40 characters returns before staBegriffListe is cleared, so the
            ' previous list stays as it was.
            Exit Sub
        End If
        'beim Link immer 3 Punkte
        'IDBegriff|BS|BE|Abkürzung oder nur IDBegriff|BS|BE

        Dim iLinkTeile As Long
        Dim arrLinklist() As String
        Dim strLinkteil As String
        Dim strIDBegriff As String = ""
        Dim iVonSeite As Long = 0
        Dim strVonSeite As String = ""
        Dim iBisSeite As Long = 0
        Dim strBisSeite As String = ""
        Dim tmpstrLink As String
        Dim dw As DataRow
        Dim dwz As DataRow
        Dim dr As DataRow()
        Dim drz As DataRow()
        Dim strFilter As String

        Dim newrow As DataRow
        Dim x As DataColumn
        Dim strColName As String

        tmpstrLink = strLink
        arrLinklist = Split(tmpstrLink, "|")
        iLinkTeile = 0
        ' Only the first three parts are used, by position. Any further parts are ignored, and
        ' missing parts leave the variable empty.
        For Each strLinkteil In arrLinklist
            Select Case iLinkTeile
                Case 0
                    strIDBegriff = strLinkteil
                Case 1
                    strVonSeite = strLinkteil
                Case 2
                    strBisSeite = strLinkteil
                Case Else
            End Select
            iLinkTeile = iLinkTeile + 1
        Next

        'ID-Begriff, Beginn, Ende

        If IsNumeric(strVonSeite) Then
            iVonSeite = strVonSeite
        End If
        If IsNumeric(strBisSeite) Then
            iBisSeite = strBisSeite
        End If
        dsWoerterbuch.Tables("staBegriffListe").Clear()
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()
        strFilter = ""
        ' Matches link ranges that contain the requested range. For example, "X|12|15" selects a
        ' row with BStart 10 and BEnde 20, but not one with BStart 13.
        strFilter = "(IDBegriff = '" & strIDBegriff & "')"
        strFilter = strFilter & " AND (BStart <= " & iVonSeite & ")"
        strFilter = strFilter & " AND (BEnde >= " & iBisSeite & ")"
        dr = dsWoerterbuch.Tables("staWoerterbuchProduktionLinks").Select(strFilter)

        For Each dwz In dr
            ' Each link row points through IDBegriffZU to the target term, and every content row
            ' of that target is copied into the list.
            drz = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("IDBegriff='" & dwz("IDBegriffZU") & "'")
            For Each dw In drz
                ' All rows from a link get the same flags and intPos 0. The butOeffnen column is
                ' left at its default. Every other column of staBegriffListe is copied by name, so
                ' each such column must also exist in staWoerterbuchProduktionInhalt or the copy
                ' throws.
                newrow = dsWoerterbuch.Tables("staBegriffListe").NewRow()
                For Each x In dsWoerterbuch.Tables("staBegriffListe").Columns
                    strColName = x.ColumnName
                    If strColName = "bolIstSuchBegriff" Then
                        newrow.Item("bolIstSuchBegriff") = True
                    ElseIf strColName = "bolAusBegriff" Then
                        newrow.Item("bolAusBegriff") = True
                    ElseIf strColName = "bolAusDefinition" Then
                        newrow.Item("bolAusDefinition") = False
                    ElseIf strColName = "intPos" Then
                        newrow.Item("intPos") = 0
                    ElseIf strColName = "butOeffnen" Then
                        Continue For
                    Else
                        newrow.Item(x.ColumnName) = dw(x.ColumnName)
                    End If
                Next
                dsWoerterbuch.Tables("staBegriffListe").Rows.Add(newrow)
            Next
        Next
        ' Committing first makes every row Unchanged, so the Delete calls below only mark rows.
        ' The final AcceptChanges then removes them.
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()
        Dim strAkt As String = ""
        Dim strId As String = ""
        'delete double row for return
        dr = dsWoerterbuch.Tables("staBegriffListe").Select("", "IDBegriff, bolIstSuchBegriff DESC, bolAusBegriff DESC, bolAusDefinition DESC")
        For Each dw In dr
            strId = dw("IDBegriff")
            If strId = strAkt Then
                dw.Delete()
            Else
                strAkt = strId
            End If
        Next
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()
    End Sub

    ''' <summary>
    ''' Fills the list in three passes over staWoerterbuchProduktionInhalt: exact term matches,
    ''' terms containing the text, then definitions containing the text. Each pass has its own sort,
    ''' and the result is then reduced to one row per IDBegriff.
    ''' </summary>
    Private Sub MakeDataBegriffeSuche(ByVal strSuchbegriff As String)
        Dim dw As DataRow
        Dim dr As DataRow()
        Dim strFilter As String

        Dim iPosition As Long = 1
        Dim newrow As DataRow
        Dim x As DataColumn
        Dim strColName As String
        ' Brackets %, [ and ] everywhere, and * only when it has a character on both sides, so a
        ' leading or trailing * still acts as a wildcard. Single quotes are then doubled. For
        ' example, "a*b" becomes "a[*]b", while "*bau" is left unchanged.
        Dim strSuchbegriffSql As String = Replace(Regex.Replace(strSuchbegriff, "[%\[\]]|(?<=.)\*(?=.)", "[$0]"), "'", "''")

        dsWoerterbuch.Tables("staBegriffListe").Clear()
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()
        strFilter = ""
        'Exaktetreffer
        strFilter = "Begriff Like '" & strSuchbegriffSql & "'"
        dr = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select(strFilter, "BegriffMitKurz, Veraltet, PubArt, Sortierung, strInhaltNummer")
        For Each dw In dr
            newrow = dsWoerterbuch.Tables("staBegriffListe").NewRow()
            For Each x In dsWoerterbuch.Tables("staBegriffListe").Columns
                strColName = x.ColumnName
                If strColName = "bolIstSuchBegriff" Then
                    newrow.Item("bolIstSuchBegriff") = True
                ElseIf strColName = "bolAusBegriff" Then
                    newrow.Item("bolAusBegriff") = True
                ElseIf strColName = "bolAusDefinition" Then
                    newrow.Item("bolAusDefinition") = False
                ElseIf strColName = "intPos" Then
                    ' iPosition runs across all three passes. Exact hits therefore get the lowest
                    ' numbers, then term-substring hits, then definition hits.
                    newrow.Item("intPos") = iPosition
                ElseIf strColName = "butOeffnen" Then
                    Continue For
                Else
                    newrow.Item(x.ColumnName) = dw(x.ColumnName)
                End If
            Next
            dsWoerterbuch.Tables("staBegriffListe").Rows.Add(newrow)
            iPosition = iPosition + 1
        Next
        strFilter = ""
        'Like-Treffer
        strFilter = "Begriff Like '%" & strSuchbegriffSql & "%'"
        dr = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select(strFilter, "BegriffMitKurz, Veraltet, PubArt, Sortierung, strInhaltNummer")
        For Each dw In dr
            newrow = dsWoerterbuch.Tables("staBegriffListe").NewRow()
            For Each x In dsWoerterbuch.Tables("staBegriffListe").Columns
                strColName = x.ColumnName
                If strColName = "bolIstSuchBegriff" Then
                    ' A substring hit in the term: not the search term itself (False), but found
                    ' in the term (True).
                    newrow.Item("bolIstSuchBegriff") = False
                ElseIf strColName = "bolAusBegriff" Then
                    newrow.Item("bolAusBegriff") = True
                ElseIf strColName = "bolAusDefinition" Then
                    newrow.Item("bolAusDefinition") = False
                ElseIf strColName = "intPos" Then
                    newrow.Item("intPos") = iPosition
                ElseIf strColName = "butOeffnen" Then
                    Continue For
                Else
                    newrow.Item(x.ColumnName) = dw(x.ColumnName)
                End If
            Next
            dsWoerterbuch.Tables("staBegriffListe").Rows.Add(newrow)
            iPosition = iPosition + 1
        Next
        strFilter = ""
        'such auch in den Definitonen
        strFilter = "Definition Like '%" & strSuchbegriffSql & "%'"
        dr = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select(strFilter, "BegriffMitKurz, Veraltet, PubArt, Sortierung, strInhaltNummer")
        For Each dw In dr
            newrow = dsWoerterbuch.Tables("staBegriffListe").NewRow()
            For Each x In dsWoerterbuch.Tables("staBegriffListe").Columns
                strColName = x.ColumnName
                If strColName = "bolIstSuchBegriff" Then
                    newrow.Item("bolIstSuchBegriff") = False
                ElseIf strColName = "bolAusBegriff" Then
                    newrow.Item("bolAusBegriff") = False
                ElseIf strColName = "bolAusDefinition" Then
                    newrow.Item("bolAusDefinition") = True
                ElseIf strColName = "intPos" Then
                    newrow.Item("intPos") = iPosition
                ElseIf strColName = "butOeffnen" Then
                    Continue For
                Else
                    newrow.Item(x.ColumnName) = dw(x.ColumnName)
                End If
            Next
            dsWoerterbuch.Tables("staBegriffListe").Rows.Add(newrow)
            iPosition = iPosition + 1
        Next
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()
        Dim strAkt As String
        Dim strId As String
        strAkt = ""
        strId = ""
        'doppelte Zeilen entfernen
        dr = dsWoerterbuch.Tables("staBegriffListe").Select("", "IDBegriff, bolIstSuchBegriff DESC, bolAusBegriff DESC, bolAusDefinition DESC")
        For Each dw In dr
            strId = dw("IDBegriff")
            If strId = strAkt Then
                'alte Zeile löschen
                dw.Delete()
            Else
                strAkt = strId
            End If
        Next
        dsWoerterbuch.Tables("staBegriffListe").AcceptChanges()

        ' The raw, unescaped text is logged. WriteBegriffVerlauf applies its own escaping.
        WriteBegriffVerlauf(strSuchbegriff)
    End Sub

    ''' <summary>
    ''' Configures dgBegriffe as a flat, read-only list with single-row selection. Every column key
    ''' used here must exist in the bound data, or the indexer throws when the layout is
    ''' initialized.
    ''' </summary>
    Private Sub dgBegriffe_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgBegriffe.InitializeLayout
        e.Layout.UseFixedHeaders = True
        e.Layout.GroupByBox.Hidden = True
        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand

        e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        ' The default click action is Edit, but the three text columns below switch to RowSelect.
        ' Only butOeffnen keeps Edit, so its cell stays clickable as a button.
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
        e.Layout.Override.MaxSelectedRows = 1

        e.Layout.Override.RowAppearance.BackColor = Color.FromArgb(CType(245, Byte), CType(245, Byte), CType(245, Byte))
        e.Layout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(CType(245, Byte), CType(245, Byte), CType(224, Byte))

        ' The ID, flag, sort and position columns stay in the data for filtering and duplicate
        ' removal, but are not shown.
        e.Layout.Bands(0).Columns("IDBegriff").Hidden = True
        e.Layout.Bands(0).Columns("IDProduktVersion").Hidden = True
        e.Layout.Bands(0).Columns("IDWeiterePublikationen").Hidden = True
        e.Layout.Bands(0).Columns("IDOrganisation").Hidden = True
        e.Layout.Bands(0).Columns("Abkuerzung").Hidden = True
        e.Layout.Bands(0).Columns("Definition").Hidden = True
        e.Layout.Bands(0).Columns("Veraltet").Hidden = True
        e.Layout.Bands(0).Columns("nAktiv").Hidden = True
        e.Layout.Bands(0).Columns("BegriffBook").Hidden = True
        e.Layout.Bands(0).Columns("BegriffMitKurz").Hidden = True
        e.Layout.Bands(0).Columns("PubArt").Hidden = True
        e.Layout.Bands(0).Columns("Sortierung").Hidden = True
        e.Layout.Bands(0).Columns("Seite").Hidden = True
        e.Layout.Bands(0).Columns("bolIstSuchBegriff").Hidden = True
        e.Layout.Bands(0).Columns("bolAusBegriff").Hidden = True
        e.Layout.Bands(0).Columns("bolAusDefinition").Hidden = True
        e.Layout.Bands(0).Columns("intPos").Hidden = True

        e.Layout.Bands(0).Columns("Begriff").Header.Caption = "Begriff"
        e.Layout.Bands(0).Columns("Kurz").Header.Caption = "Abkürzung"
        e.Layout.Bands(0).Columns("strInhaltNummer").Header.Caption = "Publikation"
        e.Layout.Bands(0).Columns("butOeffnen").Header.Caption = " "

        e.Layout.Bands(0).Columns("Begriff").Width = 353
        e.Layout.Bands(0).Columns("Kurz").Width = 70
        e.Layout.Bands(0).Columns("strInhaltNummer").Width = 220
        e.Layout.Bands(0).Columns("butOeffnen").Width = 35

        e.Layout.Bands(0).Columns("Begriff").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.Bands(0).Columns("Kurz").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.Bands(0).Columns("strInhaltNummer").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.Bands(0).Columns("butOeffnen").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit

        e.Layout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed

    End Sub

    ''' <summary>
    ''' Hides the open-publication button and removes the active row, active cell and every
    ''' selection from the grid.
    ''' </summary>
    Private Sub MakeSelectionClear()
        Me.butWBPublikationOeffnen.Visible = False
        Me.dgBegriffe.ActiveRow = Nothing
        Me.dgBegriffe.ActiveCell = Nothing
        Me.dgBegriffe.Selected.Rows.Clear()
        Me.dgBegriffe.Selected.Cells.Clear()
        Me.dgBegriffe.Selected.Columns.Clear()
    End Sub

    Private Sub dgBegriffe_AfterSelectChange(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles dgBegriffe.AfterSelectChange
    End Sub

    ''' <summary>
    ''' Uses BegriffMitKurz, not Begriff, because that text is compared for equality with the PDF
    ''' bookmark titles. The wait cursor covers the tree walk.
    ''' </summary>
    Private Sub dgBegriffe_DoubleClickRow(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgBegriffe.DoubleClickRow
        Dim strBegriff As String = e.Row.Cells("BegriffMitKurz").Text
        Me.Cursor = Cursors.WaitCursor

        StartFindLesezeichenNode(strBegriff)

        Me.Cursor = Cursors.Default
    End Sub

#Region "PDFWBG"

    ''' <summary>
    ''' Shared by StartFindLesezeichenNode and the recursive DoFindLesezeichenNode. A match at any
    ''' depth sets it, so every level above stops scanning its remaining siblings.
    ''' </summary>
    Private mbolLesezeichenGefunden As Boolean = False

    ''' <summary>
    ''' Searches the bookmark tree depth-first in pre-order. A node's title is compared before its
    ''' children, and a whole subtree is searched before the next sibling, so the first matching
    ''' title in document order wins.
    ''' </summary>
    Private Sub StartFindLesezeichenNode(ByVal strAktBegriff As String)
        Dim bm As PDFBookmark
        Dim strTitle As String
        ' Reset before every search, otherwise a match from an earlier double click would stop
        ' this one at the first top-level bookmark.
        mbolLesezeichenGefunden = False
        For Each bm In pdfPageView.Document.Bookmarks
            strTitle = bm.Title
            Debug.WriteLine(strTitle)
            If strTitle = strAktBegriff Then
                If Not (bm.Action Is Nothing) Then
                    ' Only GoTo actions are executed. A matching bookmark with another action, or
                    ' none, still ends the search without navigating.
                    If bm.Action.Type = PDFActionType.GoTo Then
                        bm.Execute(pdfPageView)
                        ' After the jump, all occurrences are highlighted: the last search text if
                        ' there is one, otherwise the bookmark term itself.
                        If srtLetzterSuchbegriff <> "" Then
                            pdfPageView.SearchText(srtLetzterSuchbegriff, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        Else
                            pdfPageView.SearchText(strAktBegriff, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        End If
                    End If
                End If
                ' A top-level match exits directly, without setting the found flag, because no
                ' caller has to be stopped.
                Exit Sub
            Else
                DoFindLesezeichenNode(bm, strAktBegriff)
                If mbolLesezeichenGefunden Then
                    Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Does the same comparison as StartFindLesezeichenNode for the children of aktBookmark,
    ''' recursing into each non-matching child. The ByRef parameter is never reassigned.
    ''' </summary>
    Private Sub DoFindLesezeichenNode(ByRef aktBookmark As PDFBookmark, ByVal strAktBegriff As String)
        Dim strTitle As String
        Dim bm As PDFBookmark
        For Each bm In aktBookmark.Bookmarks
            strTitle = bm.Title
            Debug.WriteLine(strTitle)
            If strTitle = strAktBegriff Then
                If Not (bm.Action Is Nothing) Then
                    If bm.Action.Type = PDFActionType.GoTo Then
                        bm.Execute(pdfPageView)
                        If srtLetzterSuchbegriff <> "" Then
                            pdfPageView.SearchText(srtLetzterSuchbegriff, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        Else
                            pdfPageView.SearchText(strAktBegriff, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        End If
                    End If
                End If
                ' The found flag makes every calling level stop scanning its remaining
                ' bookmarks as well.
                mbolLesezeichenGefunden = True
                Exit Sub
            Else
                DoFindLesezeichenNode(bm, strAktBegriff)
                If mbolLesezeichenGefunden Then
                    Exit Sub
                End If
            End If
        Next
    End Sub

#End Region

#Region "Begriffsverlauf"

    ''' <summary>
    ''' Logs a search term once in dtBegriffVerlauf and makes it the current history position
    ''' through strLastBegriff.
    ''' </summary>
    Private Sub WriteBegriffVerlauf(ByVal strSuchbegriff As String)
        'Suchbegriffsverlauf speichern
        strSuchbegriff = Trim(strSuchbegriff)
        ' Blank or whitespace-only text is not logged and leaves strLastBegriff unchanged.
        If strSuchbegriff = "" Then
            Exit Sub
        End If
        ' Set even when the term is already in the history, so the history navigation starts from
        ' the term just searched.
        strLastBegriff = strSuchbegriff

        Dim dwr As DataRow
        Dim drr As DataRow()
        Dim strPattern As String = strSuchbegriff
        Dim strPatternSql As Object

        ' Bracketing %, *, _ and [ makes Like match them literally, and quotes are doubled for the
        ' literal. Example: "50%" becomes "50[%]".
        strPatternSql = Replace(Regex.Replace(strPattern, "([%*_\[])", "[$1]"), "'", "''")

        drr = dtBegriffVerlauf.Select("Suchbegriff Like '" & strPatternSql & "'", "")
        ' Only a new term gets a row and a Zeit stamp. A repeated term keeps its first time, so
        ' the history order is the order of first entry.
        If drr.Length = 0 Then
            'neu eintragen
            dwr = dtBegriffVerlauf.NewRow
            dwr.Item("Suchbegriff") = strSuchbegriff
            dwr.Item("Zeit") = Now
            dtBegriffVerlauf.Rows.Add(dwr)
        Else
            dwr = drr(0)
        End If
        dtBegriffVerlauf.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Sorts the history by Zeit and returns the entry after strLastBegriff: the next newer entry
    ''' when bolVorwaerts is True, the next older one otherwise. For example, with history A, B, C
    ''' and last term B, forward gives C and backward gives A.
    ''' </summary>
    Private Sub FindBegriffVerlauf(ByVal bolVorwaerts As Boolean)
        Dim strSuchbegriff As String = ""
        Dim bolTreffer As Boolean = False

        Dim dw As DataRow
        Dim dr As DataRow()

        Dim strSort As String

        If bolVorwaerts Then
            strSort = "Zeit ASC"
        Else
            strSort = "Zeit DESC"
        End If

        dr = dtBegriffVerlauf.Select("", strSort)
        For Each dw In dr
            ' The row after the one equal to strLastBegriff is the result. The exact = comparison
            ' must find strLastBegriff in the history for any step to happen.
            If bolTreffer Then
                strSuchbegriff = dw("Suchbegriff")
                Exit For
            Else
                If dw("Suchbegriff") = strLastBegriff Then
                    bolTreffer = True
                End If
            End If

        Next

        ' If strLastBegriff is already at the end in this direction, or is not in the history,
        ' strSuchbegriff stays empty and nothing changes.
        If strSuchbegriff <> "" Then
            'Text setzen und suchen
            cmbBegriffeSuchen.Text = strSuchbegriff
            MakeBegriffSuchen()
        End If
    End Sub

#End Region

End Class
