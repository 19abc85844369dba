' Handles the bottom toolbar and search pane of a PDF viewer form: a page-jump box, a zoom box
' with step buttons, two mirrored full-text search boxes that feed a result tree, a random
' password builder and the centring of the page navigation panel. Page numbers shown to the user
' are offset by intAktStartSeite, and the page box and the result tree use the same formula, so
' both show the same numbers. A search passes a fresh DataTable to DoSearchIndexSeiten,
' TreefillSearch turns its rows into tree nodes, and a double click on a node moves the viewer to
' that page. The text-change handler, the mirroring routine and the tree builder share the flags
' bolAufbau and bolSucheGeaendert to decide when typing should clear old results.
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc
Imports System.Math
Imports O2S.Components
Imports System.Data.OleDb
Imports System.Environment
Imports Microsoft.Win32
Imports System.Security.Cryptography


Partial Public Class frmPDF
    Inherits System.Windows.Forms.Form

#Region " Public Deklarationen"
#End Region

#Region " Private Deklarationen "
#End Region

#Region "Steuerelemente für Direkteinsprungo"

    ''' <summary>
    ''' Acts only on Enter. With intAktStartSeite = 1 the box takes a one-based page number, and the
    ''' viewer's zero-based PageNumber is that number minus one. Otherwise the displayed number is
    ''' PageNumber - intAktStartSeite + 2, so with intAktStartSeite = 3 and 10 pages the allowed
    ''' range is -1 to 8, and entering 5 sets PageNumber 6.
    ''' </summary>
    Private Sub txtSeitenanzahl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSeitenanzahl.KeyPress
        Dim lngWert As Long
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then

            ' Guards the implicit String-to-Long conversion below. Non-numeric text, or a
            ' magnitude at or beyond Long.MaxValue, takes the restore branch instead of throwing.
            If IsNumeric(txtSeitenanzahl.Text) AndAlso Abs(CDbl(txtSeitenanzahl.Text)) < Long.MaxValue Then
                lngWert = txtSeitenanzahl.Text
                If intAktStartSeite = 1 Then
                    ' Entries such as 0, or a number past the last page, are not applied; the box
                    ' is rewritten to the current page and the page count instead. A valid entry
                    ' leaves the text as typed here.
                    If lngWert <= pdfPageView.Document.Pages.Count And lngWert > 0 Then
                        pdfPageView.PageNumber = lngWert - 1
                    Else
                        txtSeitenanzahl.Text = pdfPageView.PageNumber + 1 & " von " & pdfPageView.Document.Pages.Count
                    End If
                Else
                    ' Anything below the lowest shown number (2 - intAktStartSeite) snaps to the
                    ' first page. Entries that are too high are not applied and only restore the
                    ' text.
                    If lngWert < 2 - intAktStartSeite Then
                        lngWert = 0
                        pdfPageView.PageNumber = lngWert
                        txtSeitenanzahl.Text = pdfPageView.PageNumber - intAktStartSeite + 2 & " (" & 2 - intAktStartSeite & " bis " & pdfPageView.Document.Pages.Count - intAktStartSeite + 1 & ")"
                    ElseIf lngWert <= pdfPageView.Document.Pages.Count - intAktStartSeite + 1 Then
                        pdfPageView.PageNumber = lngWert + intAktStartSeite - 2
                        txtSeitenanzahl.Text = pdfPageView.PageNumber - intAktStartSeite + 2 & " (" & 2 - intAktStartSeite & " bis " & pdfPageView.Document.Pages.Count - intAktStartSeite + 1 & ")"
                    Else
                        txtSeitenanzahl.Text = pdfPageView.PageNumber - intAktStartSeite + 2 & " (" & 2 - intAktStartSeite & " bis " & pdfPageView.Document.Pages.Count - intAktStartSeite + 1 & ")"
                    End If
                End If
            Else
                ' For invalid text the box is reset to the current position in the same format as
                ' above. With no pages it shows 0, so no page 1 is displayed for an empty
                ' document.
                If pdfPageView.Document.Pages.Count > 0 Then
                    If intAktStartSeite = 1 Then
                        txtSeitenanzahl.Text = pdfPageView.PageNumber + 1 & " von " & pdfPageView.Document.Pages.Count
                    Else
                        txtSeitenanzahl.Text = pdfPageView.PageNumber - intAktStartSeite + 2 & " (" & 2 - intAktStartSeite & " bis " & pdfPageView.Document.Pages.Count - intAktStartSeite + 1 & ")"
                    End If
                Else
                    txtSeitenanzahl.Text = "0"
                End If
            End If
            ' Selecting the whole text lets the next entry overwrite it; the GotFocus, MouseDown
            ' and DoubleClick handlers below do the same.
            txtSeitenanzahl.SelectAll()
        End If
    End Sub

    Private Sub txtSeitenanzahl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeitenanzahl.GotFocus
        txtSeitenanzahl.SelectAll()
    End Sub

    Private Sub txtSeitenanzahl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSeitenanzahl.MouseDown
        txtSeitenanzahl.SelectAll()
    End Sub

    Private Sub txtSeitenanzahl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeitenanzahl.DoubleClick
        txtSeitenanzahl.SelectAll()
    End Sub

