Option Explicit On

Public Class frmInhalt

    ''' <summary>
    ''' View mode: "Suche", "Einzelbezug", "RENBEDORAktuellStrasse", "RENBEDORAktuellSchiene",
    ''' "Verlauf". Any other value shows the product-group tree.
    ''' </summary>
    Public strArt As String
    Public strAktSuchenText As String = ""

    ''' <summary>
    ''' True while the tree or the result page is being built. webSuchergebnis_Navigating lets
    ''' navigation through only while it is set.
    ''' </summary>
    Private bolAufbau As Boolean

    Private bolFirstView As Boolean

    Private strGroupe As String

    ''' <summary>
    ''' Switches the window between docked and floating. The Resize handler then shows whichever of
    ''' the two buttons applies.
    ''' </summary>
    Private Sub RTFUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick
        Select Case e.Tool.Key
            Case "mnuAnzeigeInReader"
                Try
                    Me.SuspendLayout()
                    ' Docking makes the window an MDI child of aktfrmHaupt. Errors are ignored and
                    ' the window stays as it was.
                    Me.MdiParent = aktfrmHaupt
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception

                End Try
            Case "mnuAnzeigeAusReader"
                Try
                    ' Size is saved before detaching and restored after DoEvents, so the floating
                    ' window keeps the size it had inside the reader.
                    Dim longWidth As Long = Me.Width
                    Dim longHeight As Long = Me.Height

                    Me.SuspendLayout()
                    MdiEreignisseEntfernen(Me)
                    Me.MdiParent = Nothing
                    Me.StartPosition = FormStartPosition.CenterScreen
                    Me.WindowState = FormWindowState.Normal
                    ' DoEvents lets the window finish detaching and normalising before the saved
                    ' size is reapplied.
                    Windows.Forms.Application.DoEvents()
                    Me.Width = CInt(longWidth)
                    Me.Height = CInt(longHeight)
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception
                    ' On failure, layout is resumed anyway so the form is not left suspended.
                    Me.ResumeLayout()
                    Me.Refresh()
                End Try
        End Select
    End Sub

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' InitializeComponent must run first, because every control used below is created there.
        Me.Icon = _
            My.Resources.RENBEDORIcon

        Windows.Forms.Application.DoEvents()
        Me.SuspendLayout()

        Try


            ' bolAufbau stays True for the whole build so the result browser accepts its own page
            ' loads.
            bolFirstView = True

            bolAufbau = True

            tvInhalt.AllowDrop = False

            tvInhalt.HideSelection = False

            tvInhalt.Override.ShowExpansionIndicator = Infragistics.Win.UltraWinTree.ShowExpansionIndicator.[Never]

            MakeTreeFill()

            ' Assumes the window starts docked in the reader. frmPDF_Resize switches the buttons
            ' once the real state is known.
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Visible = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Enabled = False

            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Visible = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Enabled = True

            bolAufbau = False

            Windows.Forms.Application.DoEvents()

        Catch ex As Exception

        End Try


        Me.ResumeLayout()
    End Sub

    Private Sub frmInhalt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bolFirstView = True Then
            bolFirstView = False
        Else

        End If
    End Sub

    Private Sub frmHaupt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' The dock and undock buttons follow MdiParent. No parent shows "Fenster in Reader", and a
    ''' parent shows "Fenster aus Reader". Exactly one is visible and enabled.
    ''' </summary>
    Private Sub frmPDF_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        If IsNothing(Me.MdiParent) = True Then
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Visible = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Enabled = True

            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Visible = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Enabled = False
        Else
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Visible = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Enabled = False

            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Visible = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The constructor runs this while strArt is still unset. Nothing compares equal to "" in VB,
    ''' so it falls to Case Else and builds the product-group tree. Callers set strArt and call this
    ''' again for the other views.
    ''' </summary>
    Public Sub MakeTreeFill()

        Me.SuspendLayout()

        panMainTopSearch.Visible = False
        webSuchergebnis.Visible = False

        tvInhalt.Visible = True
        Me.Text = "Inhaltsverzeichnis"

        ' Besides these, strArt can be any other value, which selects the product-group tree.
        ' These five values must match the ones in tvInhalt_DoubleClick.
        Select Case strArt
            Case "Suche"
                panMainTopSearch.Visible = True
                webSuchergebnis.Visible = True

                tvInhalt.Visible = False
                Me.Text = "Suchergebnisse"
            Case "Einzelbezug"
                TreeFillEinzel()
                tvInhalt.Appearance.BackColor = Color.White
                tvInhalt.Appearance.BackColor2 = Color.White
            Case "RENBEDORAktuellStrasse"
                TreefillAktuellStrasse()
                tvInhalt.Appearance.BackColor = Color.White
                tvInhalt.Appearance.BackColor2 = Color.White
            Case "RENBEDORAktuellSchiene"
                TreefillAktuellSchiene()
                tvInhalt.Appearance.BackColor = Color.White
                tvInhalt.Appearance.BackColor2 = Color.White
            Case "Verlauf"
                TreeFillVerlauf()
                tvInhalt.Appearance.BackColor = Color.White
                tvInhalt.Appearance.BackColor2 = Color.White
            Case Else
                ' No background is set here, because TreeFill chooses white or grey from the
                ' product group's Gueltig flag.
                TreeFill()
        End Select

        Me.ResumeLayout()

    End Sub

    Private Sub TreeFill()

        Dim selRow As DataRow()

        Dim aktRow As DataRow

        Dim intIDProduktgruppe As Short = 0
        Dim intBaumArt As Short = 0
        Dim strProduktgruppe As String = ""
        Dim strIDProduktgruppe As String = ""
        Dim bolAktiv As Boolean

        Dim intCounter As Integer

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvInhalt.BeginUpdate()

        ' TreeFillDetail clears the tree on every pass. The tree and background left at the end
        ' come from the last product-group row in IDINTProduktgruppe order.
        For intCounter = 0 To dtProduktgruppen.Select("IDProduktgruppe='" & strSYSIDProduktgruppe & "'", "IDINTProduktgruppe").Length - 1

            selRow = dtProduktgruppen.Select("IDProduktgruppe='" & strSYSIDProduktgruppe & "'", "IDINTProduktgruppe")

            aktRow = selRow(intCounter)

            intIDProduktgruppe = 0
            intBaumArt = 0
            strProduktgruppe = ""
            strIDProduktgruppe = ""

            bolAktiv = False

            If IsDBNull(aktRow("IDINTProduktgruppe")) = False Then
                intIDProduktgruppe = CShort((aktRow("IDINTProduktgruppe")))
            End If

            If IsDBNull(aktRow("IDBaumArt")) = False Then
                intBaumArt = CShort((aktRow("IDBaumArt")))
            End If

            If IsDBNull(aktRow("Bezeichnung")) = False Then
                strProduktgruppe = CStr((aktRow("Bezeichnung")))
            End If

            If IsDBNull(aktRow("IDProduktgruppe")) = False Then
                strIDProduktgruppe = CStr((aktRow("IDProduktgruppe")))
            End If

            If IsDBNull(aktRow("Gueltig")) = False Then
                If aktRow("Gueltig") = True Then
                    bolAktiv = True
                End If
            End If

            Call TreeFillDetail(tvInhalt, intBaumArt, strProduktgruppe, strIDProduktgruppe, False)

            ' A product group whose Gueltig is not True gets the same grey (RGB 222,222,222) as
            ' the search panel. DBNull counts as not valid.
            If bolAktiv = True Then
                tvInhalt.Appearance.BackColor = Color.White
                tvInhalt.Appearance.BackColor2 = Color.White
            Else
                tvInhalt.Appearance.BackColor = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
                tvInhalt.Appearance.BackColor2 = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
            End If
        Next

        ' This must run after the tree is filled, because it only recolours nodes that already
        ' exist.
        MakeAufbauCheckPurple()

        tvInhalt.ExpandAll()

        tvInhalt.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Clears the tree and rebuilds it under a single bold root node for the given product group.
    ''' strProduktgruppe only labels the root.
    ''' </summary>
    Private Sub TreeFillDetail(ByRef tvAktuell As Infragistics.Win.UltraWinTree.UltraTree, ByVal intIDBaumArt As Short, ByVal strProduktgruppe As String, ByVal strIDProduktgruppe As String, ByVal bolLegende As Boolean)

        tvAktuell.BeginUpdate()
        tvAktuell.Nodes.Clear()

        bolAufbau = True

        Dim longAnzahl As Long
        ' Root key "1". Every fill routine takes the counter ByRef and increments it before each
        ' Add. Keys therefore run "2", "3", … across the whole tree and never repeat between
        ' levels.
        Dim aktTreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode = tvAktuell.Nodes.Add("1")
        With aktTreeNode
            .Text = strProduktgruppe & " " & "Inhaltsverzeichnis"
            .Tag = "I"
            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
            .Override.NodeAppearance.FontData.SizeInPoints = 10
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        End With
        longAnzahl = 1

        ' IDBaumArt 1 builds the numbered structure from a flat NUMMER-sorted list. IDBaumArt 2
        ' follows IDStrukturParent links. Any other value leaves only the root node, with no
        ' article groups.
        Select Case intIDBaumArt
            Case 1
                Call NodeFillStruktur(aktTreeNode, "0", longAnzahl, strIDProduktgruppe)

                Call NodeFillArtikelgruppen(aktTreeNode, strIDProduktgruppe, longAnzahl, strIDProduktgruppe, bolLegende)

            Case 2
                Call NodeFillFrei(aktTreeNode, "0", longAnzahl, strIDProduktgruppe)

                Call NodeFillArtikelgruppen(aktTreeNode, strIDProduktgruppe, longAnzahl, strIDProduktgruppe, bolLegende)
        End Select

        bolAufbau = False

        ' Collapsing then expanding only the root shows the first level. TreeFill calls ExpandAll
        ' afterwards, which overrides this for the main tree.
        tvAktuell.CollapseAll()

        aktTreeNode.Expanded = True

        tvAktuell.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub NodeFillStruktur(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)


        Dim strStelle As String = ""

        Dim selRow As DataRow()
        Dim aktRow As DataRow

        ' These hold the most recent node at each depth, from level 1 to level 4. A deeper row
        ' always attaches to whatever is stored for the level above it.
        Dim aktTreeNode1, aktTreeNode2, aktTreeNode3, aktTreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim intCounter As Integer

        ' Rows must come sorted by NUMMER. Each row is placed under the last node seen one level
        ' up, so the nesting follows row order rather than any parent column.
        selRow = dtPubInhaltsverzeichnis.Select("IDQuelle = 1 AND " &
                                                "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                "NUMMER")


        For intCounter = 0 To selRow.Length - 1

            aktRow = selRow(intCounter)

            intAnzahl = intAnzahl + 1

            ' IDArt 1 to 3 are heading levels and set strStelle to the level just built. IDArt 4
            ' (document) and 5 (text entry) leave strStelle unchanged, so consecutive ones share
            ' the same parent.
            Select Case aktRow("IDArt")
                Case 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"

                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB1"

                Case 2

                    aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode2
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"
                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB2"

                Case 3

                    aktTreeNode3 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode3
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"
                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB3"

                Case 4

                    ' A document sits under the last level-3 heading only if a level-3 heading was
                    ' the last heading row. Any other value, including "EB1" or the initial empty
                    ' string, puts it under the last level-2 node.
                    If strStelle = "EB3" Then
                        aktTreeNode4 = aktTreeNode3.Nodes.Add(intAnzahl.ToString)

                        With aktTreeNode4
                            .Text = Trim(CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel")))

                            ' LIJ and LIN record LizenzOK. Both open the same PDF in
                            ' tvDoubleClickRVERVS.
                            If aktRow("LizenzOK") = True Then
                                .Tag = "LIJ"
                            Else
                                .Tag = "LIN"
                            End If

                            ' The DataKey "IDStruktur|DateiDatei" is the value handed to OpenPDF
                            ' and searched by CheckPurple. Keep both parts and the separator.
                            .DataKey = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")

                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                            ' Indices 3 and 4 point into ImageListTreeView1: picDocument16 and
                            ' picDocumentDelete16.
                            .Override.NodeAppearance.Image = 3
                            .Override.SelectedNodeAppearance.Image = 3

                            ' The markers are applied in order, so each later one overrides the
                            ' colour of the earlier. New (RGB 226,250,226) is replaced by changed
                            ' (226,226,250), and both by withdrawn (250,226,226).
                            If IsDBNull(aktRow("neu")) = False Then
                                If aktRow("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geaendert")) = False Then
                                If aktRow("geaendert") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geloescht")) = False Then
                                If aktRow("geloescht") = True Then
                                    ' Appending "Ex" produces the tags LIJEx and LINEx. The
                                    ' double-click handler matches these to show the withdrawal
                                    ' notice before opening.
                                    .Tag &= "Ex"
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    .Override.NodeAppearance.Image = 4
                                    .Override.SelectedNodeAppearance.Image = 4
                                End If
                            End If

                        End With

                    Else
                        aktTreeNode4 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                        With aktTreeNode4
                            .Text = Trim(CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel")))

                            If aktRow("LizenzOK") = True Then
                                .Tag = "LIJ"
                            Else
                                .Tag = "LIN"
                            End If
                            .DataKey = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")

                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                            .Override.NodeAppearance.Image = 3
                            .Override.SelectedNodeAppearance.Image = 3

                            If IsDBNull(aktRow("neu")) = False Then
                                If aktRow("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geaendert")) = False Then
                                If aktRow("geaendert") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geloescht")) = False Then
                                If aktRow("geloescht") = True Then
                                    .Tag &= "Ex"
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    .Override.NodeAppearance.Image = 4
                                    .Override.SelectedNodeAppearance.Image = 4
                                End If
                            End If

                        End With

                    End If

                Case 5
                    ' A text entry goes one level below the last heading: under level 1 after
                    ' "EB1", level 2 after "EB2", level 3 after "EB3". Before any heading, no node
                    ' is added.
                    Select Case strStelle
                        Case "EB1"
                            aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                            With aktTreeNode2
                                .Text = CStr(aktRow("Titel"))
                                ' Tag "7" makes a double click open the entry as RTF instead of
                                ' PDF. A withdrawn entry gets tag "7Ex", which matches no case and
                                ' opens nothing.
                                .Tag = "7"
                                .DataKey = aktRow("IDStruktur")

                                .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                                .Override.NodeAppearance.FontData.SizeInPoints = 8
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

                                If IsDBNull(aktRow("neu")) = False Then
                                    If aktRow("neu") = True Then
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                    End If
                                End If

                                If IsDBNull(aktRow("geaendert")) = False Then
                                    If aktRow("geaendert") = True Then
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                    End If
                                End If

                                If IsDBNull(aktRow("geloescht")) = False Then
                                    If aktRow("geloescht") = True Then
                                        .Tag &= "Ex"
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    End If
                                End If

                            End With
                        Case "EB2"
                            aktTreeNode3 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                            With aktTreeNode3
                                .Text = CStr(aktRow("Titel"))
                                .Tag = "7"
                                .DataKey = aktRow("IDStruktur")

                                .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                                .Override.NodeAppearance.FontData.SizeInPoints = 8
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

                                If IsDBNull(aktRow("neu")) = False Then
                                    If aktRow("neu") = True Then
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                    End If
                                End If

                                If IsDBNull(aktRow("geaendert")) = False Then
                                    If aktRow("geaendert") = True Then
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                    End If
                                End If

                                If IsDBNull(aktRow("geloescht")) = False Then
                                    If aktRow("geloescht") = True Then
                                        .Tag &= "Ex"
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    End If
                                End If

                            End With
                        Case "EB3"
                            aktTreeNode4 = aktTreeNode3.Nodes.Add(intAnzahl.ToString)

                            With aktTreeNode4
                                .Text = CStr(aktRow("Titel"))
                                .Tag = "7"
                                .DataKey = aktRow("IDStruktur")

                                .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                                .Override.NodeAppearance.FontData.SizeInPoints = 8
                                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

                                If IsDBNull(aktRow("neu")) = False Then
                                    If aktRow("neu") = True Then
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                    End If
                                End If

                                If IsDBNull(aktRow("geaendert")) = False Then
                                    If aktRow("geaendert") = True Then
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                    End If
                                End If

                                If IsDBNull(aktRow("geloescht")) = False Then
                                    If aktRow("geloescht") = True Then
                                        .Tag &= "Ex"
                                        .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    End If
                                End If

                            End With
                    End Select
            End Select


        Next

    End Sub


    Private Sub NodeFillFrei(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)


        Dim aktTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing

        Dim aktRow As DataRow

        ' Depth-first: each row is added, then its children are fetched by IDStrukturParent = its
        ' IDStruktur. The first call passes "0" for the top level. Siblings are ordered by
        ' Sortierung, then Titel.
        For Each aktRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 1 AND " &
                                                          "IDStrukturParent='" & strSelect & "' AND " &
                                                          "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                          "Sortierung, Titel")

            Select Case aktRow.Item("IDArt")
                Case 1
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim((aktRow.Item("NUMMER") & " " & aktRow.Item("Titel")))
                        .Tag = "0"
                        .DataKey = aktRow.Item("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                Case 2, 3
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim((aktRow.Item("NUMMER") & " " & aktRow.Item("Titel")))
                        .Tag = "0"
                        .DataKey = aktRow.Item("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                Case 4
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim(CStr(aktRow.Item("NUMMER")) & " " & CStr(aktRow.Item("Titel")))
                        If aktRow.Item("LizenzOK") = True Then
                            .Tag = "LIJ"
                        Else
                            .Tag = "LIN"
                        End If
                        .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                        .Override.NodeAppearance.Image = 3
                        .Override.SelectedNodeAppearance.Image = 3

                        If IsDBNull(aktRow("neu")) = False Then
                            If aktRow("neu") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow("geaendert")) = False Then
                            If aktRow("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow("geloescht")) = False Then
                            If aktRow("geloescht") = True Then
                                .Tag &= "Ex"
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = 4
                                .Override.SelectedNodeAppearance.Image = 4
                            End If
                        End If

                    End With

            End Select

            ' The recursion runs for every row, using aktTreeNode1 as the parent. For an IDArt
            ' outside 1 to 4, no node is created and aktTreeNode1 still holds the previous
            ' sibling's node.
            Call NodeFillFrei(aktTreeNode1, CStr(aktRow.Item("IDStruktur")), intAnzahl, strIDProduktgruppe)


        Next

    End Sub

    Private Sub NodeFillArtikelgruppen(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String, ByVal bolLegende As Boolean)

        Dim aktTreeNode1, aktTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim bolOrderDesc As Boolean
        Dim strOrderBy As String

        ' IDQuelle 2 rows are article groups (IDArt 1) and their documents (IDArt 4). The first
        ' call passes the product-group ID as strSelect, so top-level groups have IDStrukturParent
        ' equal to that ID.
        For Each aktDataRow As DataRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 2 AND " &
                                                                         "IDArt = 1 AND " &
                                                                         "IDStrukturParent='" & strSelect & "' AND " &
                                                                         "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                                         "Sortierung, Titel")

            intAnzahl = intAnzahl + 1

            aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

            With aktTreeNode1
                .Text = Trim(CStr((aktDataRow.Item("NUMMER") & " " & aktDataRow.Item("Titel"))))
                .Tag = "0"
                .DataKey = aktDataRow("IDStruktur")

                .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                .Override.NodeAppearance.FontData.SizeInPoints = 10
                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

            End With

            ' Subgroups are added before this group's own documents. Documents therefore always
            ' appear below the subgroups.
            Call NodeFillArtikelgruppen(aktTreeNode1, CStr(aktDataRow.Item("IDStruktur")), intAnzahl, strIDProduktgruppe, bolLegende)

            bolOrderDesc = False

            ' OrdnungDESC True reverses this group's documents to Titel descending. DBNull or
            ' False keeps ascending.
            If IsDBNull(aktDataRow.Item("OrdnungDESC")) = False Then
                If aktDataRow.Item("OrdnungDESC") = True Then
                    bolOrderDesc = True
                End If
            End If

            If bolOrderDesc = True Then
                strOrderBy = "Titel DESC"
            Else
                strOrderBy = "Titel ASC"
            End If

            For Each dataRow2 As DataRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 2 AND " &
                                                                          "IDArt = 4 AND " &
                                                                          "IDStrukturParent='" & aktDataRow.Item("IDStruktur") & "' AND " &
                                                                          "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                                          strOrderBy)

                intAnzahl = intAnzahl + 1

                aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                With aktTreeNode2

                    .Text = Trim(CStr(dataRow2.Item("NUMMER")) & " " & CStr(dataRow2.Item("Titel")))

                    If dataRow2.Item("LizenzOK") = True Then
                        .Tag = "LIJ"
                    Else
                        .Tag = "LIN"
                    End If

                    .DataKey = dataRow2.Item("IDStruktur") & "|" & dataRow2.Item("DateiDatei")

                    .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                    .Override.NodeAppearance.FontData.SizeInPoints = 10
                    .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    .Override.NodeAppearance.Image = 3
                    .Override.SelectedNodeAppearance.Image = 3

                    If IsDBNull(dataRow2.Item("neu")) = False Then
                        If dataRow2.Item("neu") = True Then
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                        End If
                    End If

                    If IsDBNull(dataRow2.Item("geaendert")) = False Then
                        If dataRow2.Item("geaendert") = True Then
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                        End If
                    End If

                    If IsDBNull(dataRow2.Item("geloescht")) = False Then
                        If dataRow2.Item("geloescht") = True Then
                            .Tag &= "Ex"
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                            .Override.NodeAppearance.Image = 4
                            .Override.SelectedNodeAppearance.Image = 4
                        End If
                    End If

                End With

            Next

        Next

    End Sub

    Private Sub tvInhalt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvInhalt.DoubleClick

        If IsNothing(tvInhalt.ActiveNode) = False Then
            ' Dispatches by the same strArt values as MakeTreeFill. Each mode uses its own tag
            ' scheme. "Suche" does nothing because the tree is hidden in that mode.
            Select Case strArt
                Case "Suche"
                Case "Einzelbezug"
                    tvDoubleClickEinzel()
                Case "RENBEDORAktuellStrasse"
                    tvDoubleClickAktuellStrasse()
                Case "RENBEDORAktuellSchiene"
                    tvDoubleClickAktuellSchiene()
                Case "Verlauf"
                    tvDoubleClickVerlauf()
                Case Else
                    tvDoubleClickRVERVS()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Handles the product-group trees built by TreeFill. The RVS or RVE prefix is added only to
    ''' the window title passed to OpenPDF.
    ''' </summary>
    Private Sub tvDoubleClickRVERVS()

        Dim strvar As String = ""

        Select Case strSYSIDProduktgruppe
            Case strSYSIDRVS
                strvar = "RVS "
            Case strSYSIDRVE
                strvar = "RVE "
            Case Else

        End Select

        ' Tag "I" is the root and "0" a heading, and neither opens anything. Documents pass
        ' DataKey ("IDStruktur|DateiDatei"). Text entries ("7") pass DataKey as well, which holds
        ' only IDStruktur.
        Select Case tvInhalt.ActiveNode.Tag
            Case "I"
            Case "LIJ"
                OpenPDF(CStr(tvInhalt.ActiveNode.DataKey),
                        strvar & tvInhalt.ActiveNode.Text,
                        aktfrmHaupt, False, False, 0)
            Case "LIN"
                OpenPDF(CStr(tvInhalt.ActiveNode.DataKey),
                        strvar & tvInhalt.ActiveNode.Text,
                        aktfrmHaupt, False, False, 0)
            ' For a withdrawn document the notice is shown first and the PDF still opens
            ' afterwards. Refresh repaints the tree behind the closed message box before the PDF
            ' loads.
            Case "LIJEx"
                MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
                Me.Refresh()

                OpenPDF(CStr(tvInhalt.ActiveNode.DataKey),
                        strvar & tvInhalt.ActiveNode.Text,
                        aktfrmHaupt, False, False, 0)
            Case "LINEx"
                MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
                Me.Refresh()

                OpenPDF(CStr(tvInhalt.ActiveNode.DataKey),
                        strvar & tvInhalt.ActiveNode.Text,
                        aktfrmHaupt, False, False, 0)
            Case "0"
            Case "7"
                OpenRTF(CStr(tvInhalt.ActiveNode.DataKey),
                        aktfrmHaupt)
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' In the single-document tree, Tag holds "IDStruktur|DateiDatei" for normal entries. For
    ''' withdrawn entries the pair moves to DataKey and Tag becomes "Ex". That is why the two
    ''' branches below read different properties.
    ''' </summary>
    Private Sub tvDoubleClickEinzel()

        With tvInhalt.ActiveNode
            Select Case .Tag
                ' "A", "P" and "V" are listed but never set by NodeFillEinzel. Only "I" (root) and
                ' "Ex" occur besides the id|file tags.
                Case "A", "P", "V", "I", "0"
                Case "Ex"
                    MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
                    Me.Refresh()

                    OpenPDF(CStr(tvInhalt.ActiveNode.DataKey),
                            tvInhalt.ActiveNode.Text,
                            aktfrmHaupt, False, False, 0)
                    tvInhalt.ActiveNode.Override.NodeAppearance.ForeColor = Color.Purple
                    tvInhalt.ActiveNode.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                Case Else
                    tvInhalt.ActiveNode.Override.NodeAppearance.ForeColor = Color.Purple
                    tvInhalt.ActiveNode.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    OpenPDF(CStr(tvInhalt.ActiveNode.Tag),
                            tvInhalt.ActiveNode.Text,
                            aktfrmHaupt, False, False, 0)

            End Select
        End With

    End Sub

    Private Sub tvDoubleClickAktuellStrasse()

        With tvInhalt.ActiveNode
            Select Case .Tag
                Case "A"
                    ' The dialog opens only if no form of that name is already loaded. It is modal
                    ' and disposed as soon as it closes.
                    If modForm.FormIsLoaded("frmRENBEDORAktuellStraße", Me) = False Then
                        Dim frm As Form

                        frm = New QuabeNor.frmRENBEDORAktuellStraße
                        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                        frm.MaximizeBox = False
                        frm.MinimizeBox = False
                        frm.ShowInTaskbar = False
                        frm.ControlBox = False
                        frm.StartPosition = FormStartPosition.CenterParent
                        frm.ShowDialog()
                        frm.Dispose()
                    End If
                Case "0"
                Case Else
                    tvInhalt.ActiveNode.Override.NodeAppearance.ForeColor = Color.Purple
                    tvInhalt.ActiveNode.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    OpenPDF(CStr(tvInhalt.ActiveNode.Tag),
                            tvInhalt.ActiveNode.Text,
                            aktfrmHaupt, False, True, 0)

            End Select
        End With

    End Sub

    Private Sub tvDoubleClickAktuellSchiene()

        With tvInhalt.ActiveNode
            Select Case .Tag
                Case "A"
                    If modForm.FormIsLoaded("frmRENBEDORAktuellSchiene", Me) = False Then
                        Dim frm As Form

                        frm = New QuabeNor.frmRENBEDORAktuellSchiene
                        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                        frm.MaximizeBox = False
                        frm.MinimizeBox = False
                        frm.ShowInTaskbar = False
                        frm.ControlBox = False
                        frm.StartPosition = FormStartPosition.CenterParent
                        frm.ShowDialog()
                        frm.Dispose()
                    End If
                Case "0"
                Case Else
                    tvInhalt.ActiveNode.Override.NodeAppearance.ForeColor = Color.Purple
                    tvInhalt.ActiveNode.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    OpenPDF(CStr(tvInhalt.ActiveNode.Tag),
                            tvInhalt.ActiveNode.Text,
                            aktfrmHaupt, False, True, 0)

            End Select
        End With

    End Sub
    ''' <summary>
    ''' Date headers ("D") do nothing. Entries from either index open by DataKey, which holds
    ''' "IDStruktur|DateiDatei".
    ''' </summary>
    Private Sub tvDoubleClickVerlauf()

        With tvInhalt.ActiveNode
            Select Case .Tag
                Case "D"

                Case "A", "E"
                    OpenPDF(CStr(tvInhalt.ActiveNode.DataKey),
                            tvInhalt.ActiveNode.Text,
                            aktfrmHaupt, False, False, 0)
                Case Else

            End Select
        End With


    End Sub

    Private Sub MakeAufbauCheckPurple()

        ' Every entry in dtSYSTEMPVerlauf turns its matching nodes purple and non-bold as already
        ' read.
        For Each aktDataRow As DataRow In dtSYSTEMPVerlauf.Rows
            CheckPurple(CStr(aktDataRow.Item("IDArtikel")))
        Next

    End Sub
    ''' <summary>
    ''' Matches by substring, not equality. An ID marks every node whose DataKey contains it, so
    ''' "12" also matches "123|x.pdf".
    ''' </summary>
    Public Sub CheckPurple(ByVal strID As String)

        Dim aktTN As Infragistics.Win.UltraWinTree.UltraTreeNode

        ' Only the top-level nodes are checked here. CheckPurpleDetail walks all deeper levels
        ' recursively.
        For Each aktTN In tvInhalt.Nodes
            If InStr(CStr(aktTN.DataKey), strID) > 0 Then
                aktTN.Override.NodeAppearance.ForeColor = Color.Purple
                aktTN.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
            End If
            CheckPurpleDetail(strID, aktTN)
        Next

    End Sub

    Private Sub CheckPurpleDetail(ByVal strID As String, ByRef tnAktuell As Infragistics.Win.UltraWinTree.UltraTreeNode)

        Dim aktTN As Infragistics.Win.UltraWinTree.UltraTreeNode

        For Each aktTN In tnAktuell.Nodes
            If InStr(CStr(aktTN.DataKey), strID) > 0 Then
                aktTN.Override.NodeAppearance.ForeColor = Color.Purple
                aktTN.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
            End If
            CheckPurpleDetail(strID, aktTN)
        Next

    End Sub

    Public Sub TreeFillEinzel()

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvInhalt.BeginUpdate()
        tvInhalt.Nodes.Clear()


        bolAufbau = True

        Dim longAnzahl As Long
        Dim aktTreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode = tvInhalt.Nodes.Add("1")
        With aktTreeNode
            .Text = "Inhalt"
            .Tag = "I"
            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
            .Override.NodeAppearance.FontData.SizeInPoints = 10
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        End With

        longAnzahl = 1
        Call NodeFillEinzel(aktTreeNode, dtPubAppInhaltsverzeichnis, 1, longAnzahl)

        bolAufbau = False

        tvInhalt.ExpandAll()

        tvInhalt.EndUpdate()

        Dim selDataRows As DataRow()
        ' The dictionary tab on the main window is visible only while at least one entry has a
        ' non-empty IDWoerterbuchProduktion.
        selDataRows = dtPubAppInhaltsverzeichnis.Select("IDWoerterbuchProduktion<>''", "Titel")
        If selDataRows.Length > 0 Then
            aktfrmHaupt.tabMenu.Tabs("Wörterbuch").Visible = True
        Else
            aktfrmHaupt.tabMenu.Tabs("Wörterbuch").Visible = False
        End If


        Windows.Forms.Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Builds a flat, title-sorted list under the given parent. Entries are not nested even if they
    ''' carry structure levels.
    ''' </summary>
    Private Sub NodeFillEinzel(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode,
                               ByRef aktDataTable As DataTable,
                               ByVal intArt As Short,
                               ByRef intAnzahl As Long)

        Dim aktRow As DataRow

        Dim bolDocChanged As Boolean = False

        Dim _ParentNode1, _ParentNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode
        _ParentNode1 = aktTreeNodeParent

        ' Entries with a non-empty IDWoerterbuchProduktion are left out here. TreeFillEinzel uses
        ' exactly those entries to decide whether the dictionary tab is shown.
        For Each aktRow In aktDataTable.Select("IDWoerterbuchProduktion=''", "Titel")


            intAnzahl = intAnzahl + 1

            Select Case aktRow.Item("IDArt")
                Case 1
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        .Text = CStr(aktRow.Item("Titel"))
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        ' An entry already in the reading history turns purple and skips the green
                        ' "new" background. The changed and withdrawn backgrounds below still
                        ' apply to it.
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                ' A withdrawn entry replaces Tag with "Ex" and moves the id|file
                                ' pair into DataKey. tvDoubleClickEinzel depends on this split.
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

                Case 2
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        ' IDArt 2 and 3 prefix NUMMER with " - " when present. IDArt 1 always
                        ' shows the title alone.
                        If aktRow.Item("NUMMER") <> "" Then
                            .Text = CStr(aktRow.Item("NUMMER") & " - " & aktRow.Item("Titel"))
                        Else
                            .Text = CStr(aktRow.Item("Titel"))
                        End If
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

                Case 3
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        If aktRow.Item("NUMMER") <> "" Then
                            .Text = CStr(aktRow.Item("NUMMER") & " - " & aktRow.Item("Titel"))
                        Else
                            .Text = CStr(aktRow.Item("Titel"))
                        End If
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

            End Select
        Next


    End Sub

    Public Sub TreefillAktuellStrasse()

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvInhalt.BeginUpdate()
        tvInhalt.Nodes.Clear()


        bolAufbau = True

        Dim longAnzahl As Long = 1
        Dim aktR As DataRow

        ' The root's tag "A" makes a double click open the current-articles dialog for roads.
        With tvInhalt.Nodes.Add("1")
            .Text = "Inhalt"
            .Tag = "A"

            .Override.NodeAppearance.Image = My.Resources.picInternet16
            .Override.SelectedNodeAppearance.Image = My.Resources.picInternet16

            For Each aktR In dtAktuellStrasse.Rows
                longAnzahl = longAnzahl + 1
                ' This adds to tvInhalt.Nodes, not to the root's Nodes. Articles appear at the top
                ' level as siblings of "Inhalt".
                With tvInhalt.Nodes.Add(longAnzahl.ToString)
                    .Text = CStr(aktR.Item("Bezeichnung"))
                    ' Tag carries "IDArtikel|ArtikelDatei", which tvDoubleClickAktuellStrasse
                    ' passes to OpenPDF. DataKey keeps the bare ID for CheckPurple.
                    .Tag = aktR.Item("IDArtikel") & "|" & aktR.Item("ArtikelDatei")
                    .DataKey = aktR.Item("IDArtikel")
                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                    If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktR.Item("IDArtikel"))) = True Then
                        .Override.NodeAppearance.ForeColor = Color.Purple
                    End If
                End With
            Next

        End With

        bolAufbau = False

        tvInhalt.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Public Sub TreefillAktuellSchiene()

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvInhalt.BeginUpdate()
        tvInhalt.Nodes.Clear()


        bolAufbau = True

        Dim longAnzahl As Long = 1
        Dim aktR As DataRow

        With tvInhalt.Nodes.Add("1")
            .Text = "Inhalt"
            .Tag = "A"

            .Override.NodeAppearance.Image = My.Resources.picInternet16
            .Override.SelectedNodeAppearance.Image = My.Resources.picInternet16

            For Each aktR In dtAktuellSchiene.Rows
                longAnzahl = longAnzahl + 1
                ' Same as the roads list: articles are top-level siblings of the "Inhalt" node,
                ' and the root tag "A" opens the rail dialog.
                With tvInhalt.Nodes.Add(longAnzahl.ToString)
                    .Text = CStr(aktR.Item("Bezeichnung"))
                    .Tag = aktR.Item("IDArtikel") & "|" & aktR.Item("ArtikelDatei")
                    .DataKey = aktR.Item("IDArtikel")
                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                    If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktR.Item("IDArtikel"))) = True Then
                        .Override.NodeAppearance.ForeColor = Color.Purple
                    End If
                End With
            Next

        End With

        bolAufbau = False

        tvInhalt.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Public Sub TreeFillVerlauf()

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvInhalt.BeginUpdate()
        tvInhalt.Nodes.Clear()


        bolAufbau = True

        Call NodeFillVerlauf()

        bolAufbau = False

        tvInhalt.ExpandAll()

        tvInhalt.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds one top-level node per day with the documents opened that day beneath it.
    ''' </summary>
    Private Sub NodeFillVerlauf()


        Dim blnFirst As Boolean = True
        Dim datDatum, datGAmp As Date

        Dim bolDokDirekt As Boolean

        Dim _ParentNode1, _ParentNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim selRow As DataRow()
        Dim aktR As DataRow
        Dim aktHaupt As DataRow

        Dim strDatum As String = ""

        Dim strTitel As String
        ' This local strArt shadows the form field of the same name. Inside this method it holds
        ' only the node tag "A" or "E".
        Dim strArt As String
        Dim strTag As String

        Dim strDatumLetzter As String = ""

        Dim longAnzahl As Long

        longAnzahl = 1

        ' History rows are read newest first, so date headers come out in descending order and
        ' entries within a day stay newest first.
        For Each aktR In dsVerlauf.Tables("Verlauf").Select("", "GAm DESC")

            bolDokDirekt = False
            strTitel = ""
            strArt = ""
            strTag = ""

            ' The history ID is looked up first in the main index (tag "A"), then in the
            ' single-document index (tag "E"). An ID found in neither is skipped and creates no
            ' date header.
            selRow = dtPubInhaltsverzeichnis.Select("IDStruktur='" & aktR.Item("ID") & "'", "")

            If selRow.Length > 0 Then
                bolDokDirekt = True
                aktHaupt = selRow(0)
                If aktHaupt.Item("NUMMER") <> "" Then
                    strTitel = CStr(aktHaupt.Item("NUMMER") & " - " & aktHaupt.Item("Titel"))
                Else
                    strTitel = CStr(aktHaupt.Item("Titel"))
                End If

                strArt = "A"
                strTag = CStr(aktHaupt.Item("IDStruktur") & "|" & aktHaupt.Item("DateiDatei"))
            Else
                selRow = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & aktR.Item("ID") & "'", "")

                If selRow.Length > 0 Then
                    bolDokDirekt = True
                    aktHaupt = selRow(0)
                    If aktHaupt.Item("NUMMER") <> "" Then
                        strTitel = CStr(aktHaupt.Item("NUMMER") & " - " & aktHaupt.Item("Titel"))
                    Else
                        strTitel = CStr(aktHaupt.Item("Titel"))
                    End If

                    strArt = "E"
                    strTag = CStr(aktHaupt.Item("IDStruktur") & "|" & aktHaupt.Item("DateiDatei"))
                End If
            End If

            If bolDokDirekt = True Then
                If blnFirst = True Then
                    blnFirst = False
                    datGAmp = CDate(aktR.Item("GAm"))
                    ' Formatting to ddMMyy and parsing back drops the time of day, so all entries
                    ' of one day compare equal. A value at 14:35 becomes midnight of that day. The
                    ' empty DateTimeFormatInfo makes the parse culture-independent.
                    strDatum = datGAmp.ToString("ddMMyy")
                    datGAmp = Date.ParseExact(strDatum, "ddMMyy", _
                                              New Globalization.DateTimeFormatInfo())
                    datDatum = CDate(aktR.Item("GAm"))
                    strDatumLetzter = datDatum.ToString("ddMMyy")
                    datDatum = Date.ParseExact(strDatumLetzter, "ddMMyy", _
                                               New Globalization.DateTimeFormatInfo())
                    _ParentNode1 = tvInhalt.Nodes.Add(longAnzahl.ToString)
                    longAnzahl = longAnzahl + 1
                    With _ParentNode1
                        .Text = datGAmp.ToString("dddd, dd.MM.yyyy")
                        .Tag = "D"
                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

                        .Override.NodeAppearance.Image = My.Resources.picCalendarGray16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picCalendarGray16

                    End With


                Else
                    datGAmp = CDate(aktR.Item("GAm"))
                    strDatum = datGAmp.ToString("ddMMyy")
                    datGAmp = Date.ParseExact(strDatum, "ddMMyy", _
                                              New Globalization.DateTimeFormatInfo())

                    ' A new date header starts only when the day differs from the previous entry's
                    ' day. Because rows are sorted by GAm, each day gets exactly one header.
                    If datDatum <> datGAmp Then
                        datDatum = datGAmp

                        _ParentNode1 = tvInhalt.Nodes.Add(longAnzahl.ToString)
                        longAnzahl = longAnzahl + 1
                        With _ParentNode1
                            .Text = datGAmp.ToString("dddd, dd.MM.yyyy")
                            .Tag = "D"
                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

                            .Override.NodeAppearance.Image = My.Resources.picCalendarGray16
                            .Override.SelectedNodeAppearance.Image = My.Resources.picCalendarGray16

                        End With
                    End If

                End If


                ' Reached only after at least one matched entry has created a header, so
                ' _ParentNode1 is set here.
                _ParentNode2 = _ParentNode1.Nodes.Add(longAnzahl.ToString)
                longAnzahl = longAnzahl + 1
                With _ParentNode2
                    .Text = strTitel
                    .Tag = strArt
                    .DataKey = strTag


                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16

                End With
            End If

        Next

    End Sub

    ''' <summary>
    ''' Forces a repaint of the whole tree on every scroll step.
    ''' </summary>
    Private Sub tvInhalt_Scroll(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvInhalt.Scroll
        tvInhalt.Refresh()
    End Sub

    ''' <summary>
    ''' Results come from the full-text index, are rendered as HTML links and loaded into
    ''' webSuchergebnis. The label reports the count and the elapsed time including rendering.
    ''' </summary>
    Public Sub MakeSearch()

        Cursor = Cursors.WaitCursor

        Dim startTime, stopTime As Date
        Dim ts As TimeSpan

        startTime = Now

        ' An empty search term leaves the previous results and label unchanged.
        If strAktSuchenText = "" Then Exit Sub

        txtSearch.Text = strAktSuchenText


        Dim dt As DataTable
        dt = New DataTable

        Call modSuchen.DoSearchIndexWithSnippet(dt, strAktSuchenText)

        Dim sb As New System.Text.StringBuilder()

        Dim longAnzahl As Long = 0

        Dim selDataRows As DataRow()
        ' Title hits come first, then dictionary entries, then RVS, then RVE, then by name. Ties
        ' are broken by the highest hit count. Rows with an empty Bezeichnung are never listed.
        selDataRows = dt.Select("Bezeichnung<>''", "bolTitel DESC, bolWoerterbuch DESC, bolRVS DESC, bolRVE DESC, Bezeichnung, intinhaltAnzahl DESC")

        Dim aktDR As DataRow
        Dim strProduktgruppe As String

        Dim intAnzahl As Integer
        For intAnzahl = 0 To selDataRows.Length - 1

            aktDR = selDataRows(intAnzahl)

            strProduktgruppe = ""
            If aktDR("bolRVS") = True Then
                strProduktgruppe = "RVS "
            End If

            ' If both flags are set, the RVE prefix wins because it is assigned last.
            If aktDR("bolRVE") = True Then
                strProduktgruppe = "RVE "
            End If

            ' The href form 'ID=<IDArtikel>' is what webSuchergebnis_Navigating parses. Changing
            ' it breaks opening from the result list.
            sb.Append("<a href='ID=" & aktDR("IDArtikel").ToString & "' class='ueber'>" & strProduktgruppe & aktDR("Bezeichnung").ToString & "</a><br />").AppendLine()

            ' Zero hits print no count line. Exactly 1 uses the singular wording.
            If aktDR("intinhaltAnzahl") > 0 Then
                If aktDR("intinhaltAnzahl") = 1 Then
                    sb.Append("<b>(1 Fundstelle)</b><br />").AppendLine()
                Else
                    sb.Append("<b>(" & aktDR("intinhaltAnzahl") & " Fundstellen)</b><br />").AppendLine()
                End If
            End If

            If aktDR("strSnippet") <> "" Then
                ' The snippet is appended as is, so any markup it contains is rendered as HTML.
                sb.Append(aktDR("strSnippet") & "<br /><br />").AppendLine()
            End If

            longAnzahl = longAnzahl + 1

        Next

        dt.Dispose()

        MakeWebseitenText(sb.ToString)

        stopTime = Now
        ts = stopTime - startTime

        ' longAnzahl counts only the listed rows. Rows dropped by the Bezeichnung filter are not
        ' included.
        If longAnzahl = 1 Then
            lblAnzahl.Text = "Suche nach """ & strAktSuchenText & """: 1 Dokument gefunden am " & Now.ToLongTimeString & " in " & ts.TotalSeconds & " Sek."
        Else
            lblAnzahl.Text = "Suche nach """ & strAktSuchenText & """: " & longAnzahl & " Dokumente gefunden am " & Now.ToLongTimeString & " in " & ts.TotalSeconds & " Sek."
        End If


        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Wraps the result fragments in a full page with inline styles. The .ueber class styles the
    ''' result links.
    ''' </summary>
    Private Sub MakeWebseitenText(ByVal strInhalt As String)

        Dim sb As New System.Text.StringBuilder()

        Dim strValue As String = ""

        sb.Append("<html>").AppendLine()

        sb.Append("<head>").AppendLine()
        sb.Append("<title>Ergebnisliste</title>").AppendLine()
        sb.Append("<meta http-equiv='content-type' content='text/html; charset=utf-8'>").AppendLine()

        sb.Append("<style type='text/css'>").AppendLine()

        sb.Append("body").AppendLine()
        sb.Append("{").AppendLine()

        strValue = "    background-color: #fff;"
        sb.Append(strValue).AppendLine()

        strValue = "    color: #5b5f5f;"
        sb.Append(strValue).AppendLine()

        sb.Append("    font-family: Segoe UI;").AppendLine()
        sb.Append("    font-size: 11px;").AppendLine()
        sb.Append("    width:700px;").AppendLine()
        sb.Append("}").AppendLine()

        sb.Append(".ueber").AppendLine()
        sb.Append("{").AppendLine()
        sb.Append("   font-family: Segoe UI, Segoe UI;").AppendLine()
        sb.Append("   font-size: 12px;").AppendLine()
        sb.Append("   font-weight: bold;").AppendLine()
        sb.Append("   color: #C00418;").AppendLine()
        sb.Append("        Text(-decoration) : none()").AppendLine()
        sb.Append("}").AppendLine()

        sb.Append("</style>").AppendLine()

        sb.Append("</head>").AppendLine()

        sb.Append("<body>").AppendLine()
        sb.Append(strInhalt)
        sb.Append("</body>").AppendLine()
        sb.Append("</html>").AppendLine()

        ' Without this flag the Navigating handler would cancel the DocumentText load. The
        ' DoEvents calls let the load start before the flag is cleared.
        bolAufbau = True

        Windows.Forms.Application.DoEvents()

        webSuchergebnis.DocumentText = sb.ToString
        webSuchergebnis.Update()

        Windows.Forms.Application.DoEvents()

        bolAufbau = False


    End Sub

    ''' <summary>
    ''' Every navigation is cancelled unless bolAufbau is set. Loading DocumentText also raises
    ''' Navigating, so MakeWebseitenText and the clear button set bolAufbau around the load.
    ''' Otherwise their own page load would be cancelled and parsed as a link click.
    ''' </summary>
    Private Sub webSuchergebnis_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles webSuchergebnis.Navigating
        Dim strAktDokId As String


        If bolAufbau = False Then
            e.Cancel = True

            If e.Url.ToString = "" Then
                Exit Sub
            End If

            strAktDokId = e.Url.ToString

            Dim intAnfang As Int16
            ' The document ID is everything after the first "ID=", matching the href
            ' 'ID=<IDArtikel>' written by MakeSearch. The positions are held in Int16, so a URL
            ' longer than 32767 characters fails the conversion and throws OverflowException.
            intAnfang = CType(strAktDokId.IndexOf("ID="), Int16)
            intAnfang = CType(intAnfang + 3, Int16)

            ' With no "ID=" in the URL, IndexOf returns -1, so the substring starts at index 2.
            strAktDokId = strAktDokId.Substring(intAnfang, strAktDokId.Length - intAnfang)

            Dim structDokumentPDFDaten As DokumentPDFDaten

            structDokumentPDFDaten = GetArtikelDokumentPDFDaten(strAktDokId)

            ' Nothing opens unless both the PDF name and the full title came back non-empty.
            If structDokumentPDFDaten.strPDFName <> "" And structDokumentPDFDaten.strBezeichnungGesamt <> "" Then
                Dim strBez As String
                strBez = structDokumentPDFDaten.strBezeichnungGesamt

                Select Case structDokumentPDFDaten.strIDProduktgruppe
                    Case strSYSIDRVS
                        strBez = "RVS " & strBez
                    Case strSYSIDRVE
                        strBez = "RVE " & strBez
                    Case Else

                End Select

                OpenPDFSuchen(structDokumentPDFDaten.strPDFName,
                              strBez,
                              aktfrmHaupt,
                              Trim(strAktSuchenText))
            End If

        End If

    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        If bolAufbau = False Then

        End If
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        ' Enter (code 13) starts the search. Other keys only edit the text, which is limited to 35
        ' characters by MaxLength.
        If Asc(e.KeyChar) = 13 Then
            If Not (txtSearch.Value = Nothing And IsDBNull(txtSearch.Value)) Then
                ' Empty text clears the stored term without touching the result page or label.
                If txtSearch.Text <> "" Then
                    strAktSuchenText = txtSearch.Text
                    Call MakeSearch()
                Else
                    strAktSuchenText = ""
                End If
            Else
                strAktSuchenText = ""
            End If
        End If
    End Sub

    Private Sub txtSearch_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSearch.EditorButtonClick

        ' The keys match the Tag values "SearchClear" and "SearchSearch" set on the two editor
        ' buttons.
        Dim strTag As String = e.Button.Tag.ToString

        Select Case strTag
            Case "SearchClear"

                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Me.SuspendLayout()

                ' DBNull rather than "" lets the editor show its grey italic NullText prompt
                ' again.
                txtSearch.Value = DBNull.Value

                ' The blank page below is loaded with bolAufbau set, so Navigating does not cancel
                ' it.
                bolAufbau = True
                Windows.Forms.Application.DoEvents()
                lblAnzahl.Text = ""


                Dim sb As New System.Text.StringBuilder()

                sb.Append("<html>").AppendLine()

                sb.Append("<head>").AppendLine()
                sb.Append("<title>Ergebnisliste</title>").AppendLine()
                sb.Append("<meta http-equiv='content-type' content='text/html; charset=utf-8'>").AppendLine()

                sb.Append("</head>").AppendLine()

                sb.Append("<body>").AppendLine()
                sb.Append("<p></p>").AppendLine()
                sb.Append("</body>").AppendLine()
                sb.Append("</html>").AppendLine()

                webSuchergebnis.DocumentText = sb.ToString
                webSuchergebnis.Update()

                Windows.Forms.Application.DoEvents()
                bolAufbau = False

                Windows.Forms.Application.DoEvents()

                Me.ResumeLayout()

                txtSearch.Focus()

                Windows.Forms.Cursor.Current = Cursors.Default

            Case "SearchSearch"
                ' Unlike Enter, an empty field here leaves strAktSuchenText unchanged.
                If Not (txtSearch.Value = Nothing And IsDBNull(txtSearch.Value)) Then
                    If txtSearch.Text <> "" Then
                        strAktSuchenText = txtSearch.Text
                        Call MakeSearch()
                    End If
                End If

        End Select
    End Sub

End Class
