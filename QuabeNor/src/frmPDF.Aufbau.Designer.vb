Partial Class frmPDF
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPDF))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchClear")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchSearch")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Dim Tab4 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Dokument")
        Dim RibbonGroup3 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("CockpitPDF")
        Dim mnuAnzeigeAusReader As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeAusReader")
        Dim mnuAnzeigeInReader As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeInReader")
        Dim mnuAnzeigeZuFavorit As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZuFavorit")
        Dim mnuAnzeigeVonFavorit As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeVonFavorit")
        Dim mnuAnzeigePDFSpeichern As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim mnuAnzeigePDFSeitenSpeichern As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSeitenSpeichern")
        Dim mnuBearbeitenDrucken As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim mnuAnzeigeOriginalgroesze As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim mnuAnzeigeFenstergroesze As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim mnuAnzeigeFensterbreite As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim mnuAnzeigeZoomVergroeszern2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim mnuAnzeigeZoomVerkleinern As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim mnuAnzeigeZoomBereichVergroeszern As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim mnuAnzeigeDisplaySinglePage As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim mnuAnzeigeDisplayOneColumn As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim mnuAnzeigeDisplayTwoColumns As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim mnuAnzeigeRotateRight As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateRight")
        Dim mnuAnzeigeRotateLeft As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateLeft")
        Dim mnuAnzeigeKommentare As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeKommentare")
        Dim mnuAnzeigeTextSelector As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeTextSelector", "")
        Dim mnuAnzeigeProblemmeldung As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeProblemmeldung")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Menu Bar")
        Dim mnuDatei As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDatei")
        Dim mnuAnzeige As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Standard")
        Dim mnuAnzeigeProblemmeldung1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeProblemmeldung")
        Dim mnuAnzeigePDFSpeichern1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim mnuBearbeitenDrucken1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim mnuAnzeigeOriginalgroesze1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim mnuAnzeigeFenstergroesze1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim mnuAnzeigeFensterbreite1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim mnuAnzeigeZoomVergroeszern21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim mnuAnzeigeZoomVerkleinern1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim mnuAnzeigeZoomBereichVergroeszern1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim mnuAnzeigeZoomDynamisch As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomDynamisch", "")
        Dim mnuAnzeigeDisplaySinglePage1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim mnuAnzeigeDisplayOneColumn1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim mnuAnzeigeDisplayTwoColumns1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim mnuAnzeigeKommentare1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeKommentare")
        Dim mnuAnzeigeTextSelector1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeTextSelector", "")
        Dim mnuDatei1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDatei")
        Dim mnuAnzeigePDFSpeichern2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim mnuBearbeitenDrucken2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim mnuAnzeige1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim mnuAnzeigeOriginalgroesze2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim mnuAnzeigeFenstergroesze2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim mnuAnzeigeFensterbreite2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim mnuAnzeigeZoomVergroeszern22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim mnuAnzeigeZoomVerkleinern2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim mnuAnzeigeZoomBereichVergroeszern2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim mnuAnzeigeDisplaySinglePage2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim mnuAnzeigeDisplayOneColumn2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim mnuAnzeigeDisplayTwoColumns2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim mnuAnzeigeOriginalgroesze3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeFenstergroesze3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeFensterbreite3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeZoom As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeigeZoom")
        Dim mnuAnzeigeZoomVerkleinern3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuBearbeitenDrucken3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeZoomBereichVergroeszern3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeZoomVergroeszern23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeZoomDynamisch2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomDynamisch", "")
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeDisplaySinglePage3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeDisplayOneColumn3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeDisplayTwoColumns3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeTextSelector2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeTextSelector", "")
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeProblemmeldung2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeProblemmeldung")
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigePDFSpeichern3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeKommentare2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeKommentare")
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeRotateRight2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateRight")
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeRotateLeft2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateLeft")
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigePDFSeitenSpeichern2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSeitenSpeichern")
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeInReader2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeInReader")
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeAusReader2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeAusReader")
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeZuFavorit2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZuFavorit")
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim mnuAnzeigeVonFavorit2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeVonFavorit")
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton3 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchClear")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim EditorButton4 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchSearch")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Tab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Tab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Tab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.tabSuchen = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tvVolltext = New Infragistics.Win.UltraWinTree.UltraTree
        Me.ImageListTreeView1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtSuchen = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.tabInhalt = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pdfBookmarksView = New O2S.Components.PDFView4NET.PDFBookmarksView
        Me.pdfDocument = New O2S.Components.PDFView4NET.PDFDocument(Me.components)
        Me.pdfPageView = New O2S.Components.PDFView4NET.PDFPageView
        Me.tabWoerterbuch = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.tvWoerterbuch = New Infragistics.Win.UltraWinTree.UltraTree
        Me.panSeitennavigation = New System.Windows.Forms.Panel
        Me.butNavLast = New Infragistics.Win.Misc.UltraButton
        Me.butNavNext = New Infragistics.Win.Misc.UltraButton
        Me.txtSeitenanzahl = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.butNavPrev = New Infragistics.Win.Misc.UltraButton
        Me.butNavFirst = New Infragistics.Win.Misc.UltraButton
        Me.panZoom = New System.Windows.Forms.Panel
        Me.butZoomPlus = New Infragistics.Win.Misc.UltraButton
        Me.txtZoomProzent = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.butZoomMinus = New Infragistics.Win.Misc.UltraButton
        Me.sepearator1 = New System.Windows.Forms.ToolBarButton
        Me._frmRTFDocument_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRTFDocument_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRTFDocument_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.panKommentar = New Infragistics.Win.Misc.UltraPanel
        Me.butKommentareDrucken = New Infragistics.Win.Misc.UltraButton
        Me.txtKommentar = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtKommentarDatum = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.butKommentarLoeschen = New Infragistics.Win.Misc.UltraButton
        Me.butKommentarBearbeiten = New Infragistics.Win.Misc.UltraButton
        Me.splitKommentar = New Infragistics.Win.Misc.UltraSplitter
        Me.splitLeft = New Infragistics.Win.Misc.UltraSplitter
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.butDokumenteZusatzSpeichern = New Infragistics.Win.Misc.UltraButton
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.panPDFViewBack = New System.Windows.Forms.Panel
        Me.splitDokumenteZusatz = New Infragistics.Win.Misc.UltraSplitter
        Me.panDokumenteZusatz = New Infragistics.Win.Misc.UltraPanel
        Me.dgDokumenteZusatz = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.panDokumenteZusatzLeft = New Infragistics.Win.Misc.UltraPanel
        Me.panMainTopSearch = New Infragistics.Win.Misc.UltraPanel
        Me.txtSearch = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblDokuTitel = New Infragistics.Win.Misc.UltraLabel
        Me.tabPDFGesamt = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.panBottom = New Infragistics.Win.Misc.UltraPanel
        Me.tabSuchen.SuspendLayout()
        CType(Me.tvVolltext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSuchen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabInhalt.SuspendLayout()
        Me.tabWoerterbuch.SuspendLayout()
        CType(Me.tvWoerterbuch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSeitennavigation.SuspendLayout()
        CType(Me.txtSeitenanzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panZoom.SuspendLayout()
        CType(Me.txtZoomProzent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panKommentar.ClientArea.SuspendLayout()
        Me.panKommentar.SuspendLayout()
        CType(Me.txtKommentar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKommentarDatum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPDFViewBack.SuspendLayout()
        Me.panDokumenteZusatz.ClientArea.SuspendLayout()
        Me.panDokumenteZusatz.SuspendLayout()
        CType(Me.dgDokumenteZusatz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDokumenteZusatzLeft.ClientArea.SuspendLayout()
        Me.panDokumenteZusatzLeft.SuspendLayout()
        Me.panMainTopSearch.ClientArea.SuspendLayout()
        Me.panMainTopSearch.SuspendLayout()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPDFGesamt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPDFGesamt.SuspendLayout()
        Me.panBottom.ClientArea.SuspendLayout()
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabSuchen
        '
        Me.tabSuchen.Controls.Add(Me.tvVolltext)
        Me.tabSuchen.Controls.Add(Me.txtSuchen)
        Me.tabSuchen.Location = New System.Drawing.Point(1, 29)
        Me.tabSuchen.Name = "tabSuchen"
        Me.tabSuchen.Size = New System.Drawing.Size(236, 470)
        '
        'tvVolltext
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvVolltext.Appearance = Appearance1
        Me.tvVolltext.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvVolltext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvVolltext.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvVolltext.ImageList = Me.ImageListTreeView1
        Me.tvVolltext.Location = New System.Drawing.Point(0, 26)
        Me.tvVolltext.Name = "tvVolltext"
        Me.tvVolltext.Size = New System.Drawing.Size(236, 444)
        Me.tvVolltext.TabIndex = 6
        Me.tvVolltext.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvVolltext.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'ImageListTreeView1
        '
        Me.ImageListTreeView1.ImageStream = CType(resources.GetObject("ImageListTreeView1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView1.Images.SetKeyName(0, "")
        Me.ImageListTreeView1.Images.SetKeyName(1, "picDocument16.png")
        Me.ImageListTreeView1.Images.SetKeyName(2, "picCharacterBoldSmall16.png")
        '
        'txtSuchen
        '
        Appearance2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtSuchen.Appearance = Appearance2
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Appearance3.BackColor2 = System.Drawing.Color.Transparent
        Appearance3.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance3.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance3.BorderColor = System.Drawing.Color.Transparent
        Appearance3.BorderColor2 = System.Drawing.Color.Transparent
        Appearance3.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance3.Image = Global.QuabeNor.My.Resources.Resources.picDeleteGray16
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton1.Appearance = Appearance3
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton1.Key = "SearchClear"
        EditorButton1.Tag = "SearchClear"
        EditorButton1.Width = 22
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Appearance4.BackColor2 = System.Drawing.Color.Transparent
        Appearance4.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance4.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance4.BorderColor = System.Drawing.Color.Transparent
        Appearance4.BorderColor2 = System.Drawing.Color.Transparent
        Appearance4.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance4.Image = Global.QuabeNor.My.Resources.Resources.picSearch2Gray16
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton2.Appearance = Appearance4
        EditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton2.Key = "SearchSearch"
        EditorButton2.Tag = "SearchSearch"
        EditorButton2.Width = 22
        Me.txtSuchen.ButtonsRight.Add(EditorButton1)
        Me.txtSuchen.ButtonsRight.Add(EditorButton2)
        Me.txtSuchen.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSuchen.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuchen.Location = New System.Drawing.Point(0, 0)
        Me.txtSuchen.MaxLength = 35
        Me.txtSuchen.Name = "txtSuchen"
        Me.txtSuchen.NullText = "Suchbegriff eintragen"
        Appearance5.FontData.ItalicAsString = "True"
        Appearance5.ForeColor = System.Drawing.Color.Silver
        Me.txtSuchen.NullTextAppearance = Appearance5
        Me.txtSuchen.Size = New System.Drawing.Size(236, 26)
        Me.txtSuchen.TabIndex = 366
        '
        'tabInhalt
        '
        Me.tabInhalt.Controls.Add(Me.pdfBookmarksView)
        Me.tabInhalt.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabInhalt.Name = "tabInhalt"
        Me.tabInhalt.Size = New System.Drawing.Size(236, 470)
        '
        'pdfBookmarksView
        '
        Me.pdfBookmarksView.BackColor = System.Drawing.SystemColors.Window
        Me.pdfBookmarksView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.pdfBookmarksView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfBookmarksView.Document = Me.pdfDocument
        Me.pdfBookmarksView.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pdfBookmarksView.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.pdfBookmarksView.LineColor = System.Drawing.Color.White
        Me.pdfBookmarksView.Location = New System.Drawing.Point(0, 0)
        Me.pdfBookmarksView.Name = "pdfBookmarksView"
        Me.pdfBookmarksView.PageView = Me.pdfPageView
        Me.pdfBookmarksView.ShowLines = False
        Me.pdfBookmarksView.ShowRootLines = False
        Me.pdfBookmarksView.Size = New System.Drawing.Size(236, 470)
        Me.pdfBookmarksView.TabIndex = 1
        '
        'pdfDocument
        '
        Me.pdfDocument.Metadata = Nothing
        Me.pdfDocument.PageLayout = O2S.Components.PDFView4NET.PDFPageLayout.SinglePage
        Me.pdfDocument.PageMode = O2S.Components.PDFView4NET.PDFPageMode.UseNone
        '
        'pdfPageView
        '
        Me.pdfPageView.AutoScroll = True
        Me.pdfPageView.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pdfPageView.DefaultEllipseAnnotationBorderWidth = 1.0R
        Me.pdfPageView.DefaultInkAnnotationWidth = 1.0R
        Me.pdfPageView.DefaultRectangleAnnotationBorderWidth = 1.0R
        Me.pdfPageView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfPageView.Document = Me.pdfDocument
        Me.pdfPageView.DownscaleLargeImages = False
        Me.pdfPageView.EnableRepeatedKeys = False
        Me.pdfPageView.HorizontalPageSpacing = 5
        Me.pdfPageView.Location = New System.Drawing.Point(0, 0)
        Me.pdfPageView.Name = "pdfPageView"
        Me.pdfPageView.PageNumber = 0
        Me.pdfPageView.RenderingProgressColor = System.Drawing.Color.Empty
        Me.pdfPageView.RenderingProgressDisplay = O2S.Components.PDFView4NET.PDFRenderingProgressDisplayMode.None
        Me.pdfPageView.RequiredFormFieldHighlightColor = System.Drawing.Color.Empty
        Me.pdfPageView.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.pdfPageView.Size = New System.Drawing.Size(781, 334)
        Me.pdfPageView.SubstituteFonts = Nothing
        Me.pdfPageView.TabIndex = 34
        Me.pdfPageView.TextSelectionColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pdfPageView.VerticalPageSpacing = 5
        Me.pdfPageView.WorkMode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.PanAndScan
        '
        'tabWoerterbuch
        '
        Me.tabWoerterbuch.Controls.Add(Me.tvWoerterbuch)
        Me.tabWoerterbuch.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabWoerterbuch.Name = "tabWoerterbuch"
        Me.tabWoerterbuch.Size = New System.Drawing.Size(236, 470)
        '
        'tvWoerterbuch
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.White
        Appearance6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvWoerterbuch.Appearance = Appearance6
        Me.tvWoerterbuch.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvWoerterbuch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvWoerterbuch.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvWoerterbuch.ImageList = Me.ImageListTreeView1
        Me.tvWoerterbuch.Location = New System.Drawing.Point(0, 0)
        Me.tvWoerterbuch.Name = "tvWoerterbuch"
        Me.tvWoerterbuch.Size = New System.Drawing.Size(236, 470)
        Me.tvWoerterbuch.TabIndex = 3
        Me.tvWoerterbuch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvWoerterbuch.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panSeitennavigation
        '
        Me.panSeitennavigation.AutoSize = True
        Me.panSeitennavigation.BackColor = System.Drawing.Color.Transparent
        Me.panSeitennavigation.Controls.Add(Me.butNavLast)
        Me.panSeitennavigation.Controls.Add(Me.butNavNext)
        Me.panSeitennavigation.Controls.Add(Me.txtSeitenanzahl)
        Me.panSeitennavigation.Controls.Add(Me.butNavPrev)
        Me.panSeitennavigation.Controls.Add(Me.butNavFirst)
        Me.panSeitennavigation.Location = New System.Drawing.Point(391, 6)
        Me.panSeitennavigation.Name = "panSeitennavigation"
        Me.panSeitennavigation.Size = New System.Drawing.Size(230, 22)
        Me.panSeitennavigation.TabIndex = 21
        '
        'butNavLast
        '
        Appearance7.Image = Global.QuabeNor.My.Resources.Resources.picActionGotoLast16
        Appearance7.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance7.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavLast.Appearance = Appearance7
        Me.butNavLast.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butNavLast.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavLast.Location = New System.Drawing.Point(196, 0)
        Me.butNavLast.Name = "butNavLast"
        Me.butNavLast.ShowFocusRect = False
        Me.butNavLast.Size = New System.Drawing.Size(32, 22)
        Me.butNavLast.TabIndex = 8
        Me.butNavLast.TabStop = False
        '
        'butNavNext
        '
        Appearance8.Image = Global.QuabeNor.My.Resources.Resources.picActionGotoNext16
        Appearance8.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance8.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavNext.Appearance = Appearance8
        Me.butNavNext.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butNavNext.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavNext.Location = New System.Drawing.Point(164, 0)
        Me.butNavNext.Name = "butNavNext"
        Me.butNavNext.ShowFocusRect = False
        Me.butNavNext.Size = New System.Drawing.Size(32, 22)
        Me.butNavNext.TabIndex = 7
        Me.butNavNext.TabStop = False
        '
        'txtSeitenanzahl
        '
        Me.txtSeitenanzahl.AcceptsReturn = True
        Appearance9.TextHAlignAsString = "Center"
        Appearance9.TextVAlignAsString = "Middle"
        Me.txtSeitenanzahl.Appearance = Appearance9
        Me.txtSeitenanzahl.AutoSize = False
        Me.txtSeitenanzahl.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtSeitenanzahl.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeitenanzahl.Location = New System.Drawing.Point(64, 0)
        Me.txtSeitenanzahl.Name = "txtSeitenanzahl"
        Me.txtSeitenanzahl.Size = New System.Drawing.Size(100, 22)
        Me.txtSeitenanzahl.TabIndex = 6
        '
        'butNavPrev
        '
        Appearance10.Image = Global.QuabeNor.My.Resources.Resources.picActionGotoPrevious16
        Appearance10.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance10.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavPrev.Appearance = Appearance10
        Me.butNavPrev.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butNavPrev.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavPrev.Location = New System.Drawing.Point(32, 0)
        Me.butNavPrev.Name = "butNavPrev"
        Me.butNavPrev.ShowFocusRect = False
        Me.butNavPrev.Size = New System.Drawing.Size(32, 22)
        Me.butNavPrev.TabIndex = 5
        Me.butNavPrev.TabStop = False
        '
        'butNavFirst
        '
        Appearance11.Image = Global.QuabeNor.My.Resources.Resources.picActionGotoFirstGray16
        Appearance11.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance11.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavFirst.Appearance = Appearance11
        Me.butNavFirst.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butNavFirst.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavFirst.Location = New System.Drawing.Point(0, 0)
        Me.butNavFirst.Name = "butNavFirst"
        Me.butNavFirst.ShowFocusRect = False
        Me.butNavFirst.Size = New System.Drawing.Size(32, 22)
        Me.butNavFirst.TabIndex = 4
        Me.butNavFirst.TabStop = False
        '
        'panZoom
        '
        Me.panZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panZoom.AutoSize = True
        Me.panZoom.BackColor = System.Drawing.Color.Transparent
        Me.panZoom.Controls.Add(Me.butZoomPlus)
        Me.panZoom.Controls.Add(Me.txtZoomProzent)
        Me.panZoom.Controls.Add(Me.butZoomMinus)
        Me.panZoom.Location = New System.Drawing.Point(874, 6)
        Me.panZoom.Name = "panZoom"
        Me.panZoom.Size = New System.Drawing.Size(138, 22)
        Me.panZoom.TabIndex = 26
        '
        'butZoomPlus
        '
        Appearance12.Image = Global.QuabeNor.My.Resources.Resources.picZoomIn16
        Appearance12.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance12.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butZoomPlus.Appearance = Appearance12
        Me.butZoomPlus.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butZoomPlus.Dock = System.Windows.Forms.DockStyle.Left
        Me.butZoomPlus.Location = New System.Drawing.Point(104, 0)
        Me.butZoomPlus.Name = "butZoomPlus"
        Me.butZoomPlus.ShowFocusRect = False
        Me.butZoomPlus.Size = New System.Drawing.Size(32, 22)
        Me.butZoomPlus.TabIndex = 11
        Me.butZoomPlus.TabStop = False
        '
        'txtZoomProzent
        '
        Me.txtZoomProzent.AcceptsReturn = True
        Appearance13.TextHAlignAsString = "Center"
        Appearance13.TextVAlignAsString = "Middle"
        Me.txtZoomProzent.Appearance = Appearance13
        Me.txtZoomProzent.AutoSize = False
        Me.txtZoomProzent.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtZoomProzent.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZoomProzent.Location = New System.Drawing.Point(32, 0)
        Me.txtZoomProzent.Name = "txtZoomProzent"
        Me.txtZoomProzent.Size = New System.Drawing.Size(72, 22)
        Me.txtZoomProzent.TabIndex = 10
        '
        'butZoomMinus
        '
        Appearance14.Image = Global.QuabeNor.My.Resources.Resources.picZoomOut16
        Appearance14.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance14.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butZoomMinus.Appearance = Appearance14
        Me.butZoomMinus.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butZoomMinus.Dock = System.Windows.Forms.DockStyle.Left
        Me.butZoomMinus.Location = New System.Drawing.Point(0, 0)
        Me.butZoomMinus.Name = "butZoomMinus"
        Me.butZoomMinus.ShowFocusRect = False
        Me.butZoomMinus.Size = New System.Drawing.Size(32, 22)
        Me.butZoomMinus.TabIndex = 9
        Me.butZoomMinus.TabStop = False
        '
        'sepearator1
        '
        Me.sepearator1.Name = "sepearator1"
        Me.sepearator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Top
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.Name = "_frmRTFDocument_Toolbars_Dock_Area_Top"
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1029, 149)
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'MainUltraToolbarsManager
        '
        Me.MainUltraToolbarsManager.DesignerFlags = 1
        Me.MainUltraToolbarsManager.DockWithinContainer = Me
        Me.MainUltraToolbarsManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainUltraToolbarsManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MainUltraToolbarsManager.Office2007UICompatibility = False
        Me.MainUltraToolbarsManager.OptionSets.Add(OptionSet1)
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        Tab4.Caption = "Dokument"
        RibbonGroup3.Caption = "Dokument"
        RibbonGroup3.MergeOrder = 10
        mnuAnzeigeAusReader.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeAusReader.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeAusReader.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeInReader.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeInReader.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeInReader.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeZuFavorit.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeZuFavorit.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeZuFavorit.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeVonFavorit.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeVonFavorit.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeVonFavorit.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigePDFSpeichern.InstanceProps.IsFirstInGroup = True
        mnuAnzeigePDFSpeichern.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigePDFSeitenSpeichern.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigePDFSeitenSpeichern.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuBearbeitenDrucken.InstanceProps.IsFirstInGroup = True
        mnuBearbeitenDrucken.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeOriginalgroesze.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeOriginalgroesze.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeFenstergroesze.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeFensterbreite.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeZoomVergroeszern2.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeZoomVergroeszern2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeZoomVerkleinern.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeZoomBereichVergroeszern.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeDisplaySinglePage.Checked = True
        mnuAnzeigeDisplaySinglePage.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeDisplaySinglePage.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeDisplayOneColumn.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeDisplayTwoColumns.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeRotateRight.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeRotateRight.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeRotateRight.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeRotateLeft.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeRotateLeft.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        mnuAnzeigeKommentare.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeKommentare.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeTextSelector.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeTextSelector.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        mnuAnzeigeProblemmeldung.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeProblemmeldung.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {mnuAnzeigeAusReader, mnuAnzeigeInReader, mnuAnzeigeZuFavorit, mnuAnzeigeVonFavorit, mnuAnzeigePDFSpeichern, mnuAnzeigePDFSeitenSpeichern, mnuBearbeitenDrucken, mnuAnzeigeOriginalgroesze, mnuAnzeigeFenstergroesze, mnuAnzeigeFensterbreite, mnuAnzeigeZoomVergroeszern2, mnuAnzeigeZoomVerkleinern, mnuAnzeigeZoomBereichVergroeszern, mnuAnzeigeDisplaySinglePage, mnuAnzeigeDisplayOneColumn, mnuAnzeigeDisplayTwoColumns, mnuAnzeigeRotateRight, mnuAnzeigeRotateLeft, mnuAnzeigeKommentare, mnuAnzeigeTextSelector, mnuAnzeigeProblemmeldung})
        Tab4.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup3})
        Me.MainUltraToolbarsManager.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {Tab4})
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = False
        Me.MainUltraToolbarsManager.Ribbon.Visible = True
        Me.MainUltraToolbarsManager.SettingsKey = "frmPDF.RTFUltraToolbarsManager"
        Me.MainUltraToolbarsManager.ShowFullMenusDelay = 500
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {mnuDatei, mnuAnzeige})
        UltraToolbar1.Text = "Menu Bar"
        UltraToolbar1.Visible = False
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        mnuAnzeigeProblemmeldung1.InstanceProps.IsFirstInGroup = True
        mnuAnzeigePDFSpeichern1.InstanceProps.IsFirstInGroup = True
        mnuBearbeitenDrucken1.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeOriginalgroesze1.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeZoomVergroeszern21.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeDisplaySinglePage1.Checked = True
        mnuAnzeigeDisplaySinglePage1.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeKommentare1.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeTextSelector1.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {mnuAnzeigeProblemmeldung1, mnuAnzeigePDFSpeichern1, mnuBearbeitenDrucken1, mnuAnzeigeOriginalgroesze1, mnuAnzeigeFenstergroesze1, mnuAnzeigeFensterbreite1, mnuAnzeigeZoomVergroeszern21, mnuAnzeigeZoomVerkleinern1, mnuAnzeigeZoomBereichVergroeszern1, mnuAnzeigeZoomDynamisch, mnuAnzeigeDisplaySinglePage1, mnuAnzeigeDisplayOneColumn1, mnuAnzeigeDisplayTwoColumns1, mnuAnzeigeKommentare1, mnuAnzeigeTextSelector1})
        UltraToolbar2.Text = "Standard"
        UltraToolbar2.Visible = False
        Me.MainUltraToolbarsManager.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        mnuDatei1.SharedPropsInternal.Caption = "&Datei"
        mnuDatei1.SharedPropsInternal.MergeOrder = 10
        mnuDatei1.SharedPropsInternal.MergeType = Infragistics.Win.UltraWinToolbars.MenuMergeType.MergeItems
        mnuAnzeigePDFSpeichern2.InstanceProps.IsFirstInGroup = True
        mnuBearbeitenDrucken2.InstanceProps.IsFirstInGroup = True
        mnuDatei1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {mnuAnzeigePDFSpeichern2, mnuBearbeitenDrucken2})
        mnuAnzeige1.SharedPropsInternal.Caption = "&Anzeige"
        mnuAnzeige1.SharedPropsInternal.MergeOrder = 30
        mnuAnzeigeOriginalgroesze2.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeZoomVergroeszern22.InstanceProps.IsFirstInGroup = True
        mnuAnzeigeDisplaySinglePage2.Checked = True
        mnuAnzeigeDisplaySinglePage2.InstanceProps.IsFirstInGroup = True
        mnuAnzeige1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {mnuAnzeigeOriginalgroesze2, mnuAnzeigeFenstergroesze2, mnuAnzeigeFensterbreite2, mnuAnzeigeZoomVergroeszern22, mnuAnzeigeZoomVerkleinern2, mnuAnzeigeZoomBereichVergroeszern2, mnuAnzeigeDisplaySinglePage2, mnuAnzeigeDisplayOneColumn2, mnuAnzeigeDisplayTwoColumns2})
        Appearance52.Image = CType(resources.GetObject("Appearance37.Image"), Object)
        mnuAnzeigeOriginalgroesze3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance52
        mnuAnzeigeOriginalgroesze3.SharedPropsInternal.Caption = "Originalgröße"
        mnuAnzeigeOriginalgroesze3.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Appearance53.Image = CType(resources.GetObject("Appearance38.Image"), Object)
        mnuAnzeigeFenstergroesze3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance53
        mnuAnzeigeFenstergroesze3.SharedPropsInternal.Caption = "Fenstergröße"
        mnuAnzeigeFenstergroesze3.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl0
        Appearance54.Image = CType(resources.GetObject("Appearance39.Image"), Object)
        mnuAnzeigeFensterbreite3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance54
        mnuAnzeigeFensterbreite3.SharedPropsInternal.Caption = "Fensterbreite"
        mnuAnzeigeFensterbreite3.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        mnuAnzeigeZoom.SharedPropsInternal.Caption = "Zoom"
        mnuAnzeigeZoom.SharedPropsInternal.MergeOrder = 31
        Appearance55.Image = Global.QuabeNor.My.Resources.Resources.picZoomOut32
        mnuAnzeigeZoomVerkleinern3.SharedPropsInternal.AppearancesLarge.Appearance = Appearance55
        Appearance56.Image = Global.QuabeNor.My.Resources.Resources.picZoomOut16
        mnuAnzeigeZoomVerkleinern3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance56
        mnuAnzeigeZoomVerkleinern3.SharedPropsInternal.Caption = "Verkleinern"
        Appearance57.Image = Global.QuabeNor.My.Resources.Resources.picPrint32
        mnuBearbeitenDrucken3.SharedPropsInternal.AppearancesLarge.Appearance = Appearance57
        Appearance58.Image = Global.QuabeNor.My.Resources.Resources.picPrint16
        mnuBearbeitenDrucken3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance58
        mnuBearbeitenDrucken3.SharedPropsInternal.Caption = "Drucken"
        mnuBearbeitenDrucken3.SharedPropsInternal.MergeOrder = 10
        mnuBearbeitenDrucken3.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Appearance59.Image = CType(resources.GetObject("Appearance44.Image"), Object)
        mnuAnzeigeZoomBereichVergroeszern3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance59
        mnuAnzeigeZoomBereichVergroeszern3.SharedPropsInternal.Caption = "Bereich vergrößern"
        Appearance60.Image = Global.QuabeNor.My.Resources.Resources.picZoomIn32
        mnuAnzeigeZoomVergroeszern23.SharedPropsInternal.AppearancesLarge.Appearance = Appearance60
        Appearance61.Image = Global.QuabeNor.My.Resources.Resources.picZoomIn16
        mnuAnzeigeZoomVergroeszern23.SharedPropsInternal.AppearancesSmall.Appearance = Appearance61
        mnuAnzeigeZoomVergroeszern23.SharedPropsInternal.Caption = "Vergrößern"
        mnuAnzeigeZoomVergroeszern23.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl9
        Appearance62.Image = CType(resources.GetObject("Appearance47.Image"), Object)
        mnuAnzeigeZoomDynamisch2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance62
        mnuAnzeigeZoomDynamisch2.SharedPropsInternal.Caption = "Dynamischer Zoom"
        mnuAnzeigeZoomDynamisch2.SharedPropsInternal.Enabled = False
        mnuAnzeigeZoomDynamisch2.SharedPropsInternal.Visible = False
        mnuAnzeigeDisplaySinglePage3.Checked = True
        Appearance63.Image = CType(resources.GetObject("Appearance48.Image"), Object)
        mnuAnzeigeDisplaySinglePage3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance63
        mnuAnzeigeDisplaySinglePage3.SharedPropsInternal.Caption = "Einzelne Seite"
        Appearance64.Image = CType(resources.GetObject("Appearance49.Image"), Object)
        mnuAnzeigeDisplayOneColumn3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance64
        mnuAnzeigeDisplayOneColumn3.SharedPropsInternal.Caption = "Fortlaufende Seiten"
        Appearance65.Image = CType(resources.GetObject("Appearance50.Image"), Object)
        mnuAnzeigeDisplayTwoColumns3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance65
        mnuAnzeigeDisplayTwoColumns3.SharedPropsInternal.Caption = "Fortlaufende Seiten in zwei Spalten"
        Appearance66.Image = CType(resources.GetObject("Appearance51.Image"), Object)
        mnuAnzeigeTextSelector2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance66
        mnuAnzeigeTextSelector2.SharedPropsInternal.Caption = "Text auswählen"
        Appearance67.Image = Global.QuabeNor.My.Resources.Resources.butAlarm
        mnuAnzeigeProblemmeldung2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance67
        mnuAnzeigeProblemmeldung2.SharedPropsInternal.Caption = "Problemmeldung senden"
        Appearance68.Image = Global.QuabeNor.My.Resources.Resources.picSave32
        mnuAnzeigePDFSpeichern3.SharedPropsInternal.AppearancesLarge.Appearance = Appearance68
        Appearance69.Image = Global.QuabeNor.My.Resources.Resources.picSave16
        mnuAnzeigePDFSpeichern3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance69
        mnuAnzeigePDFSpeichern3.SharedPropsInternal.Caption = "Dokument speichern"
        Appearance70.Image = Global.QuabeNor.My.Resources.Resources.picComment32
        mnuAnzeigeKommentare2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance70
        Appearance71.Image = Global.QuabeNor.My.Resources.Resources.picComment16
        mnuAnzeigeKommentare2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance71
        mnuAnzeigeKommentare2.SharedPropsInternal.Caption = "Kommentare ein-/ausblenden"
        Appearance72.Image = Global.QuabeNor.My.Resources.Resources.picRotateRight32
        mnuAnzeigeRotateRight2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance72
        Appearance73.Image = Global.QuabeNor.My.Resources.Resources.picRotateRight16
        mnuAnzeigeRotateRight2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance73
        mnuAnzeigeRotateRight2.SharedPropsInternal.Caption = "Seite 90° Im Uhrzeigersinn"
        Appearance74.Image = Global.QuabeNor.My.Resources.Resources.picRotateLeft32
        mnuAnzeigeRotateLeft2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance74
        Appearance75.Image = Global.QuabeNor.My.Resources.Resources.picRotateLeft16
        mnuAnzeigeRotateLeft2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance75
        mnuAnzeigeRotateLeft2.SharedPropsInternal.Caption = "Seite 90° Gegen den Uhrzeigersinn"
        Appearance76.Image = Global.QuabeNor.My.Resources.Resources.picDocumentSave32
        mnuAnzeigePDFSeitenSpeichern2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance76
        Appearance77.Image = Global.QuabeNor.My.Resources.Resources.picDocumentSave16
        mnuAnzeigePDFSeitenSpeichern2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance77
        mnuAnzeigePDFSeitenSpeichern2.SharedPropsInternal.Caption = "Seite speichern"
        Appearance78.Image = Global.QuabeNor.My.Resources.Resources.picFormImport32
        mnuAnzeigeInReader2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance78
        Appearance79.Image = Global.QuabeNor.My.Resources.Resources.picFormImport16
        mnuAnzeigeInReader2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance79
        mnuAnzeigeInReader2.SharedPropsInternal.Caption = "Fenster in Reader"
        Appearance80.Image = Global.QuabeNor.My.Resources.Resources.picFormExport32
        mnuAnzeigeAusReader2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance80
        Appearance81.Image = Global.QuabeNor.My.Resources.Resources.picFormExport16
        mnuAnzeigeAusReader2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance81
        mnuAnzeigeAusReader2.SharedPropsInternal.Caption = "Fenster aus Reader"
        Appearance82.Image = Global.QuabeNor.My.Resources.Resources.picFavoriteAdd32
        mnuAnzeigeZuFavorit2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance82
        Appearance83.Image = Global.QuabeNor.My.Resources.Resources.picFavoriteAdd16
        mnuAnzeigeZuFavorit2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance83
        mnuAnzeigeZuFavorit2.SharedPropsInternal.Caption = "Zu Favoriten hinzufügen"
        Appearance84.Image = Global.QuabeNor.My.Resources.Resources.picFavoriteDelete32
        mnuAnzeigeVonFavorit2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance84
        Appearance85.Image = Global.QuabeNor.My.Resources.Resources.picFavoriteDelete16
        mnuAnzeigeVonFavorit2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance85
        mnuAnzeigeVonFavorit2.SharedPropsInternal.Caption = "Aus Favoriten entfernen"
        Me.MainUltraToolbarsManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {mnuDatei1, mnuAnzeige1, mnuAnzeigeOriginalgroesze3, mnuAnzeigeFenstergroesze3, mnuAnzeigeFensterbreite3, mnuAnzeigeZoom, mnuAnzeigeZoomVerkleinern3, mnuBearbeitenDrucken3, mnuAnzeigeZoomBereichVergroeszern3, mnuAnzeigeZoomVergroeszern23, mnuAnzeigeZoomDynamisch2, mnuAnzeigeDisplaySinglePage3, mnuAnzeigeDisplayOneColumn3, mnuAnzeigeDisplayTwoColumns3, mnuAnzeigeTextSelector2, mnuAnzeigeProblemmeldung2, mnuAnzeigePDFSpeichern3, mnuAnzeigeKommentare2, mnuAnzeigeRotateRight2, mnuAnzeigeRotateLeft2, mnuAnzeigePDFSeitenSpeichern2, mnuAnzeigeInReader2, mnuAnzeigeAusReader2, mnuAnzeigeZuFavorit2, mnuAnzeigeVonFavorit2})
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Bottom
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 1
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 721)
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.Name = "_frmRTFDocument_Toolbars_Dock_Area_Bottom"
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1029, 1)
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Left
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 1
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 149)
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.Name = "_frmRTFDocument_Toolbars_Dock_Area_Left"
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(1, 572)
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Right
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 1
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1028, 149)
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.Name = "_frmRTFDocument_Toolbars_Dock_Area_Right"
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(1, 572)
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'panKommentar
        '
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance15.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance15.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance15.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panKommentar.Appearance = Appearance15
        '
        'panKommentar.ClientArea
        '
        Me.panKommentar.ClientArea.Controls.Add(Me.butKommentareDrucken)
        Me.panKommentar.ClientArea.Controls.Add(Me.txtKommentar)
        Me.panKommentar.ClientArea.Controls.Add(Me.txtKommentarDatum)
        Me.panKommentar.ClientArea.Controls.Add(Me.butKommentarLoeschen)
        Me.panKommentar.ClientArea.Controls.Add(Me.butKommentarBearbeiten)
        Me.panKommentar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panKommentar.Location = New System.Drawing.Point(247, 589)
        Me.panKommentar.Name = "panKommentar"
        Me.panKommentar.Size = New System.Drawing.Size(781, 100)
        Me.panKommentar.TabIndex = 39
        '
        'butKommentareDrucken
        '
        Appearance16.Image = Global.QuabeNor.My.Resources.Resources.picPrint24
        Appearance16.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance16.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butKommentareDrucken.Appearance = Appearance16
        Me.butKommentareDrucken.BackColorInternal = System.Drawing.Color.Transparent
        Me.butKommentareDrucken.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butKommentareDrucken.ImageSize = New System.Drawing.Size(24, 24)
        Me.butKommentareDrucken.Location = New System.Drawing.Point(5, 65)
        Me.butKommentareDrucken.Name = "butKommentareDrucken"
        Me.butKommentareDrucken.ShowFocusRect = False
        Me.butKommentareDrucken.Size = New System.Drawing.Size(32, 32)
        Me.butKommentareDrucken.TabIndex = 20
        Me.butKommentareDrucken.TabStop = False
        Me.ToolTip1.SetToolTip(Me.butKommentareDrucken, "Kommentare drucken")
        '
        'txtKommentar
        '
        Me.txtKommentar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKommentar.Enabled = False
        Me.txtKommentar.Location = New System.Drawing.Point(42, 31)
        Me.txtKommentar.MaxLength = 0
        Me.txtKommentar.Multiline = True
        Me.txtKommentar.Name = "txtKommentar"
        Me.txtKommentar.ReadOnly = True
        Me.txtKommentar.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtKommentar.Size = New System.Drawing.Size(736, 66)
        Me.txtKommentar.TabIndex = 19
        Me.txtKommentar.TabStop = False
        '
        'txtKommentarDatum
        '
        Me.txtKommentarDatum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKommentarDatum.Enabled = False
        Me.txtKommentarDatum.Location = New System.Drawing.Point(42, 5)
        Me.txtKommentarDatum.MaxLength = 0
        Me.txtKommentarDatum.Name = "txtKommentarDatum"
        Me.txtKommentarDatum.ReadOnly = True
        Me.txtKommentarDatum.Size = New System.Drawing.Size(736, 24)
        Me.txtKommentarDatum.TabIndex = 18
        Me.txtKommentarDatum.TabStop = False
        '
        'butKommentarLoeschen
        '
        Appearance17.Image = Global.QuabeNor.My.Resources.Resources.picTrashBin24
        Appearance17.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance17.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butKommentarLoeschen.Appearance = Appearance17
        Me.butKommentarLoeschen.BackColorInternal = System.Drawing.Color.Transparent
        Me.butKommentarLoeschen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butKommentarLoeschen.ImageSize = New System.Drawing.Size(24, 24)
        Me.butKommentarLoeschen.Location = New System.Drawing.Point(5, 35)
        Me.butKommentarLoeschen.Name = "butKommentarLoeschen"
        Me.butKommentarLoeschen.ShowFocusRect = False
        Me.butKommentarLoeschen.Size = New System.Drawing.Size(32, 32)
        Me.butKommentarLoeschen.TabIndex = 17
        Me.butKommentarLoeschen.TabStop = False
        Me.ToolTip1.SetToolTip(Me.butKommentarLoeschen, "Kommentar löschen")
        '
        'butKommentarBearbeiten
        '
        Appearance18.Image = Global.QuabeNor.My.Resources.Resources.picComment24
        Appearance18.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance18.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butKommentarBearbeiten.Appearance = Appearance18
        Me.butKommentarBearbeiten.BackColorInternal = System.Drawing.Color.Transparent
        Me.butKommentarBearbeiten.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butKommentarBearbeiten.ImageSize = New System.Drawing.Size(24, 24)
        Me.butKommentarBearbeiten.Location = New System.Drawing.Point(5, 5)
        Me.butKommentarBearbeiten.Name = "butKommentarBearbeiten"
        Me.butKommentarBearbeiten.ShowFocusRect = False
        Me.butKommentarBearbeiten.Size = New System.Drawing.Size(32, 32)
        Me.butKommentarBearbeiten.TabIndex = 16
        Me.butKommentarBearbeiten.TabStop = False
        Me.ToolTip1.SetToolTip(Me.butKommentarBearbeiten, "Kommentar bearbeiten")
        '
        'splitKommentar
        '
        Appearance19.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance19.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance19.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance19.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance19.BorderColor = System.Drawing.Color.Transparent
        Appearance19.BorderColor2 = System.Drawing.Color.Transparent
        Me.splitKommentar.Appearance = Appearance19
        Me.splitKommentar.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.splitKommentar.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.splitKommentar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitKommentar.Location = New System.Drawing.Point(247, 581)
        Me.splitKommentar.Name = "splitKommentar"
        Me.splitKommentar.RestoreExtent = 100
        Me.splitKommentar.Size = New System.Drawing.Size(781, 8)
        Me.splitKommentar.TabIndex = 40
        Me.splitKommentar.UseAppStyling = False
        Me.splitKommentar.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.splitKommentar.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'splitLeft
        '
        Appearance20.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance20.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance20.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance20.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance20.BorderColor = System.Drawing.Color.Transparent
        Appearance20.BorderColor2 = System.Drawing.Color.Transparent
        Me.splitLeft.Appearance = Appearance20
        Me.splitLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.splitLeft.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.splitLeft.Location = New System.Drawing.Point(239, 189)
        Me.splitLeft.Name = "splitLeft"
        Me.splitLeft.RestoreExtent = 184
        Me.splitLeft.Size = New System.Drawing.Size(8, 500)
        Me.splitLeft.TabIndex = 41
        Me.splitLeft.UseAppStyling = False
        Me.splitLeft.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.splitLeft.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'butDokumenteZusatzSpeichern
        '
        Appearance21.Image = Global.QuabeNor.My.Resources.Resources.picInstall24
        Appearance21.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance21.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butDokumenteZusatzSpeichern.Appearance = Appearance21
        Me.butDokumenteZusatzSpeichern.BackColorInternal = System.Drawing.Color.Transparent
        Me.butDokumenteZusatzSpeichern.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butDokumenteZusatzSpeichern.ImageSize = New System.Drawing.Size(24, 24)
        Me.butDokumenteZusatzSpeichern.Location = New System.Drawing.Point(5, 5)
        Me.butDokumenteZusatzSpeichern.Name = "butDokumenteZusatzSpeichern"
        Me.butDokumenteZusatzSpeichern.ShowFocusRect = False
        Me.butDokumenteZusatzSpeichern.Size = New System.Drawing.Size(32, 32)
        Me.butDokumenteZusatzSpeichern.TabIndex = 16
        Me.butDokumenteZusatzSpeichern.TabStop = False
        Me.ToolTip1.SetToolTip(Me.butDokumenteZusatzSpeichern, "Zusatzdokument speichern")
        '
        'panPDFViewBack
        '
        Me.panPDFViewBack.Controls.Add(Me.pdfPageView)
        Me.panPDFViewBack.Controls.Add(Me.splitDokumenteZusatz)
        Me.panPDFViewBack.Controls.Add(Me.panDokumenteZusatz)
        Me.panPDFViewBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panPDFViewBack.Location = New System.Drawing.Point(247, 189)
        Me.panPDFViewBack.Name = "panPDFViewBack"
        Me.panPDFViewBack.Size = New System.Drawing.Size(781, 392)
        Me.panPDFViewBack.TabIndex = 46
        '
        'splitDokumenteZusatz
        '
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance22.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance22.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance22.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance22.BorderColor = System.Drawing.Color.Transparent
        Appearance22.BorderColor2 = System.Drawing.Color.Transparent
        Me.splitDokumenteZusatz.Appearance = Appearance22
        Me.splitDokumenteZusatz.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.splitDokumenteZusatz.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.splitDokumenteZusatz.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitDokumenteZusatz.Location = New System.Drawing.Point(0, 334)
        Me.splitDokumenteZusatz.Name = "splitDokumenteZusatz"
        Me.splitDokumenteZusatz.RestoreExtent = 100
        Me.splitDokumenteZusatz.Size = New System.Drawing.Size(781, 8)
        Me.splitDokumenteZusatz.TabIndex = 41
        Me.splitDokumenteZusatz.UseAppStyling = False
        Me.splitDokumenteZusatz.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.splitDokumenteZusatz.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'panDokumenteZusatz
        '
        Appearance23.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance23.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance23.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance23.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panDokumenteZusatz.Appearance = Appearance23
        '
        'panDokumenteZusatz.ClientArea
        '
        Me.panDokumenteZusatz.ClientArea.Controls.Add(Me.dgDokumenteZusatz)
        Me.panDokumenteZusatz.ClientArea.Controls.Add(Me.panDokumenteZusatzLeft)
        Me.panDokumenteZusatz.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panDokumenteZusatz.Location = New System.Drawing.Point(0, 342)
        Me.panDokumenteZusatz.Name = "panDokumenteZusatz"
        Me.panDokumenteZusatz.Size = New System.Drawing.Size(781, 50)
        Me.panDokumenteZusatz.TabIndex = 40
        '
        'dgDokumenteZusatz
        '
        Me.dgDokumenteZusatz.DisplayLayout.InterBandSpacing = 10
        Me.dgDokumenteZusatz.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        Me.dgDokumenteZusatz.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgDokumenteZusatz.DisplayLayout.RowConnectorColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.dgDokumenteZusatz.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.Solid
        Me.dgDokumenteZusatz.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgDokumenteZusatz.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgDokumenteZusatz.DisplayLayout.UseFixedHeaders = True
        Me.dgDokumenteZusatz.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgDokumenteZusatz.Location = New System.Drawing.Point(43, 0)
        Me.dgDokumenteZusatz.Name = "dgDokumenteZusatz"
        Me.dgDokumenteZusatz.Size = New System.Drawing.Size(738, 50)
        Me.dgDokumenteZusatz.TabIndex = 338
        '
        'panDokumenteZusatzLeft
        '
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance24.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance24.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance24.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panDokumenteZusatzLeft.Appearance = Appearance24
        '
        'panDokumenteZusatzLeft.ClientArea
        '
        Me.panDokumenteZusatzLeft.ClientArea.Controls.Add(Me.butDokumenteZusatzSpeichern)
        Me.panDokumenteZusatzLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panDokumenteZusatzLeft.Location = New System.Drawing.Point(0, 0)
        Me.panDokumenteZusatzLeft.Name = "panDokumenteZusatzLeft"
        Me.panDokumenteZusatzLeft.Size = New System.Drawing.Size(43, 50)
        Me.panDokumenteZusatzLeft.TabIndex = 339
        '
        'panMainTopSearch
        '
        Appearance25.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance25.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance25.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance25.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panMainTopSearch.Appearance = Appearance25
        '
        'panMainTopSearch.ClientArea
        '
        Me.panMainTopSearch.ClientArea.Controls.Add(Me.txtSearch)
        Me.panMainTopSearch.ClientArea.Controls.Add(Me.lblDokuTitel)
        Me.panMainTopSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.panMainTopSearch.Location = New System.Drawing.Point(1, 149)
        Me.panMainTopSearch.Name = "panMainTopSearch"
        Me.panMainTopSearch.Size = New System.Drawing.Size(1027, 40)
        Me.panMainTopSearch.TabIndex = 35
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.txtSearch.Appearance = Appearance26
        Appearance27.BackColor = System.Drawing.Color.Transparent
        Appearance27.BackColor2 = System.Drawing.Color.Transparent
        Appearance27.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance27.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance27.BorderColor = System.Drawing.Color.Transparent
        Appearance27.BorderColor2 = System.Drawing.Color.Transparent
        Appearance27.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance27.Image = Global.QuabeNor.My.Resources.Resources.picDeleteGray16
        Appearance27.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance27.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton3.Appearance = Appearance27
        EditorButton3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton3.Key = "SearchClear"
        EditorButton3.Tag = "SearchClear"
        EditorButton3.Width = 22
        Appearance28.BackColor = System.Drawing.Color.Transparent
        Appearance28.BackColor2 = System.Drawing.Color.Transparent
        Appearance28.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance28.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance28.BorderColor = System.Drawing.Color.Transparent
        Appearance28.BorderColor2 = System.Drawing.Color.Transparent
        Appearance28.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance28.Image = Global.QuabeNor.My.Resources.Resources.picSearch2Gray16
        Appearance28.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance28.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton4.Appearance = Appearance28
        EditorButton4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton4.Key = "SearchSearch"
        EditorButton4.Tag = "SearchSearch"
        EditorButton4.Width = 22
        Me.txtSearch.ButtonsRight.Add(EditorButton3)
        Me.txtSearch.ButtonsRight.Add(EditorButton4)
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(785, 8)
        Me.txtSearch.MaxLength = 35
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.NullText = "Suchbegriff eintragen"
        Appearance29.FontData.ItalicAsString = "True"
        Appearance29.ForeColor = System.Drawing.Color.Silver
        Me.txtSearch.NullTextAppearance = Appearance29
        Me.txtSearch.Size = New System.Drawing.Size(231, 26)
        Me.txtSearch.TabIndex = 365
        '
        'lblDokuTitel
        '
        Appearance30.BackColor = System.Drawing.Color.Transparent
        Appearance30.BackColor2 = System.Drawing.Color.Transparent
        Appearance30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.lblDokuTitel.Appearance = Appearance30
        Me.lblDokuTitel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDokuTitel.Location = New System.Drawing.Point(10, 10)
        Me.lblDokuTitel.Name = "lblDokuTitel"
        Me.lblDokuTitel.Size = New System.Drawing.Size(768, 25)
        Me.lblDokuTitel.TabIndex = 366
        Me.lblDokuTitel.UseAppStyling = False
        '
        'tabPDFGesamt
        '
        Appearance31.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance31.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance31.BorderColor = System.Drawing.Color.Transparent
        Appearance31.FontData.Name = "Segoe UI"
        Appearance31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tabPDFGesamt.Appearance = Appearance31
        Appearance32.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tabPDFGesamt.ClientAreaAppearance = Appearance32
        Me.tabPDFGesamt.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tabPDFGesamt.Controls.Add(Me.tabSuchen)
        Me.tabPDFGesamt.Controls.Add(Me.tabInhalt)
        Me.tabPDFGesamt.Controls.Add(Me.tabWoerterbuch)
        Me.tabPDFGesamt.Dock = System.Windows.Forms.DockStyle.Left
        Me.tabPDFGesamt.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPDFGesamt.Location = New System.Drawing.Point(1, 189)
        Me.tabPDFGesamt.Name = "tabPDFGesamt"
        Me.tabPDFGesamt.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tabPDFGesamt.Size = New System.Drawing.Size(238, 500)
        Me.tabPDFGesamt.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabPDFGesamt.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabPDFGesamt.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabPDFGesamt.TabIndex = 51
        Me.tabPDFGesamt.TabPadding = New System.Drawing.Size(5, 5)
        Tab1.Key = "Suchen"
        Appearance33.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance33.ForeColor = System.Drawing.Color.White
        Tab1.SelectedAppearance = Appearance33
        Tab1.TabPage = Me.tabSuchen
        Tab1.Text = "Suchen"
        Tab2.Key = "Inhalt"
        Appearance34.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance34.ForeColor = System.Drawing.Color.White
        Tab2.SelectedAppearance = Appearance34
        Tab2.TabPage = Me.tabInhalt
        Tab2.Text = "Inhalt"
        Tab3.Key = "Wörterbuch"
        Appearance35.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance35.ForeColor = System.Drawing.Color.White
        Tab3.SelectedAppearance = Appearance35
        Tab3.TabPage = Me.tabWoerterbuch
        Tab3.Text = "Wörterbuch Begriffe"
        Me.tabPDFGesamt.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab1, Tab2, Tab3})
        Me.tabPDFGesamt.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.tabPDFGesamt.UseAppStyling = False
        Me.tabPDFGesamt.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(236, 470)
        '
        'panBottom
        '
        Appearance36.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance36.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance36.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance36.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panBottom.Appearance = Appearance36
        '
        'panBottom.ClientArea
        '
        Me.panBottom.ClientArea.Controls.Add(Me.panZoom)
        Me.panBottom.ClientArea.Controls.Add(Me.panSeitennavigation)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(1, 689)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(1027, 32)
        Me.panBottom.TabIndex = 367
        '
        'frmPDF
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(1029, 722)
        Me.Controls.Add(Me.panPDFViewBack)
        Me.Controls.Add(Me.splitKommentar)
        Me.Controls.Add(Me.panKommentar)
        Me.Controls.Add(Me.splitLeft)
        Me.Controls.Add(Me.tabPDFGesamt)
        Me.Controls.Add(Me.panMainTopSearch)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Top)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.KeyPreview = True
        Me.Name = "frmPDF"
        Me.Text = "Anzeige"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tabSuchen.ResumeLayout(False)
        Me.tabSuchen.PerformLayout()
        CType(Me.tvVolltext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSuchen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabInhalt.ResumeLayout(False)
        Me.tabWoerterbuch.ResumeLayout(False)
        CType(Me.tvWoerterbuch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSeitennavigation.ResumeLayout(False)
        CType(Me.txtSeitenanzahl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panZoom.ResumeLayout(False)
        CType(Me.txtZoomProzent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panKommentar.ClientArea.ResumeLayout(False)
        Me.panKommentar.ClientArea.PerformLayout()
        Me.panKommentar.ResumeLayout(False)
        CType(Me.txtKommentar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKommentarDatum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPDFViewBack.ResumeLayout(False)
        Me.panDokumenteZusatz.ClientArea.ResumeLayout(False)
        Me.panDokumenteZusatz.ResumeLayout(False)
        CType(Me.dgDokumenteZusatz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDokumenteZusatzLeft.ClientArea.ResumeLayout(False)
        Me.panDokumenteZusatzLeft.ResumeLayout(False)
        Me.panMainTopSearch.ClientArea.ResumeLayout(False)
        Me.panMainTopSearch.ClientArea.PerformLayout()
        Me.panMainTopSearch.ResumeLayout(False)
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPDFGesamt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPDFGesamt.ResumeLayout(False)
        Me.panBottom.ClientArea.ResumeLayout(False)
        Me.panBottom.ClientArea.PerformLayout()
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