#End Region

#Region "Steuerelemente für Vergrößerung"

    ''' <summary>
    ''' Clamps the zoom to 6400 percent, the same ceiling that ZoomMinus and ZoomPlus use, and shows
    ''' the value rounded to a whole percent.
    ''' </summary>
    Private Sub pdfPageView_ZoomChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pdfPageView.ZoomChanged
        If pdfPageView.Zoom > 6400 Then
            pdfPageView.Zoom = 6400
        End If
        txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
    End Sub

    ''' <summary>
    ''' Enter applies a typed zoom percentage. Zero, negative and non-numeric entries leave the zoom
    ''' alone and restore the display. Values above 6400 are capped by pdfPageView_ZoomChanged.
    ''' </summary>
    Private Sub txtZoomProzent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtZoomProzent.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then
            Dim lngWert As Long
            If IsNumeric(txtZoomProzent.Text) Then
                lngWert = txtZoomProzent.Text
                If lngWert > 0 Then
                    pdfPageView.Zoom = lngWert
                Else
                    txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
                End If
            Else
                txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
            End If
            txtZoomProzent.SelectAll()
        End If
    End Sub

    Private Sub txtZoomProzent_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoomProzent.GotFocus
        txtZoomProzent.SelectAll()
    End Sub

    Private Sub txtZoomProzent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtZoomProzent.MouseDown
        txtZoomProzent.SelectAll()
    End Sub

    Private Sub txtZoomProzent_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoomProzent.DoubleClick
        txtZoomProzent.SelectAll()
    End Sub

    Private Sub butZoomMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZoomMinus.Click
        ZoomMinus()
    End Sub

    Private Sub butZoomPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZoomPlus.Click
        ZoomPlus()
    End Sub

    Private Sub ZoomOriginal()
    End Sub

    Private Sub ZoomFenster()
        pdfPageView.ZoomMode = O2S.Components.PDFView4NET.PDFZoomMode.FitVisible
    End Sub

    Private Sub ZoomFensterbreite()
        pdfPageView.ZoomMode = O2S.Components.PDFView4NET.PDFZoomMode.FitWidth
    End Sub

    ''' <summary>
    ''' Steps the zoom down to the next preset below the current value. The ranges are matched
    ''' against the zoom rounded to a whole number, so 130 goes to 125 and exactly 100 goes to 75.
    ''' The lowest preset is 1, anything over 6400 drops to 6400, and a zoom that rounds to 0
    ''' matches no case and stays as it is.
    ''' </summary>
    Private Sub ZoomMinus()
        Dim lngWert As Long
        lngWert = CLng(pdfPageView.Zoom)

        Select Case lngWert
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

        ' Runs even when no case matched, so the box always ends up showing the current zoom.
        txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
    End Sub

    ''' <summary>
    ''' Uses the same preset list as ZoomMinus, stepping up: 130 goes to 175 and exactly 100 goes to
    ''' 125. Everything from 2401 to 6399 ends at 6400, and at 6400 or more the zoom is left
    ''' unchanged. Values that round to 0 are also left unchanged, because no case covers them.
    ''' </summary>
    Private Sub ZoomPlus()
        Dim lngWert As Long
        lngWert = CLng(pdfPageView.Zoom)

        Select Case lngWert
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
            Case 3201 To 6399
                pdfPageView.Zoom = 6400
            Case Is >= 6400
        End Select

        txtZoomProzent.Text = CLng(pdfPageView.Zoom) & " %"
    End Sub

#End Region

#Region "Steuerelemente für Suche"

    ''' <summary>
    ''' Enter with a non-empty box runs the full search. The text becomes strAktSuchenText and is
    ''' copied to txtSearch. DoSearchIndexSeiten receives a fresh DataTable, TreefillSearch turns
    ''' that table into result nodes, and the viewer highlights every hit. An empty or null box only
    ''' clears strAktSuchenText and keeps the old tree.
    ''' </summary>
    Private Sub txtSuchen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSuchen.KeyPress
        Dim dtbSuchIndexSeiten As DataTable

        If Asc(e.KeyChar) = 13 Then
            If Not (IsNothing(txtSuchen.Value) OrElse IsDBNull(txtSuchen.Value)) Then
                If txtSuchen.Text <> "" Then
                    strAktSuchenText = txtSuchen.Text
                    txtSearch.Text = strAktSuchenText
                    dtbSuchIndexSeiten = New DataTable
                    DoSearchIndexSeiten(dtbSuchIndexSeiten, strAktSuchenText, strIDArtikel)
                    TreefillSearch(dtbSuchIndexSeiten)
                    ' The table is only needed while the tree is built; TreefillSearch copies page
                    ' and word into node texts and tags, so the table can be released here.
                    dtbSuchIndexSeiten.Dispose()
                    incrementalSearchStarted = True
                    pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                    pdfPageView.Refresh()
                    ' If the Suchen tab was not already active, selecting it makes
                    ' tabPDFGesamt_SelectedTabChanged put focus back into txtSuchen.
                    tabPDFGesamt.Tabs.Item("Suchen").Selected = True
                Else
                    strAktSuchenText = ""
                End If
            Else
                strAktSuchenText = ""
            End If
        End If
        ' This runs for every key, not just Enter. KeyPress comes before the character reaches
        ' Text, so the copy is queued to run after this key has been applied (at once while the
        ' window has no handle yet). The True/False pair in SuchenSpiegeln keeps the copy from
        ' clearing the result list.
        If IsHandleCreated Then BeginInvoke(New Action(Of Control, Control)(AddressOf SuchenSpiegeln), txtSuchen, txtSearch) Else SuchenSpiegeln(txtSuchen, txtSearch)

    End Sub

    ''' <summary>
    ''' Copies one search box into the other. It always ends with bolAufbau = False, which re-arms
    ''' txtSearch_TextChanged; that handler leaves the flag raised after every change.
    ''' </summary>
    Private Sub SuchenSpiegeln(ByVal ctlQuelle As Control, ByVal ctlZiel As Control)
        bolAufbau = True
        ctlZiel.Text = ctlQuelle.Text
        bolAufbau = False
    End Sub

    ''' <summary>
    ''' The editor buttons are told apart by their Tag. SearchClear empties the result tree and sets
    ''' both boxes to DBNull, so the null check in the search paths fails until new text is typed.
    ''' It also clears the viewer's highlights and resets incrementalSearchStarted. SearchSearch
    ''' repeats the Enter path, except that an empty box leaves strAktSuchenText unchanged.
    ''' </summary>
    Private Sub txtSuchen_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSuchen.EditorButtonClick
        Dim dtbSuchIndexSeiten As DataTable

        Select Case e.Button.Tag

            'Leeren wurde geklickt
            Case "SearchClear"
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Layout is suspended and the tree is cleared inside BeginUpdate/EndUpdate, so
                ' removing many nodes causes a single repaint.
                Me.SuspendLayout()
                tvVolltext.BeginUpdate()
                tvVolltext.Nodes.Clear()
                tvVolltext.EndUpdate()
                txtSuchen.Value = DBNull.Value
                txtSearch.Value = DBNull.Value
                strAktSuchenText = ""
                Me.ResumeLayout()
                txtSuchen.Focus()
                pdfPageView.ClearSearch()
                incrementalSearchStarted = False
                Windows.Forms.Cursor.Current = Cursors.Default

            Case "SearchSearch"
                'Suchen wurde geklickt
                If Not (IsNothing(txtSuchen.Value) OrElse IsDBNull(txtSuchen.Value)) Then
                    If txtSuchen.Text <> "" Then
                        strAktSuchenText = txtSuchen.Text
                        txtSearch.Text = strAktSuchenText
                        dtbSuchIndexSeiten = New DataTable
                        DoSearchIndexSeiten(dtbSuchIndexSeiten, strAktSuchenText, strIDArtikel)
                        TreefillSearch(dtbSuchIndexSeiten)
                        dtbSuchIndexSeiten.Dispose()
                        incrementalSearchStarted = True
                        pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        pdfPageView.Refresh()
                        tabPDFGesamt.Tabs.Item("Suchen").Selected = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter logic as txtSuchen_KeyPress with the two boxes swapped, so either box can start a
    ''' search and both end up with the same text.
    ''' </summary>
    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        Dim dtbSuchIndexSeiten As DataTable
        If Asc(e.KeyChar) = 13 Then
            If Not (IsNothing(txtSearch.Value) OrElse IsDBNull(txtSearch.Value)) Then
                If txtSearch.Text <> "" Then
                    strAktSuchenText = txtSearch.Text
                    txtSuchen.Text = strAktSuchenText
                    dtbSuchIndexSeiten = New DataTable
                    DoSearchIndexSeiten(dtbSuchIndexSeiten, strAktSuchenText, strIDArtikel)
                    TreefillSearch(dtbSuchIndexSeiten)
                    dtbSuchIndexSeiten.Dispose()
                    incrementalSearchStarted = True
                    pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                    pdfPageView.Refresh()
                    tabPDFGesamt.Tabs.Item("Suchen").Selected = True
                Else
                    strAktSuchenText = ""
                End If
            Else
                strAktSuchenText = ""
            End If
        End If

        ' Queues the mirror in the reverse direction, copying txtSearch into txtSuchen after this
        ' key has been applied.
        If IsHandleCreated Then BeginInvoke(New Action(Of Control, Control)(AddressOf SuchenSpiegeln), txtSearch, txtSuchen) Else SuchenSpiegeln(txtSearch, txtSuchen)
    End Sub

    ''' <summary>
    ''' Handles both boxes. The first change made by the user (bolAufbau False) clears the result
    ''' tree. bolSucheGeaendert then stays True, so further typing does not clear the tree again
    ''' until TreefillSearch resets it after a new search.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged, txtSuchen.TextChanged
        If Not bolAufbau Then
            If bolSucheGeaendert = False Then
                bolSucheGeaendert = True
                tvVolltext.Nodes.Clear()
            End If
        End If
        ' The flag is left raised after any change, so later change events are ignored until
        ' SuchenSpiegeln or TreefillSearch lowers it. During normal typing, the mirror queued
        ' after each key press is what lowers it.
        bolAufbau = True
    End Sub

    ''' <summary>
    ''' Same Tag-based behaviour as txtSuchen_EditorButtonClick, except that focus returns to
    ''' txtSearch after clearing.
    ''' </summary>
    Private Sub txtSearch_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSearch.EditorButtonClick
        Dim dtbSuchIndexSeiten As DataTable

        Select Case e.Button.Tag

            'Leeren wurde geklickt
            Case "SearchClear"
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Me.SuspendLayout()
                tvVolltext.BeginUpdate()
                tvVolltext.Nodes.Clear()
                tvVolltext.EndUpdate()
                txtSuchen.Value = DBNull.Value
                txtSearch.Value = DBNull.Value
                strAktSuchenText = ""
                Me.ResumeLayout()
                txtSearch.Focus()
                pdfPageView.ClearSearch()
                incrementalSearchStarted = False
                Windows.Forms.Cursor.Current = Cursors.Default

            Case "SearchSearch"
                'Suchen wurde geklickt
                If Not (IsNothing(txtSearch.Value) OrElse IsDBNull(txtSearch.Value)) Then
                    If txtSearch.Text <> "" Then
                        strAktSuchenText = txtSearch.Text
                        txtSuchen.Text = strAktSuchenText
                        dtbSuchIndexSeiten = New DataTable
                        DoSearchIndexSeiten(dtbSuchIndexSeiten, strAktSuchenText, strIDArtikel)
                        TreefillSearch(dtbSuchIndexSeiten)
                        dtbSuchIndexSeiten.Dispose()
                        incrementalSearchStarted = True
                        pdfPageView.SearchText(strAktSuchenText, O2S.Components.PDFView4NET.Text.PDFHighlightSearchResultsMode.AllResults)
                        pdfPageView.Refresh()
                        tabPDFGesamt.Tabs.Item("Suchen").Selected = True
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clears in the same way as the SearchClear button, but sets txtSuchen to an empty string
    ''' rather than DBNull and leaves txtSearch as it is.
    ''' </summary>
    Private Sub butLeeren_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.SuspendLayout()
        tvVolltext.BeginUpdate()
        tvVolltext.Nodes.Clear()
        tvVolltext.EndUpdate()
        txtSuchen.Text = ""
        strAktSuchenText = ""
        Me.ResumeLayout()
        txtSuchen.Focus()
        pdfPageView.ClearSearch()
        incrementalSearchStarted = False
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the result tree from rows with the columns Seite (the zero-based page, matching
    ''' PageNumber) and Wort, sorted by page and then by word. Node keys are consecutive numbers
    ''' starting at 2. An empty table shows a message and leaves the tree empty.
    ''' </summary>
    Sub TreefillSearch(ByRef dtSuchIndexSeite As DataTable)
        Dim newNode As UltraTreeNode
        Dim myRow As DataRow
        Dim i As DataRow()
        Dim lngK As Long

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        tvVolltext.BeginUpdate()
        tvVolltext.Nodes.Clear()
        ' bolAufbau stays raised while nodes are added, so no TextChanged event can clear the tree
        ' mid-build. Both flags are reset at the end, which re-arms the clear-on-typing logic.
        bolAufbau = True
        lngK = 1
        If dtSuchIndexSeite.Rows.Count > 0 Then
            Me.SuspendLayout()
            i = dtSuchIndexSeite.Select("", "Seite, Wort")
            For Each myRow In i
                lngK = lngK + 1
                newNode = Me.tvVolltext.Nodes.Add(lngK.ToString)
                With newNode
                    If intAktStartSeite = 1 Then
                        ' Node text uses the same numbering as the page box: with intAktStartSeite
                        ' = 3, a hit on Seite 6 reads "Seite 5".
                        .Text = "Seite " & myRow.Item("Seite") + 1 & " - " & myRow.Item("Wort")
                    Else
                        .Text = "Seite " & myRow.Item("Seite") - intAktStartSeite + 2 & " - " & myRow.Item("Wort")
                    End If
                    ' Tag and DataKey always hold the one-based page, whatever intAktStartSeite
                    ' is. tvVolltext_DoubleClick parses the part before the bar; for Seite 6 and
                    ' the word Abc the tag is "7|Abc".
                    .Tag = myRow.Item("Seite") + 1 & "|" & myRow.Item("Wort")
                    .DataKey = myRow.Item("Seite") + 1
                End With
            Next
            Me.ResumeLayout()
        Else
            MsgBox("Die Suche brachte kein Ergebnis!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Nothing)
        End If
        bolAufbau = False
        bolSucheGeaendert = False
        tvVolltext.EndUpdate()
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves the viewer to the page of the double-clicked result node. The tag is split on the bar
    ''' and its first part is the one-based page, so a tag of "7|Abc" sets PageNumber 6. Nodes whose
    ''' tag is "0" are ignored.
    ''' </summary>
    Private Sub tvVolltext_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvVolltext.DoubleClick
        Dim strLink As String
        Dim arrLinks() As String
        Dim x As Long
        Dim lngTreffer As Long
        Dim strWort As String

        If Not IsNothing(tvVolltext.ActiveNode) Then
            If Not tvVolltext.ActiveNode.Tag = "0" Then
                Me.Cursor = Cursors.WaitCursor

                arrLinks = Split(tvVolltext.ActiveNode.Tag, "|")
                x = 0
                For Each strLink In arrLinks
                    Select Case x
                        Case 0
                            lngTreffer = CLng(strLink)
                        Case 1
                            strWort = strLink
                    End Select
                    x = x + 1
                Next
                incrementalSearchStarted = True
                pdfPageView.PageNumber = lngTreffer - 1
                Me.Cursor = Cursors.Default
            End If
        End If

    End Sub

#End Region


#Region "Tabpages wechseln"

    ''' <summary>
    ''' Whenever the Suchen tab becomes active, including when a search selects it, the cursor goes
    ''' into txtSuchen so the user can keep typing.
    ''' </summary>
    Private Sub tabPDFGesamt_SelectedTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles tabPDFGesamt.SelectedTabChanged

        If IsNothing(e.Tab) Then
            Exit Sub
        End If
        Select Case e.Tab.Key
            Case "Suchen"
                txtSuchen.Focus()
        End Select
    End Sub

#End Region

#Region "Passwort erzeugen"

    ''' <summary>
    ''' Builds a 10-character string from the 37-character set below, using a cryptographic random
    ''' source. Each character uses four random bytes read as an unsigned 32-bit number. That number
    ''' modulo 37, plus one, is the one-based position passed to Mid$: a draw of 100 gives 100 mod
    ''' 37 = 26, position 27, which is W.
    ''' </summary>
    Private Function GetPasswort() As String
        Dim strPruefzahl As String
        Dim strPasswort As String

        strPasswort = ""

        strPruefzahl = "2345679ACDEFGHJKLMNPQRSTUVWXYZ!§$%&*#"

        Using rngZufall As RandomNumberGenerator = RandomNumberGenerator.Create()
            Dim bytZufall(3) As Byte
            While Len(strPasswort) < 10
                rngZufall.GetBytes(bytZufall)
                strPasswort = strPasswort & Mid$(strPruefzahl, CInt(BitConverter.ToUInt32(bytZufall, 0) Mod CUInt(Len(strPruefzahl))) + 1, 1)
            End While
        End Using

        Return strPasswort

    End Function

#End Region

    ''' <summary>
    ''' Centres panSeitennavigation horizontally in panBottom. With a width of 800 and a navigation
    ''' panel of 300, the left edge is 400 - 150 = 250. The division yields a Double that is rounded
    ''' into Left. When panBottom is not wider than the navigation panel, the panel is pinned to the
    ''' left edge.
    ''' </summary>
    Private Sub panBottom_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles panBottom.Resize
        Dim intBreite As Integer
        Dim intBreiteSeitennavigation As Integer

        intBreite = panBottom.Width
        intBreiteSeitennavigation = panSeitennavigation.Width
        If intBreite > intBreiteSeitennavigation Then
            panSeitennavigation.Left = intBreite / 2 - intBreiteSeitennavigation / 2
        Else
            panSeitennavigation.Left = 0
        End If

        panSeitennavigation.Refresh()
        txtSuchen.Refresh()
    End Sub
End Class
