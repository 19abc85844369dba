Partial Class frmPDFWB
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPDFWB))
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchClear")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchSearch")
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Dim RibbonTab1 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Dokument")
        Dim RibbonGroup1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("CockpitPDF")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeAusReader")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeInReader")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSeitenSpeichern")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim StateButtonTool19 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim StateButtonTool10 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim StateButtonTool11 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim StateButtonTool13 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateRight")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateLeft")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeKommentare")
        Dim StateButtonTool14 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeTextSelector", "")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeProblemmeldung")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Menu Bar")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDatei")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Standard")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeProblemmeldung")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim StateButtonTool12 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomDynamisch", "")
        Dim StateButtonTool15 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim StateButtonTool16 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim StateButtonTool17 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeKommentare")
        Dim StateButtonTool18 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeTextSelector", "")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDatei")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim StateButtonTool9 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeOriginalgroesze")
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFenstergroesze")
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeFensterbreite")
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeigeZoom")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVerkleinern")
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBearbeitenDrucken")
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool20 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomBereichVergroeszern", "")
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeZoomVergroeszern2")
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool21 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeZoomDynamisch", "")
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplaySinglePage", "")
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayOneColumn", "")
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeDisplayTwoColumns", "")
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuAnzeigeTextSelector", "")
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeProblemmeldung")
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSpeichern")
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeKommentare")
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateRight")
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeRotateLeft")
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigePDFSeitenSpeichern")
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeInReader")
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAnzeigeAusReader")
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tabSuchen = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvVolltext = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageListTreeView1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtSuchen = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.tabInhalt = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pdfBookmarksView = New O2S.Components.PDFView4NET.PDFBookmarksView()
        Me.pdfDocument = New O2S.Components.PDFView4NET.PDFDocument(Me.components)
        Me.pdfPageView = New O2S.Components.PDFView4NET.PDFPageView()
        Me.panSeitennavigation = New System.Windows.Forms.Panel()
        Me.butNavLast = New Infragistics.Win.Misc.UltraButton()
        Me.butNavNext = New Infragistics.Win.Misc.UltraButton()
        Me.txtSeitenanzahl = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.butNavPrev = New Infragistics.Win.Misc.UltraButton()
        Me.butNavFirst = New Infragistics.Win.Misc.UltraButton()
        Me.panZoom = New System.Windows.Forms.Panel()
        Me.butZoomPlus = New Infragistics.Win.Misc.UltraButton()
        Me.txtZoomProzent = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.butZoomMinus = New Infragistics.Win.Misc.UltraButton()
        Me.sepearator1 = New System.Windows.Forms.ToolBarButton()
        Me.toolbarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.panWBListe = New Infragistics.Win.Misc.UltraPanel()
        Me.dgBegriffe = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.panWBListeTop = New Infragistics.Win.Misc.UltraPanel()
        Me.butMovePrev = New Infragistics.Win.Misc.UltraButton()
        Me.butMoveNext = New Infragistics.Win.Misc.UltraButton()
        Me.butWBPublikationOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.butListeEdit = New Infragistics.Win.Misc.UltraButton()
        Me.butListeRender = New Infragistics.Win.Misc.UltraButton()
        Me.cmbBegriffeSuchen = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkTextmarkieren = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.lblDatensätze = New System.Windows.Forms.Label()
        Me.butBegriffSuchen = New Infragistics.Win.Misc.UltraButton()
        Me.panWBListeLeft = New Infragistics.Win.Misc.UltraPanel()
        Me.splitWBListe = New Infragistics.Win.Misc.UltraSplitter()
        Me.splitLeft = New Infragistics.Win.Misc.UltraSplitter()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.UltraControlContainerEditor1 = New Infragistics.Win.UltraWinEditors.UltraControlContainerEditor(Me.components)
        Me.timSuchen = New System.Windows.Forms.Timer(Me.components)
        Me.panPDFViewBack = New System.Windows.Forms.Panel()
        Me._frmRTFDocument_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmRTFDocument_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmRTFDocument_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.panBottom = New Infragistics.Win.Misc.UltraPanel()
        Me.tabPDFGesamt = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabSuchen.SuspendLayout
        CType(Me.tvVolltext,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtSuchen,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tabInhalt.SuspendLayout
        Me.panSeitennavigation.SuspendLayout
        CType(Me.txtSeitenanzahl,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panZoom.SuspendLayout
        CType(Me.txtZoomProzent,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panWBListe.ClientArea.SuspendLayout
        Me.panWBListe.SuspendLayout
        CType(Me.dgBegriffe,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panWBListeTop.ClientArea.SuspendLayout
        Me.panWBListeTop.SuspendLayout
        CType(Me.cmbBegriffeSuchen,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.chkTextmarkieren,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panWBListeLeft.SuspendLayout
        CType(Me.UltraControlContainerEditor1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panPDFViewBack.SuspendLayout
        CType(Me.MainUltraToolbarsManager,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panBottom.ClientArea.SuspendLayout
        Me.panBottom.SuspendLayout
        CType(Me.tabPDFGesamt,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tabPDFGesamt.SuspendLayout
        Me.SuspendLayout
        '
        'tabSuchen
        '
        Me.tabSuchen.Controls.Add(Me.tvVolltext)
        Me.tabSuchen.Controls.Add(Me.txtSuchen)
        Me.tabSuchen.Location = New System.Drawing.Point(1, 29)
        Me.tabSuchen.Name = "tabSuchen"
        Me.tabSuchen.Size = New System.Drawing.Size(236, 510)
        '
        'tvVolltext
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91,Byte),Integer), CType(CType(95,Byte),Integer), CType(CType(95,Byte),Integer))
        Me.tvVolltext.Appearance = Appearance1
        Me.tvVolltext.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvVolltext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvVolltext.Font = New System.Drawing.Font("Segoe UI",8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tvVolltext.ImageList = Me.ImageListTreeView1
        Me.tvVolltext.Location = New System.Drawing.Point(0, 26)
        Me.tvVolltext.Name = "tvVolltext"
        Me.tvVolltext.Size = New System.Drawing.Size(236, 484)
        Me.tvVolltext.TabIndex = 7
        Me.tvVolltext.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvVolltext.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'ImageListTreeView1
        '
        Me.ImageListTreeView1.ImageStream = CType(resources.GetObject("ImageListTreeView1.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView1.Images.SetKeyName(0, "")
        Me.ImageListTreeView1.Images.SetKeyName(1, "")
        '
        'txtSuchen
        '
        Appearance12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91,Byte),Integer), CType(CType(95,Byte),Integer), CType(CType(95,Byte),Integer))
        Me.txtSuchen.Appearance = Appearance12
        Appearance23.BackColor = System.Drawing.Color.Transparent
        Appearance23.BackColor2 = System.Drawing.Color.Transparent
        Appearance23.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance23.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance23.BorderColor = System.Drawing.Color.Transparent
        Appearance23.BorderColor2 = System.Drawing.Color.Transparent
        Appearance23.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance23.Image = My.Resources.Resources.picDeleteGray16
        Appearance23.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance23.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton1.Appearance = Appearance23
        EditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton1.Key = "SearchClear"
        EditorButton1.Tag = "SearchClear"
        EditorButton1.Width = 22
        Appearance34.BackColor = System.Drawing.Color.Transparent
        Appearance34.BackColor2 = System.Drawing.Color.Transparent
        Appearance34.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance34.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance34.BorderColor = System.Drawing.Color.Transparent
        Appearance34.BorderColor2 = System.Drawing.Color.Transparent
        Appearance34.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance34.Image = My.Resources.Resources.picSearch2Gray16
        Appearance34.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance34.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton2.Appearance = Appearance34
        EditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        EditorButton2.Key = "SearchSearch"
        EditorButton2.Tag = "SearchSearch"
        EditorButton2.Width = 22
        Me.txtSuchen.ButtonsRight.Add(EditorButton1)
        Me.txtSuchen.ButtonsRight.Add(EditorButton2)
        Me.txtSuchen.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSuchen.Font = New System.Drawing.Font("Segoe UI",9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtSuchen.Location = New System.Drawing.Point(0, 0)
        Me.txtSuchen.MaxLength = 35
        Me.txtSuchen.Name = "txtSuchen"
        Me.txtSuchen.NullText = "Suchbegriff eintragen"
        Appearance45.FontData.ItalicAsString = "True"
        Appearance45.ForeColor = System.Drawing.Color.Silver
        Me.txtSuchen.NullTextAppearance = Appearance45
        Me.txtSuchen.Size = New System.Drawing.Size(236, 26)
        Me.txtSuchen.TabIndex = 367
        '
        'tabInhalt
        '
        Me.tabInhalt.Controls.Add(Me.pdfBookmarksView)
        Me.tabInhalt.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabInhalt.Name = "tabInhalt"
        Me.tabInhalt.Size = New System.Drawing.Size(236, 510)
        '
        'pdfBookmarksView
        '
        Me.pdfBookmarksView.BackColor = System.Drawing.SystemColors.Window
        Me.pdfBookmarksView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.pdfBookmarksView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfBookmarksView.Document = Me.pdfDocument
        Me.pdfBookmarksView.Location = New System.Drawing.Point(0, 0)
        Me.pdfBookmarksView.Name = "pdfBookmarksView"
        Me.pdfBookmarksView.PageView = Me.pdfPageView
        Me.pdfBookmarksView.ShowLines = false
        Me.pdfBookmarksView.ShowRootLines = false
        Me.pdfBookmarksView.Size = New System.Drawing.Size(236, 510)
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
        Me.pdfPageView.AutoScroll = true
        Me.pdfPageView.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pdfPageView.DefaultEllipseAnnotationBorderWidth = 1.0R
        Me.pdfPageView.DefaultInkAnnotationWidth = 1.0R
        Me.pdfPageView.DefaultRectangleAnnotationBorderWidth = 1.0R
        Me.pdfPageView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfPageView.Document = Me.pdfDocument
        Me.pdfPageView.DownscaleLargeImages = false
        Me.pdfPageView.EnableRepeatedKeys = false
        Me.pdfPageView.HorizontalPageSpacing = 5
        Me.pdfPageView.Location = New System.Drawing.Point(0, 0)
        Me.pdfPageView.Name = "pdfPageView"
        Me.pdfPageView.PageNumber = 0
        Me.pdfPageView.RenderingProgressColor = System.Drawing.Color.Empty
        Me.pdfPageView.RenderingProgressDisplay = O2S.Components.PDFView4NET.PDFRenderingProgressDisplayMode.None
        Me.pdfPageView.RequiredFormFieldHighlightColor = System.Drawing.Color.Empty
        Me.pdfPageView.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.pdfPageView.Size = New System.Drawing.Size(781, 370)
        Me.pdfPageView.SubstituteFonts = Nothing
        Me.pdfPageView.TabIndex = 34
        Me.pdfPageView.TextSelectionColor = System.Drawing.Color.FromArgb(CType(CType(35,Byte), Integer),CType(CType(0,Byte), Integer),CType(CType(0,Byte), Integer),CType(CType(0,Byte), Integer))
        Me.pdfPageView.VerticalPageSpacing = 5
        Me.pdfPageView.WorkMode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.PanAndScan
        '
        'panSeitennavigation
        '
        Me.panSeitennavigation.AutoSize = true
        Me.panSeitennavigation.BackColor = System.Drawing.Color.Transparent
        Me.panSeitennavigation.Controls.Add(Me.butNavLast)
        Me.panSeitennavigation.Controls.Add(Me.butNavNext)
        Me.panSeitennavigation.Controls.Add(Me.txtSeitenanzahl)
        Me.panSeitennavigation.Controls.Add(Me.butNavPrev)
        Me.panSeitennavigation.Controls.Add(Me.butNavFirst)
        Me.panSeitennavigation.Location = New System.Drawing.Point(342, 6)
        Me.panSeitennavigation.Name = "panSeitennavigation"
        Me.panSeitennavigation.Size = New System.Drawing.Size(230, 22)
        Me.panSeitennavigation.TabIndex = 21
        '
        'butNavLast
        '
        Appearance56.Image = My.Resources.Resources.picActionGotoLast16
        Appearance56.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance56.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavLast.Appearance = Appearance56
        Me.butNavLast.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butNavLast.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavLast.Location = New System.Drawing.Point(196, 0)
        Me.butNavLast.Name = "butNavLast"
        Me.butNavLast.ShowFocusRect = false
        Me.butNavLast.Size = New System.Drawing.Size(32, 22)
        Me.butNavLast.TabIndex = 8
        Me.butNavLast.TabStop = false
        '
        'butNavNext
        '
        Appearance66.Image = My.Resources.Resources.picActionGotoNext16
        Appearance66.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance66.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavNext.Appearance = Appearance66
        Me.butNavNext.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butNavNext.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavNext.Location = New System.Drawing.Point(164, 0)
        Me.butNavNext.Name = "butNavNext"
        Me.butNavNext.ShowFocusRect = false
        Me.butNavNext.Size = New System.Drawing.Size(32, 22)
        Me.butNavNext.TabIndex = 7
        Me.butNavNext.TabStop = false
        '
        'txtSeitenanzahl
        '
        Me.txtSeitenanzahl.AcceptsReturn = true
        Appearance67.TextHAlignAsString = "Center"
        Appearance67.TextVAlignAsString = "Middle"
        Me.txtSeitenanzahl.Appearance = Appearance67
        Me.txtSeitenanzahl.AutoSize = false
        Me.txtSeitenanzahl.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtSeitenanzahl.Font = New System.Drawing.Font("Arial",8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtSeitenanzahl.Location = New System.Drawing.Point(64, 0)
        Me.txtSeitenanzahl.Name = "txtSeitenanzahl"
        Me.txtSeitenanzahl.Size = New System.Drawing.Size(100, 22)
        Me.txtSeitenanzahl.TabIndex = 6
        '
        'butNavPrev
        '
        Appearance68.Image = My.Resources.Resources.picActionGotoPrevious16
        Appearance68.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance68.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavPrev.Appearance = Appearance68
        Me.butNavPrev.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butNavPrev.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavPrev.Location = New System.Drawing.Point(32, 0)
        Me.butNavPrev.Name = "butNavPrev"
        Me.butNavPrev.ShowFocusRect = false
        Me.butNavPrev.Size = New System.Drawing.Size(32, 22)
        Me.butNavPrev.TabIndex = 5
        Me.butNavPrev.TabStop = false
        '
        'butNavFirst
        '
        Appearance2.Image = My.Resources.Resources.picActionGotoFirstGray16
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butNavFirst.Appearance = Appearance2
        Me.butNavFirst.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butNavFirst.Dock = System.Windows.Forms.DockStyle.Left
        Me.butNavFirst.Location = New System.Drawing.Point(0, 0)
        Me.butNavFirst.Name = "butNavFirst"
        Me.butNavFirst.ShowFocusRect = false
        Me.butNavFirst.Size = New System.Drawing.Size(32, 22)
        Me.butNavFirst.TabIndex = 4
        Me.butNavFirst.TabStop = false
        '
        'panZoom
        '
        Me.panZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.panZoom.AutoSize = true
        Me.panZoom.BackColor = System.Drawing.Color.Transparent
        Me.panZoom.Controls.Add(Me.butZoomPlus)
        Me.panZoom.Controls.Add(Me.txtZoomProzent)
        Me.panZoom.Controls.Add(Me.butZoomMinus)
        Me.panZoom.Location = New System.Drawing.Point(878, 6)
        Me.panZoom.Name = "panZoom"
        Me.panZoom.Size = New System.Drawing.Size(138, 22)
        Me.panZoom.TabIndex = 26
        '
        'butZoomPlus
        '
        Appearance3.Image = My.Resources.Resources.picZoomIn16
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butZoomPlus.Appearance = Appearance3
        Me.butZoomPlus.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butZoomPlus.Dock = System.Windows.Forms.DockStyle.Left
        Me.butZoomPlus.Location = New System.Drawing.Point(104, 0)
        Me.butZoomPlus.Name = "butZoomPlus"
        Me.butZoomPlus.ShowFocusRect = false
        Me.butZoomPlus.Size = New System.Drawing.Size(32, 22)
        Me.butZoomPlus.TabIndex = 11
        Me.butZoomPlus.TabStop = false
        '
        'txtZoomProzent
        '
        Me.txtZoomProzent.AcceptsReturn = true
        Appearance4.TextHAlignAsString = "Center"
        Appearance4.TextVAlignAsString = "Middle"
        Me.txtZoomProzent.Appearance = Appearance4
        Me.txtZoomProzent.AutoSize = false
        Me.txtZoomProzent.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtZoomProzent.Font = New System.Drawing.Font("Arial",8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtZoomProzent.Location = New System.Drawing.Point(32, 0)
        Me.txtZoomProzent.Name = "txtZoomProzent"
        Me.txtZoomProzent.Size = New System.Drawing.Size(72, 22)
        Me.txtZoomProzent.TabIndex = 10
        '
        'butZoomMinus
        '
        Appearance5.Image = My.Resources.Resources.picZoomOut16
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butZoomMinus.Appearance = Appearance5
        Me.butZoomMinus.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butZoomMinus.Dock = System.Windows.Forms.DockStyle.Left
        Me.butZoomMinus.Location = New System.Drawing.Point(0, 0)
        Me.butZoomMinus.Name = "butZoomMinus"
        Me.butZoomMinus.ShowFocusRect = false
        Me.butZoomMinus.Size = New System.Drawing.Size(32, 22)
        Me.butZoomMinus.TabIndex = 9
        Me.butZoomMinus.TabStop = false
        '
        'sepearator1
        '
        Me.sepearator1.Name = "sepearator1"
        Me.sepearator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'toolbarImages
        '
        Me.toolbarImages.ImageStream = CType(resources.GetObject("toolbarImages.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.toolbarImages.TransparentColor = System.Drawing.Color.Fuchsia
        Me.toolbarImages.Images.SetKeyName(0, "")
        Me.toolbarImages.Images.SetKeyName(1, "")
        Me.toolbarImages.Images.SetKeyName(2, "")
        Me.toolbarImages.Images.SetKeyName(3, "")
        Me.toolbarImages.Images.SetKeyName(4, "")
        Me.toolbarImages.Images.SetKeyName(5, "")
        Me.toolbarImages.Images.SetKeyName(6, "")
        Me.toolbarImages.Images.SetKeyName(7, "")
        Me.toolbarImages.Images.SetKeyName(8, "")
        Me.toolbarImages.Images.SetKeyName(9, "")
        Me.toolbarImages.Images.SetKeyName(10, "")
        Me.toolbarImages.Images.SetKeyName(11, "")
        '
        'panWBListe
        '
        Appearance6.BackColor = System.Drawing.SystemColors.ControlDark
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackColorDisabled = System.Drawing.SystemColors.ControlDark
        Appearance6.BackColorDisabled2 = System.Drawing.SystemColors.ControlDark
        Me.panWBListe.Appearance = Appearance6
        '
        'panWBListe.ClientArea
        '
        Me.panWBListe.ClientArea.Controls.Add(Me.dgBegriffe)
        Me.panWBListe.ClientArea.Controls.Add(Me.panWBListeTop)
        Me.panWBListe.ClientArea.Controls.Add(Me.panWBListeLeft)
        Me.panWBListe.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panWBListe.Location = New System.Drawing.Point(247, 529)
        Me.panWBListe.Name = "panWBListe"
        Me.panWBListe.Size = New System.Drawing.Size(781, 160)
        Me.panWBListe.TabIndex = 39
        '
        'dgBegriffe
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte), Integer),CType(CType(250,Byte), Integer),CType(CType(255,Byte), Integer))
        Me.dgBegriffe.DisplayLayout.Appearance = Appearance7
        Me.dgBegriffe.DisplayLayout.InterBandSpacing = 10
        Appearance8.BackColor = System.Drawing.Color.Transparent
        Me.dgBegriffe.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Me.dgBegriffe.DisplayLayout.Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(247,Byte), Integer),CType(CType(247,Byte), Integer),CType(CType(249,Byte), Integer))
        Appearance9.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(168,Byte), Integer),CType(CType(167,Byte), Integer),CType(CType(191,Byte), Integer))
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.ForeColor = System.Drawing.Color.Black
        Appearance9.TextHAlignAsString = "Left"
        Appearance9.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.dgBegriffe.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.dgBegriffe.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance10.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168,Byte), Integer),CType(CType(167,Byte), Integer),CType(CType(191,Byte), Integer))
        Me.dgBegriffe.DisplayLayout.Override.RowAppearance = Appearance10
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(247,Byte), Integer),CType(CType(247,Byte), Integer),CType(CType(249,Byte), Integer))
        Appearance11.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(168,Byte), Integer),CType(CType(167,Byte), Integer),CType(CType(191,Byte), Integer))
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.dgBegriffe.DisplayLayout.Override.RowSelectorAppearance = Appearance11
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(168,Byte), Integer),CType(CType(167,Byte), Integer),CType(CType(191,Byte), Integer))
        Appearance13.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(247,Byte), Integer),CType(CType(247,Byte), Integer),CType(CType(249,Byte), Integer))
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.ForeColor = System.Drawing.Color.Black
        Me.dgBegriffe.DisplayLayout.Override.SelectedRowAppearance = Appearance13
        Me.dgBegriffe.DisplayLayout.RowConnectorColor = System.Drawing.Color.FromArgb(CType(CType(168,Byte), Integer),CType(CType(167,Byte), Integer),CType(CType(191,Byte), Integer))
        Me.dgBegriffe.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.Solid
        Me.dgBegriffe.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgBegriffe.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgBegriffe.DisplayLayout.UseFixedHeaders = true
        Me.dgBegriffe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgBegriffe.Location = New System.Drawing.Point(10, 35)
        Me.dgBegriffe.Name = "dgBegriffe"
        Me.dgBegriffe.Size = New System.Drawing.Size(771, 125)
        Me.dgBegriffe.TabIndex = 4
        '
        'panWBListeTop
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance14.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance14.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance14.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.panWBListeTop.Appearance = Appearance14
        '
        'panWBListeTop.ClientArea
        '
        Me.panWBListeTop.ClientArea.Controls.Add(Me.butMovePrev)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.butMoveNext)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.butWBPublikationOeffnen)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.butListeEdit)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.butListeRender)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.cmbBegriffeSuchen)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.chkTextmarkieren)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.lblDatensätze)
        Me.panWBListeTop.ClientArea.Controls.Add(Me.butBegriffSuchen)
        Me.panWBListeTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panWBListeTop.Location = New System.Drawing.Point(10, 0)
        Me.panWBListeTop.Name = "panWBListeTop"
        Me.panWBListeTop.Size = New System.Drawing.Size(771, 35)
        Me.panWBListeTop.TabIndex = 40
        '
        'butMovePrev
        '
        Appearance15.Image = My.Resources.Resources.picArrowLeftGray24
        Appearance15.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance15.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance15.TextHAlignAsString = "Left"
        Appearance15.TextVAlignAsString = "Middle"
        Me.butMovePrev.Appearance = Appearance15
        Me.butMovePrev.BackColorInternal = System.Drawing.Color.Transparent
        Me.butMovePrev.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butMovePrev.Font = New System.Drawing.Font("Segoe UI",9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.butMovePrev.Location = New System.Drawing.Point(0, 4)
        Me.butMovePrev.Name = "butMovePrev"
        Me.butMovePrev.ShowFocusRect = false
        Me.butMovePrev.Size = New System.Drawing.Size(28, 28)
        Me.butMovePrev.TabIndex = 80
        '
        'butMoveNext
        '
        Appearance16.Image = My.Resources.Resources.picArrowRightGray24
        Appearance16.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance16.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance16.TextHAlignAsString = "Left"
        Appearance16.TextVAlignAsString = "Middle"
        Me.butMoveNext.Appearance = Appearance16
        Me.butMoveNext.BackColorInternal = System.Drawing.Color.Transparent
        Me.butMoveNext.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butMoveNext.Font = New System.Drawing.Font("Verdana",10!)
        Me.butMoveNext.Location = New System.Drawing.Point(28, 4)
        Me.butMoveNext.Name = "butMoveNext"
        Me.butMoveNext.ShowFocusRect = false
        Me.butMoveNext.Size = New System.Drawing.Size(28, 28)
        Me.butMoveNext.TabIndex = 79
        '
        'butWBPublikationOeffnen
        '
        Appearance17.Image = My.Resources.Resources.picArchive16
        Appearance17.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance17.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance17.TextHAlignAsString = "Left"
        Appearance17.TextVAlignAsString = "Middle"
        Me.butWBPublikationOeffnen.Appearance = Appearance17
        Me.butWBPublikationOeffnen.BackColorInternal = System.Drawing.Color.Transparent
        Me.butWBPublikationOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butWBPublikationOeffnen.Font = New System.Drawing.Font("Verdana",10!)
        Me.butWBPublikationOeffnen.Location = New System.Drawing.Point(777, 6)
        Me.butWBPublikationOeffnen.Name = "butWBPublikationOeffnen"
        Me.butWBPublikationOeffnen.ShowFocusRect = false
        Me.butWBPublikationOeffnen.Size = New System.Drawing.Size(26, 26)
        Me.butWBPublikationOeffnen.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.butWBPublikationOeffnen, "Publikation öffnen")
        Me.butWBPublikationOeffnen.Visible = false
        '
        'butListeEdit
        '
        Appearance18.Image = My.Resources.Resources.picArchive16
        Appearance18.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance18.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance18.TextHAlignAsString = "Left"
        Appearance18.TextVAlignAsString = "Middle"
        Me.butListeEdit.Appearance = Appearance18
        Me.butListeEdit.BackColorInternal = System.Drawing.Color.Transparent
        Me.butListeEdit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butListeEdit.Font = New System.Drawing.Font("Verdana",10!)
        Me.butListeEdit.Location = New System.Drawing.Point(751, 6)
        Me.butListeEdit.Name = "butListeEdit"
        Me.butListeEdit.ShowFocusRect = false
        Me.butListeEdit.Size = New System.Drawing.Size(26, 26)
        Me.butListeEdit.TabIndex = 78
        Me.ToolTip1.SetToolTip(Me.butListeEdit, "Publikation öffnen")
        Me.butListeEdit.Visible = false
        '
        'butListeRender
        '
        Appearance19.Image = My.Resources.Resources.picArchive16
        Appearance19.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance19.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance19.TextHAlignAsString = "Left"
        Appearance19.TextVAlignAsString = "Middle"
        Me.butListeRender.Appearance = Appearance19
        Me.butListeRender.BackColorInternal = System.Drawing.Color.Transparent
        Me.butListeRender.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butListeRender.Font = New System.Drawing.Font("Verdana",10!)
        Me.butListeRender.Location = New System.Drawing.Point(726, 6)
        Me.butListeRender.Name = "butListeRender"
        Me.butListeRender.ShowFocusRect = false
        Me.butListeRender.Size = New System.Drawing.Size(26, 26)
        Me.butListeRender.TabIndex = 77
        Me.ToolTip1.SetToolTip(Me.butListeRender, "Publikation öffnen")
        Me.butListeRender.Visible = false
        '
        'cmbBegriffeSuchen
        '
        Me.cmbBegriffeSuchen.Location = New System.Drawing.Point(68, 8)
        Me.cmbBegriffeSuchen.Name = "cmbBegriffeSuchen"
        Me.cmbBegriffeSuchen.NullText = "gesuchten Begriff eintragen"
        Appearance20.FontData.ItalicAsString = "True"
        Appearance20.ForeColor = System.Drawing.Color.Silver
        Me.cmbBegriffeSuchen.NullTextAppearance = Appearance20
        Me.cmbBegriffeSuchen.Size = New System.Drawing.Size(356, 24)
        Me.cmbBegriffeSuchen.TabIndex = 1
        '
        'chkTextmarkieren
        '
        Appearance21.Image = CType(resources.GetObject("Appearance28.Image"),Object)
        Me.chkTextmarkieren.Appearance = Appearance21
        Appearance22.Image = CType(resources.GetObject("Appearance29.Image"),Object)
        Me.chkTextmarkieren.CheckedAppearance = Appearance22
        Me.chkTextmarkieren.Location = New System.Drawing.Point(464, 6)
        Me.chkTextmarkieren.Name = "chkTextmarkieren"
        Me.chkTextmarkieren.Size = New System.Drawing.Size(28, 28)
        Me.chkTextmarkieren.Style = Infragistics.Win.EditCheckStyle.Button
        Me.chkTextmarkieren.TabIndex = 3
        Me.chkTextmarkieren.TabStop = false
        Me.ToolTip1.SetToolTip(Me.chkTextmarkieren, "Text markieren und suchen")
        '
        'lblDatensätze
        '
        Me.lblDatensätze.Location = New System.Drawing.Point(498, 11)
        Me.lblDatensätze.Name = "lblDatensätze"
        Me.lblDatensätze.Size = New System.Drawing.Size(224, 16)
        Me.lblDatensätze.TabIndex = 75
        Me.lblDatensätze.Text = "Begriffe: 0"
        Me.lblDatensätze.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butBegriffSuchen
        '
        Appearance24.Image = My.Resources.Resources.picSearch2Gray24
        Appearance24.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance24.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance24.TextHAlignAsString = "Left"
        Appearance24.TextVAlignAsString = "Middle"
        Me.butBegriffSuchen.Appearance = Appearance24
        Me.butBegriffSuchen.BackColorInternal = System.Drawing.Color.Transparent
        Me.butBegriffSuchen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butBegriffSuchen.Font = New System.Drawing.Font("Verdana",10!)
        Me.butBegriffSuchen.Location = New System.Drawing.Point(434, 6)
        Me.butBegriffSuchen.Name = "butBegriffSuchen"
        Me.butBegriffSuchen.ShowFocusRect = false
        Me.butBegriffSuchen.Size = New System.Drawing.Size(28, 28)
        Me.butBegriffSuchen.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.butBegriffSuchen, "Suchen")
        '
        'panWBListeLeft
        '
        Appearance25.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance25.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance25.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance25.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.panWBListeLeft.Appearance = Appearance25
        Me.panWBListeLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panWBListeLeft.Location = New System.Drawing.Point(0, 0)
        Me.panWBListeLeft.Name = "panWBListeLeft"
        Me.panWBListeLeft.Size = New System.Drawing.Size(10, 160)
        Me.panWBListeLeft.TabIndex = 41
        '
        'splitWBListe
        '
        Appearance26.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance26.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance26.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance26.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.splitWBListe.Appearance = Appearance26
        Me.splitWBListe.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.splitWBListe.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitWBListe.Location = New System.Drawing.Point(247, 519)
        Me.splitWBListe.Name = "splitWBListe"
        Me.splitWBListe.RestoreExtent = 160
        Me.splitWBListe.Size = New System.Drawing.Size(781, 10)
        Me.splitWBListe.TabIndex = 40
        Me.splitWBListe.UseAppStyling = false
        Me.splitWBListe.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.splitWBListe.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'splitLeft
        '
        Appearance27.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance27.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance27.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance27.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.splitLeft.Appearance = Appearance27
        Me.splitLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.splitLeft.Location = New System.Drawing.Point(239, 149)
        Me.splitLeft.Name = "splitLeft"
        Me.splitLeft.RestoreExtent = 184
        Me.splitLeft.Size = New System.Drawing.Size(8, 540)
        Me.splitLeft.TabIndex = 41
        Me.splitLeft.UseAppStyling = false
        Me.splitLeft.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.splitLeft.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraControlContainerEditor1
        '
        Me.UltraControlContainerEditor1.ContainingControl = Me
        Me.UltraControlContainerEditor1.EnterEditModeMouseBehavior = Infragistics.Win.UltraWinEditors.EnterEditModeMouseBehavior.EnterEditModeAndClick
        Me.UltraControlContainerEditor1.Name = "UltraControlContainerEditor1"
        '
        'timSuchen
        '
        Me.timSuchen.Interval = 250
        '
        'panPDFViewBack
        '
        Me.panPDFViewBack.Controls.Add(Me.pdfPageView)
        Me.panPDFViewBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panPDFViewBack.Location = New System.Drawing.Point(247, 149)
        Me.panPDFViewBack.Name = "panPDFViewBack"
        Me.panPDFViewBack.Size = New System.Drawing.Size(781, 370)
        Me.panPDFViewBack.TabIndex = 46
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Top
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmRTFDocument_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer))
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
        Me.MainUltraToolbarsManager.Office2007UICompatibility = false
        Me.MainUltraToolbarsManager.OptionSets.Add(OptionSet1)
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        RibbonTab1.Caption = "Dokument"
        RibbonGroup1.Caption = "Dokument"
        RibbonGroup1.MergeOrder = 10
        ButtonTool38.InstanceProps.IsFirstInGroup = true
        ButtonTool38.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool38.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool39.InstanceProps.IsFirstInGroup = true
        ButtonTool39.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool39.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool8.InstanceProps.IsFirstInGroup = true
        ButtonTool8.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool35.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool35.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool21.InstanceProps.IsFirstInGroup = true
        ButtonTool21.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool22.InstanceProps.IsFirstInGroup = true
        ButtonTool22.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool24.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool25.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool26.InstanceProps.IsFirstInGroup = true
        ButtonTool26.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool27.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        StateButtonTool19.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        StateButtonTool10.Checked = true
        StateButtonTool10.InstanceProps.IsFirstInGroup = true
        StateButtonTool10.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        StateButtonTool11.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        StateButtonTool13.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool32.InstanceProps.IsFirstInGroup = true
        ButtonTool32.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool32.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool31.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool31.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
        ButtonTool28.InstanceProps.IsFirstInGroup = true
        ButtonTool28.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        StateButtonTool14.InstanceProps.IsFirstInGroup = true
        StateButtonTool14.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool7.InstanceProps.IsFirstInGroup = true
        ButtonTool7.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool38, ButtonTool39, ButtonTool8, ButtonTool35, ButtonTool21, ButtonTool22, ButtonTool24, ButtonTool25, ButtonTool26, ButtonTool27, StateButtonTool19, StateButtonTool10, StateButtonTool11, StateButtonTool13, ButtonTool32, ButtonTool31, ButtonTool28, StateButtonTool14, ButtonTool7})
        RibbonTab1.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup1})
        Me.MainUltraToolbarsManager.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {RibbonTab1})
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = false
        Me.MainUltraToolbarsManager.Ribbon.Visible = true
        Me.MainUltraToolbarsManager.SettingsKey = "frmPDF.RTFUltraToolbarsManager"
        Me.MainUltraToolbarsManager.ShowFullMenusDelay = 500
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2})
        UltraToolbar1.Text = "Menu Bar"
        UltraToolbar1.Visible = false
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        ButtonTool1.InstanceProps.IsFirstInGroup = true
        ButtonTool15.InstanceProps.IsFirstInGroup = true
        ButtonTool12.InstanceProps.IsFirstInGroup = true
        ButtonTool23.InstanceProps.IsFirstInGroup = true
        ButtonTool41.InstanceProps.IsFirstInGroup = true
        StateButtonTool15.Checked = true
        StateButtonTool15.InstanceProps.IsFirstInGroup = true
        ButtonTool18.InstanceProps.IsFirstInGroup = true
        StateButtonTool18.InstanceProps.IsFirstInGroup = true
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool15, ButtonTool12, ButtonTool23, ButtonTool34, ButtonTool40, ButtonTool41, ButtonTool42, StateButtonTool1, StateButtonTool12, StateButtonTool15, StateButtonTool16, StateButtonTool17, ButtonTool18, StateButtonTool18})
        UltraToolbar2.Text = "Standard"
        UltraToolbar2.Visible = false
        Me.MainUltraToolbarsManager.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        PopupMenuTool3.SharedPropsInternal.Caption = "&Datei"
        PopupMenuTool3.SharedPropsInternal.MergeOrder = 10
        PopupMenuTool3.SharedPropsInternal.MergeType = Infragistics.Win.UltraWinToolbars.MenuMergeType.MergeItems
        ButtonTool16.InstanceProps.IsFirstInGroup = true
        ButtonTool43.InstanceProps.IsFirstInGroup = true
        PopupMenuTool3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool16, ButtonTool43})
        PopupMenuTool4.SharedPropsInternal.Caption = "&Anzeige"
        PopupMenuTool4.SharedPropsInternal.MergeOrder = 30
        ButtonTool44.InstanceProps.IsFirstInGroup = true
        ButtonTool19.InstanceProps.IsFirstInGroup = true
        StateButtonTool6.Checked = true
        StateButtonTool6.InstanceProps.IsFirstInGroup = true
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool44, ButtonTool2, ButtonTool3, ButtonTool19, ButtonTool20, StateButtonTool7, StateButtonTool6, StateButtonTool8, StateButtonTool9})
        Appearance33.Image = CType(resources.GetObject("Appearance39.Image"),Object)
        ButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance33
        ButtonTool4.SharedPropsInternal.Caption = "Originalgröße"
        ButtonTool4.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Appearance35.Image = CType(resources.GetObject("Appearance40.Image"),Object)
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance35
        ButtonTool5.SharedPropsInternal.Caption = "Fenstergröße"
        ButtonTool5.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl0
        Appearance36.Image = CType(resources.GetObject("Appearance41.Image"),Object)
        ButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance36
        ButtonTool6.SharedPropsInternal.Caption = "Fensterbreite"
        ButtonTool6.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        PopupMenuTool5.SharedPropsInternal.Caption = "Zoom"
        PopupMenuTool5.SharedPropsInternal.MergeOrder = 31
        Appearance37.Image = My.Resources.Resources.picZoomOut32
        ButtonTool9.SharedPropsInternal.AppearancesLarge.Appearance = Appearance37
        Appearance38.Image = My.Resources.Resources.picZoomOut16
        ButtonTool9.SharedPropsInternal.AppearancesSmall.Appearance = Appearance38
        ButtonTool9.SharedPropsInternal.Caption = "Verkleinern"
        Appearance39.Image = My.Resources.Resources.picPrint32
        ButtonTool10.SharedPropsInternal.AppearancesLarge.Appearance = Appearance39
        Appearance40.Image = My.Resources.Resources.picPrint16
        ButtonTool10.SharedPropsInternal.AppearancesSmall.Appearance = Appearance40
        ButtonTool10.SharedPropsInternal.Caption = "Drucken"
        ButtonTool10.SharedPropsInternal.MergeOrder = 10
        ButtonTool10.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Appearance41.Image = CType(resources.GetObject("Appearance46.Image"),Object)
        StateButtonTool20.SharedPropsInternal.AppearancesSmall.Appearance = Appearance41
        StateButtonTool20.SharedPropsInternal.Caption = "Bereich vergrößern"
        Appearance42.Image = My.Resources.Resources.picZoomIn32
        ButtonTool11.SharedPropsInternal.AppearancesLarge.Appearance = Appearance42
        Appearance43.Image = My.Resources.Resources.picZoomIn16
        ButtonTool11.SharedPropsInternal.AppearancesSmall.Appearance = Appearance43
        ButtonTool11.SharedPropsInternal.Caption = "Vergrößern"
        ButtonTool11.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Ctrl9
        Appearance44.Image = CType(resources.GetObject("Appearance49.Image"),Object)
        StateButtonTool21.SharedPropsInternal.AppearancesSmall.Appearance = Appearance44
        StateButtonTool21.SharedPropsInternal.Caption = "Dynamischer Zoom"
        StateButtonTool21.SharedPropsInternal.Enabled = false
        StateButtonTool21.SharedPropsInternal.Visible = false
        StateButtonTool2.Checked = true
        Appearance46.Image = CType(resources.GetObject("Appearance50.Image"),Object)
        StateButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance46
        StateButtonTool2.SharedPropsInternal.Caption = "Einzelne Seite"
        Appearance47.Image = CType(resources.GetObject("Appearance51.Image"),Object)
        StateButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance47
        StateButtonTool3.SharedPropsInternal.Caption = "Fortlaufende Seiten"
        Appearance48.Image = CType(resources.GetObject("Appearance52.Image"),Object)
        StateButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance48
        StateButtonTool4.SharedPropsInternal.Caption = "Fortlaufende Seiten in zwei Spalten"
        Appearance49.Image = CType(resources.GetObject("Appearance53.Image"),Object)
        StateButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance49
        StateButtonTool5.SharedPropsInternal.Caption = "Text auswählen"
        Appearance50.Image = My.Resources.Resources.butAlarm
        ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance50
        ButtonTool13.SharedPropsInternal.Caption = "Problemmeldung senden"
        Appearance51.Image = My.Resources.Resources.picSave32
        ButtonTool14.SharedPropsInternal.AppearancesLarge.Appearance = Appearance51
        Appearance52.Image = My.Resources.Resources.picSave16
        ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance52
        ButtonTool14.SharedPropsInternal.Caption = "Dokument speichern"
        Appearance53.Image = My.Resources.Resources.picComment32
        ButtonTool17.SharedPropsInternal.AppearancesLarge.Appearance = Appearance53
        Appearance54.Image = My.Resources.Resources.picComment16
        ButtonTool17.SharedPropsInternal.AppearancesSmall.Appearance = Appearance54
        ButtonTool17.SharedPropsInternal.Caption = "Kommentare ein-/ausblenden"
        Appearance55.Image = My.Resources.Resources.picRotateRight32
        ButtonTool29.SharedPropsInternal.AppearancesLarge.Appearance = Appearance55
        Appearance57.Image = My.Resources.Resources.picRotateRight16
        ButtonTool29.SharedPropsInternal.AppearancesSmall.Appearance = Appearance57
        ButtonTool29.SharedPropsInternal.Caption = "Seite 90° Im Uhrzeigersinn"
        Appearance58.Image = My.Resources.Resources.picRotateLeft32
        ButtonTool30.SharedPropsInternal.AppearancesLarge.Appearance = Appearance58
        Appearance59.Image = My.Resources.Resources.picRotateLeft16
        ButtonTool30.SharedPropsInternal.AppearancesSmall.Appearance = Appearance59
        ButtonTool30.SharedPropsInternal.Caption = "Seite 90° Gegen den Uhrzeigersinn"
        Appearance60.Image = My.Resources.Resources.picDocumentSave32
        ButtonTool33.SharedPropsInternal.AppearancesLarge.Appearance = Appearance60
        Appearance61.Image = My.Resources.Resources.picDocumentSave16
        ButtonTool33.SharedPropsInternal.AppearancesSmall.Appearance = Appearance61
        ButtonTool33.SharedPropsInternal.Caption = "Seite speichern"
        Appearance62.Image = My.Resources.Resources.picFormImport32
        ButtonTool36.SharedPropsInternal.AppearancesLarge.Appearance = Appearance62
        Appearance63.Image = My.Resources.Resources.picFormImport16
        ButtonTool36.SharedPropsInternal.AppearancesSmall.Appearance = Appearance63
        ButtonTool36.SharedPropsInternal.Caption = "Fenster in Reader"
        Appearance64.Image = My.Resources.Resources.picFormExport32
        ButtonTool37.SharedPropsInternal.AppearancesLarge.Appearance = Appearance64
        Appearance65.Image = My.Resources.Resources.picFormExport16
        ButtonTool37.SharedPropsInternal.AppearancesSmall.Appearance = Appearance65
        ButtonTool37.SharedPropsInternal.Caption = "Fenster aus Reader"
        Me.MainUltraToolbarsManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool3, PopupMenuTool4, ButtonTool4, ButtonTool5, ButtonTool6, PopupMenuTool5, ButtonTool9, ButtonTool10, StateButtonTool20, ButtonTool11, StateButtonTool21, StateButtonTool2, StateButtonTool3, StateButtonTool4, StateButtonTool5, ButtonTool13, ButtonTool14, ButtonTool17, ButtonTool29, ButtonTool30, ButtonTool33, ButtonTool36, ButtonTool37})
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Bottom
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 1
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 721)
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.Name = "_frmRTFDocument_Toolbars_Dock_Area_Bottom"
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1029, 1)
        Me._frmRTFDocument_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Left
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 1
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 149)
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.Name = "_frmRTFDocument_Toolbars_Dock_Area_Left"
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(1, 572)
        Me._frmRTFDocument_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_frmRTFDocument_Toolbars_Dock_Area_Right
        '
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer),CType(CType(255,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer))
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 1
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1028, 149)
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.Name = "_frmRTFDocument_Toolbars_Dock_Area_Right"
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(1, 572)
        Me._frmRTFDocument_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'panBottom
        '
        Appearance32.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance32.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance32.BackColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance32.BackColorDisabled2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.panBottom.Appearance = Appearance32
        '
        'panBottom.ClientArea
        '
        Me.panBottom.ClientArea.Controls.Add(Me.panSeitennavigation)
        Me.panBottom.ClientArea.Controls.Add(Me.panZoom)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(1, 689)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(1027, 32)
        Me.panBottom.TabIndex = 368
        '
        'tabPDFGesamt
        '
        Appearance28.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance28.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Appearance28.BorderColor = System.Drawing.Color.Transparent
        Appearance28.FontData.Name = "Segoe UI"
        Appearance28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91,Byte), Integer),CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer))
        Me.tabPDFGesamt.Appearance = Appearance28
        Appearance29.BackColor = System.Drawing.Color.FromArgb(CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer),CType(CType(222,Byte), Integer))
        Me.tabPDFGesamt.ClientAreaAppearance = Appearance29
        Me.tabPDFGesamt.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tabPDFGesamt.Controls.Add(Me.tabSuchen)
        Me.tabPDFGesamt.Controls.Add(Me.tabInhalt)
        Me.tabPDFGesamt.Dock = System.Windows.Forms.DockStyle.Left
        Me.tabPDFGesamt.Font = New System.Drawing.Font("Segoe UI",8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tabPDFGesamt.Location = New System.Drawing.Point(1, 149)
        Me.tabPDFGesamt.Name = "tabPDFGesamt"
        Me.tabPDFGesamt.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tabPDFGesamt.Size = New System.Drawing.Size(238, 540)
        Me.tabPDFGesamt.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabPDFGesamt.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabPDFGesamt.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabPDFGesamt.TabIndex = 369
        Me.tabPDFGesamt.TabPadding = New System.Drawing.Size(5, 5)
        UltraTab1.Key = "Suchen"
        Appearance30.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte), Integer),CType(CType(4,Byte), Integer),CType(CType(24,Byte), Integer))
        Appearance30.ForeColor = System.Drawing.Color.White
        UltraTab1.SelectedAppearance = Appearance30
        UltraTab1.TabPage = Me.tabSuchen
        UltraTab1.Text = "Suchen"
        UltraTab2.Key = "Inhalt"
        Appearance31.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte), Integer),CType(CType(4,Byte), Integer),CType(CType(24,Byte), Integer))
        Appearance31.ForeColor = System.Drawing.Color.White
        UltraTab2.SelectedAppearance = Appearance31
        UltraTab2.TabPage = Me.tabInhalt
        UltraTab2.Text = "Inhalt"
        Me.tabPDFGesamt.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tabPDFGesamt.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.tabPDFGesamt.UseAppStyling = false
        Me.tabPDFGesamt.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(236, 510)
        '
        'frmPDFWB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(1029, 722)
        Me.Controls.Add(Me.panPDFViewBack)
        Me.Controls.Add(Me.splitWBListe)
        Me.Controls.Add(Me.panWBListe)
        Me.Controls.Add(Me.splitLeft)
        Me.Controls.Add(Me.tabPDFGesamt)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmRTFDocument_Toolbars_Dock_Area_Top)
        Me.Font = New System.Drawing.Font("Segoe UI",8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer),CType(CType(95,Byte), Integer))
        Me.KeyPreview = true
        Me.Name = "frmPDFWB"
        Me.Text = "Anzeige"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tabSuchen.ResumeLayout(false)
        Me.tabSuchen.PerformLayout
        CType(Me.tvVolltext,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtSuchen,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabInhalt.ResumeLayout(false)
        Me.panSeitennavigation.ResumeLayout(false)
        CType(Me.txtSeitenanzahl,System.ComponentModel.ISupportInitialize).EndInit
        Me.panZoom.ResumeLayout(false)
        CType(Me.txtZoomProzent,System.ComponentModel.ISupportInitialize).EndInit
        Me.panWBListe.ClientArea.ResumeLayout(false)
        Me.panWBListe.ResumeLayout(false)
        CType(Me.dgBegriffe,System.ComponentModel.ISupportInitialize).EndInit
        Me.panWBListeTop.ClientArea.ResumeLayout(false)
        Me.panWBListeTop.ClientArea.PerformLayout
        Me.panWBListeTop.ResumeLayout(false)
        CType(Me.cmbBegriffeSuchen,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.chkTextmarkieren,System.ComponentModel.ISupportInitialize).EndInit
        Me.panWBListeLeft.ResumeLayout(false)
        CType(Me.UltraControlContainerEditor1,System.ComponentModel.ISupportInitialize).EndInit
        Me.panPDFViewBack.ResumeLayout(false)
        CType(Me.MainUltraToolbarsManager,System.ComponentModel.ISupportInitialize).EndInit
        Me.panBottom.ClientArea.ResumeLayout(false)
        Me.panBottom.ClientArea.PerformLayout
        Me.panBottom.ResumeLayout(false)
        CType(Me.tabPDFGesamt,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabPDFGesamt.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
End Class
