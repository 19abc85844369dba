''' <summary>
''' Zeigt die Registrierungsdaten für die manuelle Aktivierung (strAktivierungsdaten, gesetzt vom
''' Aufrufer), die der Kunde dem Verlag schickt. Ohne ControlBox gezeigt: schließt über Beenden.
''' </summary>
Public Class frmInfoManuell

    Public strAktivierungsdaten As String

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub frmInfoManuell_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtAktivierungsdaten.Text = strAktivierungsdaten
        txtAktivierungsdaten.SelectionStart = 0
        txtAktivierungsdaten.SelectionLength = 0
        butBeenden.Focus()
    End Sub

    Private Sub butClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butClipboard.Click
        If strAktivierungsdaten <> "" Then
            Clipboard.SetDataObject(strAktivierungsdaten)
        End If
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

End Class
