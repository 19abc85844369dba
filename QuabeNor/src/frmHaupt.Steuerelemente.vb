' Handles the main window's controls: tree views repaint on scroll, and paired buttons expand or
' collapse their tree. The reference-date picker is held within allowed bounds and rebuilds the
' table of contents and trees only when the calendar day changes. Full-text search hits are
' deduplicated and listed in tvVolltext. The shared flag bolAufbau is set True around programmatic
' changes so the date handler ignores the change events they raise. openDBPfade lets the user
' choose the main database folder, may rebuild every connection string and run an update dialog,
' then reloads all data behind a splash form.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars

Imports QuabeNor.modCodeFremd
Imports QuabeNor.modGlobals
Imports C1.Win.C1Report

Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Refresh forces the tree to repaint right after each scroll step; the four scroll handlers
    ''' below repeat this for their own trees.
    ''' </summary>
    Private Sub tvRVSEN_Scroll(sender As Object, e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvRVSEN.Scroll

        tvRVSEN.Refresh()

    End Sub

    Private Sub tvRVE_Scroll(sender As Object, e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvRVE.Scroll

        tvRVE.Refresh()

    End Sub

    Private Sub tvArbeitspapiere_Scroll(sender As Object, e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvArbeitspapiere.Scroll

        tvArbeitspapiere.Refresh()

    End Sub

    Private Sub tvArbeitspapiereEN_Scroll(sender As Object, e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvArbeitspapiereEN.Scroll

        tvArbeitspapiereEN.Refresh()

    End Sub

    Private Sub tvEinzelInhalt_Scroll(sender As Object, e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvEinzelInhalt.Scroll

        tvEinzelInhalt.Refresh()

    End Sub

    ''' <summary>
    ''' The wait cursor is shown because ExpandAll on a large tree can take noticeable time; the
    ''' other expand buttons follow the same pattern.
    ''' </summary>
    Private Sub butRVSOeffnen_Click(sender As Object, e As System.EventArgs) Handles butRVSOeffnen.Click

        Me.Cursor = Cursors.WaitCursor

        tvRVS.ExpandAll()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butRVSENOeffnen_Click(sender As Object, e As System.EventArgs) Handles butRVSENOeffnen.Click

        Me.Cursor = Cursors.WaitCursor

        tvRVSEN.ExpandAll()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butFavoritenOeffnen_Click(sender As Object, e As System.EventArgs) Handles butFavoritenOeffnen.Click

        Me.Cursor = Cursors.WaitCursor

        tvFavoriten.ExpandAll()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butFavoritenSchlieszen_Click(sender As Object, e As System.EventArgs) Handles butFavoritenSchlieszen.Click

        Me.Cursor = Cursors.WaitCursor

        ' After collapsing everything, the loop below expands only the first root node again and
        ' makes it active, so one top level stays open.
        tvFavoriten.CollapseAll()

        Dim aktNode As UltraTreeNode

        ' Exit For limits the loop to the first root node; on an empty tree the body never runs
        ' and the active node stays unchanged.
        For Each aktNode In tvFavoriten.Nodes
            aktNode.Expanded = True
            tvFavoriten.ActiveNode = aktNode

            Exit For
        Next

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butVerlaufOeffnen_Click(sender As Object, e As System.EventArgs) Handles butVerlaufOeffnen.Click

        Me.Cursor = Cursors.WaitCursor

        tvVerlauf.ExpandAll()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butVerlaufSchlieszen_Click(sender As Object, e As System.EventArgs) Handles butVerlaufSchlieszen.Click

        Me.Cursor = Cursors.WaitCursor

        tvVerlauf.CollapseAll()

        Dim aktNode As UltraTreeNode

        ' Same first-root handling as for the favorites tree, applied to the history tree.
        For Each aktNode In tvVerlauf.Nodes
            aktNode.Expanded = True
            tvVerlauf.ActiveNode = aktNode

            Exit For
        Next

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butRVSSchlieszen_Click(sender As Object, e As System.EventArgs) Handles butRVSSchlieszen.Click

        Me.Cursor = Cursors.WaitCursor

        tvRVS.CollapseAll()

        Dim aktNode As UltraTreeNode

        ' Same first-root handling, applied to tvRVS; the RVSEN and RVE close buttons below repeat
        ' it for their trees.
        For Each aktNode In tvRVS.Nodes
            aktNode.Expanded = True
            tvRVS.ActiveNode = aktNode

            Exit For
        Next

        Me.Cursor = Cursors.Default


    End Sub

    Private Sub butRVSENSchlieszen_Click(sender As Object, e As System.EventArgs) Handles butRVSENSchlieszen.Click

        Me.Cursor = Cursors.WaitCursor

        tvRVSEN.CollapseAll()

        Dim aktNode As UltraTreeNode

        For Each aktNode In tvRVSEN.Nodes
            aktNode.Expanded = True
            tvRVSEN.ActiveNode = aktNode

            Exit For
        Next

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butRVEOeffnen_Click(sender As Object, e As System.EventArgs) Handles butRVEOeffnen.Click

        Me.Cursor = Cursors.WaitCursor

        tvRVE.ExpandAll()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butRVESchlieszen_Click(sender As Object, e As System.EventArgs) Handles butRVESchlieszen.Click

        Me.Cursor = Cursors.WaitCursor

        tvRVE.CollapseAll()

        Dim aktNode As UltraTreeNode

        For Each aktNode In tvRVE.Nodes
            aktNode.Expanded = True
            tvRVE.ActiveNode = aktNode

            Exit For
        Next

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub dtpStichtag_GotFocus(sender As Object, e As System.EventArgs) Handles dtpStichtag.GotFocus

        ' Selecting all text on focus lets a typed date replace the whole value instead of being
        ' inserted into it.
        dtpStichtag.SelectAll()

    End Sub

    Private Sub dtpStichtag_ValueChanged(sender As Object, e As System.EventArgs) Handles dtpStichtag.ValueChanged

        Dim Datumstring As String, TreeDatum As String, Datum As Date
        Dim aktfrm As System.Windows.Forms.Form

        ' While bolAufbau is True the change comes from code, so the handler does nothing; this
        ' also stops the corrections below from re-entering it.
        If Not bolAufbau Then

            ' A future date is reset to now; bolAufbau wraps the assignment so the ValueChanged
            ' event it raises returns at once.
            If dtpStichtag.Value > Now() Then
                MsgBox("Der Stichtag darf nicht in der Zukunft liegen!", MsgBoxStyle.Information, "RENBEDOR Reader")

                bolAufbau = True

                dtpStichtag.Value = Now()

                bolAufbau = False
            End If

            ' The lower bound datPUBDatenStichtag and the upper bound datPUBLizenzStichtag are
            ' checked only when a valid subscription licence exists. Because the licence check
            ' runs last, it decides the final value if the licence date lies before the data date.
            If bolSYSGueltigeAboLizenzVorhanden Then

                If dtpStichtag.Value < datPUBDatenStichtag Then
                    MsgBox("Der Stichtag darf nicht vor dem " & datPUBDatenStichtag & " liegen!", MsgBoxStyle.Information, "RENBEDOR Reader")

                    bolAufbau = True

                    dtpStichtag.Value = datPUBDatenStichtag

                    bolAufbau = False
                End If

                If datPUBLizenzStichtag < dtpStichtag.Value Then
                    MsgBox("Der Stichtag darf nicht nach dem Gültigkeitsdatum der Lizenz " & datPUBLizenzStichtag & _
                            " liegen!", MsgBoxStyle.Information, "RENBEDOR Reader")

                    bolAufbau = True

                    dtpStichtag.Value = datPUBLizenzStichtag

                    bolAufbau = False
                End If
            End If

            Datum = dtpStichtag.Value

            ' Both dates are compared as day-month-year text, so two values on the same calendar
            ' day with different times compare equal and cause no rebuild.
            Datumstring = Datum.ToString("ddMMyyyy")

            TreeDatum = datPUBStichtag.ToString("ddMMyyyy")

            If Datumstring <> TreeDatum Then
                Me.Cursor = Cursors.WaitCursor

                ' Layout is suspended during the rebuild, and DoEvents lets the wait cursor appear
                ' before the long work starts.
                Me.SuspendLayout()
                Application.DoEvents()

                ' The global date is updated first because GetLetzterStichtag and
                ' MakeInhaltsverzeichnis below both read from it.
                datPUBStichtag = dtpStichtag.Value

                datPUBLetzterStichtag = GetLetzterStichtag(datPUBStichtag)

                ' Both global tables are disposed and replaced with new empty ones; only
                ' dtPubInhaltsverzeichnis is filled again here.
                dtPubInhaltsverzeichnis.Dispose()
                dtPubInhaltsverzeichnis = New DataTable

                dtPubAppInhaltsverzeichnis.Dispose()
                dtPubAppInhaltsverzeichnis = New DataTable

                MakeInhaltsverzeichnis(dtPubInhaltsverzeichnis, datPUBStichtag)

                ' The trees are rebuilt from the new table, and MakeAufbauCheckPurple runs only
                ' after both fills.
                TreeFill()
                TreeFillEinzel()

                MakeAufbauCheckPurple()

                ' Search text and results belong to the old date, so they are cleared and the
                ' search is marked unchanged.
                cmbSuchen.Text = ""

                tvVolltext.Nodes.Clear()

                bolSucheGeaendert = False

                ' Any open MDI child named frmStart is closed before OpenInhalt("") runs.
                For Each aktfrm In Me.MdiChildren

                    If aktfrm.Name = "frmStart" Then aktfrm.Close()

                Next

                OpenInhalt("")

                Me.ResumeLayout()
                Application.DoEvents()
            End If

            ' The cursor is reset on every call that passes the bolAufbau guard, including those
            ' that rebuilt nothing.
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub butSuchen_Click(sender As Object, e As System.EventArgs) Handles butSuchen.Click

        ' An empty (Nothing) or DBNull search value ends the click without searching.
        If cmbSuchen.Value = Nothing Or IsDBNull(cmbSuchen.Value) Then Exit Sub

        MakeSuchen()

        ' bolNOTMakeSuchen is cleared only after MakeSuchen has returned.
        bolNOTMakeSuchen = False

    End Sub

    ''' <summary>
    ''' trägt die Inhalts_Strukturtabelle in den Inhaltsbaum ein
    ''' </summary>
    ''' <param name="dtSuchIndex"></param>
    ''' <remarks></remarks>
    Public Sub TreefillSearch(ByRef dtSuchIndex As DataTable)

        ' Rebuilds tvVolltext from the search index. The table is passed ByRef and changed in
        ' place: duplicate rows are deleted and the remaining names are prefixed, so the caller
        ' sees these changes afterwards.
        Dim aktDataRow As DataRow
        Dim aktNode As UltraTreeNode

        Dim lngLevel1 As Long

        Dim aktRows() As DataRow

        Dim strLastIDArtikel As String, strIDArtikel As String

        Cursor.Current = Cursors.WaitCursor

        tvVolltext.BeginUpdate()

        tvVolltext.Nodes.Clear()

        ' lngLevel1 is raised before each Add, so node keys run "2", "3", and so on, one unique
        ' key per result row.
        lngLevel1 = 1

        ' bolAufbau stays True for the whole build and is reset only after the result message, if
        ' any.
        bolAufbau = True

        If dtSuchIndex.Rows.Count > 0 Then

            strIDArtikel = ""
            strLastIDArtikel = ""

            ' hier die doppelten löschen
            For Each aktDataRow In dtSuchIndex.Select("", "IDArtikel")

                ' Rows are visited sorted by IDArtikel, so duplicates are adjacent; for IDs A, A,
                ' B the second A row is deleted and only the first A and the B get a prefix.
                strIDArtikel = CStr(aktDataRow.Item("IDArtikel"))

                If strLastIDArtikel = strIDArtikel Then
                    aktDataRow.Delete()
                Else
                    strLastIDArtikel = strIDArtikel

                    ' bolRVS is checked first, so a row flagged both RVS and RVE gets the "RVS "
                    ' prefix; other rows are only trimmed.
                    If CBool(aktDataRow.Item("bolRVS")) Then
                        aktDataRow.Item("Bezeichnung") = "RVS " & Trim(CStr(aktDataRow.Item("Bezeichnung")))
                    ElseIf CBool(aktDataRow.Item("bolRVE")) Then
                        aktDataRow.Item("Bezeichnung") = "RVE " & Trim(CStr(aktDataRow.Item("Bezeichnung")))
                    Else
                        aktDataRow.Item("Bezeichnung") = Trim(CStr(aktDataRow.Item("Bezeichnung")))
                    End If
                End If
            Next

            ' Select with the default row state skips the rows deleted above. Titles come first,
            ' then dictionary entries, then RVS, then RVE, each group sorted by Bezeichnung.
            aktRows = dtSuchIndex.Select("", "bolTitel DESC, bolWoerterbuch DESC, bolRVS DESC, bolRVE DESC, Bezeichnung")

            For Each aktDataRow In aktRows

                lngLevel1 = lngLevel1 + 1

                aktNode = tvVolltext.Nodes.Add(lngLevel1.ToString)

                With aktNode
                    .Text = CStr(aktDataRow("Bezeichnung"))

                    ' The Tag holds "IDArtikel|ArtikelDatei"; tvVolltext_DoubleClick passes it
                    ' unchanged to OpenPDFSuchen.
                    .Tag = aktDataRow("IDArtikel") & "|" & aktDataRow("ArtikelDatei")

                    .DataKey = aktDataRow("IDArtikel")

                    .Override.NodeAppearance.Image = 3
                    .Override.SelectedNodeAppearance.Image = 3

                    ' Titles are bold; dictionary entries are bold and italic, and a row with both
                    ' flags ends up bold and italic.
                    If CBool(aktDataRow.Item("bolTitel")) Then
                        .Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True
                    End If

                    If CBool(aktDataRow.Item("bolWoerterbuch")) Then
                        .Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True
                        .Override.NodeAppearance.FontData.Italic = DefaultableBoolean.True
                    End If
                End With
            Next

        Else
            ' With no result rows the tree stays cleared, and the user only gets this message.
            MsgBox("Die Suche brachte kein Ergebnis!", MsgBoxStyle.Information)
        End If

        bolAufbau = False

        bolSucheGeaendert = False

        tvVolltext.EndUpdate()

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub tvVolltext_DoubleClick(sender As Object, e As System.EventArgs) Handles tvVolltext.DoubleClick

        If IsNothing(tvVolltext.ActiveNode) Then
            Exit Sub
        End If

        ' Nodes tagged "0" are not opened; for any other tag, the tag, the node text and the
        ' current search text go to OpenPDFSuchen.
        If Not tvVolltext.ActiveNode.Tag = "0" Then
            OpenPDFSuchen(CStr(tvVolltext.ActiveNode.Tag), tvVolltext.ActiveNode.Text, Me, cmbSuchen.Text)
        End If

    End Sub

    ''' <summary>
    ''' Hauptdatenbank manuell auswählen
    ''' </summary>
    Private Sub openDBPfade(Optional ByVal bolStart As Boolean = False)

        ' Shows a dialog for choosing the main database folder. The clsGeaendert object passed to
        ' it carries the result back: an empty IDHaupt means nothing was chosen, and everything
        ' after the dialog is skipped.
        Dim frmDBEingabe As New QuabeNor.frmDBEingabe
        Dim aktGeaendert As New clsGeaendert("", "", "", "")

        Dim bolKeinAlterTestUpdate As Boolean

        frmDBEingabe.aktGeaendert = aktGeaendert
        frmDBEingabe.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        frmDBEingabe.MaximizeBox = False
        frmDBEingabe.MinimizeBox = False
        frmDBEingabe.ShowInTaskbar = True
        frmDBEingabe.ControlBox = False
        frmDBEingabe.StartPosition = FormStartPosition.CenterParent
        frmDBEingabe.ShowDialog(Me)

        bolKeinAlterTestUpdate = False

        If Not aktGeaendert.IDHaupt = "" Then

            ' The chosen folder becomes the global database path before CheckDatenpfad runs, since
            ' the data path and every connection string below are built from strSYSDBPfad.
            strSYSDBPfad = aktGeaendert.IDHaupt

            aktSYSDatenpfad = CheckDatenpfad()

            ' The value "AppUpdate" in IDNeben selects the update path: proxy and PDF settings are
            ' loaded, connection strings are rebuilt and the update dialog is shown.
            If aktGeaendert.IDNeben = "AppUpdate" Then

                bolKeinAlterTestUpdate = True

                GetProxydaten()

                '29.10.2015 PDF einstellung lesen
                GetPDFEinstellungen()

                ' Each of the four database files gets a read string opened with shared read mode
                ' and a write string without a Mode entry; all of them sit directly under
                ' strSYSDBPfad.
                strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                        "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                        "Jet OLEDB:Database Locking Mode=0;" & _
                                        "Mode=Read|Share Exclusive;" & _
                                        "Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"

                strConnectionIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                    "Jet OLEDB:Database Locking Mode=0;" & _
                                    "Mode=Read|Share Exclusive;" & _
                                    "Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"

                strConnectionSeitenIndexRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                "Jet OLEDB:Database Locking Mode=0;" & _
                                "Mode=Read|Share Exclusive;" & _
                                "Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"

                strConnectionWBRead = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                    "Jet OLEDB:Database Locking Mode=0;" & _
                                    "Mode=Read|Share Exclusive;" & _
                                    "Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                    "Jet OLEDB:Database Locking Mode=0;" & _
                                        "Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"

                strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                        "Jet OLEDB:Database Locking Mode=0;" & _
                                        "Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"

                strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                        "Jet OLEDB:Database Locking Mode=0;" & _
                                        "Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"

                strConnectionWBWrite = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DB_PASSWORD>';" & _
                                        "Jet OLEDB:Database Locking Mode=0;" & _
                                        "Data Source='" & strSYSDBPfad & "\FSVWB.fgd';"

                ' The update dialog runs with bolAutoupdate and bolKeinDatenaufbau set to True;
                ' its clsGeaendert result is not read afterwards.
                Dim frmLokalWebUpdate As New frmLokalWebUpdate
                Dim aktGeaendert1 As New clsGeaendert("", "", "", "")

                frmLokalWebUpdate.aktGeaendert = aktGeaendert1
                frmLokalWebUpdate.aktfrmHaupt = aktfrmHaupt

                frmLokalWebUpdate.bolAutoupdate = True

                frmLokalWebUpdate.bolKeinDatenaufbau = True   '19.07.2017

                frmLokalWebUpdate.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
                frmLokalWebUpdate.MaximizeBox = False
                frmLokalWebUpdate.MinimizeBox = False
                frmLokalWebUpdate.ShowInTaskbar = False
                frmLokalWebUpdate.ControlBox = False
                frmLokalWebUpdate.StartPosition = FormStartPosition.CenterParent
                ' allerdings wird der bolAutoupdate ausgewertet um zu prüfen ob die Automatischen Updates geprüft wurden

                frmLokalWebUpdate.ShowDialog()

            End If

            ' If the current licence was deleted and MakeExitAfterLizenzDelete returns False, the
            ' data reload is skipped.
            If bolSYSLizenzAktuellGeloescht Then
                If Not MakeExitAfterLizenzDelete() Then Exit Sub
            End If

            Dim frmSplash As New frmSplash

            Try
                frmSplash.Show()

                frmSplash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
                frmSplash.lblNachrichten.Refresh()

                Application.DoEvents()

                ' HauptDatenladen receives True only on the AppUpdate path. Any exception is shown
                ' as a critical message instead of propagating, and Finally closes and disposes
                ' the splash form in every case.
                HauptDatenladen(bolKeinAlterTestUpdate)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)

            Finally
                frmSplash.Close()
                frmSplash.Dispose()

            End Try

        End If

    End Sub

End Class
