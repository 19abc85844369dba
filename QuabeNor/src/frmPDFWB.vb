Imports System.Drawing.Printing
Imports O2S.Components.PDFView4NET
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabs
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Partial Public Class frmPDFWB
    Inherits System.Windows.Forms.Form


#Region "Variablen"

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to report events. Assigning a new instance moves those
    ''' handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents c1r As C1.C1Report.C1Report

    Public strPDFName As String            ' Name der PDF-Datei (z.B. 10.pdf)
    Public strPDFPfad As String            ' Verzeichnispfad
    Public strSuchen As String             ' Suchbegriff
    Public strIDArtikel As String
    Public bolOhnePasswort As Boolean

    Private aktLizenzPDFDaten As modDatenFind.LizenzPDFDaten


    Private strPathExt As String

    '                                          wird beim Aufbau des Formulars gesetztzum Start-Datenbank-Öffnen
    Private bolGesperrt As Boolean         ' Steuerungsvariable:
    '                                          wird zum Sperren des TView-Controls benötigt, wenn der
    '                                          Vervollständigungsprocess in Gang ist und dieser länger als
    '                                          eine Sekunde dauert.

    Private bolSucheGeaendert As Boolean 'true wenn sich Suchstring in TextSuchen.Text geändert hat

    ''' <summary>
    ''' Long is 64-bit in VB.NET, so passing this to an Integer page index needs a narrowing
    ''' conversion.
    ''' </summary>
    Private intAktStartSeite As Long 'Wert der Startseite der aktuellen Suche

    Private dsKommentar As DataSet
    Private dtBegriffVerlauf As DataTable

    Private mstrInfo As System.Text.StringBuilder 'Info über Druckerkonfiguration

#End Region

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Managed components are disposed only when disposing is True. On the finalizer path they may
    ''' already be collected. MyBase.Dispose runs on both paths so the form's window handle is
    ''' always released.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents sepearator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents toolbarImages As System.Windows.Forms.ImageList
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
    ''' <summary>
    ''' WithEvents on the view, document and bookmark controls keeps their Handles clauses attached.
    ''' Replacing an instance at runtime rebinds the events automatically.
    ''' </summary>
    Private WithEvents pdfPageView As O2S.Components.PDFView4NET.PDFPageView
    Private WithEvents pdfDocument As O2S.Components.PDFView4NET.PDFDocument
    Private WithEvents pdfBookmarksView As O2S.Components.PDFView4NET.PDFBookmarksView
    Friend WithEvents panWBListe As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents splitWBListe As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents splitLeft As Infragistics.Win.Misc.UltraSplitter
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents timStart As System.Windows.Forms.Timer
    Friend WithEvents panWBListeTop As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents butBegriffSuchen As Infragistics.Win.Misc.UltraButton
    Private WithEvents dgBegriffe As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents panWBListeLeft As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents butWBPublikationOeffnen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblDatensätze As System.Windows.Forms.Label
    Friend WithEvents chkTextmarkieren As Infragistics.Win.UltraWinEditors.UltraCheckEditor

End Class
