' Part of the main form that resets its loaded data and builds its navigation trees and dropdowns
' from DataTables held in form fields. Datenloeschen empties the trees, combo boxes and child
' windows and swaps the cached tables for new empty ones, so data has to be loaded again before
' TreeFill or the dropdown fills are useful. TreeFill walks dtProduktgruppen and routes each group
' by its IDINTProduktgruppe to one or two trees. TreeFillDetail or TreeFillDetailArbeit then
' builds a single "Inhalt" root and hands it to the NodeFill helpers. The bolAufbau flag is raised
' while trees or data are rebuilt and lowered when that work ends.
Imports System.Data
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinTree
Imports Infragistics

Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

#Region "Open Window Data"
    Public Sub Datenloeschen()
        Dim myChildForm As form
        ' bolAufbau is True from here until the last line of the reset.
        bolAufbau = True

        cmbSuchen.Text = ""
        lblUpdatedatum.Text = ""
        butUpdate.Visible = False
        ToolTip1.SetToolTip(butUpdate, "")

        bolSucheGeaendert = False

        tvEinzelInhalt.Nodes.Clear()
        tvRVS.Nodes.Clear()
        tvRVE.Nodes.Clear()

        tvAktuellSchiene.Nodes.Clear()
        tvAktuellStrasse.Nodes.Clear()
        tvVolltext.Nodes.Clear()

        ' The combo is unbound before its items are cleared, so it no longer points at the product
        ' group table that is disposed further down.
        cmbIDProduktgruppe.DataSource = Nothing
        cmbIDProduktgruppe.Items.Clear()

        'MDI Fenster schliessen
        For Each myChildForm In Me.MdiChildren
            myChildForm.Close()
        Next

        ' Runs only when bolAufbau reads False at this point. Every open form whose Name is not
        ' "frmHaupt" is closed, so the main form itself stays open.
        If bolAufbau = False Then
            Const strHauptformular As String = "frmHaupt"
            For Each myOForm As Form In Application.OpenForms
                If Not myOForm.Name = strHauptformular Then
                    myOForm.Close()
                End If
            Next
        End If


        ' Each cached table and data set is disposed and then replaced by a new empty object, so
        ' later loads start from empty tables instead of adding to the old rows and columns.
        dtLizenzen.Dispose()
        dtProduktgruppen.Dispose()
        dtProduktionen.Dispose()
        dtProduktgruppenstruktur.Dispose()
        dtProduktgruppenstrukturAusnahmen.Dispose()
        dtProduktVersionen.Dispose()
        dtProduktVersionenArtikel.Dispose()
        dtProduktgruppenArtikelgruppen.Dispose()
        dtProduktgruppenArtikelgruppenArtikel.Dispose()
        dtAppLizenzen.Dispose()
        dtAppLizenzenArtikel.Dispose()
        dtAppArtikel.Dispose()
        dtAppProdukt.Dispose()
        dtAppProduktVersionen.Dispose()
        dtAppProduktVersionenArtikel.Dispose()
        dtAktuellStrasse.Dispose()
        dtAktuellSchiene.Dispose()
        dtNews.Dispose()
        dtArtikelLink.Dispose()
        dsWoerterbuch.Dispose()
        dsVerlauf.Dispose()

        dtLizenzen = New DataTable
        dtProduktgruppen = New DataTable
        dtProduktionen = New DataTable
        dtProduktgruppenstruktur = New DataTable
        dtProduktgruppenstrukturAusnahmen = New DataTable
        dtProduktVersionen = New DataTable
        dtProduktVersionenArtikel = New DataTable
        dtProduktgruppenArtikelgruppen = New DataTable
        dtProduktgruppenArtikelgruppenArtikel = New DataTable
        dtAppLizenzen = New DataTable
        dtAppLizenzenArtikel = New DataTable
        dtAppArtikel = New DataTable
        dtAppProdukt = New DataTable
        dtAppProduktArtikel = New DataTable
        dtAppProduktVersionen = New DataTable
        dtAppProduktVersionenArtikel = New DataTable
        dtAktuellStrasse = New DataTable
        dtAktuellSchiene = New DataTable
        dtNews = New DataTable
        dtArtikelLink = New DataTable
        dsWoerterbuch = New DataSet
        dsFavoriten = New DataSet
        dsVerlauf = New DataSet

        bolAufbau = False
    End Sub
