' Declares the controls and state of a Windows Forms window built around a PDF page view, a
' bookmarks view, first/previous/next/last page buttons, zoom buttons with a percentage editor,
' and a splitter-separated panel with its own buttons and text editors. Toolbars sit in four dock
' areas managed by an Infragistics toolbars manager, and a C1Report component is also held. Public
' fields hold the PDF name, path, search text, article id, two flags and a start page, where other
' code can reach them. Private fields keep the form's working state.
Imports O2S.Components.PDFView4NET
Imports System.Text
Imports Infragistics.Win.UltraWinEditors
Imports O2S.Components.PDF4NET
Imports System.Data
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win

Partial Public Class frmPDF
    Inherits System.Windows.Forms.Form

    Private WithEvents c1r As C1.C1Report.C1Report
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose; when disposing is False the managed
        ' container must not be touched.
        If disposing Then
            ' The container stays Nothing unless it is assigned, so this guard avoids a null
            ' dereference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own handle and child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents sepearator1 As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' WithEvents lets Handles clauses on these fields bind to their events, and rebinds them when
    ''' a field is reassigned.
    ''' </summary>
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents _frmRTFDocument_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents txtSeitenanzahl As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents panSeitennavigation As System.Windows.Forms.Panel
    Private WithEvents butNavLast As Infragistics.Win.Misc.UltraButton
    Private WithEvents butNavNext As Infragistics.Win.Misc.UltraButton
    Private WithEvents butNavPrev As Infragistics.Win.Misc.UltraButton
    Private WithEvents butNavFirst As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ImageListTreeView1 As System.Windows.Forms.ImageList
    Friend WithEvents panZoom As System.Windows.Forms.Panel
    Private WithEvents butZoomMinus As Infragistics.Win.Misc.UltraButton
    Private WithEvents butZoomPlus As Infragistics.Win.Misc.UltraButton
    Private WithEvents txtZoomProzent As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents pdfPageView As O2S.Components.PDFView4NET.PDFPageView
    Private WithEvents pdfDocument As O2S.Components.PDFView4NET.PDFDocument
    Private WithEvents pdfBookmarksView As O2S.Components.PDFView4NET.PDFBookmarksView
    Friend WithEvents panKommentar As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents splitKommentar As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents splitLeft As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents butKommentarBearbeiten As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butKommentarLoeschen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtKommentar As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtKommentarDatum As Infragistics.Win.UltraWinEditors.UltraTextEditor

    ''' <summary>
    ''' Every name on this line is Public, each with its own As clause.
    ''' </summary>
    Public strPDFName As String, strPDFPfad As String, strSuchen As String, strIDArtikel As String, bolOhnePasswort As Boolean, bolNichtPersonal As Boolean
    ''' <summary>
    ''' Long is 64-bit in VB.NET.
    ''' </summary>
    Public pubIntOpenStartSeite As Long
    Private aktLizenzPDFDaten As LizenzPDFDaten
    Dim strPathExt As String
    ''' <summary>
    ''' Dim at class level declares Private fields; these Booleans start as False.
    ''' </summary>
    Dim bolAufbau As Boolean, bolGesperrt As Boolean, bolFirstStart As Boolean, bolSucheGeaendert As Boolean
    Dim strAktSuchenText As String, bolDisplayStatusChange As Boolean, incrementalSearchStarted As Boolean, intAktStartSeite As Long
    Dim dtAktWoerterbuch As DataTable
    Dim dsKommentar As DataSet
    ''' <summary>
    ''' In VB.NET a trailing As applies to every name in the list, so all four are Boolean.
    ''' </summary>
    Dim bolMitWoerterbuch, bolDokumentZusatz, bolAppProduktZusatz, bolAppDokumentZusatz As Boolean
    ''' <summary>
    ''' Holds Nothing until assigned, so it must be created before use.
    ''' </summary>
    Private mstrInfo As StringBuilder

End Class
