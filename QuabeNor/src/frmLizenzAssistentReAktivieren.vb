Option Strict Off
Option Explicit On

''' <summary>
''' "ABO reaktivieren": verlängert eine abgelaufene Abo-Lizenz. Der RENBEDOR-Service gibt zu
''' Name, Ort, Lizenzschlüssel und Aktivierungsschlüssel einen neuen Freischaltschlüssel
''' (ReAktivateLicense); nur wenn die Lizenz damit die Prüfung besteht, wird er gespeichert und
''' aktLizenzPur.Status ist "ReAktiviert". Jede Ablehnung steht in lblMeldung.
''' </summary>
Public Class frmLizenzAssistentReAktivieren
    Inherits System.Windows.Forms.Form

    Public bolStart As Boolean
    ''' <summary>
    ''' aktLizenzPur must be set by the caller. ReAktivieren fills it, and butReAktivieren_Click
    ''' closes the form only when its Status is "ReAktiviert" afterwards.
    ''' </summary>
    Public aktLizenzPur As clsLizenzPur

    Friend WithEvents lblHinweis As Label
    Friend WithEvents cmbLizenz As ComboBox
    Friend WithEvents lblMeldung As Label
    Friend WithEvents butReAktivieren As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblHinweis = New Label
        Me.cmbLizenz = New ComboBox
        Me.lblMeldung = New Label
        Me.butReAktivieren = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblHinweis.Location = New Point(12, 12)
        Me.lblHinweis.Size = New Size(460, 32)

        Me.cmbLizenz.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbLizenz.Location = New Point(12, 50)
        Me.cmbLizenz.Size = New Size(460, 21)

        Me.lblMeldung.ForeColor = Color.Firebrick
        Me.lblMeldung.Location = New Point(12, 80)
        Me.lblMeldung.Size = New Size(460, 60)

        Me.butReAktivieren.Location = New Point(296, 146)
        Me.butReAktivieren.Size = New Size(85, 25)
        Me.butReAktivieren.Text = "Reaktivieren"

        Me.butBeenden.Location = New Point(387, 146)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Beenden"

        Me.AcceptButton = Me.butReAktivieren
        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(484, 183)
        Me.Controls.AddRange(New Control() {Me.lblHinweis, Me.cmbLizenz, Me.lblMeldung, Me.butReAktivieren, Me.butBeenden})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Name = "frmLizenzAssistentReAktivieren"
        Me.Text = "ABO reaktivieren"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmLizenzAssistentReAktivieren_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblHinweis.Text = "Wählen Sie die Abo-Lizenz, die verlängert werden soll. Die Lizenz wird beim RENBEDOR-Service reaktiviert."
        ' The expiry date is put in front of the hint only when the caller set bolStart and a
        ' cutoff date is set and already past. {0:d} uses the short date format of the current
        ' culture.
        If bolStart And datPUBLizenzStichtag <> Nothing And datPUBLizenzStichtag < Now Then
            lblHinweis.Text = "Ihre Abo-Lizenz ist am " & String.Format("{0:d}", datPUBLizenzStichtag) & " abgelaufen. " & lblHinweis.Text
        End If

        ' A local table used only for display, holding just the ID and the text. On click the full
        ' license row is looked up again in dtLizenzen.
        Dim dtAuswahl As New DataTable
        dtAuswahl.Columns.Add("IDLizenzen", GetType(String))
        dtAuswahl.Columns.Add("Anzeige", GetType(String))
        If Not IsNothing(dtLizenzen) AndAlso dtLizenzen.Columns.Contains("IDLizenzen") Then
            For Each drLizenz As DataRow In dtLizenzen.Rows
                dtAuswahl.Rows.Add(drLizenz("IDLizenzen"), drLizenz("Name") & ", " & drLizenz("Ort") & "  –  " & drLizenz("Lizenzkey"))
            Next
        End If
        cmbLizenz.DataSource = dtAuswahl
        cmbLizenz.DisplayMember = "Anzeige"
        cmbLizenz.ValueMember = "IDLizenzen"

        ' With no Abo license the button is disabled, so a click cannot run with an empty list.
        If dtAuswahl.Rows.Count = 0 Then
            lblMeldung.Text = "Es ist keine Abo-Lizenz vorhanden."
            butReAktivieren.Enabled = False
        End If
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub butReAktivieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butReAktivieren.Click
        ' The selected ID is looked up with a Select filter, and single quotes are doubled so the
        ' ID stays inside the string literal. Example: O'1 becomes the filter IDLizenzen = 'O''1'.
        Dim arrLizenz() As DataRow = dtLizenzen.Select("IDLizenzen = '" & Replace(cmbLizenz.SelectedValue, "'", "''") & "'")
        ' If there is no matching row, for example because dtLizenzen changed since Load, the
        ' click does nothing.
        If arrLizenz.Length = 0 Then Exit Sub

        ' The label is cleared before the service call. Finally resets the wait cursor even when
        ' ReAktivieren throws.
        lblMeldung.Text = ""
        Me.Cursor = Cursors.WaitCursor
        Try
            lblMeldung.Text = ReAktivieren(arrLizenz(0))
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' Success is read only from Status, which ReAktivieren sets after the new key has been
        ' stored.
        If aktLizenzPur.Status = "ReAktiviert" Then
            MsgBox("Die Lizenz wurde erfolgreich verlängert!", MsgBoxStyle.Information)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Holt den neuen Freischaltschlüssel und prüft die Lizenz damit; gespeichert wird er nur bei
    ''' gültiger Lizenz. Gibt den Grund der Ablehnung zurück ("" bei Erfolg).
    ''' </summary>
    Private Function ReAktivieren(ByVal drLizenz As DataRow) As String
        ' DBNull fields become "", so both the service call and the local check get strings.
        Dim strName As String = If(IsDBNull(drLizenz("Name")), "", drLizenz("Name"))
        Dim strOrt As String = If(IsDBNull(drLizenz("Ort")), "", drLizenz("Ort"))
        Dim strLizenzkey As String = If(IsDBNull(drLizenz("Lizenzkey")), "", drLizenz("Lizenzkey"))
        Dim strRegistrierung As String = If(IsDBNull(drLizenz("Registrierung")), "", drLizenz("Registrierung"))
        Dim strZusatz As String = If(IsDBNull(drLizenz("LizenzkeyZusatz")), "", drLizenz("LizenzkeyZusatz"))

        Dim tmpLizenzWebDetail As LizenzWebDetail
        ' Starts as Nothing, so Finally can tell whether the constructor succeeded before calling
        ' Dispose.
        Dim RENBEDORServer As RENBEDORService = Nothing
        Try
            RENBEDORServer = New RENBEDORService()
            tmpLizenzWebDetail = RENBEDORServer.ReAktivateLicense(strName, strOrt, strLizenzkey, strRegistrierung)
        Catch ex As Exception
            Return "Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden (" & ex.Message & "). " & _
                   "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Proxy Einstellungen."
        Finally
            If Not IsNothing(RENBEDORServer) Then RENBEDORServer.Dispose()
        End Try
        ' A message from the service means it refused. The message is shown as it is, and nothing
        ' is stored.
        If tmpLizenzWebDetail.strMeldung <> "" Then Return tmpLizenzWebDetail.strMeldung

        ' The new unlock key from the service is checked together with the stored fields and the
        ' additional key before anything is written; the stored Freischaltung is not used.
        Dim objLizenz As LizenzDetail = GetLizenzGesamtDetail(strName, strOrt, strLizenzkey, strRegistrierung, tmpLizenzWebDetail.strFreischaltkey, strZusatz)
        If Not (objLizenz.bolGueltig And objLizenz.strMeldung = "") Then Return objLizenz.strMeldung

        ' Only Freischaltung and the change time Aenderung are updated. The three values fill the
        ' ? placeholders in order: new key, Now, IDLizenzen.
        frmLizenzAssistentHinzu.LizenzDatenSchreiben("UPDATE staLizenzen SET Freischaltung = ?, Aenderung = ? WHERE IDLizenzen = ?", _
                                                     tmpLizenzWebDetail.strFreischaltkey, Now, drLizenz("IDLizenzen"))
        aktLizenzPur.Name = strName
        aktLizenzPur.Ort = strOrt
        aktLizenzPur.Lizenzkey = strLizenzkey
        aktLizenzPur.Lizenzart = "Abo"
        ' The product group comes from the result of the check and is stored as text.
        aktLizenzPur.IDProduktgruppe = objLizenz.intIDProduktgruppe.ToString
        aktLizenzPur.Status = "ReAktiviert"
        Return ""
    End Function

End Class
