' Declares the fields of a Windows Forms dialog: standard labels and text boxes, Infragistics tab
' and button controls, and private state such as flags, strings and ADO.NET tables. It also
' releases the form's component container when the form is disposed. Each control field uses
' WithEvents, so methods of this class can bind to its events with Handles clauses.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Management

Partial Public Class frmDBEingabe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for non-control components registered with the form; it can be Nothing if no such
    ''' component was created, which is why Dispose checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means assigning a new control to one of these fields detaches the Handles-bound
    ''' methods from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents lblOrt As System.Windows.Forms.Label

    Friend WithEvents txtLizenzkey As System.Windows.Forms.TextBox
    Friend WithEvents lblLizenzkey As System.Windows.Forms.Label

    Friend WithEvents txtRegistrierung As System.Windows.Forms.TextBox
    Friend WithEvents lblRegistrierung As System.Windows.Forms.Label
    Friend WithEvents txtFreischaltung As System.Windows.Forms.TextBox
    Friend WithEvents lblFreischaltung As System.Windows.Forms.Label
    Friend WithEvents txtIDMachine As System.Windows.Forms.TextBox
    Friend WithEvents lblRechnerID As System.Windows.Forms.Label
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents butClipboardLizenz As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butAktivierung As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butManuelleAktivierung As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butAutomatischeAktivierung As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As System.Windows.Forms.Label


    Friend WithEvents butPfadOfflineSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkOffline As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These three fields are Public, so code outside the form can read or set them, unlike the
    ''' Private fields that follow.
    ''' </summary>
    Public bolStart As Boolean
    Public aktGeaendert As clsGeaendert
    Public aktLizenzPur As clsLizenzPur
    Private bolAufbau As Boolean
    Private bolFirstTime As Boolean
    Private bolWeiter As Boolean
    Private bolAboNeu As Boolean
    Private dsDatenbanken As DataSet
    Private dtDBPfade As DataTable
    Private aktDBPfadeDetail As modGetSetRegistry.DBPfadeDetail
    Private strDatenbank As String
    Private bolGesperrt As Boolean
    Private bolHeadclick As Boolean
    Private strOrg As String
    Private strIDLizenzen As String
    Private strIDAppLizenzen As String
    Private dtLocalLizenzen As DataTable
    Private dtLocalLizenzenProdukte As DataTable
    Private dtLocalAppLizenzen As DataTable
    Private intArt As Int16
    Private strAlterWertTxtPfad As String
    Private bolNochNichtVerwendet As Boolean
    Private bolAppAktivierungErstellt As Boolean

    ''' <summary>
    ''' Managed components are released only when disposing is True, meaning Dispose was called
    ''' explicitly; during finalization they may already be gone. MyBase.Dispose runs last, so the
    ''' base Form cleans up after this class's own resources.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
