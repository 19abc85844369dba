' Declares a Windows Forms form that holds six Infragistics tree controls and one tabbed MDI
' manager as WithEvents fields, so that methods of this partial class can handle their events
' through Handles clauses.
Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form
    Private WithEvents tvRVS As Infragistics.Win.UltraWinTree.UltraTree
    Private WithEvents UltraTabbedMdiManager1 As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
    Private WithEvents tvEinzelInhalt As Infragistics.Win.UltraWinTree.UltraTree
    Private WithEvents tvVerlauf As Infragistics.Win.UltraWinTree.UltraTree
    Private WithEvents tvAktuellStrasse As Infragistics.Win.UltraWinTree.UltraTree
    Private WithEvents tvAktuellSchiene As Infragistics.Win.UltraWinTree.UltraTree
    Private WithEvents tvRVE As Infragistics.Win.UltraWinTree.UltraTree
End Class
