Partial Class frmHaupt
	Inherits System.Windows.Forms.Form

	Private WithEvents tvArbeitspapiere As Infragistics.Win.UltraWinTree.UltraTree
	Private WithEvents cmbSuchen As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Private WithEvents tvVolltext As Infragistics.Win.UltraWinTree.UltraTree
    Private WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Public WithEvents tabMenuSuche As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Private WithEvents tabMenuVerlauf As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Private WithEvents tabMenuRVS As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Private WithEvents tabMenuRVE As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
	Private WithEvents tvFavoriten As Infragistics.Win.UltraWinTree.UltraTree
	Private WithEvents tvRVSEN As Infragistics.Win.UltraWinTree.UltraTree
	Private WithEvents tvArbeitspapiereEN As Infragistics.Win.UltraWinTree.UltraTree
	Private WithEvents repInh As C1.C1Report.C1Report
End Class