#End Region

#Region "Dropdownfill"
    ''' <summary>
    ''' Binds the product group combo to the default view of dtProduktgruppen, ordered by
    ''' IDINTProduktgruppe, showing Bezeichnung and returning IDProduktgruppe as value. DefaultView
    ''' belongs to the table, so this sort also applies to any other control bound to that view.
    ''' </summary>
    Private Sub DropdownFill()

        cmbIDProduktgruppe.DataSource = Nothing

        Dim viewpg As DataView = dtProduktgruppen.DefaultView
        viewpg.Sort = "IDINTProduktgruppe"
        
        cmbIDProduktgruppe.Items.Clear()

        cmbIDProduktgruppe.DataSource = viewpg
        cmbIDProduktgruppe.DisplayMember = "Bezeichnung"
        cmbIDProduktgruppe.ValueMember = "IDProduktgruppe"

    End Sub

    ''' <summary>
    ''' Fills the search combo with table of contents entries of IDArt 4 that belong to either group
    ''' id held in strSYSIDRVS or strSYSIDRVE, sorted by TitelGesamt. The filter is set on the
    ''' shared DefaultView, so other bindings to that view see the same subset.
    ''' </summary>
    Private Sub DropdownFillSuchen()

        Dim viewpg As DataView = dtPubInhaltsverzeichnis.DefaultView
        viewpg.RowFilter = "IDArt = 4 AND (IDProduktgruppe ='" & strSYSIDRVS & "' OR IDProduktgruppe ='" & strSYSIDRVE & "')"
        viewpg.Sort = "TitelGesamt"

        cmbSuchen.Items.Clear()

        cmbSuchen.DataSource = viewpg
        cmbSuchen.DisplayMember = "TitelGesamt"
        cmbSuchen.ValueMember = "IDStruktur"

        ' Typed text suggests every entry whose title contains it anywhere. For example, a word
        ' from the middle of a title still lists that title, and the matches are formatted in the
        ' list.
        cmbSuchen.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        cmbSuchen.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        cmbSuchen.Items.ValueList.FormatFilteredItems = Infragistics.Win.DefaultableBoolean.True
    End Sub
#End Region

