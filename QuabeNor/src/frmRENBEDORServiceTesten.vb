Option Strict Off
Option Explicit On

''' <summary>
''' "Online Verbindung testen": fragt den RENBEDOR-Service nach der aktuellen Programmversion
''' (CheckSoftware) und zeigt, ob er antwortet.
''' </summary>
Public Class frmRENBEDORServiceTesten
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblHinweis As Label
    Friend WithEvents txtErgebnis As TextBox
    Friend WithEvents butTesten As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblHinweis = New Label
        Me.txtErgebnis = New TextBox
        Me.butTesten = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.Location = New Point(12, 12)
        Me.lblHinweis.Text = "Test der Verbindung zum RENBEDOR-Service (Updates und Lizenzen):"

        Me.txtErgebnis.Location = New Point(12, 34)
        Me.txtErgebnis.Size = New Size(460, 120)
        Me.txtErgebnis.Multiline = True
        Me.txtErgebnis.ReadOnly = True
        Me.txtErgebnis.TabStop = False
        Me.txtErgebnis.ScrollBars = ScrollBars.Vertical

        Me.butTesten.Location = New Point(296, 164)
        Me.butTesten.Size = New Size(85, 25)
        Me.butTesten.Text = "Testen"

        Me.butBeenden.Location = New Point(387, 164)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Beenden"

        Me.AcceptButton = Me.butTesten
        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(484, 201)
        Me.Controls.AddRange(New Control() {Me.lblHinweis, Me.txtErgebnis, Me.butTesten, Me.butBeenden})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Name = "frmRENBEDORServiceTesten"
        Me.Text = "Online Verbindung testen"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Shown fires once the window is visible, so the first test runs without a click. The Testen
    ''' button repeats the same routine.
    ''' </summary>
    Private Sub frmRENBEDORServiceTesten_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        VerbindungTesten()
    End Sub

    Private Sub butTesten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTesten.Click
        VerbindungTesten()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub VerbindungTesten()
        Dim RENBEDORServer As RENBEDORService = Nothing
        txtErgebnis.Text = "Verbindung wird geprüft ..."
        ' Refresh paints the "checking" text at once. The service call below blocks the UI thread,
        ' so without it the old text would stay until the call returned.
        txtErgebnis.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            RENBEDORServer = New RENBEDORService()
            ' Any reply to CheckSoftware(1) counts as a working connection. The returned value is
            ' shown as the current version next to the installed one.
            Dim dblVersion As Double = RENBEDORServer.CheckSoftware(1)
            txtErgebnis.Text = "Die Verbindung zum RENBEDOR-Service ist in Ordnung." & vbCrLf & vbCrLf & _
                               "Adresse: " & RENBEDORServer.Url & vbCrLf & _
                               "Aktuelle Programmversion: " & dblVersion.ToString & vbCrLf & _
                               "Installierte Programmversion: " & strSYSQuabeNorVersion
        Catch ex As Exception
            ' If the proxy constructor itself threw, RENBEDORServer is still Nothing and the
            ' address line stays empty.
            Dim strUrl As String = ""
            If Not IsNothing(RENBEDORServer) Then strUrl = RENBEDORServer.Url
            txtErgebnis.Text = "Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & _
                               "Adresse: " & strUrl & vbCrLf & _
                               "Fehler: " & ex.Message & vbCrLf & vbCrLf & _
                               "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Lizenz/Proxy."
        Finally
            ' Runs after success and after failure alike, so the proxy is disposed and the wait
            ' cursor removed in both cases.
            If Not IsNothing(RENBEDORServer) Then RENBEDORServer.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
