' Shows and edits two application settings plus PDF viewer options, the latter kept in
' DocSettings.xml under the common application data folder. On load, DropDownFill binds the
' display-mode list and Datenlesen then fills the controls from My.Settings and that file, all
' while bolAufbau is True. Changing the prerender checkbox or the display-mode list colours its
' text red and enables the save button. Saving writes My.Settings first, creates the folder and
' sets its rights if missing, merges the values into any existing file, and closes the form only
' when everything succeeded.
Option Explicit On

Imports QuabeNor.Constants
Imports O2S.Components.PDF4NET
Imports System.IO
Imports System.Management
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Principal

Public Class frmOPTPDFKonfiguration
    Dim intArt As Integer
    ''' <summary>
    ''' True while the form is being built, so the change handlers ignore values set by code rather
    ''' than by the user.
    ''' </summary>
    Dim bolAufbau As Boolean
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub Datenlesen()
        Try
            If Not IsNothing(My.Settings.bolDokumenteStartLaden) Then
                Me.chkDokumenteStartLaden.Checked = My.Settings.bolDokumenteStartLaden
            Else
                'Sonst Standard
                Me.chkDokumenteStartLaden.Checked = False
            End If

            If Not IsNothing(My.Settings.bolFormInhaltLaden) Then
                Me.chkFormInhaltLaden.Checked = My.Settings.bolFormInhaltLaden
            Else
                'Sonst Standard
                Me.chkFormInhaltLaden.Checked = False
            End If

            Dim ps As New PDFSettingsManager
            Dim strspdir As String = ps.GetSpecialFolder("CommonApplicationData")
            Dim strOptFile As String = strspdir & "\QuabeNor\DocSettings.xml"

            ' Defaults are set before reading: prerender off and display mode 2. They stay in
            ' place when the folder or the file is missing.
            Me.chkSYSPDFPrerenderDocumentPages.Checked = False
            Me.cmbSYSPDFDisplayMode.Value = 2

            'Wenn Datei exitiert
            If Dir(strspdir & "\QuabeNor", FileAttribute.Directory) <> vbNullString Then

                If System.IO.File.Exists(strOptFile) Then
                    Dim strOptions As New PDFSettings
                    strOptions = ps.Load(strOptFile)

                    Me.chkSYSPDFPrerenderDocumentPages.Checked = strOptions.PDFParameter.PrerenderDocumentPages

                    ' A stored mode of 0 or less keeps the default 2, so a file holding 0 still
                    ' shows a valid selection.
                    If strOptions.PDFParameter.DisplayMode > 0 Then
                        Me.cmbSYSPDFDisplayMode.Value = strOptions.PDFParameter.DisplayMode
                    End If

                End If
            End If
        Catch ex As System.ArgumentException
            'Fehler - Abbruch
        Catch ex As Exception
            ' Shows only the exception type name. Controls keep whatever was assigned before the
            ' failure.
            MsgBox(ex.[GetType]().ToString())
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-table DataSet holding modes 1 to 3 with their labels and binds the list through
    ''' a view. ValueMember makes the list's Value the mode number that is read and saved.
    ''' </summary>
    Public Sub DropDownFill()
        Dim _ds As New DataSet
        Dim _dv As DataView
        Dim _dr As DataRow

        'Not I18n
        _ds.Tables.Add("tabDisplayMode")
        _ds.Tables("tabDisplayMode").Columns.Add("intDisplayMode", System.Type.GetType("System.Int64"))
        _ds.Tables("tabDisplayMode").Columns.Add("strDisplayMode", System.Type.GetType("System.String"))

        _dr = _ds.Tables("tabDisplayMode").NewRow
        ' The row is added to the table before its fields are filled; BeginEdit and EndEdit wrap
        ' the assignments.
        _ds.Tables("tabDisplayMode").Rows.Add(_dr)
        _dr.BeginEdit()
        _dr.Item("intDisplayMode") = 1
        _dr.Item("strDisplayMode") = "Einzelne Seite"
        _dr.EndEdit()

        _dr = _ds.Tables("tabDisplayMode").NewRow
        _ds.Tables("tabDisplayMode").Rows.Add(_dr)
        _dr.BeginEdit()
        _dr.Item("intDisplayMode") = 2
        _dr.Item("strDisplayMode") = "Eine Spalte fortlaufend"
        _dr.EndEdit()

        _dr = _ds.Tables("tabDisplayMode").NewRow
        _ds.Tables("tabDisplayMode").Rows.Add(_dr)
        _dr.BeginEdit()
        _dr.Item("intDisplayMode") = 3
        _dr.Item("strDisplayMode") = "Zwei Spalten fortlaufend"
        _dr.EndEdit()

        _dv = _ds.Tables("tabDisplayMode").DefaultView
        ' Sorting by label orders the list by text, not by number: Eine Spalte fortlaufend (2),
        ' Einzelne Seite (1), Zwei Spalten fortlaufend (3).
        _dv.Sort = "strDisplayMode"

        'Not I18n
        Me.cmbSYSPDFDisplayMode.Items.Clear()
        Me.cmbSYSPDFDisplayMode.DataSource = _dv
        Me.cmbSYSPDFDisplayMode.DisplayMember = "strDisplayMode"
        Me.cmbSYSPDFDisplayMode.ValueMember = "intDisplayMode"

    End Sub

    ''' <summary>
    ''' Returns True only if every step, including the file save, completes. Any exception shows its
    ''' type name and returns False. My.Settings is already saved by then, so those two options
    ''' persist even if the file write fails.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        Dim rtVal As Boolean = False
        Try
            My.Settings.bolDokumenteStartLaden = chkDokumenteStartLaden.Checked
            My.Settings.bolFormInhaltLaden = chkFormInhaltLaden.Checked

            ' Save changes made to My.Settings.
            My.Settings.Save()

            Dim ps As New PDFSettingsManager
            Dim strspdir As String = ps.GetSpecialFolder("CommonApplicationData")
            Dim strOptFile As String = strspdir & "\QuabeNor\DocSettings.xml"

            ' The folder is created and given rights only when it does not exist yet.
            If Dir(strspdir & "\QuabeNor", FileAttribute.Directory) = vbNullString Then
                'SymSet Directory CommonApplicationData\QuabeNor
                MkDir(strspdir & "\QuabeNor")
                'Standard Rechte - und durch Weitergabe der Rechte
                SetAccountRights(strspdir & "\QuabeNor")
            End If

            Dim strOptions As New PDFSettings
            ' Loading the existing file first keeps any stored values this form does not set.
            If System.IO.File.Exists(strOptFile) Then strOptions = ps.Load(strOptFile)

            strSYSPDFPrerenderDocumentPages = Me.chkSYSPDFPrerenderDocumentPages.Checked
            strSYSPDFDisplayMode = CShort(Me.cmbSYSPDFDisplayMode.Value)
            ' These three options are always written with fixed values, whatever the form shows.
            strSYSPDFDelayedLoadForFileAttachments = True
            strSYSPDFIncrementalLoad = False
            strSYSPDFCacheRenderedPages = True

            strOptions.PDFParameter.PrerenderDocumentPages = strSYSPDFPrerenderDocumentPages
            strOptions.PDFParameter.DisplayMode = strSYSPDFDisplayMode
            strOptions.PDFParameter.DelayedLoadForFileAttachments = strSYSPDFDelayedLoadForFileAttachments
            strOptions.PDFParameter.IncrementalLoad = strSYSPDFIncrementalLoad
            strOptions.PDFParameter.CacheRenderedPages = strSYSPDFCacheRenderedPages

            ps.Save(strOptions, strOptFile)

            rtVal = True
        Catch ex As Exception
            MsgBox(ex.[GetType]().ToString())
        Finally

        End Try
        Return rtVal
    End Function


    Private Sub frmOPTPDFKonfiguration_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        bolAufbau = True
        ' The list must be bound before Datenlesen assigns a display-mode value to it.
        DropDownFill()
        Datenlesen()
        bolAufbau = False
    End Sub


    Private Sub butSchreiben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        ' A failed write leaves the form open so the user can retry or cancel.
        If Datenschreiben() = True Then Me.Close()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub chk_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSYSPDFPrerenderDocumentPages.CheckedChanged
        If bolAufbau = False Then
            ' Sender is late-bound here; red text marks the control as changed since loading.
            sender.Appearance.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub

    Private Sub cmbSYSPDFSmoothingMode_ValueChanged(sender As System.Object, e As System.EventArgs) Handles cmbSYSPDFDisplayMode.ValueChanged
        If bolAufbau = False Then
            sender.Appearance.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub
End Class