#Region "Tree mit angemeldeten Produktgruppen füllen"
    Private Sub TreeFill()
        ' The wait cursor stays until the end of the loop, when it is reset to the default cursor.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Dim intIDProduktgruppe As Int16 = 0
        Dim intIDBaumArt As Int16 = 0
        Dim strProduktgruppe As String = ""
        Dim strIDProduktgruppe As String = ""
        Dim bolGueltig As Boolean = False

        Dim rowpg As DataRow
        ' Groups are handled in ascending IDINTProduktgruppe order. The locals are reset for each
        ' row, so a DBNull column falls back to 0, an empty string or False instead of keeping the
        ' previous row's value.
        For Each rowpg In dtProduktgruppen.Select("", "IDINTProduktgruppe")

            intIDProduktgruppe = 0
            intIDBaumArt = 0
            strProduktgruppe = ""
            strIDProduktgruppe = ""
            bolGueltig = False

            ' The values are converted implicitly to Int16, so an id outside -32768 to 32767
            ' raises an OverflowException.
            If IsDBNull(rowpg("IDINTProduktgruppe")) = False Then intIDProduktgruppe = rowpg("IDINTProduktgruppe")
            If IsDBNull(rowpg("IDBaumArt")) = False Then intIDBaumArt = rowpg("IDBaumArt")
            If IsDBNull(rowpg("Bezeichnung")) = False Then strProduktgruppe = rowpg("Bezeichnung")
            If IsDBNull(rowpg("IDProduktgruppe")) = False Then strIDProduktgruppe = rowpg("IDProduktgruppe")
            If IsDBNull(rowpg!Gueltig) = False Then
                If rowpg!Gueltig = True Then bolGueltig = True
            End If

            ' Only ids 1, 2 and 7 are handled, and rows with other ids are skipped. Ids 1 and 7
            ' each fill a content tree and a working papers tree, while id 2 fills only a content
            ' tree.
            Select Case intIDProduktgruppe

                Case 1 'RVS
                    TreeFillDetail(tvRVS, intIDBaumArt, strProduktgruppe, strIDProduktgruppe)
                    tvRVS.SelectedNodes.Clear()

                    TreeFillDetailArbeit(tvArbeitspapiere, strProduktgruppe, strIDProduktgruppe)
                    tvArbeitspapiere.SelectedNodes.Clear()

                    ' Nodes(0) is the Inhalt root that TreeFillDetail always adds, so it exists
                    ' even when nothing was loaded. The tab is shown only if that root got
                    ' children.
                    If tvRVS.Nodes(0).HasNodes = True Then
                        tabMenu.Tabs("RVS").Visible = True
                    Else
                        tabMenu.Tabs("RVS").Visible = False
                    End If

                    ' A group flagged Gueltig gets white backgrounds. Any other group, including
                    ' one with a null flag, gets a light grey of RGB 222,222,222.
                    If bolGueltig = True Then
                        tvRVS.Appearance.BackColor = Color.White
                        tvRVS.Appearance.BackColor2 = Color.White
                        tvArbeitspapiere.Appearance.BackColor = Color.White
                        tvArbeitspapiere.Appearance.BackColor2 = Color.White
                    Else
                        tvRVS.Appearance.BackColor = Color.FromArgb(222, 222, 222)
                        tvRVS.Appearance.BackColor2 = Color.FromArgb(222, 222, 222)
                        tvArbeitspapiere.Appearance.BackColor = Color.FromArgb(222, 222, 222)
                        tvArbeitspapiere.Appearance.BackColor2 = Color.FromArgb(222, 222, 222)
                    End If

                Case 2 'RVE
                    TreeFillDetail(tvRVE, intIDBaumArt, strProduktgruppe, strIDProduktgruppe)
                    tvRVE.SelectedNodes.Clear()

                    If tvRVE.Nodes(0).HasNodes = True Then
                        tabMenu.Tabs("RVE").Visible = True
                    Else
                        tabMenu.Tabs("RVE").Visible = False
                    End If

                    If bolGueltig = True Then
                        tvRVE.Appearance.BackColor = Color.White
                        tvRVE.Appearance.BackColor2 = Color.White
                    Else
                        tvRVE.Appearance.BackColor = Color.FromArgb(222, 222, 222)
                        tvRVE.Appearance.BackColor2 = Color.FromArgb(222, 222, 222)
                    End If

                Case 7 'RVSEN
                    TreeFillDetail(tvRVSEN, intIDBaumArt, strProduktgruppe, strIDProduktgruppe)
                    tvRVSEN.SelectedNodes.Clear()

                    TreeFillDetailArbeit(tvArbeitspapiereEN, strProduktgruppe, strIDProduktgruppe)
                    tvArbeitspapiereEN.SelectedNodes.Clear()

                    If tvRVSEN.Nodes(0).HasNodes = True Then
                        tabMenu.Tabs("RVSEN").Visible = True
                    Else
                        tabMenu.Tabs("RVSEN").Visible = False
                    End If

                    If bolGueltig = True Then
                        tvRVSEN.Appearance.BackColor = Color.White
                        tvRVSEN.Appearance.BackColor2 = Color.White
                        tvArbeitspapiereEN.Appearance.BackColor = Color.White
                        tvArbeitspapiereEN.Appearance.BackColor2 = Color.White
                    Else
                        tvRVSEN.Appearance.BackColor = Color.FromArgb(222, 222, 222)
                        tvRVSEN.Appearance.BackColor2 = Color.FromArgb(222, 222, 222)
                        tvArbeitspapiereEN.Appearance.BackColor = Color.FromArgb(222, 222, 222)
                        tvArbeitspapiereEN.Appearance.BackColor2 = Color.FromArgb(222, 222, 222)
                    End If

            End Select

        Next
        ' The detail builders leave bolAufbau True, so it is lowered once after all groups are
        ' built.
        bolAufbau = False
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
#End Region

