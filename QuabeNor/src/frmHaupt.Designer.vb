<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHaupt
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageListTreeView1 As ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents tabUpdateStichtag As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents cmbIDProduktgruppe As System.Windows.Forms.ComboBox
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblUpdatedatum As System.Windows.Forms.Label
    Friend WithEvents panInhaltBackRVS As System.Windows.Forms.Panel
    Friend WithEvents butRVSOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butRVSSchlieszen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panVolltextTop As System.Windows.Forms.Panel
    Friend WithEvents butSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panBottomInhaltRVS As System.Windows.Forms.Panel
    Friend WithEvents lblFarbeNeuRVS As System.Windows.Forms.Label
    Friend WithEvents lblTextNeuRVS As System.Windows.Forms.Label
    Friend WithEvents lblTextZurueckRVS As System.Windows.Forms.Label
    Friend WithEvents lblFarbeZurueckRVS As System.Windows.Forms.Label
    Friend WithEvents lblTextKorrigiertRVS As System.Windows.Forms.Label
    Friend WithEvents lblFarbeKorrigiertRVS As System.Windows.Forms.Label
    Friend WithEvents timStart As System.Windows.Forms.Timer
    Friend WithEvents butVerlaufOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butVerlaufSchlieszen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panSearchBack As System.Windows.Forms.Panel
    Friend WithEvents butUpdate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents dtpStichtag As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents panEinzelInhaltBottom As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents panInhaltBackRVE As System.Windows.Forms.Panel
    Friend WithEvents butRVEOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butRVESchlieszen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panBottomInhaltRVE As System.Windows.Forms.Panel
    Friend WithEvents lblTextZurueckRVE As System.Windows.Forms.Label
    Friend WithEvents lblFarbeZurueckRVE As System.Windows.Forms.Label
    Friend WithEvents lblTextKorrigiertRVE As System.Windows.Forms.Label
    Friend WithEvents lblFarbeKorrigiertRVE As System.Windows.Forms.Label
    Friend WithEvents lblTextNeuRVE As System.Windows.Forms.Label
    Friend WithEvents lblFarbeNeuRVE As System.Windows.Forms.Label
    Friend WithEvents panBottomArbeitRVS As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents picFSVWB As System.Windows.Forms.PictureBox
    Friend WithEvents timSuchen As System.Windows.Forms.Timer
    Friend WithEvents panVerlaufBot As System.Windows.Forms.Panel
    Friend WithEvents panBackLeft As System.Windows.Forms.Panel
    Friend WithEvents splitLeft As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents tabWoerterbuch As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabRENBEDORAktuellStrasse As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabRENBEDORAktuellSchiene As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabRVSGesamt As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl6 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabMenu As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabPageControl7 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butFavoritenOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butFavoritenSchlieszen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraTabPageControl8 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabRVSENGesamt As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage4 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl9 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents panInhaltBackRVSEN As System.Windows.Forms.Panel
    Friend WithEvents butRVSENOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butRVSENSchlieszen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panBottomInhaltRVSEN As System.Windows.Forms.Panel
    Friend WithEvents lblTextZurueckRVSEN As System.Windows.Forms.Label
    Friend WithEvents lblFarbeZurueckRVSEN As System.Windows.Forms.Label
    Friend WithEvents lblTextKorrigiertRVSEN As System.Windows.Forms.Label
    Friend WithEvents lblFarbeKorrigiertRVSEN As System.Windows.Forms.Label
    Friend WithEvents lblTextNeuRVSEN As System.Windows.Forms.Label
    Friend WithEvents lblFarbeNeuRVSEN As System.Windows.Forms.Label
    Friend WithEvents UltraTabPageControl10 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label

    '----------------------- Private ----------------------
    Private bolDatenlesenNochmals As Boolean
    Private bolSucheGeaendert As Boolean
    Private strAlterWert As String
    Private aktFRMSplash As QuabeNor.frmSplash
    Private strGroupe As String
    Private _appStylingLibrary As Infragistics.Win.AppStyling.Runtime.ApplicationStyleLibrary

    'Druckobjekt für Inhaltsverzeichnis Drucken

End Class
