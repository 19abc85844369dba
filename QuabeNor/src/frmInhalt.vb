' Shows one navigation view for a documentation library: a product-group tree, a
' single-publication tree, two flat "Aktuell" lists, a history tree, or a full-text search result
' page, chosen by strArt when MakeTreeFill runs. Tree nodes carry a Tag that says what a
' double-click does, and the DataKey or Tag holds the document identifier handed to OpenPDF or
' OpenRTF. Search results are HTML links of the form 'ID=<IDArtikel>' in a WebBrowser, and its
' Navigating handler turns clicks on them into document opens. The shared flag bolAufbau separates
' content the form loads itself, which is let through, from user clicks, which are intercepted.
' Two toolbar tools move the form in and out of the main window as an MDI child.
Option Explicit On

Public Class frmInhalt

    ''' <summary>
    ''' View mode: "Suche", "Einzelbezug", "RENBEDORAktuellStrasse", "RENBEDORAktuellSchiene",
    ''' "Verlauf". Any other value shows the product-group tree.
    ''' </summary>
    Public strArt As String
    ''' <summary>
    ''' Current search term. The search box sets it on Enter or the search button, and MakeSearch
    ''' reads it. An empty value makes MakeSearch return without searching, and the Navigating
    ''' handler passes it trimmed to OpenPDFSuchen.
    ''' </summary>
    Public strAktSuchenText As String = ""

    ''' <summary>
    ''' True while the form is filling a tree or loading HTML into webSuchergebnis. The Navigating
    ''' handler lets navigation proceed only while this is True and cancels it otherwise, so it must
    ''' be True around every DocumentText assignment.
    ''' </summary>
    Private bolAufbau As Boolean

    ''' <summary>
    ''' Set True in the constructor and cleared by the first Activated event.
    ''' </summary>
    Private bolFirstView As Boolean

    Private strGroupe As String

    ''' <summary>
    ''' Docks the form into or undocks it from the main window. "mnuAnzeigeInReader" makes it an MDI
    ''' child of aktfrmHaupt, and "mnuAnzeigeAusReader" makes it a free, centred window of the same
    ''' size.
    ''' </summary>
    Private Sub RTFUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick
        Select Case e.Tool.Key
            Case "mnuAnzeigeInReader"
                Try
                    Me.SuspendLayout()
                    Me.MdiParent = aktfrmHaupt
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception

                End Try
            Case "mnuAnzeigeAusReader"
                Try
                    ' The size is captured first because clearing MdiParent and resetting
                    ' WindowState can change the form's size, and it is reapplied afterwards.
                    Dim longWidth As Long = Me.Width
                    Dim longHeight As Long = Me.Height

                    Me.SuspendLayout()
                    MdiEreignisseEntfernen(Me)
                    Me.MdiParent = Nothing
                    Me.StartPosition = FormStartPosition.CenterScreen
                    Me.WindowState = FormWindowState.Normal
                    ' Lets the window-state change be processed before the saved size is set
                    ' again; otherwise the restore can resize the form after our size is applied.
                    Windows.Forms.Application.DoEvents()
                    Me.Width = CInt(longWidth)
                    Me.Height = CInt(longHeight)
                    Me.ResumeLayout()
                    Me.Refresh()
                Catch ex As Exception
                    ' Layout is resumed even on failure so the form is not left with layout
                    ' suspended.
                    Me.ResumeLayout()
                    Me.Refresh()
                End Try
        End Select
        ' Runs for every tool key, so after any click the visible tool again matches whether the
        ' form currently has an MDI parent.
        frmPDF_Resize(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Builds the form and its first view. Because strArt has no initializer it is still Nothing
    ''' here, so none of the named cases in MakeTreeFill match and the product-group tree is built.
    ''' A caller wanting another view sets strArt and calls MakeTreeFill again.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = _
            My.Resources.RENBEDORIcon

        Windows.Forms.Application.DoEvents()
        Me.SuspendLayout()

        Try


            bolFirstView = True

            bolAufbau = True

            tvInhalt.AllowDrop = False

            tvInhalt.HideSelection = False

            ' Nodes are never drawn with expand/collapse indicators, so the tree relies on the
            ' fill routines expanding what should be seen.
            tvInhalt.Override.ShowExpansionIndicator = Infragistics.Win.UltraWinTree.ShowExpansionIndicator.[Never]

            MakeTreeFill()

            ' At construction the toolbar is set as if the form were docked; frmPDF_Resize sets
            ' the tools again from the actual MdiParent on each resize.
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Visible = False
            MainUltraToolbarsManager.Tools("mnuAnzeigeInReader").SharedProps.Enabled = False

            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Visible = True
            MainUltraToolbarsManager.Tools("mnuAnzeigeAusReader").SharedProps.Enabled = True

            ' From here on, navigation in the result browser counts as a user click unless a
            ' loader sets the flag again.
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
    ''' Besides handling Resize, this is called directly after each toolbar click. With no MDI
    ''' parent only the dock tool is offered; when docked only the undock tool is offered, so
    ''' exactly one of the two is visible and enabled.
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
    ''' First resets the form to tree mode (search panel and browser hidden, tree shown, title
    ''' "Inhaltsverzeichnis"), then switches by strArt. "Suche" only swaps visibility and the title;
    ''' its results come from MakeSearch. The four named tree modes force a white background, while
    ''' the default product-group tree sets its own background in TreeFill.
    ''' </summary>
    Public Sub MakeTreeFill()

        Me.SuspendLayout()

        panMainTopSearch.Visible = False
        webSuchergebnis.Visible = False

        tvInhalt.Visible = True
        Me.Text = "Inhaltsverzeichnis"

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
                TreeFill()
        End Select

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Builds the product-group tree from the dtProduktgruppen rows whose IDProduktgruppe equals
    ''' strSYSIDProduktgruppe, ordered by IDINTProduktgruppe. Each row's columns are read with
    ''' DBNull falling back to 0, an empty string or False, then passed to TreeFillDetail.
    ''' </summary>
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

        For intCounter = 0 To dtProduktgruppen.Select("IDProduktgruppe='" & strSYSIDProduktgruppe & "'", "IDINTProduktgruppe").Length - 1

            selRow = dtProduktgruppen.Select("IDProduktgruppe='" & strSYSIDProduktgruppe & "'", "IDINTProduktgruppe")

            aktRow = selRow(intCounter)

            intIDProduktgruppe = 0
            intBaumArt = 0
            strProduktgruppe = ""
            strIDProduktgruppe = ""

            bolAktiv = False

            ' Each column is checked for DBNull before conversion because CShort and CStr fail on
            ' DBNull.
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

            ' Only an explicit True in Gueltig counts as active; DBNull and False both leave the
            ' row inactive.
            If IsDBNull(aktRow("Gueltig")) = False Then
                If aktRow("Gueltig") = True Then
                    bolAktiv = True
                End If
            End If

            ' bolLegende is always False from this caller.
            Call TreeFillDetail(tvInhalt, intBaumArt, strProduktgruppe, strIDProduktgruppe, False)

            ' Active groups get a white tree background and inactive ones a light grey of RGB
            ' 222,222,222, which applies to the whole control, not to single nodes.
            If bolAktiv = True Then
                tvInhalt.Appearance.BackColor = Color.White
                tvInhalt.Appearance.BackColor2 = Color.White
            Else
                tvInhalt.Appearance.BackColor = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
                tvInhalt.Appearance.BackColor2 = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
            End If
        Next

        ' Runs after the nodes exist so entries already in the history table are shown purple and
        ' non-bold as visited.
        MakeAufbauCheckPurple()

        ' TreeFillDetail collapsed everything except the root, so this expands the whole tree
        ' again for display without expansion indicators.
        tvInhalt.ExpandAll()

        tvInhalt.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Clears the given tree and adds the root node with key "1", text "&lt;group&gt;
    ''' Inhaltsverzeichnis" and Tag "I", which the double-click handlers ignore. IDBaumArt 1 fills
    ''' the structure nodes through NodeFillStruktur and 2 fills free nodes through NodeFillFrei,
    ''' both starting from parent "0" and followed by the article groups. Any other value leaves
    ''' only the root.
    ''' </summary>
    Private Sub TreeFillDetail(ByRef tvAktuell As Infragistics.Win.UltraWinTree.UltraTree, ByVal intIDBaumArt As Short, ByVal strProduktgruppe As String, ByVal strIDProduktgruppe As String, ByVal bolLegende As Boolean)

        tvAktuell.BeginUpdate()
        tvAktuell.Nodes.Clear()

        bolAufbau = True

        Dim longAnzahl As Long
        Dim aktTreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode = tvAktuell.Nodes.Add("1")
        With aktTreeNode
            .Text = strProduktgruppe & " " & "Inhaltsverzeichnis"
            .Tag = "I"
            ' Turns off the double-click action on the root so double-clicking the heading does
            ' not toggle expansion.
            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
            .Override.NodeAppearance.FontData.SizeInPoints = 10
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        End With
        ' longAnzahl starts at 1 because key "1" is taken by the root; the fill routines receive
        ' it as the running node count.
        longAnzahl = 1

        Select Case intIDBaumArt
            Case 1
                Call NodeFillStruktur(aktTreeNode, "0", longAnzahl, strIDProduktgruppe)

                Call NodeFillArtikelgruppen(aktTreeNode, strIDProduktgruppe, longAnzahl, strIDProduktgruppe, bolLegende)

            Case 2
                Call NodeFillFrei(aktTreeNode, "0", longAnzahl, strIDProduktgruppe)

                Call NodeFillArtikelgruppen(aktTreeNode, strIDProduktgruppe, longAnzahl, strIDProduktgruppe, bolLegende)
        End Select

        bolAufbau = False

        ' Collapses all branches and then reopens only the root, so after this call just the first
        ' level is visible.
        tvAktuell.CollapseAll()

        aktTreeNode.Expanded = True

        tvAktuell.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Nothing happens without an active node. In search mode the tree is hidden and double-clicks
    ''' are ignored; every other mode has its own handler, with the product-group tree as the
    ''' default.
    ''' </summary>
    Private Sub tvInhalt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvInhalt.DoubleClick

        If IsNothing(tvInhalt.ActiveNode) = False Then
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
    ''' Handles the product-group tree. The title passed to OpenPDF gets "RVS " or "RVE " in front
    ''' when the current product group is one of those two system groups; e.g. node text "Teil 3" in
    ''' the RVS group opens as "RVS Teil 3". Tags "LIJ" and "LIN" open the PDF named by the node's
    ''' DataKey. The "Ex" variants first report that the document was withdrawn and then open it
    ''' anyway. Tag "7" opens an RTF document; "I", "0" and unknown tags do nothing.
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
            Case "LIJEx"
                MsgBox("Dieses Dokument wurde zurückgezogen", MsgBoxStyle.Information)
                ' Repaints the form after the message box closes, before the PDF viewer takes
                ' over.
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
    ''' Handles the single-publication tree. Tags "A", "P", "V", "I" and "0" do nothing on
    ''' double-click. For "Ex" the withdrawn notice is shown and the document is opened by DataKey.
    ''' For any other tag the Tag itself is the document identifier handed to OpenPDF. Opened nodes
    ''' turn purple and non-bold as visited.
    ''' </summary>
    Private Sub tvDoubleClickEinzel()

        With tvInhalt.ActiveNode
            Select Case .Tag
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

    ''' <summary>
    ''' Handles the street list. The "A" root opens the frmRENBEDORAktuellStraße dialog modally
    ''' unless modForm reports it already loaded. Any other tag except "0" is the
    ''' "IDArtikel|ArtikelDatei" string built by TreefillAktuellStrasse and is passed whole to
    ''' OpenPDF, with the fifth argument True, unlike the other tree modes.
    ''' </summary>
    Private Sub tvDoubleClickAktuellStrasse()

        With tvInhalt.ActiveNode
            Select Case .Tag
                Case "A"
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
                        ' A form shown with ShowDialog is not disposed when it closes, so it is
                        ' disposed here explicitly.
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
    ''' Same behaviour as the street list, using frmRENBEDORAktuellSchiene and the rail list's
    ''' nodes.
    ''' </summary>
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
    ''' Handles the history tree built by NodeFillVerlauf. Only Tag "A" and "E" nodes open a PDF,
    ''' using the node's DataKey; "D" and unknown tags do nothing.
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

    ''' <summary>
    ''' Marks every history entry in dtSYSTEMPVerlauf in the tree. Each row triggers a full walk of
    ''' the tree, so the work grows with rows times nodes.
    ''' </summary>
    Private Sub MakeAufbauCheckPurple()

        For Each aktDataRow As DataRow In dtSYSTEMPVerlauf.Rows
            CheckPurple(CStr(aktDataRow.Item("IDArtikel")))
        Next

    End Sub
    ''' <summary>
    ''' Colors purple and un-bolds every node at any depth whose DataKey contains strID. The test is
    ''' substring containment, not equality, so any DataKey that includes strID counts. Top-level
    ''' nodes are checked here and each subtree through CheckPurpleDetail.
    ''' </summary>
    Public Sub CheckPurple(ByVal strID As String)

        Dim aktTN As Infragistics.Win.UltraWinTree.UltraTreeNode

        For Each aktTN In tvInhalt.Nodes
            If InStr(CStr(aktTN.DataKey), strID) > 0 Then
                aktTN.Override.NodeAppearance.ForeColor = Color.Purple
                aktTN.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
            End If
            CheckPurpleDetail(strID, aktTN)
        Next

    End Sub

    ''' <summary>
    ''' Depth-first recursion over all children of tnAktuell, applying the same containment test at
    ''' every level.
    ''' </summary>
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

    ''' <summary>
    ''' Builds the single-publication tree under a root "Inhalt" (Tag "I") from
    ''' dtPubAppInhaltsverzeichnis, expands it fully, and then shows or hides the main window's
    ''' "Wörterbuch" tab.
    ''' </summary>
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
        ' A DataTable comparison with DBNull is never true, so rows with a null
        ' IDWoerterbuchProduktion are excluded as well as empty ones. The tab is visible only if
        ' at least one row has a real value.
        selDataRows = dtPubAppInhaltsverzeichnis.Select("IDWoerterbuchProduktion<>''", "Titel")
        If selDataRows.Length > 0 Then
            aktfrmHaupt.tabMenu.Tabs("Wörterbuch").Visible = True
        Else
            aktfrmHaupt.tabMenu.Tabs("Wörterbuch").Visible = False
        End If


        Windows.Forms.Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Builds a flat list. The article nodes are added to tvInhalt.Nodes, not to the root, so they
    ''' are top-level siblings of the "Inhalt" root (Tag "A"), not its children. Keys continue after
    ''' the root: with three rows the keys are "1" for the root and "2", "3", "4" for the articles.
    ''' </summary>
    Public Sub TreefillAktuellStrasse()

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

            For Each aktR In dtAktuellStrasse.Rows
                longAnzahl = longAnzahl + 1
                With tvInhalt.Nodes.Add(longAnzahl.ToString)
                    .Text = CStr(aktR.Item("Bezeichnung"))
                    ' The Tag holds IDArtikel and ArtikelDatei joined by "|", which the
                    ' double-click handler passes on unchanged. The DataKey holds the bare
                    ' IDArtikel for the visited-check by containment.
                    .Tag = aktR.Item("IDArtikel") & "|" & aktR.Item("ArtikelDatei")
                    .DataKey = aktR.Item("IDArtikel")
                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                    ' Articles already in the session history are shown in purple when the list is
                    ' built.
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

    ''' <summary>
    ''' Same flat layout as the street list, filled from dtAktuellSchiene.
    ''' </summary>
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

    ''' <summary>
    ''' Rebuilds the tree from the "Verlauf" table of dsVerlauf; node layout and tags come from
    ''' NodeFillVerlauf. The result is fully expanded.
    ''' </summary>
    Public Sub TreeFillVerlauf()

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvInhalt.BeginUpdate()
        tvInhalt.Nodes.Clear()


        bolAufbau = True

        Call NodeFillVerlauf(tvInhalt, dsVerlauf.Tables("Verlauf"))

        bolAufbau = False

        tvInhalt.ExpandAll()

        tvInhalt.EndUpdate()

        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Repaints the whole tree on every scroll event.
    ''' </summary>
    Private Sub tvInhalt_Scroll(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.TreeScrollEventArgs) Handles tvInhalt.Scroll
        tvInhalt.Refresh()
    End Sub

    ''' <summary>
    ''' Runs the full-text search for strAktSuchenText, renders the hits as HTML into
    ''' webSuchergebnis and reports count and duration in lblAnzahl. DoSearchIndexWithSnippet fills
    ''' dt. Only rows with a non-empty Bezeichnung are shown, ordered by title hits first, then
    ''' dictionary, RVS and RVE entries, then by name and by descending hit count.
    ''' </summary>
    Public Sub MakeSearch()

        Cursor = Cursors.WaitCursor

        Dim startTime, stopTime As Date
        Dim ts As TimeSpan

        startTime = Now

        ' With an empty search term nothing is searched, and the previous results and label stay
        ' as they are.
        If strAktSuchenText = "" Then Exit Sub

        txtSearch.Text = strAktSuchenText


        Dim dt As DataTable
        dt = New DataTable

        Call modSuchen.DoSearchIndexWithSnippet(dt, strAktSuchenText)

        Dim sb As New System.Text.StringBuilder()

        Dim longAnzahl As Long = 0

        Dim selDataRows As DataRow()
        selDataRows = dt.Select("Bezeichnung<>''", "bolTitel DESC, bolWoerterbuch DESC, bolRVS DESC, bolRVE DESC, Bezeichnung, intinhaltAnzahl DESC")

        Dim aktDR As DataRow
        Dim strProduktgruppe As String

        Dim intAnzahl As Integer
        For intAnzahl = 0 To selDataRows.Length - 1

            aktDR = selDataRows(intAnzahl)

            strProduktgruppe = ""
            ' The RVE check comes second, so a row flagged for both groups is labelled "RVE ".
            If aktDR("bolRVS") = True Then
                strProduktgruppe = "RVS "
            End If

            If aktDR("bolRVE") = True Then
                strProduktgruppe = "RVE "
            End If

            ' The link's href is 'ID=<IDArtikel>'. webSuchergebnis_Navigating cuts the identifier
            ' out after "ID=", so this format and that parser must change together.
            sb.Append("<a href='ID=" & aktDR("IDArtikel").ToString & "' class='ueber'>" & strProduktgruppe & aktDR("Bezeichnung").ToString & "</a><br />").AppendLine()

            ' Hit counts read as "(1 Fundstelle)" for one, "(5 Fundstellen)" for five, and no line
            ' at all for zero.
            If aktDR("intinhaltAnzahl") > 0 Then
                If aktDR("intinhaltAnzahl") = 1 Then
                    sb.Append("<b>(1 Fundstelle)</b><br />").AppendLine()
                Else
                    sb.Append("<b>(" & aktDR("intinhaltAnzahl") & " Fundstellen)</b><br />").AppendLine()
                End If
            End If

            ' The snippet is inserted as HTML as delivered by the search module.
            If aktDR("strSnippet") <> "" Then
                sb.Append(aktDR("strSnippet") & "<br /><br />").AppendLine()
            End If

            longAnzahl = longAnzahl + 1

        Next

        dt.Dispose()

        MakeWebseitenText(sb.ToString)

        stopTime = Now
        ts = stopTime - startTime

        ' The label uses the singular only for exactly one result; zero and several use
        ' "Dokumente". The time is TotalSeconds between start and finish.
        If longAnzahl = 1 Then
            lblAnzahl.Text = "Suche nach """ & strAktSuchenText & """: 1 Dokument gefunden am " & Now.ToLongTimeString & " in " & ts.TotalSeconds & " Sek."
        Else
            lblAnzahl.Text = "Suche nach """ & strAktSuchenText & """: " & longAnzahl & " Dokumente gefunden am " & Now.ToLongTimeString & " in " & ts.TotalSeconds & " Sek."
        End If


        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Wraps the result fragment in a full HTML page with inline styles. The "ueber" class styles
    ''' the result links, and the body is fixed at 700px wide.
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

        ' The flag is raised so the Navigating event caused by setting DocumentText is not
        ' cancelled. The DoEvents calls before and after let that navigation run while the flag is
        ' still True.
        bolAufbau = True

        Windows.Forms.Application.DoEvents()

        webSuchergebnis.DocumentText = sb.ToString
        webSuchergebnis.Update()

        Windows.Forms.Application.DoEvents()

        ' From now on every navigation in the browser is treated as a click on a result link.
        bolAufbau = False


    End Sub

    ''' <summary>
    ''' Intercepts clicks in the result page. While bolAufbau is False the navigation is cancelled
    ''' and the text after "ID=" in the URL is taken as the article identifier; e.g. a URL ending in
    ''' "ID=4711" yields "4711". The article's PDF data is then looked up, and the PDF opens only
    ''' when both its file name and full title are non-empty. The title gets "RVS " or "RVE " in
    ''' front by product group, and the trimmed search term is passed along.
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
            intAnfang = CType(strAktDokId.IndexOf("ID="), Int16)
            intAnfang = CType(intAnfang + 3, Int16)

            strAktDokId = strAktDokId.Substring(intAnfang, strAktDokId.Length - intAnfang)

            Dim structDokumentPDFDaten As DokumentPDFDaten

            structDokumentPDFDaten = GetArtikelDokumentPDFDaten(strAktDokId)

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

    ''' <summary>
    ''' Enter (character code 13) starts a search when the box holds a non-empty value. A null,
    ''' DBNull or empty box instead clears strAktSuchenText, so no search runs.
    ''' </summary>
    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not (IsNothing(txtSearch.Value) OrElse IsDBNull(txtSearch.Value)) Then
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

    ''' <summary>
    ''' Handles the box's editor buttons, identified by each button's Tag. "SearchClear" empties the
    ''' box, clears the count label and loads a blank page into the browser. "SearchSearch" behaves
    ''' like Enter, except that an empty box leaves strAktSuchenText unchanged.
    ''' </summary>
    Private Sub txtSearch_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtSearch.EditorButtonClick

        Dim strTag As String = e.Button.Tag.ToString

        Select Case strTag
            Case "SearchClear"

                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Me.SuspendLayout()

                ' Setting the value to DBNull empties the box; a later Enter then sees DBNull and
                ' clears the search term.
                txtSearch.Value = DBNull.Value

                ' The blank page is loaded with the flag raised so Navigating lets it through
                ' instead of treating it as a result click.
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

                ' Focus returns to the box so a new term can be typed at once.
                txtSearch.Focus()

                Windows.Forms.Cursor.Current = Cursors.Default

            Case "SearchSearch"
                If Not (IsNothing(txtSearch.Value) OrElse IsDBNull(txtSearch.Value)) Then
                    If txtSearch.Text <> "" Then
                        strAktSuchenText = txtSearch.Text
                        Call MakeSearch()
                    End If
                End If

        End Select
    End Sub

End Class
