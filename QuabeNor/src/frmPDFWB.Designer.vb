Partial Class frmPDFWB
    Inherits System.Windows.Forms.Form

    Private WithEvents cmbBegriffeSuchen As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraControlContainerEditor1 As Infragistics.Win.UltraWinEditors.UltraControlContainerEditor
    Friend WithEvents butListeEdit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butListeRender As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butMovePrev As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butMoveNext As Infragistics.Win.Misc.UltraButton
    Friend WithEvents timSuchen As System.Windows.Forms.Timer
    Friend WithEvents panPDFViewBack As System.Windows.Forms.Panel
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents panBottom As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents tabPDFGesamt As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabSuchen As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabInhalt As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtSuchen As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents tvVolltext As Infragistics.Win.UltraWinTree.UltraTree

End Class
