Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook1 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHaupt))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook2 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook3 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook4 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DateButton1 As Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton = New Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook5 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook6 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook7 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook8 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook9 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook10 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ScrollBarLook11 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("Align")
        Dim RibbonTab1 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Start")
        Dim RibbonGroup1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("StarNews")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORNews")
        Dim RibbonGroup2 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("CockpitRVS")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiOeffnen")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuInhaltsverzeichnisAnzeigen")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuInhaltsverzeichnisDrucken", "")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzAssistent")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzlisteAltNeu")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzlisteNeuAlt")
        Dim RibbonTab2 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Dokument")
        Dim RibbonGroup3 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("DokumentKonfiguration")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenPDFOptionen")
        Dim RibbonTab3 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Lizenz")
        Dim RibbonGroup4 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("LizenzLizenz")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenHinzu")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenLoeschen")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenReaktivieren")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenDatenpfade")
        Dim RibbonGroup5 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("LizenzKonfiguration")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenProxy")
        Dim RibbonGroup6 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("LizenzTools")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpOnlineVerbindungtesten")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpDBPfadBerechtigungenTesten")
        Dim RibbonTab4 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Update")
        Dim RibbonGroup7 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("UpdateDaten")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenUpdateOnline")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenupdateCD")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenupdateServer")
        Dim RibbonGroup8 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("UpdateSoftware")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpUpdateSuchen")
        Dim RibbonTab5 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("RENBEDOR")
        Dim RibbonGroup9 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("FSVFSV")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeAngebotAbokunden")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORNewsletter")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORShop")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORVeranstaltungen")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORPublikationen")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDOREisenbahnwesen")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORStrassenwesen")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORWoerterbuch")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORLeistungsbeschreibungen")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORAuthentischeInterpretationen")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDOROrganisation")
        Dim RibbonTab6 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("Info")
        Dim RibbonGroup10 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("InfoInfo")
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORHomepage")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORKontakt")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeAGB")
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeHilfe")
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpInfo")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MenuBar")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDatei")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuRVS")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDaten")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuHelp")
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuRENBEDOR")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Standard")
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiOeffnen")
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzAssistent")
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDatei")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiOeffnen")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiSchlieszen")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiBeenden")
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiOeffnen")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiBeenden")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDateiSchlieszen")
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAnzeige")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFensterAlle")
        Dim MdiWindowListTool1 As Infragistics.Win.UltraWinToolbars.MdiWindowListTool = New Infragistics.Win.UltraWinToolbars.MdiWindowListTool("MDIWindowListTool1")
        Dim MdiWindowListTool2 As Infragistics.Win.UltraWinToolbars.MdiWindowListTool = New Infragistics.Win.UltraWinToolbars.MdiWindowListTool("MDIWindowListTool1")
        Dim ListTool1 As Infragistics.Win.UltraWinToolbars.ListTool = New Infragistics.Win.UltraWinToolbars.ListTool("MRUList")
        Dim PopupMenuTool10 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuAequivalenzlisten")
        Dim PopupMenuTool11 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuRENBEDOR")
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORHomepage")
        Dim ButtonTool45 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORNewsletter")
        Dim ButtonTool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORShop")
        Dim ButtonTool47 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORVeranstaltungen")
        Dim ButtonTool48 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORPublikationen")
        Dim ButtonTool49 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORStrassenwesen")
        Dim ButtonTool50 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDOREisenbahnwesen")
        Dim ButtonTool51 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORWoerterbuch")
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORLeistungsbeschreibungen")
        Dim ButtonTool53 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORAuthentischeInterpretationen")
        Dim ButtonTool54 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDOROrganisation")
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORKontakt")
        Dim PopupMenuTool12 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuHelp")
        Dim ButtonTool56 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeHilfe")
        Dim ButtonTool57 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeAngebotAbokunden")
        Dim ButtonTool58 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeAGB")
        Dim ButtonTool59 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpUpdateSuchen")
        Dim ButtonTool60 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpOnlineVerbindungtesten")
        Dim ButtonTool61 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpDBPfadBerechtigungenTesten")
        Dim ButtonTool62 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpInfo")
        Dim ButtonTool63 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpInfo")
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool64 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzlisteNeuAlt")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool65 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORHomepage")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool66 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORShop")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool67 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORVeranstaltungen")
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool13 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuInhaltsverzeichnis")
        Dim ButtonTool68 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuInhaltsverzeichnisAnzeigen")
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool69 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFensterueberlappend")
        Dim ButtonTool70 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFensteruntereinander")
        Dim ButtonTool71 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFensternebeneinander")
        Dim ButtonTool72 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzlisteAltNeu")
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool73 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzAssistent")
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool74 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORPublikationen")
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool75 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORKontakt")
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool76 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDOROrganisation")
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool77 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORSuchen")
        Dim ButtonTool78 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORAuthentischeInterpretationen")
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool79 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDOREisenbahnwesen")
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuInhaltsverzeichnisDrucken", "")
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool80 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeAGB")
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool81 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeAngebotAbokunden")
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool82 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHilfeHilfe")
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool83 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuFensterAlle")
        Dim PopupMenuTool14 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuDaten")
        Dim ButtonTool84 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenUpdateOnline")
        Dim ButtonTool85 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenupdateCD")
        Dim ButtonTool86 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenupdateServer")
        Dim ButtonTool87 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenReaktivieren")
        Dim ButtonTool88 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenHinzu")
        Dim ButtonTool89 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenLoeschen")
        Dim ButtonTool90 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenDatenpfade")
        Dim ButtonTool91 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenProxy")
        Dim ButtonTool92 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenPDFOptionen")
        Dim ButtonTool93 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenUpdateOnline")
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool94 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenupdateCD")
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool95 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenupdateServer")
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool96 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzhinzu")
        Dim ButtonTool97 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenDatenpfade")
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool98 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORStrassenwesen")
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool99 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenProxy")
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool100 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORNewsletter")
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool101 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenPDFOptionen")
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool102 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpUpdateSuchen")
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool103 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORWoerterbuch")
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool104 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("butRENBEDORLeistungsbeschreibungen")
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool105 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenHinzu")
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool106 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenLoeschen")
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool107 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDatenLizenzenReaktivieren")
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool108 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpOnlineVerbindungtesten")
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool109 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelpDBPfadBerechtigungenTesten")
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool15 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuRVS")
        Dim ButtonTool110 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuInhaltsverzeichnisAnzeigen")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuInhaltsverzeichnisDrucken", "")
        Dim ButtonTool111 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzAssistent")
        Dim ButtonTool112 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzlisteNeuAlt")
        Dim ButtonTool113 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAequivalenzlisteAltNeu")
        Dim ButtonTool114 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRENBEDORNews")
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SearchClear")
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab8 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab9 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab10 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab12 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance113 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance116 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab13 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance117 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab14 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance121 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance122 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab15 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance124 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance125 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance126 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab16 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance127 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance128 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance129 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab17 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance131 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance132 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvRVS = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageListTreeView1 = New System.Windows.Forms.ImageList(Me.components)
        Me.panInhaltBackRVS = New System.Windows.Forms.Panel()
        Me.butRVSOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.butRVSSchlieszen = New Infragistics.Win.Misc.UltraButton()
        Me.panBottomInhaltRVS = New System.Windows.Forms.Panel()
        Me.lblTextZurueckRVS = New System.Windows.Forms.Label()
        Me.lblFarbeZurueckRVS = New System.Windows.Forms.Label()
        Me.lblTextKorrigiertRVS = New System.Windows.Forms.Label()
        Me.lblFarbeKorrigiertRVS = New System.Windows.Forms.Label()
        Me.lblTextNeuRVS = New System.Windows.Forms.Label()
        Me.lblFarbeNeuRVS = New System.Windows.Forms.Label()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvArbeitspapiere = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.panBottomArbeitRVS = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvRVSEN = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.panInhaltBackRVSEN = New System.Windows.Forms.Panel()
        Me.butRVSENOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.butRVSENSchlieszen = New Infragistics.Win.Misc.UltraButton()
        Me.panBottomInhaltRVSEN = New System.Windows.Forms.Panel()
        Me.lblTextZurueckRVSEN = New System.Windows.Forms.Label()
        Me.lblFarbeZurueckRVSEN = New System.Windows.Forms.Label()
        Me.lblTextKorrigiertRVSEN = New System.Windows.Forms.Label()
        Me.lblFarbeKorrigiertRVSEN = New System.Windows.Forms.Label()
        Me.lblTextNeuRVSEN = New System.Windows.Forms.Label()
        Me.lblFarbeNeuRVSEN = New System.Windows.Forms.Label()
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvArbeitspapiereEN = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.butUpdate = New Infragistics.Win.Misc.UltraButton()
        Me.lblUpdatedatum = New System.Windows.Forms.Label()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.cmbIDProduktgruppe = New System.Windows.Forms.ComboBox()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.dtpStichtag = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.tabMenuSuche = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvVolltext = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.panVolltextTop = New System.Windows.Forms.Panel()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvFavoriten = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butFavoritenOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.butFavoritenSchlieszen = New Infragistics.Win.Misc.UltraButton()
        Me.tabMenuVerlauf = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvVerlauf = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.panVerlaufBot = New System.Windows.Forms.Panel()
        Me.butVerlaufOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.butVerlaufSchlieszen = New Infragistics.Win.Misc.UltraButton()
        Me.tabMenuRVS = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabRVSGesamt = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tabRVSENGesamt = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage4 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.tabMenuRVE = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvRVE = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.panInhaltBackRVE = New System.Windows.Forms.Panel()
        Me.butRVEOeffnen = New Infragistics.Win.Misc.UltraButton()
        Me.butRVESchlieszen = New Infragistics.Win.Misc.UltraButton()
        Me.panBottomInhaltRVE = New System.Windows.Forms.Panel()
        Me.lblTextZurueckRVE = New System.Windows.Forms.Label()
        Me.lblFarbeZurueckRVE = New System.Windows.Forms.Label()
        Me.lblTextKorrigiertRVE = New System.Windows.Forms.Label()
        Me.lblFarbeKorrigiertRVE = New System.Windows.Forms.Label()
        Me.lblTextNeuRVE = New System.Windows.Forms.Label()
        Me.lblFarbeNeuRVE = New System.Windows.Forms.Label()
        Me.tabWoerterbuch = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.picFSVWB = New System.Windows.Forms.PictureBox()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvEinzelInhalt = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.panEinzelInhaltBottom = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabRENBEDORAktuellStrasse = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvAktuellStrasse = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.tabRENBEDORAktuellSchiene = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tvAktuellSchiene = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.butSuchen = New Infragistics.Win.Misc.UltraButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._frmHaupt_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmHaupt_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmHaupt_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._frmHaupt_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.panSearchBack = New System.Windows.Forms.Panel()
        Me.cmbSuchen = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.tabUpdateStichtag = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabbedMdiManager1 = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.timSuchen = New System.Windows.Forms.Timer(Me.components)
        Me.panBackLeft = New System.Windows.Forms.Panel()
        Me.tabMenu = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.splitLeft = New Infragistics.Win.Misc.UltraSplitter()
        Me.UltraTabPageControl5.SuspendLayout()
        CType(Me.tvRVS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panInhaltBackRVS.SuspendLayout()
        Me.panBottomInhaltRVS.SuspendLayout()
        Me.UltraTabPageControl6.SuspendLayout()
        CType(Me.tvArbeitspapiere, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottomArbeitRVS.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        CType(Me.tvRVSEN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panInhaltBackRVSEN.SuspendLayout()
        Me.panBottomInhaltRVSEN.SuspendLayout()
        Me.UltraTabPageControl10.SuspendLayout()
        CType(Me.tvArbeitspapiereEN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.dtpStichtag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMenuSuche.SuspendLayout()
        CType(Me.tvVolltext, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl7.SuspendLayout()
        CType(Me.tvFavoriten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tabMenuVerlauf.SuspendLayout()
        CType(Me.tvVerlauf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panVerlaufBot.SuspendLayout()
        Me.tabMenuRVS.SuspendLayout()
        CType(Me.tabRVSGesamt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRVSGesamt.SuspendLayout()
        Me.UltraTabPageControl8.SuspendLayout()
        CType(Me.tabRVSENGesamt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRVSENGesamt.SuspendLayout()
        Me.tabMenuRVE.SuspendLayout()
        CType(Me.tvRVE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panInhaltBackRVE.SuspendLayout()
        Me.panBottomInhaltRVE.SuspendLayout()
        Me.tabWoerterbuch.SuspendLayout()
        CType(Me.picFSVWB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.tvEinzelInhalt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panEinzelInhaltBottom.SuspendLayout()
        Me.tabRENBEDORAktuellStrasse.SuspendLayout()
        CType(Me.tvAktuellStrasse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRENBEDORAktuellSchiene.SuspendLayout()
        CType(Me.tvAktuellSchiene, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSearchBack.SuspendLayout()
        CType(Me.cmbSuchen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabUpdateStichtag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUpdateStichtag.SuspendLayout()
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBackLeft.SuspendLayout()
        CType(Me.tabMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.tvRVS)
        Me.UltraTabPageControl5.Controls.Add(Me.panInhaltBackRVS)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(1, 29)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(221, 620)
        '
        'tvRVS
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BorderColor = System.Drawing.Color.Transparent
        Appearance1.BorderColor2 = System.Drawing.Color.Transparent
        Appearance1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvRVS.Appearance = Appearance1
        Me.tvRVS.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvRVS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRVS.ExpansionIndicatorImageCollapsed = My.Resources.Resources.picIndicator13
        Me.tvRVS.ExpansionIndicatorImageCollapsedHotTracked = My.Resources.Resources.picIndicatorGrey13
        Me.tvRVS.ExpansionIndicatorImageExpanded = My.Resources.Resources.picIndicatorExpand13
        Me.tvRVS.ExpansionIndicatorImageExpandedHotTracked = My.Resources.Resources.picIndicatorExpand13
        Me.tvRVS.HideExpansionIndicators = Infragistics.Win.UltraWinTree.HideExpansionIndicators.Never
        Me.tvRVS.ImageList = Me.ImageListTreeView1
        Me.tvRVS.Location = New System.Drawing.Point(0, 0)
        Me.tvRVS.Name = "tvRVS"
        Me.tvRVS.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        ScrollBarLook1.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvRVS.ScrollBarLook = ScrollBarLook1
        Me.tvRVS.ShowRootLines = False
        Me.tvRVS.Size = New System.Drawing.Size(221, 530)
        Me.tvRVS.TabIndex = 2
        Me.tvRVS.UseAppStyling = False
        Me.tvRVS.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvRVS.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'ImageListTreeView1
        '
        Me.ImageListTreeView1.ImageStream = CType(resources.GetObject("ImageListTreeView1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTreeView1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTreeView1.Images.SetKeyName(0, "")
        Me.ImageListTreeView1.Images.SetKeyName(1, "picFolder16.png")
        Me.ImageListTreeView1.Images.SetKeyName(2, "picFolderOpen16.png")
        Me.ImageListTreeView1.Images.SetKeyName(3, "picDocument16.png")
        Me.ImageListTreeView1.Images.SetKeyName(4, "picDocumentDelete16.png")
        Me.ImageListTreeView1.Images.SetKeyName(5, "picInternet16.png")
        Me.ImageListTreeView1.Images.SetKeyName(6, "picCalendarGray16.png")
        '
        'panInhaltBackRVS
        '
        Me.panInhaltBackRVS.BackColor = System.Drawing.Color.Transparent
        Me.panInhaltBackRVS.Controls.Add(Me.butRVSOeffnen)
        Me.panInhaltBackRVS.Controls.Add(Me.butRVSSchlieszen)
        Me.panInhaltBackRVS.Controls.Add(Me.panBottomInhaltRVS)
        Me.panInhaltBackRVS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panInhaltBackRVS.Location = New System.Drawing.Point(0, 530)
        Me.panInhaltBackRVS.Name = "panInhaltBackRVS"
        Me.panInhaltBackRVS.Size = New System.Drawing.Size(221, 90)
        Me.panInhaltBackRVS.TabIndex = 3
        '
        'butRVSOeffnen
        '
        Me.butRVSOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butRVSOeffnen.Location = New System.Drawing.Point(3, 6)
        Me.butRVSOeffnen.Name = "butRVSOeffnen"
        Me.butRVSOeffnen.ShowFocusRect = False
        Me.butRVSOeffnen.Size = New System.Drawing.Size(72, 24)
        Me.butRVSOeffnen.TabIndex = 74
        Me.butRVSOeffnen.TabStop = False
        Me.butRVSOeffnen.Text = "Erweitern"
        '
        'butRVSSchlieszen
        '
        Me.butRVSSchlieszen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRVSSchlieszen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butRVSSchlieszen.Location = New System.Drawing.Point(145, 6)
        Me.butRVSSchlieszen.Name = "butRVSSchlieszen"
        Me.butRVSSchlieszen.ShowFocusRect = False
        Me.butRVSSchlieszen.Size = New System.Drawing.Size(72, 24)
        Me.butRVSSchlieszen.TabIndex = 75
        Me.butRVSSchlieszen.TabStop = False
        Me.butRVSSchlieszen.Text = "Reduzieren"
        '
        'panBottomInhaltRVS
        '
        Me.panBottomInhaltRVS.Controls.Add(Me.lblTextZurueckRVS)
        Me.panBottomInhaltRVS.Controls.Add(Me.lblFarbeZurueckRVS)
        Me.panBottomInhaltRVS.Controls.Add(Me.lblTextKorrigiertRVS)
        Me.panBottomInhaltRVS.Controls.Add(Me.lblFarbeKorrigiertRVS)
        Me.panBottomInhaltRVS.Controls.Add(Me.lblTextNeuRVS)
        Me.panBottomInhaltRVS.Controls.Add(Me.lblFarbeNeuRVS)
        Me.panBottomInhaltRVS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottomInhaltRVS.Location = New System.Drawing.Point(0, 36)
        Me.panBottomInhaltRVS.Name = "panBottomInhaltRVS"
        Me.panBottomInhaltRVS.Size = New System.Drawing.Size(221, 54)
        Me.panBottomInhaltRVS.TabIndex = 2
        '
        'lblTextZurueckRVS
        '
        Me.lblTextZurueckRVS.AutoSize = True
        Me.lblTextZurueckRVS.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblTextZurueckRVS.Location = New System.Drawing.Point(30, 36)
        Me.lblTextZurueckRVS.Name = "lblTextZurueckRVS"
        Me.lblTextZurueckRVS.Size = New System.Drawing.Size(133, 13)
        Me.lblTextZurueckRVS.TabIndex = 5
        Me.lblTextZurueckRVS.Text = "zurückgezogen / ersetzt "
        Me.lblTextZurueckRVS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeZurueckRVS
        '
        Me.lblFarbeZurueckRVS.AutoSize = True
        Me.lblFarbeZurueckRVS.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblFarbeZurueckRVS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFarbeZurueckRVS.Location = New System.Drawing.Point(11, 36)
        Me.lblFarbeZurueckRVS.Name = "lblFarbeZurueckRVS"
        Me.lblFarbeZurueckRVS.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeZurueckRVS.TabIndex = 4
        Me.lblFarbeZurueckRVS.Text = "  "
        '
        'lblTextKorrigiertRVS
        '
        Me.lblTextKorrigiertRVS.AutoSize = True
        Me.lblTextKorrigiertRVS.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblTextKorrigiertRVS.Location = New System.Drawing.Point(30, 21)
        Me.lblTextKorrigiertRVS.Name = "lblTextKorrigiertRVS"
        Me.lblTextKorrigiertRVS.Size = New System.Drawing.Size(67, 13)
        Me.lblTextKorrigiertRVS.TabIndex = 3
        Me.lblTextKorrigiertRVS.Text = "abgeändert"
        Me.lblTextKorrigiertRVS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeKorrigiertRVS
        '
        Me.lblFarbeKorrigiertRVS.AutoSize = True
        Me.lblFarbeKorrigiertRVS.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblFarbeKorrigiertRVS.Location = New System.Drawing.Point(11, 21)
        Me.lblFarbeKorrigiertRVS.Name = "lblFarbeKorrigiertRVS"
        Me.lblFarbeKorrigiertRVS.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeKorrigiertRVS.TabIndex = 2
        Me.lblFarbeKorrigiertRVS.Text = "  "
        '
        'lblTextNeuRVS
        '
        Me.lblTextNeuRVS.AutoSize = True
        Me.lblTextNeuRVS.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblTextNeuRVS.Location = New System.Drawing.Point(30, 6)
        Me.lblTextNeuRVS.Name = "lblTextNeuRVS"
        Me.lblTextNeuRVS.Size = New System.Drawing.Size(101, 13)
        Me.lblTextNeuRVS.TabIndex = 1
        Me.lblTextNeuRVS.Text = "neu / überarbeitet"
        Me.lblTextNeuRVS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeNeuRVS
        '
        Me.lblFarbeNeuRVS.AutoSize = True
        Me.lblFarbeNeuRVS.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblFarbeNeuRVS.Location = New System.Drawing.Point(11, 6)
        Me.lblFarbeNeuRVS.Name = "lblFarbeNeuRVS"
        Me.lblFarbeNeuRVS.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeNeuRVS.TabIndex = 0
        Me.lblFarbeNeuRVS.Text = "  "
        '
        'UltraTabPageControl6
        '
        Me.UltraTabPageControl6.Controls.Add(Me.tvArbeitspapiere)
        Me.UltraTabPageControl6.Controls.Add(Me.panBottomArbeitRVS)
        Me.UltraTabPageControl6.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Size = New System.Drawing.Size(221, 620)
        '
        'tvArbeitspapiere
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BorderColor = System.Drawing.Color.Transparent
        Appearance2.BorderColor2 = System.Drawing.Color.Transparent
        Appearance2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvArbeitspapiere.Appearance = Appearance2
        Me.tvArbeitspapiere.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvArbeitspapiere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvArbeitspapiere.ExpansionIndicatorImageCollapsed = My.Resources.Resources.picIndicator13
        Me.tvArbeitspapiere.ExpansionIndicatorImageCollapsedHotTracked = My.Resources.Resources.picIndicatorGrey13
        Me.tvArbeitspapiere.ExpansionIndicatorImageExpanded = My.Resources.Resources.picIndicatorExpand13
        Me.tvArbeitspapiere.ExpansionIndicatorImageExpandedHotTracked = My.Resources.Resources.picIndicatorExpand13
        Me.tvArbeitspapiere.HideExpansionIndicators = Infragistics.Win.UltraWinTree.HideExpansionIndicators.Never
        Me.tvArbeitspapiere.ImageList = Me.ImageListTreeView1
        Me.tvArbeitspapiere.Location = New System.Drawing.Point(0, 0)
        Me.tvArbeitspapiere.Name = "tvArbeitspapiere"
        Me.tvArbeitspapiere.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        ScrollBarLook2.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvArbeitspapiere.ScrollBarLook = ScrollBarLook2
        Me.tvArbeitspapiere.ShowRootLines = False
        Me.tvArbeitspapiere.Size = New System.Drawing.Size(221, 566)
        Me.tvArbeitspapiere.TabIndex = 4
        Me.tvArbeitspapiere.UseAppStyling = False
        Me.tvArbeitspapiere.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panBottomArbeitRVS
        '
        Me.panBottomArbeitRVS.BackColor = System.Drawing.Color.Transparent
        Me.panBottomArbeitRVS.Controls.Add(Me.Label7)
        Me.panBottomArbeitRVS.Controls.Add(Me.Label8)
        Me.panBottomArbeitRVS.Controls.Add(Me.Label9)
        Me.panBottomArbeitRVS.Controls.Add(Me.Label10)
        Me.panBottomArbeitRVS.Controls.Add(Me.Label11)
        Me.panBottomArbeitRVS.Controls.Add(Me.Label12)
        Me.panBottomArbeitRVS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottomArbeitRVS.Location = New System.Drawing.Point(0, 566)
        Me.panBottomArbeitRVS.Name = "panBottomArbeitRVS"
        Me.panBottomArbeitRVS.Size = New System.Drawing.Size(221, 54)
        Me.panBottomArbeitRVS.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(30, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(133, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "zurückgezogen / ersetzt "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(11, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "  "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(30, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "abgeändert"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(11, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "  "
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(30, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(101, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "neu / überarbeitet"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(11, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "  "
        '
        'UltraTabPageControl9
        '
        Me.UltraTabPageControl9.Controls.Add(Me.tvRVSEN)
        Me.UltraTabPageControl9.Controls.Add(Me.panInhaltBackRVSEN)
        Me.UltraTabPageControl9.Location = New System.Drawing.Point(1, 29)
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Size = New System.Drawing.Size(221, 620)
        '
        'tvRVSEN
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BorderColor = System.Drawing.Color.Transparent
        Appearance3.BorderColor2 = System.Drawing.Color.Transparent
        Appearance3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvRVSEN.Appearance = Appearance3
        Me.tvRVSEN.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvRVSEN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRVSEN.ExpansionIndicatorImageCollapsed = My.Resources.Resources.picIndicator13
        Me.tvRVSEN.ExpansionIndicatorImageCollapsedHotTracked = My.Resources.Resources.picIndicatorGrey13
        Me.tvRVSEN.ExpansionIndicatorImageExpanded = My.Resources.Resources.picIndicatorExpand13
        Me.tvRVSEN.ExpansionIndicatorImageExpandedHotTracked = My.Resources.Resources.picIndicatorExpand13
        Me.tvRVSEN.HideExpansionIndicators = Infragistics.Win.UltraWinTree.HideExpansionIndicators.Never
        Me.tvRVSEN.ImageList = Me.ImageListTreeView1
        Me.tvRVSEN.Location = New System.Drawing.Point(0, 0)
        Me.tvRVSEN.Name = "tvRVSEN"
        Me.tvRVSEN.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        ScrollBarLook3.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvRVSEN.ScrollBarLook = ScrollBarLook3
        Me.tvRVSEN.ShowRootLines = False
        Me.tvRVSEN.Size = New System.Drawing.Size(221, 530)
        Me.tvRVSEN.TabIndex = 2
        Me.tvRVSEN.UseAppStyling = False
        Me.tvRVSEN.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvRVSEN.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panInhaltBackRVSEN
        '
        Me.panInhaltBackRVSEN.BackColor = System.Drawing.Color.Transparent
        Me.panInhaltBackRVSEN.Controls.Add(Me.butRVSENOeffnen)
        Me.panInhaltBackRVSEN.Controls.Add(Me.butRVSENSchlieszen)
        Me.panInhaltBackRVSEN.Controls.Add(Me.panBottomInhaltRVSEN)
        Me.panInhaltBackRVSEN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panInhaltBackRVSEN.Location = New System.Drawing.Point(0, 530)
        Me.panInhaltBackRVSEN.Name = "panInhaltBackRVSEN"
        Me.panInhaltBackRVSEN.Size = New System.Drawing.Size(221, 90)
        Me.panInhaltBackRVSEN.TabIndex = 3
        '
        'butRVSENOeffnen
        '
        Me.butRVSENOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butRVSENOeffnen.Location = New System.Drawing.Point(3, 6)
        Me.butRVSENOeffnen.Name = "butRVSENOeffnen"
        Me.butRVSENOeffnen.ShowFocusRect = False
        Me.butRVSENOeffnen.Size = New System.Drawing.Size(72, 24)
        Me.butRVSENOeffnen.TabIndex = 74
        Me.butRVSENOeffnen.TabStop = False
        Me.butRVSENOeffnen.Text = "Erweitern"
        '
        'butRVSENSchlieszen
        '
        Me.butRVSENSchlieszen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRVSENSchlieszen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butRVSENSchlieszen.Location = New System.Drawing.Point(145, 6)
        Me.butRVSENSchlieszen.Name = "butRVSENSchlieszen"
        Me.butRVSENSchlieszen.ShowFocusRect = False
        Me.butRVSENSchlieszen.Size = New System.Drawing.Size(72, 24)
        Me.butRVSENSchlieszen.TabIndex = 75
        Me.butRVSENSchlieszen.TabStop = False
        Me.butRVSENSchlieszen.Text = "Reduzieren"
        '
        'panBottomInhaltRVSEN
        '
        Me.panBottomInhaltRVSEN.Controls.Add(Me.lblTextZurueckRVSEN)
        Me.panBottomInhaltRVSEN.Controls.Add(Me.lblFarbeZurueckRVSEN)
        Me.panBottomInhaltRVSEN.Controls.Add(Me.lblTextKorrigiertRVSEN)
        Me.panBottomInhaltRVSEN.Controls.Add(Me.lblFarbeKorrigiertRVSEN)
        Me.panBottomInhaltRVSEN.Controls.Add(Me.lblTextNeuRVSEN)
        Me.panBottomInhaltRVSEN.Controls.Add(Me.lblFarbeNeuRVSEN)
        Me.panBottomInhaltRVSEN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottomInhaltRVSEN.Location = New System.Drawing.Point(0, 36)
        Me.panBottomInhaltRVSEN.Name = "panBottomInhaltRVSEN"
        Me.panBottomInhaltRVSEN.Size = New System.Drawing.Size(221, 54)
        Me.panBottomInhaltRVSEN.TabIndex = 2
        '
        'lblTextZurueckRVSEN
        '
        Me.lblTextZurueckRVSEN.AutoSize = True
        Me.lblTextZurueckRVSEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblTextZurueckRVSEN.Location = New System.Drawing.Point(30, 36)
        Me.lblTextZurueckRVSEN.Name = "lblTextZurueckRVSEN"
        Me.lblTextZurueckRVSEN.Size = New System.Drawing.Size(133, 13)
        Me.lblTextZurueckRVSEN.TabIndex = 5
        Me.lblTextZurueckRVSEN.Text = "zurückgezogen / ersetzt "
        Me.lblTextZurueckRVSEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeZurueckRVSEN
        '
        Me.lblFarbeZurueckRVSEN.AutoSize = True
        Me.lblFarbeZurueckRVSEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblFarbeZurueckRVSEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFarbeZurueckRVSEN.Location = New System.Drawing.Point(11, 36)
        Me.lblFarbeZurueckRVSEN.Name = "lblFarbeZurueckRVSEN"
        Me.lblFarbeZurueckRVSEN.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeZurueckRVSEN.TabIndex = 4
        Me.lblFarbeZurueckRVSEN.Text = "  "
        '
        'lblTextKorrigiertRVSEN
        '
        Me.lblTextKorrigiertRVSEN.AutoSize = True
        Me.lblTextKorrigiertRVSEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblTextKorrigiertRVSEN.Location = New System.Drawing.Point(30, 21)
        Me.lblTextKorrigiertRVSEN.Name = "lblTextKorrigiertRVSEN"
        Me.lblTextKorrigiertRVSEN.Size = New System.Drawing.Size(67, 13)
        Me.lblTextKorrigiertRVSEN.TabIndex = 3
        Me.lblTextKorrigiertRVSEN.Text = "abgeändert"
        Me.lblTextKorrigiertRVSEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeKorrigiertRVSEN
        '
        Me.lblFarbeKorrigiertRVSEN.AutoSize = True
        Me.lblFarbeKorrigiertRVSEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblFarbeKorrigiertRVSEN.Location = New System.Drawing.Point(11, 21)
        Me.lblFarbeKorrigiertRVSEN.Name = "lblFarbeKorrigiertRVSEN"
        Me.lblFarbeKorrigiertRVSEN.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeKorrigiertRVSEN.TabIndex = 2
        Me.lblFarbeKorrigiertRVSEN.Text = "  "
        '
        'lblTextNeuRVSEN
        '
        Me.lblTextNeuRVSEN.AutoSize = True
        Me.lblTextNeuRVSEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblTextNeuRVSEN.Location = New System.Drawing.Point(30, 6)
        Me.lblTextNeuRVSEN.Name = "lblTextNeuRVSEN"
        Me.lblTextNeuRVSEN.Size = New System.Drawing.Size(101, 13)
        Me.lblTextNeuRVSEN.TabIndex = 1
        Me.lblTextNeuRVSEN.Text = "neu / überarbeitet"
        Me.lblTextNeuRVSEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeNeuRVSEN
        '
        Me.lblFarbeNeuRVSEN.AutoSize = True
        Me.lblFarbeNeuRVSEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblFarbeNeuRVSEN.Location = New System.Drawing.Point(11, 6)
        Me.lblFarbeNeuRVSEN.Name = "lblFarbeNeuRVSEN"
        Me.lblFarbeNeuRVSEN.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeNeuRVSEN.TabIndex = 0
        Me.lblFarbeNeuRVSEN.Text = "  "
        '
        'UltraTabPageControl10
        '
        Me.UltraTabPageControl10.Controls.Add(Me.tvArbeitspapiereEN)
        Me.UltraTabPageControl10.Controls.Add(Me.Panel4)
        Me.UltraTabPageControl10.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(221, 620)
        '
        'tvArbeitspapiereEN
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BorderColor = System.Drawing.Color.Transparent
        Appearance4.BorderColor2 = System.Drawing.Color.Transparent
        Appearance4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvArbeitspapiereEN.Appearance = Appearance4
        Me.tvArbeitspapiereEN.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvArbeitspapiereEN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvArbeitspapiereEN.ExpansionIndicatorImageCollapsed = My.Resources.Resources.picIndicator13
        Me.tvArbeitspapiereEN.ExpansionIndicatorImageCollapsedHotTracked = My.Resources.Resources.picIndicatorGrey13
        Me.tvArbeitspapiereEN.ExpansionIndicatorImageExpanded = My.Resources.Resources.picIndicatorExpand13
        Me.tvArbeitspapiereEN.ExpansionIndicatorImageExpandedHotTracked = My.Resources.Resources.picIndicatorExpand13
        Me.tvArbeitspapiereEN.HideExpansionIndicators = Infragistics.Win.UltraWinTree.HideExpansionIndicators.Never
        Me.tvArbeitspapiereEN.ImageList = Me.ImageListTreeView1
        Me.tvArbeitspapiereEN.Location = New System.Drawing.Point(0, 0)
        Me.tvArbeitspapiereEN.Name = "tvArbeitspapiereEN"
        Me.tvArbeitspapiereEN.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        ScrollBarLook4.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvArbeitspapiereEN.ScrollBarLook = ScrollBarLook4
        Me.tvArbeitspapiereEN.ShowRootLines = False
        Me.tvArbeitspapiereEN.Size = New System.Drawing.Size(221, 566)
        Me.tvArbeitspapiereEN.TabIndex = 4
        Me.tvArbeitspapiereEN.UseAppStyling = False
        Me.tvArbeitspapiereEN.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 566)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(221, 54)
        Me.Panel4.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(30, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(133, 13)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "zurückgezogen / ersetzt "
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(11, 36)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(13, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "  "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(30, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(67, 13)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "abgeändert"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(11, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(13, 13)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "  "
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(30, 6)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(101, 13)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "neu / überarbeitet"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(11, 6)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(13, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "  "
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.butUpdate)
        Me.UltraTabPageControl3.Controls.Add(Me.lblUpdatedatum)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 29)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(363, 38)
        '
        'butUpdate
        '
        Me.butUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.Image = My.Resources.Resources.picRotateGreenLeft24
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butUpdate.Appearance = Appearance5
        Me.butUpdate.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butUpdate.ImageSize = New System.Drawing.Size(24, 24)
        Me.butUpdate.Location = New System.Drawing.Point(329, 3)
        Me.butUpdate.Name = "butUpdate"
        Me.butUpdate.ShowFocusRect = False
        Me.butUpdate.Size = New System.Drawing.Size(32, 32)
        Me.butUpdate.TabIndex = 351
        Me.butUpdate.TabStop = False
        '
        'lblUpdatedatum
        '
        Me.lblUpdatedatum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUpdatedatum.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdatedatum.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdatedatum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.lblUpdatedatum.Location = New System.Drawing.Point(8, 12)
        Me.lblUpdatedatum.Name = "lblUpdatedatum"
        Me.lblUpdatedatum.Size = New System.Drawing.Size(317, 16)
        Me.lblUpdatedatum.TabIndex = 349
        Me.lblUpdatedatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.cmbIDProduktgruppe)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(363, 38)
        '
        'cmbIDProduktgruppe
        '
        Me.cmbIDProduktgruppe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbIDProduktgruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIDProduktgruppe.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIDProduktgruppe.Location = New System.Drawing.Point(8, 7)
        Me.cmbIDProduktgruppe.Name = "cmbIDProduktgruppe"
        Me.cmbIDProduktgruppe.Size = New System.Drawing.Size(350, 22)
        Me.cmbIDProduktgruppe.TabIndex = 1
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.dtpStichtag)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(363, 38)
        '
        'dtpStichtag
        '
        Me.dtpStichtag.AllowNull = False
        Me.dtpStichtag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.dtpStichtag.Appearance = Appearance6
        DateButton1.Caption = "Heute"
        Me.dtpStichtag.DateButtons.Add(DateButton1)
        Me.dtpStichtag.Format = "dddd dd.MM.yyyy"
        Me.dtpStichtag.Location = New System.Drawing.Point(8, 8)
        Me.dtpStichtag.MonthScrollButtonsVisible = Infragistics.Win.DefaultableBoolean.[True]
        Me.dtpStichtag.Name = "dtpStichtag"
        Me.dtpStichtag.NonAutoSizeHeight = 21
        Me.dtpStichtag.NullDateLabel = "keine Auswahl"
        Me.dtpStichtag.Size = New System.Drawing.Size(353, 21)
        Me.dtpStichtag.TabIndex = 1
        Me.dtpStichtag.Value = New Date(2015, 1, 4, 0, 0, 0, 0)
        Me.dtpStichtag.YearScrollButtonsVisible = Infragistics.Win.DefaultableBoolean.[True]
        '
        'tabMenuSuche
        '
        Me.tabMenuSuche.Controls.Add(Me.tvVolltext)
        Me.tabMenuSuche.Controls.Add(Me.panVolltextTop)
        Me.tabMenuSuche.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabMenuSuche.Name = "tabMenuSuche"
        Me.tabMenuSuche.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMenuSuche.Size = New System.Drawing.Size(223, 650)
        '
        'tvVolltext
        '
        Appearance7.BackColor = System.Drawing.Color.White
        Appearance7.BackColor2 = System.Drawing.Color.White
        Appearance7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvVolltext.Appearance = Appearance7
        Me.tvVolltext.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvVolltext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvVolltext.ImageList = Me.ImageListTreeView1
        Me.tvVolltext.Location = New System.Drawing.Point(3, 19)
        Me.tvVolltext.Name = "tvVolltext"
        ScrollBarLook5.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvVolltext.ScrollBarLook = ScrollBarLook5
        Me.tvVolltext.ShowRootLines = False
        Me.tvVolltext.Size = New System.Drawing.Size(217, 628)
        Me.tvVolltext.TabIndex = 5
        Me.tvVolltext.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panVolltextTop
        '
        Me.panVolltextTop.BackColor = System.Drawing.Color.White
        Me.panVolltextTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panVolltextTop.Location = New System.Drawing.Point(3, 3)
        Me.panVolltextTop.Name = "panVolltextTop"
        Me.panVolltextTop.Size = New System.Drawing.Size(217, 16)
        Me.panVolltextTop.TabIndex = 4
        '
        'UltraTabPageControl7
        '
        Me.UltraTabPageControl7.Controls.Add(Me.tvFavoriten)
        Me.UltraTabPageControl7.Controls.Add(Me.Panel1)
        Me.UltraTabPageControl7.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Size = New System.Drawing.Size(223, 650)
        '
        'tvFavoriten
        '
        Appearance8.BackColor = System.Drawing.Color.White
        Appearance8.BackColor2 = System.Drawing.Color.White
        Appearance8.BorderColor = System.Drawing.Color.Transparent
        Appearance8.BorderColor2 = System.Drawing.Color.Transparent
        Appearance8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvFavoriten.Appearance = Appearance8
        Me.tvFavoriten.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvFavoriten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFavoriten.ImageList = Me.ImageListTreeView1
        Me.tvFavoriten.Location = New System.Drawing.Point(0, 0)
        Me.tvFavoriten.Margin = New System.Windows.Forms.Padding(10)
        Me.tvFavoriten.Name = "tvFavoriten"
        ScrollBarLook6.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvFavoriten.ScrollBarLook = ScrollBarLook6
        Me.tvFavoriten.ShowRootLines = False
        Me.tvFavoriten.Size = New System.Drawing.Size(223, 616)
        Me.tvFavoriten.TabIndex = 7
        Me.tvFavoriten.UseAppStyling = False
        Me.tvFavoriten.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvFavoriten.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Panel1.Controls.Add(Me.butFavoritenOeffnen)
        Me.Panel1.Controls.Add(Me.butFavoritenSchlieszen)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 616)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(223, 34)
        Me.Panel1.TabIndex = 5
        '
        'butFavoritenOeffnen
        '
        Me.butFavoritenOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butFavoritenOeffnen.Location = New System.Drawing.Point(3, 6)
        Me.butFavoritenOeffnen.Name = "butFavoritenOeffnen"
        Me.butFavoritenOeffnen.ShowFocusRect = False
        Me.butFavoritenOeffnen.Size = New System.Drawing.Size(72, 24)
        Me.butFavoritenOeffnen.TabIndex = 74
        Me.butFavoritenOeffnen.TabStop = False
        Me.butFavoritenOeffnen.Text = "Erweitern"
        '
        'butFavoritenSchlieszen
        '
        Me.butFavoritenSchlieszen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butFavoritenSchlieszen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butFavoritenSchlieszen.Location = New System.Drawing.Point(132, 6)
        Me.butFavoritenSchlieszen.Name = "butFavoritenSchlieszen"
        Me.butFavoritenSchlieszen.ShowFocusRect = False
        Me.butFavoritenSchlieszen.Size = New System.Drawing.Size(86, 24)
        Me.butFavoritenSchlieszen.TabIndex = 75
        Me.butFavoritenSchlieszen.TabStop = False
        Me.butFavoritenSchlieszen.Text = "Reduzieren"
        '
        'tabMenuVerlauf
        '
        Me.tabMenuVerlauf.Controls.Add(Me.tvVerlauf)
        Me.tabMenuVerlauf.Controls.Add(Me.panVerlaufBot)
        Me.tabMenuVerlauf.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabMenuVerlauf.Name = "tabMenuVerlauf"
        Me.tabMenuVerlauf.Size = New System.Drawing.Size(223, 650)
        '
        'tvVerlauf
        '
        Appearance9.BackColor = System.Drawing.Color.White
        Appearance9.BackColor2 = System.Drawing.Color.White
        Appearance9.BorderColor = System.Drawing.Color.Transparent
        Appearance9.BorderColor2 = System.Drawing.Color.Transparent
        Appearance9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvVerlauf.Appearance = Appearance9
        Me.tvVerlauf.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvVerlauf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvVerlauf.ImageList = Me.ImageListTreeView1
        Me.tvVerlauf.Location = New System.Drawing.Point(0, 0)
        Me.tvVerlauf.Margin = New System.Windows.Forms.Padding(10)
        Me.tvVerlauf.Name = "tvVerlauf"
        ScrollBarLook7.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvVerlauf.ScrollBarLook = ScrollBarLook7
        Me.tvVerlauf.ShowRootLines = False
        Me.tvVerlauf.Size = New System.Drawing.Size(223, 616)
        Me.tvVerlauf.TabIndex = 5
        Me.tvVerlauf.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvVerlauf.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panVerlaufBot
        '
        Me.panVerlaufBot.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panVerlaufBot.Controls.Add(Me.butVerlaufOeffnen)
        Me.panVerlaufBot.Controls.Add(Me.butVerlaufSchlieszen)
        Me.panVerlaufBot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panVerlaufBot.Location = New System.Drawing.Point(0, 616)
        Me.panVerlaufBot.Name = "panVerlaufBot"
        Me.panVerlaufBot.Size = New System.Drawing.Size(223, 34)
        Me.panVerlaufBot.TabIndex = 4
        '
        'butVerlaufOeffnen
        '
        Me.butVerlaufOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butVerlaufOeffnen.Location = New System.Drawing.Point(3, 6)
        Me.butVerlaufOeffnen.Name = "butVerlaufOeffnen"
        Me.butVerlaufOeffnen.ShowFocusRect = False
        Me.butVerlaufOeffnen.Size = New System.Drawing.Size(72, 24)
        Me.butVerlaufOeffnen.TabIndex = 74
        Me.butVerlaufOeffnen.TabStop = False
        Me.butVerlaufOeffnen.Text = "Erweitern"
        '
        'butVerlaufSchlieszen
        '
        Me.butVerlaufSchlieszen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butVerlaufSchlieszen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butVerlaufSchlieszen.Location = New System.Drawing.Point(132, 6)
        Me.butVerlaufSchlieszen.Name = "butVerlaufSchlieszen"
        Me.butVerlaufSchlieszen.ShowFocusRect = False
        Me.butVerlaufSchlieszen.Size = New System.Drawing.Size(86, 24)
        Me.butVerlaufSchlieszen.TabIndex = 75
        Me.butVerlaufSchlieszen.TabStop = False
        Me.butVerlaufSchlieszen.Text = "Reduzieren"
        '
        'tabMenuRVS
        '
        Me.tabMenuRVS.Controls.Add(Me.tabRVSGesamt)
        Me.tabMenuRVS.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabMenuRVS.Name = "tabMenuRVS"
        Me.tabMenuRVS.Size = New System.Drawing.Size(223, 650)
        '
        'tabRVSGesamt
        '
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance10.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance10.BorderColor = System.Drawing.Color.Transparent
        Appearance10.FontData.Name = "Segoe UI"
        Appearance10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tabRVSGesamt.Appearance = Appearance10
        Appearance11.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tabRVSGesamt.ClientAreaAppearance = Appearance11
        Me.tabRVSGesamt.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.tabRVSGesamt.Controls.Add(Me.UltraTabPageControl5)
        Me.tabRVSGesamt.Controls.Add(Me.UltraTabPageControl6)
        Me.tabRVSGesamt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabRVSGesamt.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRVSGesamt.Location = New System.Drawing.Point(0, 0)
        Me.tabRVSGesamt.Name = "tabRVSGesamt"
        Me.tabRVSGesamt.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.tabRVSGesamt.Size = New System.Drawing.Size(223, 650)
        Me.tabRVSGesamt.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabRVSGesamt.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabRVSGesamt.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabRVSGesamt.TabIndex = 0
        Me.tabRVSGesamt.TabPadding = New System.Drawing.Size(5, 5)
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance12.ForeColor = System.Drawing.Color.White
        UltraTab1.SelectedAppearance = Appearance12
        UltraTab1.TabPage = Me.UltraTabPageControl5
        UltraTab1.Text = "RVS"
        UltraTab2.Key = "RVSArbeitspapiere"
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance13.ForeColor = System.Drawing.Color.White
        UltraTab2.SelectedAppearance = Appearance13
        UltraTab2.TabPage = Me.UltraTabPageControl6
        UltraTab2.Text = "Arbeitspapiere"
        Me.tabRVSGesamt.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tabRVSGesamt.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.tabRVSGesamt.UseAppStyling = False
        Me.tabRVSGesamt.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(221, 620)
        '
        'UltraTabPageControl8
        '
        Me.UltraTabPageControl8.Controls.Add(Me.tabRVSENGesamt)
        Me.UltraTabPageControl8.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Size = New System.Drawing.Size(223, 650)
        '
        'tabRVSENGesamt
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance14.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance14.BorderColor = System.Drawing.Color.Transparent
        Appearance14.FontData.Name = "Segoe UI"
        Appearance14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tabRVSENGesamt.Appearance = Appearance14
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tabRVSENGesamt.ClientAreaAppearance = Appearance15
        Me.tabRVSENGesamt.Controls.Add(Me.UltraTabSharedControlsPage4)
        Me.tabRVSENGesamt.Controls.Add(Me.UltraTabPageControl9)
        Me.tabRVSENGesamt.Controls.Add(Me.UltraTabPageControl10)
        Me.tabRVSENGesamt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabRVSENGesamt.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRVSENGesamt.Location = New System.Drawing.Point(0, 0)
        Me.tabRVSENGesamt.Name = "tabRVSENGesamt"
        Me.tabRVSENGesamt.SharedControlsPage = Me.UltraTabSharedControlsPage4
        Me.tabRVSENGesamt.Size = New System.Drawing.Size(223, 650)
        Me.tabRVSENGesamt.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabRVSENGesamt.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabRVSENGesamt.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabRVSENGesamt.TabIndex = 1
        Me.tabRVSENGesamt.TabPadding = New System.Drawing.Size(5, 5)
        UltraTab3.Key = "RVSDetail"
        Appearance16.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance16.ForeColor = System.Drawing.Color.White
        UltraTab3.SelectedAppearance = Appearance16
        UltraTab3.TabPage = Me.UltraTabPageControl9
        UltraTab3.Text = "RVS"
        UltraTab4.Key = "RVSArbeitspapiere"
        Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance17.ForeColor = System.Drawing.Color.White
        UltraTab4.SelectedAppearance = Appearance17
        UltraTab4.TabPage = Me.UltraTabPageControl10
        UltraTab4.Text = "Arbeitspapiere"
        Me.tabRVSENGesamt.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab3, UltraTab4})
        Me.tabRVSENGesamt.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.tabRVSENGesamt.UseAppStyling = False
        Me.tabRVSENGesamt.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage4
        '
        Me.UltraTabSharedControlsPage4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4"
        Me.UltraTabSharedControlsPage4.Size = New System.Drawing.Size(221, 620)
        '
        'tabMenuRVE
        '
        Me.tabMenuRVE.Controls.Add(Me.tvRVE)
        Me.tabMenuRVE.Controls.Add(Me.panInhaltBackRVE)
        Me.tabMenuRVE.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabMenuRVE.Name = "tabMenuRVE"
        Me.tabMenuRVE.Size = New System.Drawing.Size(223, 650)
        '
        'tvRVE
        '
        Appearance18.BackColor = System.Drawing.Color.White
        Appearance18.BackColor2 = System.Drawing.Color.White
        Appearance18.BorderColor = System.Drawing.Color.Transparent
        Appearance18.BorderColor2 = System.Drawing.Color.Transparent
        Appearance18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvRVE.Appearance = Appearance18
        Me.tvRVE.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvRVE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRVE.ExpansionIndicatorImageCollapsed = My.Resources.Resources.picIndicator13
        Me.tvRVE.ExpansionIndicatorImageCollapsedHotTracked = My.Resources.Resources.picIndicatorGrey13
        Me.tvRVE.ExpansionIndicatorImageExpanded = My.Resources.Resources.picIndicatorExpand13
        Me.tvRVE.ExpansionIndicatorImageExpandedHotTracked = My.Resources.Resources.picIndicatorExpand13
        Me.tvRVE.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvRVE.HideExpansionIndicators = Infragistics.Win.UltraWinTree.HideExpansionIndicators.Never
        Me.tvRVE.ImageList = Me.ImageListTreeView1
        Me.tvRVE.Location = New System.Drawing.Point(0, 0)
        Me.tvRVE.Name = "tvRVE"
        Me.tvRVE.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        ScrollBarLook8.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvRVE.ScrollBarLook = ScrollBarLook8
        Me.tvRVE.ShowRootLines = False
        Me.tvRVE.Size = New System.Drawing.Size(223, 560)
        Me.tvRVE.TabIndex = 5
        Me.tvRVE.UseAppStyling = False
        Me.tvRVE.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panInhaltBackRVE
        '
        Me.panInhaltBackRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panInhaltBackRVE.Controls.Add(Me.butRVEOeffnen)
        Me.panInhaltBackRVE.Controls.Add(Me.butRVESchlieszen)
        Me.panInhaltBackRVE.Controls.Add(Me.panBottomInhaltRVE)
        Me.panInhaltBackRVE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panInhaltBackRVE.Location = New System.Drawing.Point(0, 560)
        Me.panInhaltBackRVE.Name = "panInhaltBackRVE"
        Me.panInhaltBackRVE.Size = New System.Drawing.Size(223, 90)
        Me.panInhaltBackRVE.TabIndex = 4
        '
        'butRVEOeffnen
        '
        Me.butRVEOeffnen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butRVEOeffnen.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.butRVEOeffnen.Location = New System.Drawing.Point(3, 6)
        Me.butRVEOeffnen.Name = "butRVEOeffnen"
        Me.butRVEOeffnen.ShowFocusRect = False
        Me.butRVEOeffnen.Size = New System.Drawing.Size(72, 24)
        Me.butRVEOeffnen.TabIndex = 74
        Me.butRVEOeffnen.TabStop = False
        Me.butRVEOeffnen.Text = "Erweitern"
        '
        'butRVESchlieszen
        '
        Me.butRVESchlieszen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRVESchlieszen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2003ToolbarButton
        Me.butRVESchlieszen.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.butRVESchlieszen.Location = New System.Drawing.Point(146, 6)
        Me.butRVESchlieszen.Name = "butRVESchlieszen"
        Me.butRVESchlieszen.ShowFocusRect = False
        Me.butRVESchlieszen.Size = New System.Drawing.Size(72, 24)
        Me.butRVESchlieszen.TabIndex = 75
        Me.butRVESchlieszen.TabStop = False
        Me.butRVESchlieszen.Text = "Reduzieren"
        '
        'panBottomInhaltRVE
        '
        Me.panBottomInhaltRVE.Controls.Add(Me.lblTextZurueckRVE)
        Me.panBottomInhaltRVE.Controls.Add(Me.lblFarbeZurueckRVE)
        Me.panBottomInhaltRVE.Controls.Add(Me.lblTextKorrigiertRVE)
        Me.panBottomInhaltRVE.Controls.Add(Me.lblFarbeKorrigiertRVE)
        Me.panBottomInhaltRVE.Controls.Add(Me.lblTextNeuRVE)
        Me.panBottomInhaltRVE.Controls.Add(Me.lblFarbeNeuRVE)
        Me.panBottomInhaltRVE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottomInhaltRVE.Location = New System.Drawing.Point(0, 35)
        Me.panBottomInhaltRVE.Name = "panBottomInhaltRVE"
        Me.panBottomInhaltRVE.Size = New System.Drawing.Size(223, 55)
        Me.panBottomInhaltRVE.TabIndex = 2
        '
        'lblTextZurueckRVE
        '
        Me.lblTextZurueckRVE.AutoSize = True
        Me.lblTextZurueckRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblTextZurueckRVE.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextZurueckRVE.Location = New System.Drawing.Point(30, 36)
        Me.lblTextZurueckRVE.Name = "lblTextZurueckRVE"
        Me.lblTextZurueckRVE.Size = New System.Drawing.Size(133, 13)
        Me.lblTextZurueckRVE.TabIndex = 5
        Me.lblTextZurueckRVE.Text = "zurückgezogen / ersetzt "
        Me.lblTextZurueckRVE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeZurueckRVE
        '
        Me.lblFarbeZurueckRVE.AutoSize = True
        Me.lblFarbeZurueckRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblFarbeZurueckRVE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFarbeZurueckRVE.Location = New System.Drawing.Point(11, 36)
        Me.lblFarbeZurueckRVE.Name = "lblFarbeZurueckRVE"
        Me.lblFarbeZurueckRVE.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeZurueckRVE.TabIndex = 4
        Me.lblFarbeZurueckRVE.Text = "  "
        '
        'lblTextKorrigiertRVE
        '
        Me.lblTextKorrigiertRVE.AutoSize = True
        Me.lblTextKorrigiertRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblTextKorrigiertRVE.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblTextKorrigiertRVE.Location = New System.Drawing.Point(30, 21)
        Me.lblTextKorrigiertRVE.Name = "lblTextKorrigiertRVE"
        Me.lblTextKorrigiertRVE.Size = New System.Drawing.Size(67, 13)
        Me.lblTextKorrigiertRVE.TabIndex = 3
        Me.lblTextKorrigiertRVE.Text = "abgeändert"
        Me.lblTextKorrigiertRVE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeKorrigiertRVE
        '
        Me.lblFarbeKorrigiertRVE.AutoSize = True
        Me.lblFarbeKorrigiertRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblFarbeKorrigiertRVE.Location = New System.Drawing.Point(11, 21)
        Me.lblFarbeKorrigiertRVE.Name = "lblFarbeKorrigiertRVE"
        Me.lblFarbeKorrigiertRVE.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeKorrigiertRVE.TabIndex = 2
        Me.lblFarbeKorrigiertRVE.Text = "  "
        '
        'lblTextNeuRVE
        '
        Me.lblTextNeuRVE.AutoSize = True
        Me.lblTextNeuRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblTextNeuRVE.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblTextNeuRVE.Location = New System.Drawing.Point(30, 6)
        Me.lblTextNeuRVE.Name = "lblTextNeuRVE"
        Me.lblTextNeuRVE.Size = New System.Drawing.Size(101, 13)
        Me.lblTextNeuRVE.TabIndex = 1
        Me.lblTextNeuRVE.Text = "neu / überarbeitet"
        Me.lblTextNeuRVE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFarbeNeuRVE
        '
        Me.lblFarbeNeuRVE.AutoSize = True
        Me.lblFarbeNeuRVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblFarbeNeuRVE.Location = New System.Drawing.Point(11, 6)
        Me.lblFarbeNeuRVE.Name = "lblFarbeNeuRVE"
        Me.lblFarbeNeuRVE.Size = New System.Drawing.Size(13, 13)
        Me.lblFarbeNeuRVE.TabIndex = 0
        Me.lblFarbeNeuRVE.Text = "  "
        '
        'tabWoerterbuch
        '
        Me.tabWoerterbuch.Controls.Add(Me.picFSVWB)
        Me.tabWoerterbuch.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabWoerterbuch.Name = "tabWoerterbuch"
        Me.tabWoerterbuch.Size = New System.Drawing.Size(223, 650)
        '
        'picFSVWB
        '
        Me.picFSVWB.BackColor = System.Drawing.Color.White
        Me.picFSVWB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFSVWB.Image = CType(resources.GetObject("picFSVWB.Image"), System.Drawing.Image)
        Me.picFSVWB.Location = New System.Drawing.Point(0, 0)
        Me.picFSVWB.Name = "picFSVWB"
        Me.picFSVWB.Padding = New System.Windows.Forms.Padding(20)
        Me.picFSVWB.Size = New System.Drawing.Size(223, 650)
        Me.picFSVWB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFSVWB.TabIndex = 0
        Me.picFSVWB.TabStop = False
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.tvEinzelInhalt)
        Me.UltraTabPageControl4.Controls.Add(Me.panEinzelInhaltBottom)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(141, 1)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(223, 650)
        '
        'tvEinzelInhalt
        '
        Appearance19.BackColor = System.Drawing.Color.White
        Appearance19.BackColor2 = System.Drawing.Color.White
        Appearance19.BorderColor = System.Drawing.Color.Transparent
        Appearance19.BorderColor2 = System.Drawing.Color.Transparent
        Appearance19.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvEinzelInhalt.Appearance = Appearance19
        Me.tvEinzelInhalt.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvEinzelInhalt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvEinzelInhalt.ExpansionIndicatorImageCollapsed = My.Resources.Resources.picIndicator13
        Me.tvEinzelInhalt.ExpansionIndicatorImageCollapsedHotTracked = My.Resources.Resources.picIndicatorGrey13
        Me.tvEinzelInhalt.ExpansionIndicatorImageExpanded = My.Resources.Resources.picIndicatorExpand13
        Me.tvEinzelInhalt.ExpansionIndicatorImageExpandedHotTracked = My.Resources.Resources.picIndicatorExpand13
        Me.tvEinzelInhalt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvEinzelInhalt.HideExpansionIndicators = Infragistics.Win.UltraWinTree.HideExpansionIndicators.Never
        Me.tvEinzelInhalt.ImageList = Me.ImageListTreeView1
        Me.tvEinzelInhalt.Location = New System.Drawing.Point(0, 0)
        Me.tvEinzelInhalt.Name = "tvEinzelInhalt"
        Me.tvEinzelInhalt.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        ScrollBarLook9.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvEinzelInhalt.ScrollBarLook = ScrollBarLook9
        Me.tvEinzelInhalt.ShowRootLines = False
        Me.tvEinzelInhalt.Size = New System.Drawing.Size(223, 592)
        Me.tvEinzelInhalt.TabIndex = 3
        Me.tvEinzelInhalt.UseAppStyling = False
        Me.tvEinzelInhalt.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvEinzelInhalt.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'panEinzelInhaltBottom
        '
        Me.panEinzelInhaltBottom.Controls.Add(Me.Label1)
        Me.panEinzelInhaltBottom.Controls.Add(Me.Label2)
        Me.panEinzelInhaltBottom.Controls.Add(Me.Label3)
        Me.panEinzelInhaltBottom.Controls.Add(Me.Label4)
        Me.panEinzelInhaltBottom.Controls.Add(Me.Label5)
        Me.panEinzelInhaltBottom.Controls.Add(Me.Label6)
        Me.panEinzelInhaltBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panEinzelInhaltBottom.Location = New System.Drawing.Point(0, 592)
        Me.panEinzelInhaltBottom.Name = "panEinzelInhaltBottom"
        Me.panEinzelInhaltBottom.Size = New System.Drawing.Size(223, 58)
        Me.panEinzelInhaltBottom.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(30, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "zurückgezogen / ersetzt "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(11, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "  "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(30, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "abgeändert"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(11, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "  "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(30, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "neu / überarbeitet"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(11, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "  "
        '
        'tabRENBEDORAktuellStrasse
        '
        Me.tabRENBEDORAktuellStrasse.Controls.Add(Me.tvAktuellStrasse)
        Me.tabRENBEDORAktuellStrasse.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabRENBEDORAktuellStrasse.Name = "tabRENBEDORAktuellStrasse"
        Me.tabRENBEDORAktuellStrasse.Size = New System.Drawing.Size(223, 650)
        '
        'tvAktuellStrasse
        '
        Appearance20.BackColor = System.Drawing.Color.White
        Appearance20.BackColor2 = System.Drawing.Color.White
        Appearance20.BorderColor = System.Drawing.Color.Transparent
        Appearance20.BorderColor2 = System.Drawing.Color.Transparent
        Appearance20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvAktuellStrasse.Appearance = Appearance20
        Me.tvAktuellStrasse.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvAktuellStrasse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAktuellStrasse.ImageList = Me.ImageListTreeView1
        Me.tvAktuellStrasse.Location = New System.Drawing.Point(0, 0)
        Me.tvAktuellStrasse.Name = "tvAktuellStrasse"
        ScrollBarLook10.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvAktuellStrasse.ScrollBarLook = ScrollBarLook10
        Me.tvAktuellStrasse.ShowRootLines = False
        Me.tvAktuellStrasse.Size = New System.Drawing.Size(223, 650)
        Me.tvAktuellStrasse.TabIndex = 5
        Me.tvAktuellStrasse.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvAktuellStrasse.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'tabRENBEDORAktuellSchiene
        '
        Me.tabRENBEDORAktuellSchiene.Controls.Add(Me.tvAktuellSchiene)
        Me.tabRENBEDORAktuellSchiene.Location = New System.Drawing.Point(-10000, -10000)
        Me.tabRENBEDORAktuellSchiene.Name = "tabRENBEDORAktuellSchiene"
        Me.tabRENBEDORAktuellSchiene.Size = New System.Drawing.Size(223, 650)
        '
        'tvAktuellSchiene
        '
        Appearance21.BackColor = System.Drawing.Color.White
        Appearance21.BackColor2 = System.Drawing.Color.White
        Appearance21.BorderColor = System.Drawing.Color.Transparent
        Appearance21.BorderColor2 = System.Drawing.Color.Transparent
        Appearance21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tvAktuellSchiene.Appearance = Appearance21
        Me.tvAktuellSchiene.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvAktuellSchiene.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAktuellSchiene.ImageList = Me.ImageListTreeView1
        Me.tvAktuellSchiene.Location = New System.Drawing.Point(0, 0)
        Me.tvAktuellSchiene.Name = "tvAktuellSchiene"
        ScrollBarLook11.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Windows8
        Me.tvAktuellSchiene.ScrollBarLook = ScrollBarLook11
        Me.tvAktuellSchiene.ShowRootLines = False
        Me.tvAktuellSchiene.Size = New System.Drawing.Size(223, 650)
        Me.tvAktuellSchiene.TabIndex = 5
        Me.tvAktuellSchiene.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.tvAktuellSchiene.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Grid
        '
        'butSuchen
        '
        Me.butSuchen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance22.Image = My.Resources.Resources.picSearch2Gray16
        Appearance22.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance22.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butSuchen.Appearance = Appearance22
        Me.butSuchen.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.butSuchen.Location = New System.Drawing.Point(330, 5)
        Me.butSuchen.Name = "butSuchen"
        Me.butSuchen.ShowFocusRect = False
        Me.butSuchen.Size = New System.Drawing.Size(32, 22)
        Me.butSuchen.TabIndex = 1
        Me.butSuchen.TabStop = False
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.SystemColors.Menu
        '
        '_frmHaupt_Toolbars_Dock_Area_Left
        '
        Me._frmHaupt_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmHaupt_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmHaupt_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmHaupt_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmHaupt_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 1
        Me._frmHaupt_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 149)
        Me._frmHaupt_Toolbars_Dock_Area_Left.Name = "_frmHaupt_Toolbars_Dock_Area_Left"
        Me._frmHaupt_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(1, 754)
        Me._frmHaupt_Toolbars_Dock_Area_Left.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'MainUltraToolbarsManager
        '
        Me.MainUltraToolbarsManager.DesignerFlags = 1
        Me.MainUltraToolbarsManager.DockWithinContainer = Me
        Me.MainUltraToolbarsManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainUltraToolbarsManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MainUltraToolbarsManager.LockToolbars = True
        Me.MainUltraToolbarsManager.Office2007UICompatibility = False
        Me.MainUltraToolbarsManager.OptionSets.Add(OptionSet1)
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        RibbonTab1.Caption = "Start"
        RibbonGroup1.Caption = "News"
        ButtonTool1.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1})
        RibbonGroup2.Caption = "RVS"
        RibbonGroup2.MergeOrder = 100
        ButtonTool2.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        ButtonTool3.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        StateButtonTool1.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool5.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool6.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2, ButtonTool3, StateButtonTool1, ButtonTool4, ButtonTool5, ButtonTool6})
        RibbonTab1.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup1, RibbonGroup2})
        RibbonTab2.Caption = "Dokument"
        RibbonGroup3.Caption = "Konfiguration"
        ButtonTool7.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup3.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7})
        RibbonTab2.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup3})
        RibbonTab3.Caption = "Lizenz"
        RibbonGroup4.Caption = "Lizenz"
        ButtonTool8.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool8.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool9.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool9.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool10.InstanceProps.IsFirstInGroup = True
        ButtonTool10.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool11.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool11})
        RibbonGroup5.Caption = "Konfiguration"
        ButtonTool12.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup5.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool12})
        RibbonGroup6.Caption = "Tools"
        ButtonTool13.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool14.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool13, ButtonTool14})
        RibbonTab3.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup4, RibbonGroup5, RibbonGroup6})
        RibbonTab4.Caption = "Update"
        RibbonGroup7.Caption = "Daten"
        ButtonTool15.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool16.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool17.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup7.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool15, ButtonTool16, ButtonTool17})
        RibbonGroup8.Caption = "Software"
        ButtonTool18.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool18})
        RibbonTab4.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup7, RibbonGroup8})
        RibbonTab5.Caption = "RENBEDOR"
        RibbonGroup9.Caption = "RENBEDOR"
        ButtonTool19.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool23.InstanceProps.IsFirstInGroup = True
        ButtonTool23.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool24.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool25.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool29.InstanceProps.IsFirstInGroup = True
        ButtonTool29.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26, ButtonTool27, ButtonTool28, ButtonTool29})
        RibbonTab5.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup9})
        RibbonTab6.Caption = "Info"
        RibbonGroup10.Caption = "Info"
        ButtonTool33.InstanceProps.IsFirstInGroup = True
        RibbonGroup10.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool30, ButtonTool31, ButtonTool32, ButtonTool33, ButtonTool34})
        RibbonTab6.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup10})
        Me.MainUltraToolbarsManager.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {RibbonTab1, RibbonTab2, RibbonTab3, RibbonTab4, RibbonTab5, RibbonTab6})
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = False
        Appearance23.ImageBackground = CType(resources.GetObject("Appearance71.ImageBackground"), System.Drawing.Image)
        Appearance23.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Tiled
        Me.MainUltraToolbarsManager.Ribbon.RibbonAreaAppearance = Appearance23
        Me.MainUltraToolbarsManager.Ribbon.Visible = True
        Me.MainUltraToolbarsManager.ShowFullMenusDelay = 0
        Me.MainUltraToolbarsManager.ShowMenuShadows = Infragistics.Win.DefaultableBoolean.[True]
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2013
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2, PopupMenuTool3, PopupMenuTool4, PopupMenuTool5, PopupMenuTool6})
        UltraToolbar1.Text = "Menu Bar"
        UltraToolbar1.Visible = False
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool35, ButtonTool36, PopupMenuTool7})
        UltraToolbar2.Text = "Standard"
        UltraToolbar2.Visible = False
        Me.MainUltraToolbarsManager.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        PopupMenuTool8.SharedPropsInternal.Caption = "&Datei"
        PopupMenuTool8.SharedPropsInternal.MergeOrder = 10
        PopupMenuTool8.SharedPropsInternal.MergeType = Infragistics.Win.UltraWinToolbars.MenuMergeType.MergeItems
        ButtonTool38.InstanceProps.IsFirstInGroup = True
        ButtonTool39.InstanceProps.IsFirstInGroup = True
        PopupMenuTool8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool37, ButtonTool38, ButtonTool39})
        Appearance24.Image = My.Resources.Resources.picFolderActionOpen32
        ButtonTool40.SharedPropsInternal.AppearancesLarge.Appearance = Appearance24
        Appearance25.Image = My.Resources.Resources.picFolderActionOpen16
        ButtonTool40.SharedPropsInternal.AppearancesSmall.Appearance = Appearance25
        ButtonTool40.SharedPropsInternal.Caption = "Öffnen"
        ButtonTool40.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        ButtonTool41.SharedPropsInternal.Caption = "Beenden"
        ButtonTool41.SharedPropsInternal.MergeOrder = 20
        ButtonTool41.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        ButtonTool42.SharedPropsInternal.Caption = "Schließen"
        ButtonTool42.SharedPropsInternal.MergeOrder = 20
        PopupMenuTool9.SharedPropsInternal.Caption = "Anzeige"
        PopupMenuTool9.SharedPropsInternal.MergeOrder = 30
        ButtonTool43.InstanceProps.IsFirstInGroup = True
        PopupMenuTool9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool43, MdiWindowListTool1})
        MdiWindowListTool2.DisplayArrangeIconsCommand = Infragistics.Win.UltraWinToolbars.MdiWindowListCommandDisplayStyle.Hide
        MdiWindowListTool2.DisplayCascadeCommand = Infragistics.Win.UltraWinToolbars.MdiWindowListCommandDisplayStyle.Hide
        MdiWindowListTool2.DisplayCloseWindowsCommand = Infragistics.Win.UltraWinToolbars.MdiWindowListCommandDisplayStyle.Hide
        MdiWindowListTool2.DisplayMinimizeCommand = Infragistics.Win.UltraWinToolbars.MdiWindowListCommandDisplayStyle.Hide
        MdiWindowListTool2.DisplayTileHorizontalCommand = Infragistics.Win.UltraWinToolbars.MdiWindowListCommandDisplayStyle.Hide
        MdiWindowListTool2.DisplayTileVerticalCommand = Infragistics.Win.UltraWinToolbars.MdiWindowListCommandDisplayStyle.Hide
        MdiWindowListTool2.SharedPropsInternal.Caption = "MDIWindowListTool1"
        ListTool1.DisplayCheckmark = False
        ListTool1.MaxItemsToDisplay = 4
        ListTool1.MoreItemsText = "Weitere Einträge..."
        ListTool1.SharedPropsInternal.Caption = "MRUList"
        ListTool1.SharedPropsInternal.MergeOrder = 20
        PopupMenuTool10.SharedPropsInternal.Caption = "Ä&quivalenzlisten"
        PopupMenuTool10.SharedPropsInternal.MergeOrder = 101
        PopupMenuTool11.SharedPropsInternal.Caption = "F&SV"
        PopupMenuTool11.SharedPropsInternal.MergeOrder = 60
        ButtonTool48.InstanceProps.IsFirstInGroup = True
        ButtonTool54.InstanceProps.IsFirstInGroup = True
        PopupMenuTool11.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool44, ButtonTool45, ButtonTool46, ButtonTool47, ButtonTool48, ButtonTool49, ButtonTool50, ButtonTool51, ButtonTool52, ButtonTool53, ButtonTool54, ButtonTool55})
        PopupMenuTool12.SharedPropsInternal.Caption = "?"
        PopupMenuTool12.SharedPropsInternal.MergeOrder = 50
        ButtonTool59.InstanceProps.IsFirstInGroup = True
        ButtonTool62.InstanceProps.IsFirstInGroup = True
        PopupMenuTool12.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool56, ButtonTool57, ButtonTool58, ButtonTool59, ButtonTool60, ButtonTool61, ButtonTool62})
        Appearance26.Image = My.Resources.Resources.picInfo16
        ButtonTool63.SharedPropsInternal.AppearancesSmall.Appearance = Appearance26
        ButtonTool63.SharedPropsInternal.Caption = "Info"
        Appearance27.Image = My.Resources.Resources.picCrossReference_2_32
        ButtonTool64.SharedPropsInternal.AppearancesLarge.Appearance = Appearance27
        Appearance28.Image = My.Resources.Resources.picCrossReference_2_16
        ButtonTool64.SharedPropsInternal.AppearancesSmall.Appearance = Appearance28
        ButtonTool64.SharedPropsInternal.Caption = "Äquivalenzliste Neu -> Alt"
        Appearance29.Image = My.Resources.Resources.picWebPage16
        ButtonTool65.SharedPropsInternal.AppearancesSmall.Appearance = Appearance29
        ButtonTool65.SharedPropsInternal.Caption = "Homepage"
        Appearance30.Image = My.Resources.Resources.picShoppingCart32
        ButtonTool66.SharedPropsInternal.AppearancesLarge.Appearance = Appearance30
        Appearance31.Image = My.Resources.Resources.picShoppingCart16
        ButtonTool66.SharedPropsInternal.AppearancesSmall.Appearance = Appearance31
        ButtonTool66.SharedPropsInternal.Caption = "Shop"
        Appearance32.Image = My.Resources.Resources.picEmployees32
        ButtonTool67.SharedPropsInternal.AppearancesLarge.Appearance = Appearance32
        Appearance33.Image = My.Resources.Resources.picEmployees16
        ButtonTool67.SharedPropsInternal.AppearancesSmall.Appearance = Appearance33
        ButtonTool67.SharedPropsInternal.Caption = "Veranstaltungen"
        PopupMenuTool13.SharedPropsInternal.Caption = "Inhaltsverzeichnis"
        Appearance34.Image = My.Resources.Resources.picColumnLeftOpen32
        ButtonTool68.SharedPropsInternal.AppearancesLarge.Appearance = Appearance34
        Appearance35.Image = My.Resources.Resources.picColumnLeftOpen16
        ButtonTool68.SharedPropsInternal.AppearancesSmall.Appearance = Appearance35
        ButtonTool68.SharedPropsInternal.Caption = "Inhaltsverzeichnis anzeigen"
        ButtonTool69.SharedPropsInternal.Caption = "überlappend"
        ButtonTool70.SharedPropsInternal.Caption = "untereinander"
        ButtonTool71.SharedPropsInternal.Caption = "nebeneinander"
        Appearance36.Image = My.Resources.Resources.picCrossReference32
        ButtonTool72.SharedPropsInternal.AppearancesLarge.Appearance = Appearance36
        Appearance37.Image = My.Resources.Resources.picCrossReference16
        ButtonTool72.SharedPropsInternal.AppearancesSmall.Appearance = Appearance37
        ButtonTool72.SharedPropsInternal.Caption = "Äquivalenzliste Alt -> Neu"
        Appearance38.Image = My.Resources.Resources.picMagic32
        ButtonTool73.SharedPropsInternal.AppearancesLarge.Appearance = Appearance38
        Appearance39.Image = My.Resources.Resources.picMagic16
        ButtonTool73.SharedPropsInternal.AppearancesSmall.Appearance = Appearance39
        ButtonTool73.SharedPropsInternal.Caption = "Assistent"
        Appearance40.Image = My.Resources.Resources.picBook32
        ButtonTool74.SharedPropsInternal.AppearancesLarge.Appearance = Appearance40
        Appearance41.Image = resources.GetObject("Appearance89.Image")
        ButtonTool74.SharedPropsInternal.AppearancesSmall.Appearance = Appearance41
        ButtonTool74.SharedPropsInternal.Caption = "Publikationen"
        Appearance42.Image = resources.GetObject("Appearance90.Image")
        ButtonTool75.SharedPropsInternal.AppearancesLarge.Appearance = Appearance42
        Appearance43.Image = resources.GetObject("Appearance91.Image")
        ButtonTool75.SharedPropsInternal.AppearancesSmall.Appearance = Appearance43
        ButtonTool75.SharedPropsInternal.Caption = "Kontakt"
        Appearance44.Image = My.Resources.Resources.picOrganisation32
        ButtonTool76.SharedPropsInternal.AppearancesLarge.Appearance = Appearance44
        Appearance45.Image = My.Resources.Resources.picOrganisation16
        ButtonTool76.SharedPropsInternal.AppearancesSmall.Appearance = Appearance45
        ButtonTool76.SharedPropsInternal.Caption = "Organisation"
        ButtonTool77.SharedPropsInternal.Caption = "Suchen"
        Appearance46.Image = resources.GetObject("Appearance94.Image")
        ButtonTool78.SharedPropsInternal.AppearancesLarge.Appearance = Appearance46
        Appearance47.Image = resources.GetObject("Appearance95.Image")
        ButtonTool78.SharedPropsInternal.AppearancesSmall.Appearance = Appearance47
        ButtonTool78.SharedPropsInternal.Caption = "Authentische Interpretationen"
        Appearance48.Image = My.Resources.Resources.picEisenbahn32
        ButtonTool79.SharedPropsInternal.AppearancesLarge.Appearance = Appearance48
        Appearance49.Image = My.Resources.Resources.picEisenbahn16
        ButtonTool79.SharedPropsInternal.AppearancesSmall.Appearance = Appearance49
        ButtonTool79.SharedPropsInternal.Caption = "RVE (Eisenbahnwesen)"
        Appearance50.Image = My.Resources.Resources.picColumnLeftPrint32
        StateButtonTool2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance50
        Appearance51.Image = My.Resources.Resources.picColumnLeftPrint16
        StateButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance51
        StateButtonTool2.SharedPropsInternal.Caption = "Inhaltsverzeichnis drucken"
        Appearance52.Image = resources.GetObject("Appearance100.Image")
        ButtonTool80.SharedPropsInternal.AppearancesLarge.Appearance = Appearance52
        Appearance53.Image = resources.GetObject("Appearance101.Image")
        ButtonTool80.SharedPropsInternal.AppearancesSmall.Appearance = Appearance53
        ButtonTool80.SharedPropsInternal.Caption = "AGB's"
        Appearance54.Image = My.Resources.Resources.picTools32
        ButtonTool81.SharedPropsInternal.AppearancesLarge.Appearance = Appearance54
        Appearance55.Image = My.Resources.Resources.picTools16
        ButtonTool81.SharedPropsInternal.AppearancesSmall.Appearance = Appearance55
        ButtonTool81.SharedPropsInternal.Caption = "Servicebereich Abo"
        Appearance56.Image = My.Resources.Resources.picHelp16
        ButtonTool82.SharedPropsInternal.AppearancesSmall.Appearance = Appearance56
        ButtonTool82.SharedPropsInternal.Caption = "Hilfe"
        ButtonTool83.SharedPropsInternal.Caption = "Alle Fenster schließen"
        PopupMenuTool14.SharedPropsInternal.Caption = "Optionen"
        PopupMenuTool14.SharedPropsInternal.MergeOrder = 40
        ButtonTool87.InstanceProps.IsFirstInGroup = True
        ButtonTool88.InstanceProps.IsFirstInGroup = True
        ButtonTool90.InstanceProps.IsFirstInGroup = True
        ButtonTool91.InstanceProps.IsFirstInGroup = True
        PopupMenuTool14.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool84, ButtonTool85, ButtonTool86, ButtonTool87, ButtonTool88, ButtonTool89, ButtonTool90, ButtonTool91, ButtonTool92})
        Appearance57.Image = My.Resources.Resources.picInternetDownload32
        ButtonTool93.SharedPropsInternal.AppearancesLarge.Appearance = Appearance57
        ButtonTool93.SharedPropsInternal.Caption = "Online Update"
        Appearance58.Image = My.Resources.Resources.picSoftwareDownload32
        ButtonTool94.SharedPropsInternal.AppearancesLarge.Appearance = Appearance58
        ButtonTool94.SharedPropsInternal.Caption = "Datenträger Update"
        Appearance59.Image = My.Resources.Resources.picServerDownload32
        ButtonTool95.SharedPropsInternal.AppearancesLarge.Appearance = Appearance59
        Appearance60.Image = My.Resources.Resources.picServerDownload16
        ButtonTool95.SharedPropsInternal.AppearancesSmall.Appearance = Appearance60
        ButtonTool95.SharedPropsInternal.Caption = "Server Update"
        ButtonTool96.SharedPropsInternal.Caption = "Lizenz hinzufügen / reaktivieren"
        Appearance61.Image = My.Resources.Resources.picProtectBlue32
        ButtonTool97.SharedPropsInternal.AppearancesLarge.Appearance = Appearance61
        ButtonTool97.SharedPropsInternal.Caption = "Lizenzen verwalten"
        Appearance62.Image = My.Resources.Resources.picRoad32
        ButtonTool98.SharedPropsInternal.AppearancesLarge.Appearance = Appearance62
        Appearance63.Image = My.Resources.Resources.picRoad16
        ButtonTool98.SharedPropsInternal.AppearancesSmall.Appearance = Appearance63
        ButtonTool98.SharedPropsInternal.Caption = "RVS (Straßenwesen)"
        Appearance64.Image = My.Resources.Resources.picFirewallInternet32
        ButtonTool99.SharedPropsInternal.AppearancesLarge.Appearance = Appearance64
        ButtonTool99.SharedPropsInternal.Caption = "Proxy"
        Appearance65.Image = My.Resources.Resources.picNews32
        ButtonTool100.SharedPropsInternal.AppearancesLarge.Appearance = Appearance65
        Appearance66.Image = My.Resources.Resources.picNews16
        ButtonTool100.SharedPropsInternal.AppearancesSmall.Appearance = Appearance66
        ButtonTool100.SharedPropsInternal.Caption = "Newsletter"
        Appearance67.Image = My.Resources.Resources.picDocumentTextConfig32
        ButtonTool101.SharedPropsInternal.AppearancesLarge.Appearance = Appearance67
        Appearance68.Image = My.Resources.Resources.picDocumentTextConfig16
        ButtonTool101.SharedPropsInternal.AppearancesSmall.Appearance = Appearance68
        ButtonTool101.SharedPropsInternal.Caption = "Dokument Einstellungen"
        Appearance69.Image = My.Resources.Resources.picSoftwareDownload32
        ButtonTool102.SharedPropsInternal.AppearancesLarge.Appearance = Appearance69
        ButtonTool102.SharedPropsInternal.Caption = "Versions Update"
        Appearance70.Image = My.Resources.Resources.picBookOpen32
        ButtonTool103.SharedPropsInternal.AppearancesLarge.Appearance = Appearance70
        Appearance71.Image = My.Resources.Resources.picBookOpen16
        ButtonTool103.SharedPropsInternal.AppearancesSmall.Appearance = Appearance71
        ButtonTool103.SharedPropsInternal.Caption = "Wörterbuch Verkehrswesen"
        Appearance72.Image = My.Resources.Resources.picArchive32
        ButtonTool104.SharedPropsInternal.AppearancesLarge.Appearance = Appearance72
        Appearance73.Image = My.Resources.Resources.picArchive16
        ButtonTool104.SharedPropsInternal.AppearancesSmall.Appearance = Appearance73
        ButtonTool104.SharedPropsInternal.Caption = "Leistungsbeschreibungen"
        Appearance74.Image = My.Resources.Resources.picProtectOk32
        ButtonTool105.SharedPropsInternal.AppearancesLarge.Appearance = Appearance74
        ButtonTool105.SharedPropsInternal.Caption = "Lizenz hinzufügen"
        Appearance75.Image = My.Resources.Resources.picProtectErr32
        ButtonTool106.SharedPropsInternal.AppearancesLarge.Appearance = Appearance75
        Appearance76.Image = My.Resources.Resources.picProtectErr16
        ButtonTool106.SharedPropsInternal.AppearancesSmall.Appearance = Appearance76
        ButtonTool106.SharedPropsInternal.Caption = "Lizenz deaktivieren"
        Appearance77.Image = My.Resources.Resources.picProtectOk32
        ButtonTool107.SharedPropsInternal.AppearancesLarge.Appearance = Appearance77
        ButtonTool107.SharedPropsInternal.Caption = "ABO reaktivieren"
        Appearance78.Image = My.Resources.Resources.picFirewallHelp32
        ButtonTool108.SharedPropsInternal.AppearancesLarge.Appearance = Appearance78
        ButtonTool108.SharedPropsInternal.Caption = "Online-Verbindung testen"
        Appearance79.Image = My.Resources.Resources.picServerOk32
        ButtonTool109.SharedPropsInternal.AppearancesLarge.Appearance = Appearance79
        ButtonTool109.SharedPropsInternal.Caption = "Datenpfad testen"
        PopupMenuTool15.SharedPropsInternal.Caption = "RVS"
        PopupMenuTool15.SharedPropsInternal.MergeOrder = 20
        ButtonTool111.InstanceProps.IsFirstInGroup = True
        PopupMenuTool15.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool110, StateButtonTool3, ButtonTool111, ButtonTool112, ButtonTool113})
        Appearance80.Image = My.Resources.Resources.picRENBEDORLogo32
        ButtonTool114.SharedPropsInternal.AppearancesLarge.Appearance = Appearance80
        Appearance81.Image = My.Resources.Resources.picRENBEDORLogo32
        ButtonTool114.SharedPropsInternal.AppearancesSmall.Appearance = Appearance81
        ButtonTool114.SharedPropsInternal.Caption = "RENBEDOR"
        Me.MainUltraToolbarsManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool8, ButtonTool40, ButtonTool41, ButtonTool42, PopupMenuTool9, MdiWindowListTool2, ListTool1, PopupMenuTool10, PopupMenuTool11, PopupMenuTool12, ButtonTool63, ButtonTool64, ButtonTool65, ButtonTool66, ButtonTool67, PopupMenuTool13, ButtonTool68, ButtonTool69, ButtonTool70, ButtonTool71, ButtonTool72, ButtonTool73, ButtonTool74, ButtonTool75, ButtonTool76, ButtonTool77, ButtonTool78, ButtonTool79, StateButtonTool2, ButtonTool80, ButtonTool81, ButtonTool82, ButtonTool83, PopupMenuTool14, ButtonTool93, ButtonTool94, ButtonTool95, ButtonTool96, ButtonTool97, ButtonTool98, ButtonTool99, ButtonTool100, ButtonTool101, ButtonTool102, ButtonTool103, ButtonTool104, ButtonTool105, ButtonTool106, ButtonTool107, ButtonTool108, ButtonTool109, PopupMenuTool15, ButtonTool114})
        '
        '_frmHaupt_Toolbars_Dock_Area_Right
        '
        Me._frmHaupt_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmHaupt_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmHaupt_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmHaupt_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmHaupt_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 1
        Me._frmHaupt_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1372, 149)
        Me._frmHaupt_Toolbars_Dock_Area_Right.Name = "_frmHaupt_Toolbars_Dock_Area_Right"
        Me._frmHaupt_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(1, 754)
        Me._frmHaupt_Toolbars_Dock_Area_Right.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_frmHaupt_Toolbars_Dock_Area_Top
        '
        Me._frmHaupt_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmHaupt_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmHaupt_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmHaupt_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmHaupt_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmHaupt_Toolbars_Dock_Area_Top.Name = "_frmHaupt_Toolbars_Dock_Area_Top"
        Me._frmHaupt_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1373, 149)
        Me._frmHaupt_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        '_frmHaupt_Toolbars_Dock_Area_Bottom
        '
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 1
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 903)
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.Name = "_frmHaupt_Toolbars_Dock_Area_Bottom"
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1373, 1)
        Me._frmHaupt_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'panSearchBack
        '
        Me.panSearchBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.panSearchBack.Controls.Add(Me.cmbSuchen)
        Me.panSearchBack.Controls.Add(Me.butSuchen)
        Me.panSearchBack.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSearchBack.Location = New System.Drawing.Point(0, 68)
        Me.panSearchBack.Name = "panSearchBack"
        Me.panSearchBack.Size = New System.Drawing.Size(365, 34)
        Me.panSearchBack.TabIndex = 5
        '
        'cmbSuchen
        '
        Me.cmbSuchen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance82.BackColor = System.Drawing.Color.Transparent
        Appearance82.BackColor2 = System.Drawing.Color.Transparent
        Appearance82.BackColorDisabled = System.Drawing.Color.Transparent
        Appearance82.BackColorDisabled2 = System.Drawing.Color.Transparent
        Appearance82.BorderColor = System.Drawing.Color.Transparent
        Appearance82.BorderColor2 = System.Drawing.Color.Transparent
        Appearance82.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance82.Image = My.Resources.Resources.picDeleteGray16
        Appearance82.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance82.ImageVAlign = Infragistics.Win.VAlign.Middle
        EditorButton1.Appearance = Appearance82
        EditorButton1.Key = "SearchClear"
        EditorButton1.Width = 22
        Me.cmbSuchen.ButtonsRight.Add(EditorButton1)
        Me.cmbSuchen.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cmbSuchen.Location = New System.Drawing.Point(5, 5)
        Me.cmbSuchen.Name = "cmbSuchen"
        Me.cmbSuchen.NullText = "gesuchten Begriff eintragen"
        Appearance83.FontData.ItalicAsString = "True"
        Appearance83.ForeColor = System.Drawing.Color.Silver
        Me.cmbSuchen.NullTextAppearance = Appearance83
        Me.cmbSuchen.Size = New System.Drawing.Size(319, 24)
        Me.cmbSuchen.TabIndex = 78
        '
        'tabUpdateStichtag
        '
        Appearance84.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance84.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance84.BorderColor = System.Drawing.Color.Transparent
        Appearance84.FontData.Name = "Segoe UI"
        Appearance84.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.tabUpdateStichtag.Appearance = Appearance84
        Appearance85.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tabUpdateStichtag.ClientAreaAppearance = Appearance85
        Me.tabUpdateStichtag.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabUpdateStichtag.Controls.Add(Me.UltraTabPageControl1)
        Me.tabUpdateStichtag.Controls.Add(Me.UltraTabPageControl2)
        Me.tabUpdateStichtag.Controls.Add(Me.UltraTabPageControl3)
        Me.tabUpdateStichtag.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabUpdateStichtag.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabUpdateStichtag.Location = New System.Drawing.Point(0, 0)
        Me.tabUpdateStichtag.Name = "tabUpdateStichtag"
        Me.tabUpdateStichtag.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabUpdateStichtag.Size = New System.Drawing.Size(365, 68)
        Me.tabUpdateStichtag.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabUpdateStichtag.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabUpdateStichtag.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabUpdateStichtag.TabIndex = 46
        Me.tabUpdateStichtag.TabPadding = New System.Drawing.Size(5, 5)
        Appearance86.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance86.ForeColor = System.Drawing.Color.White
        UltraTab5.SelectedAppearance = Appearance86
        UltraTab5.TabPage = Me.UltraTabPageControl3
        UltraTab5.Text = "Update"
        Appearance87.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance87.ForeColor = System.Drawing.Color.White
        UltraTab6.SelectedAppearance = Appearance87
        UltraTab6.TabPage = Me.UltraTabPageControl2
        UltraTab6.Text = "Produkt"
        UltraTab6.Visible = False
        Appearance88.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        UltraTab7.ClientAreaAppearance = Appearance88
        Appearance89.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance89.ForeColor = System.Drawing.Color.White
        UltraTab7.SelectedAppearance = Appearance89
        UltraTab7.TabPage = Me.UltraTabPageControl1
        UltraTab7.Text = " Stichtag "
        Me.tabUpdateStichtag.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab5, UltraTab6, UltraTab7})
        Me.tabUpdateStichtag.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.tabUpdateStichtag.UseAppStyling = False
        Me.tabUpdateStichtag.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(363, 38)
        '
        'UltraTabbedMdiManager1
        '
        Appearance90.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance90.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance90.BorderColor = System.Drawing.Color.Transparent
        Appearance90.BorderColor2 = System.Drawing.Color.Transparent
        Appearance90.BorderColor3DBase = System.Drawing.Color.Transparent
        Appearance90.FontData.Name = "Segoe UI"
        Appearance90.ForeColor = System.Drawing.Color.FromArgb(CType(CType(91, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(95, Byte), Integer))
        Me.UltraTabbedMdiManager1.Appearance = Appearance90
        Me.UltraTabbedMdiManager1.BorderColor = System.Drawing.Color.Transparent
        Me.UltraTabbedMdiManager1.BorderStyle = Infragistics.Win.UltraWinTabbedMdi.MdiClientBorderStyle.None
        Me.UltraTabbedMdiManager1.MdiParent = Me
        Me.UltraTabbedMdiManager1.SettingsKey = "frmHaupt.UltraTabbedMdiManager1"
        Me.UltraTabbedMdiManager1.TabGroupSettings.CloseButtonLocation = Infragistics.Win.UltraWinTabs.TabCloseButtonLocation.Tab
        Me.UltraTabbedMdiManager1.TabGroupSettings.MaxTabWidth = 150
        Me.UltraTabbedMdiManager1.TabNavigationMode = Infragistics.Win.UltraWinTabbedMdi.MdiTabNavigationMode.VisibleOrder
        Appearance91.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance91.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance91.ForeColor = System.Drawing.Color.White
        Appearance91.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.UltraTabbedMdiManager1.TabSettings.ActiveTabAppearance = Appearance91
        Appearance92.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance92.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance92.ForeColor = System.Drawing.Color.White
        Appearance92.ForeColorDisabled = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.UltraTabbedMdiManager1.TabSettings.SelectedTabAppearance = Appearance92
        Me.UltraTabbedMdiManager1.UseAppStyling = False
        Me.UltraTabbedMdiManager1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.UltraTabbedMdiManager1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'timSuchen
        '
        Me.timSuchen.Interval = 250
        '
        'panBackLeft
        '
        Me.panBackLeft.Controls.Add(Me.tabMenu)
        Me.panBackLeft.Controls.Add(Me.panSearchBack)
        Me.panBackLeft.Controls.Add(Me.tabUpdateStichtag)
        Me.panBackLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panBackLeft.Location = New System.Drawing.Point(1, 149)
        Me.panBackLeft.Name = "panBackLeft"
        Me.panBackLeft.Size = New System.Drawing.Size(365, 754)
        Me.panBackLeft.TabIndex = 59
        '
        'tabMenu
        '
        Appearance93.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Appearance93.BorderColor = System.Drawing.Color.Transparent
        Appearance93.ImageBackgroundOrigin = Infragistics.Win.ImageBackgroundOrigin.Form
        Appearance93.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance93.ImageVAlign = Infragistics.Win.VAlign.Top
        Appearance93.TextHAlignAsString = "Center"
        Appearance93.TextTrimming = Infragistics.Win.TextTrimming.Word
        Appearance93.TextVAlignAsString = "Middle"
        Me.tabMenu.Appearance = Appearance93
        Appearance94.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tabMenu.ClientAreaAppearance = Appearance94
        Me.tabMenu.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.tabMenu.Controls.Add(Me.tabMenuSuche)
        Me.tabMenu.Controls.Add(Me.tabMenuVerlauf)
        Me.tabMenu.Controls.Add(Me.tabMenuRVS)
        Me.tabMenu.Controls.Add(Me.tabMenuRVE)
        Me.tabMenu.Controls.Add(Me.tabWoerterbuch)
        Me.tabMenu.Controls.Add(Me.UltraTabPageControl4)
        Me.tabMenu.Controls.Add(Me.tabRENBEDORAktuellStrasse)
        Me.tabMenu.Controls.Add(Me.tabRENBEDORAktuellSchiene)
        Me.tabMenu.Controls.Add(Me.UltraTabPageControl7)
        Me.tabMenu.Controls.Add(Me.UltraTabPageControl8)
        Me.tabMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMenu.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Appearance95.ForeColor = System.Drawing.Color.White
        Me.tabMenu.HotTrackAppearance = Appearance95
        Me.tabMenu.ImageSize = New System.Drawing.Size(32, 32)
        Me.tabMenu.Location = New System.Drawing.Point(0, 102)
        Me.tabMenu.MinTabWidth = 80
        Me.tabMenu.Name = "tabMenu"
        Appearance96.ForeColor = System.Drawing.Color.White
        Me.tabMenu.SelectedTabAppearance = Appearance96
        Me.tabMenu.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.tabMenu.Size = New System.Drawing.Size(365, 652)
        Me.tabMenu.SpaceAfterTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabMenu.SpaceBeforeTabs = New Infragistics.Win.DefaultableInteger(0)
        Me.tabMenu.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat
        Me.tabMenu.TabIndex = 5
        Me.tabMenu.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.LeftTop
        Me.tabMenu.TabPadding = New System.Drawing.Size(10, 10)
        Me.tabMenu.TabPageMargins.Bottom = 0
        Me.tabMenu.TabPageMargins.Left = 0
        Me.tabMenu.TabPageMargins.Right = 0
        Me.tabMenu.TabPageMargins.Top = 0
        Appearance97.Image = My.Resources.Resources.picSearch2Gray32
        UltraTab8.Appearance = Appearance97
        Appearance98.BackColor = System.Drawing.Color.White
        UltraTab8.ClientAreaAppearance = Appearance98
        Appearance99.ForeColor = System.Drawing.Color.White
        Appearance99.Image = My.Resources.Resources.picSearch2White32
        UltraTab8.HotTrackAppearance = Appearance99
        UltraTab8.Key = "Suche"
        Appearance100.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance100.Image = My.Resources.Resources.picSearch2White32
        UltraTab8.SelectedAppearance = Appearance100
        UltraTab8.TabPage = Me.tabMenuSuche
        UltraTab8.Text = "Suche"
        Appearance101.Image = My.Resources.Resources.picFavoriteGray32
        UltraTab9.Appearance = Appearance101
        Appearance102.BackColor = System.Drawing.Color.White
        UltraTab9.ClientAreaAppearance = Appearance102
        Appearance103.ForeColor = System.Drawing.Color.White
        Appearance103.Image = My.Resources.Resources.picFavoriteWhite32
        UltraTab9.HotTrackAppearance = Appearance103
        UltraTab9.Key = "Favoriten"
        Appearance104.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance104.Image = My.Resources.Resources.picFavoriteWhite32
        UltraTab9.SelectedAppearance = Appearance104
        UltraTab9.TabPage = Me.UltraTabPageControl7
        UltraTab9.Text = "Favoriten"
        Appearance105.Image = My.Resources.Resources.picCalendarGray32
        UltraTab10.Appearance = Appearance105
        Appearance106.BackColor = System.Drawing.Color.White
        UltraTab10.ClientAreaAppearance = Appearance106
        Appearance107.ForeColor = System.Drawing.Color.White
        Appearance107.Image = My.Resources.Resources.picCalendarWhite32
        UltraTab10.HotTrackAppearance = Appearance107
        UltraTab10.Key = "Verlauf"
        Appearance108.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance108.Image = My.Resources.Resources.picCalendarWhite32
        UltraTab10.SelectedAppearance = Appearance108
        UltraTab10.TabPage = Me.tabMenuVerlauf
        UltraTab10.Text = "Verlauf"
        Appearance109.Image = My.Resources.Resources.picLibraryRVSGray32
        UltraTab11.Appearance = Appearance109
        Appearance110.BackColor = System.Drawing.Color.White
        UltraTab11.ClientAreaAppearance = Appearance110
        Appearance111.ForeColor = System.Drawing.Color.White
        Appearance111.Image = My.Resources.Resources.picLibraryRVSWhite32
        UltraTab11.HotTrackAppearance = Appearance111
        UltraTab11.Key = "RVS"
        Appearance112.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance112.Image = My.Resources.Resources.picLibraryRVSWhite32
        UltraTab11.SelectedAppearance = Appearance112
        UltraTab11.TabPage = Me.tabMenuRVS
        UltraTab11.Text = "Straßenwesen"
        Appearance113.Image = My.Resources.Resources.picLibraryRVSGray32
        UltraTab12.Appearance = Appearance113
        Appearance114.BackColor = System.Drawing.Color.White
        UltraTab12.ClientAreaAppearance = Appearance114
        Appearance115.ForeColor = System.Drawing.Color.White
        Appearance115.Image = My.Resources.Resources.picLibraryRVSWhite32
        UltraTab12.HotTrackAppearance = Appearance115
        UltraTab12.Key = "RVSEN"
        Appearance116.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance116.Image = My.Resources.Resources.picLibraryRVSWhite32
        UltraTab12.SelectedAppearance = Appearance116
        UltraTab12.TabPage = Me.UltraTabPageControl8
        UltraTab12.Text = "Straßenwesen Englisch"
        Appearance117.Image = My.Resources.Resources.picLibraryRVEGray32
        UltraTab13.Appearance = Appearance117
        Appearance118.BackColor = System.Drawing.Color.White
        UltraTab13.ClientAreaAppearance = Appearance118
        Appearance119.Image = My.Resources.Resources.picLibraryRVEWhite32
        UltraTab13.HotTrackAppearance = Appearance119
        UltraTab13.Key = "RVE"
        Appearance120.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance120.Image = My.Resources.Resources.picLibraryRVEWhite32
        UltraTab13.SelectedAppearance = Appearance120
        UltraTab13.TabPage = Me.tabMenuRVE
        UltraTab13.Text = "Eisenbahnwesen"
        Appearance121.Image = My.Resources.Resources.picBookOpenGray32
        UltraTab14.Appearance = Appearance121
        Appearance122.ForeColor = System.Drawing.Color.White
        Appearance122.Image = My.Resources.Resources.picBookOpenWhite32
        UltraTab14.HotTrackAppearance = Appearance122
        UltraTab14.Key = "Wörterbuch"
        Appearance123.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance123.Image = My.Resources.Resources.picBookOpenWhite32
        UltraTab14.SelectedAppearance = Appearance123
        UltraTab14.TabPage = Me.tabWoerterbuch
        UltraTab14.Text = "Wörterbuch"
        Appearance124.Image = My.Resources.Resources.picBookGray32
        UltraTab15.Appearance = Appearance124
        Appearance125.ForeColor = System.Drawing.Color.White
        Appearance125.Image = My.Resources.Resources.picBookWhite32
        UltraTab15.HotTrackAppearance = Appearance125
        UltraTab15.Key = "Einzelbezug"
        Appearance126.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance126.ForeColor = System.Drawing.Color.White
        Appearance126.Image = My.Resources.Resources.picBookWhite32
        UltraTab15.SelectedAppearance = Appearance126
        UltraTab15.TabPage = Me.UltraTabPageControl4
        UltraTab15.Text = "E-Publikationen"
        Appearance127.Image = My.Resources.Resources.picDocumentGray32
        UltraTab16.Appearance = Appearance127
        Appearance128.Image = My.Resources.Resources.picDocumentWhite32
        UltraTab16.HotTrackAppearance = Appearance128
        UltraTab16.Key = "RENBEDORAktuellStrasse"
        Appearance129.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance129.Image = My.Resources.Resources.picDocumentWhite32
        UltraTab16.SelectedAppearance = Appearance129
        UltraTab16.TabPage = Me.tabRENBEDORAktuellStrasse
        UltraTab16.Text = "RENBEDOR-aktuell Straße"
        Appearance130.Image = My.Resources.Resources.picDocumentGray32
        UltraTab17.Appearance = Appearance130
        Appearance131.ForeColor = System.Drawing.Color.White
        Appearance131.Image = My.Resources.Resources.picDocumentWhite32
        UltraTab17.HotTrackAppearance = Appearance131
        UltraTab17.Key = "RENBEDORAktuellSchiene"
        Appearance132.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(24, Byte), Integer))
        Appearance132.Image = My.Resources.Resources.picDocumentWhite32
        UltraTab17.SelectedAppearance = Appearance132
        UltraTab17.TabPage = Me.tabRENBEDORAktuellSchiene
        UltraTab17.Text = "RENBEDOR-aktuell Schiene"
        Me.tabMenu.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab8, UltraTab9, UltraTab10, UltraTab11, UltraTab12, UltraTab13, UltraTab14, UltraTab15, UltraTab16, UltraTab17})
        Me.tabMenu.TextOrientation = Infragistics.Win.UltraWinTabs.TextOrientation.Horizontal
        Me.tabMenu.UseAppStyling = False
        Me.tabMenu.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.tabMenu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabSharedControlsPage3
        '
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(223, 650)
        '
        'splitLeft
        '
        Me.splitLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.splitLeft.Location = New System.Drawing.Point(366, 149)
        Me.splitLeft.MinSize = 126
        Me.splitLeft.Name = "splitLeft"
        Me.splitLeft.RestoreExtent = 365
        Me.splitLeft.Size = New System.Drawing.Size(10, 754)
        Me.splitLeft.TabIndex = 65
        Me.splitLeft.UseAppStyling = False
        Me.splitLeft.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.splitLeft.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'frmHaupt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1373, 904)
        Me.Controls.Add(Me.splitLeft)
        Me.Controls.Add(Me.panBackLeft)
        Me.Controls.Add(Me._frmHaupt_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmHaupt_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmHaupt_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._frmHaupt_Toolbars_Dock_Area_Top)
        Me.IsMdiContainer = True
        Me.Name = "frmHaupt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RENBEDOR Reader"
        Me.UltraTabPageControl5.ResumeLayout(False)
        CType(Me.tvRVS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panInhaltBackRVS.ResumeLayout(False)
        Me.panBottomInhaltRVS.ResumeLayout(False)
        Me.panBottomInhaltRVS.PerformLayout()
        Me.UltraTabPageControl6.ResumeLayout(False)
        CType(Me.tvArbeitspapiere, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottomArbeitRVS.ResumeLayout(False)
        Me.panBottomArbeitRVS.PerformLayout()
        Me.UltraTabPageControl9.ResumeLayout(False)
        CType(Me.tvRVSEN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panInhaltBackRVSEN.ResumeLayout(False)
        Me.panBottomInhaltRVSEN.ResumeLayout(False)
        Me.panBottomInhaltRVSEN.PerformLayout()
        Me.UltraTabPageControl10.ResumeLayout(False)
        CType(Me.tvArbeitspapiereEN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.dtpStichtag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMenuSuche.ResumeLayout(False)
        CType(Me.tvVolltext, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl7.ResumeLayout(False)
        CType(Me.tvFavoriten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.tabMenuVerlauf.ResumeLayout(False)
        CType(Me.tvVerlauf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panVerlaufBot.ResumeLayout(False)
        Me.tabMenuRVS.ResumeLayout(False)
        CType(Me.tabRVSGesamt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRVSGesamt.ResumeLayout(False)
        Me.UltraTabPageControl8.ResumeLayout(False)
        CType(Me.tabRVSENGesamt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRVSENGesamt.ResumeLayout(False)
        Me.tabMenuRVE.ResumeLayout(False)
        CType(Me.tvRVE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panInhaltBackRVE.ResumeLayout(False)
        Me.panBottomInhaltRVE.ResumeLayout(False)
        Me.panBottomInhaltRVE.PerformLayout()
        Me.tabWoerterbuch.ResumeLayout(False)
        CType(Me.picFSVWB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.tvEinzelInhalt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panEinzelInhaltBottom.ResumeLayout(False)
        Me.panEinzelInhaltBottom.PerformLayout()
        Me.tabRENBEDORAktuellStrasse.ResumeLayout(False)
        CType(Me.tvAktuellStrasse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRENBEDORAktuellSchiene.ResumeLayout(False)
        CType(Me.tvAktuellSchiene, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSearchBack.ResumeLayout(False)
        Me.panSearchBack.PerformLayout()
        CType(Me.cmbSuchen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabUpdateStichtag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUpdateStichtag.ResumeLayout(False)
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBackLeft.ResumeLayout(False)
        CType(Me.tabMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