#Region "Tree Detail"
    ''' <summary>
    ''' Rebuilds one content tree from scratch under a single root node and picks the fill helpers
    ''' by IDBaumArt. BeginUpdate and EndUpdate bracket the rebuild, so the tree is not redrawn for
    ''' each added node.
    ''' </summary>
    Private Sub TreeFillDetail(ByRef tvAktuell As UltraTree, ByVal intIDBaumArt As Int16, ByVal strProduktgruppe As String, ByVal strIDProduktgruppe As String)
        tvAktuell.BeginUpdate()
        tvAktuell.Nodes.Clear()

        bolAufbau = True

        'Root Node
        Dim pnode As UltraTreeNode
        Dim lngKey As Long

        ' The root gets key "1", tag "I", no double-click action and a bold 10 point font, which
        ' sets it apart from the content nodes below it.
        pnode = tvAktuell.Nodes.Add("1")
        With pnode
            .Text = "Inhalt"
            .Tag = "I"
            .Override.NodeDoubleClickAction = NodeDoubleClickAction.None
            .Override.NodeAppearance.FontData.SizeInPoints = 10
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        End With
        ' lngKey starts at 1, the key of the root, and is handed to each fill helper.
        lngKey = 1

        ' IDBaumArt 1 builds the structure below parent "0" and then the article groups, while 2
        ' uses the group-free variant in place of the structure. Any other value leaves only the
        ' root, so for example IDBaumArt 3 yields an empty Inhalt node and TreeFill then hides the
        ' tab.
        Select Case intIDBaumArt

            Case 1 'Standard
                NodeFillStruktur(pnode, "0", lngKey, strIDProduktgruppe)
                NodeFillArtikelgruppen(pnode, strIDProduktgruppe, lngKey, strIDProduktgruppe)

            Case 2 'Produktgruppenfrei
                NodeFillFrei(pnode, "0", lngKey, strIDProduktgruppe)
                NodeFillArtikelgruppen(pnode, strIDProduktgruppe, lngKey, strIDProduktgruppe)

        End Select

        ' Collapsing everything and then expanding the root with all its descendants leaves the
        ' single Inhalt tree fully open.
        tvAktuell.CollapseAll()
        pnode.ExpandAll()

        tvAktuell.EndUpdate()

    End Sub
#End Region

#Region "Tree Detail Arbeitspapiere"
    ''' <summary>
    ''' Builds a working papers tree with the same Inhalt root as TreeFillDetail, but fills it only
    ''' with the article groups of the given product group and never with the structure or
    ''' group-free part.
    ''' </summary>
    Private Sub TreeFillDetailArbeit(ByRef tvAktuell As UltraTree, ByVal strProduktgruppe As String, ByVal strIDProduktgruppe As String)
        tvAktuell.BeginUpdate()
        tvAktuell.Nodes.Clear()

        bolAufbau = True

        'Root Node
        Dim pnode As UltraTreeNode
        Dim lngKey As Long

        pnode = tvAktuell.Nodes.Add("1")
        With pnode
            .Text = "Inhalt"
            .Tag = "I"
            .Override.NodeDoubleClickAction = NodeDoubleClickAction.None
            .Override.NodeAppearance.FontData.SizeInPoints = 10
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        End With
        lngKey = 1


        NodeFillArtikelgruppen(pnode, strIDProduktgruppe, lngKey, strIDProduktgruppe)

        tvAktuell.CollapseAll()
        pnode.ExpandAll()

        tvAktuell.EndUpdate()

    End Sub
#End Region


End Class
