Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' "Lizenz hinzufügen": aktiviert eine neue Lizenz aus Kundenname, Ort und Lizenzschlüssel –
''' Aktivierungsschlüssel dieses Rechners (MakeRegistrierkey), Aktivierung beim RENBEDOR-Service
''' (AktivateLicense), dann die Prüfung als Abo- oder Einzelbezugs-Lizenz. Nur eine gültige Lizenz
''' wird in die Datenbank des Datenpfads geschrieben; dann ist aktLizenzPur.Status "Erfolg" mit
''' Lizenzart "Abo"/"Einzel" und IDProduktgruppe. Jede Ablehnung steht in lblMeldung, der Status
''' bleibt dann leer.
''' </summary>
Public Class frmLizenzAssistentHinzu
    Inherits System.Windows.Forms.Form

    Public bolStart As Boolean
    ''' <summary>
    ''' Supplied by the caller; Aktivieren fills it only after a license was written, and
    ''' butAktivieren_Click reads its Status to decide whether the dialog closes.
    ''' </summary>
    Public aktLizenzPur As clsLizenzPur

    Friend WithEvents lblHinweis As Label
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents lblOrt As Label
    Friend WithEvents txtOrt As TextBox
    Friend WithEvents lblLizenzkey As Label
    Friend WithEvents txtLizenzkey As TextBox
    Friend WithEvents lblMeldung As Label
    Friend WithEvents butAktivieren As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblHinweis = New Label
        Me.lblName = New Label
        Me.txtName = New TextBox
        Me.lblOrt = New Label
        Me.txtOrt = New TextBox
        Me.lblLizenzkey = New Label
        Me.txtLizenzkey = New TextBox
        Me.lblMeldung = New Label
        Me.butAktivieren = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblHinweis.Location = New Point(12, 12)
        Me.lblHinweis.Size = New Size(460, 32)
        Me.lblHinweis.Text = "Geben Sie die Daten Ihrer Lizenz genau so ein, wie sie auf Ihren Lizenzunterlagen stehen. " & _
                             "Die Lizenz wird für diesen Rechner online aktiviert."

        Me.lblName.Location = New Point(12, 55) : Me.lblName.Size = New Size(100, 20) : Me.lblName.Text = "Kundenname:"
        Me.txtName.Location = New Point(120, 52) : Me.txtName.Size = New Size(352, 20)
        Me.lblOrt.Location = New Point(12, 81) : Me.lblOrt.Size = New Size(100, 20) : Me.lblOrt.Text = "Ort:"
        Me.txtOrt.Location = New Point(120, 78) : Me.txtOrt.Size = New Size(352, 20)
        Me.lblLizenzkey.Location = New Point(12, 107) : Me.lblLizenzkey.Size = New Size(100, 20) : Me.lblLizenzkey.Text = "Lizenzschlüssel:"
        Me.txtLizenzkey.Location = New Point(120, 104) : Me.txtLizenzkey.Size = New Size(352, 20)

        Me.lblMeldung.ForeColor = Color.Firebrick
        Me.lblMeldung.Location = New Point(12, 134)
        Me.lblMeldung.Size = New Size(460, 60)

        Me.butAktivieren.Location = New Point(296, 200)
        Me.butAktivieren.Size = New Size(85, 25)
        Me.butAktivieren.Text = "Aktivieren"

        Me.butBeenden.Location = New Point(387, 200)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Beenden"

        Me.AcceptButton = Me.butAktivieren
        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(484, 237)
        Me.Controls.AddRange(New Control() {Me.lblHinweis, Me.lblName, Me.txtName, Me.lblOrt, Me.txtOrt, _
                                            Me.lblLizenzkey, Me.txtLizenzkey, Me.lblMeldung, Me.butAktivieren, Me.butBeenden})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Name = "frmLizenzAssistentHinzu"
        Me.Text = "Lizenz hinzufügen"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' All three inputs are trimmed first, so text made only of spaces counts as empty.
    ''' </summary>
    Private Sub butAktivieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAktivieren.Click
        Dim strName As String = Trim(txtName.Text)
        Dim strOrt As String = Trim(txtOrt.Text)
        Dim strLizenzkey As String = Trim(txtLizenzkey.Text)
        lblMeldung.Text = ""

        ' Collects each missing field with a leading space, so an empty name and key give
        ' "...ausgefüllt werden: Kundenname Lizenzschlüssel", and nothing is sent.
        Dim strFehlt As String = ""
        If strName = "" Then strFehlt &= " Kundenname"
        If strOrt = "" Then strFehlt &= " Ort"
        If strLizenzkey = "" Then strFehlt &= " Lizenzschlüssel"
        If strFehlt <> "" Then
            lblMeldung.Text = "Folgende Felder müssen ausgefüllt werden:" & strFehlt
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Finally restores the cursor even when Aktivieren throws, for example from a failed
        ' database write.
        Try
            lblMeldung.Text = Aktivieren(strName, strOrt, strLizenzkey)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' Any rejection keeps the dialog open with the reason in lblMeldung, so the input can be
        ' corrected and sent again.
        If aktLizenzPur.Status = "Erfolg" Then
            MsgBox("Die Lizenz wurde erfolgreich aktiviert!", MsgBoxStyle.Information)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Aktiviert und prüft die Lizenz; schreibt sie nur, wenn die Prüfung sie annimmt. Gibt den
    ''' Grund der Ablehnung zurück ("" bei Erfolg).
    ''' </summary>
    Private Function Aktivieren(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String) As String
        ' Read only while still empty, so later activations in the same session reuse the cached
        ' value.
        If strSYSMachineID = "" Then strSYSMachineID = GetMachineID()

        Dim tmpKey As MakeKeyDetail = MakeRegistrierkey(strName, strOrt, strLizenzkey)
        ' A non-empty message from building the local key stops here, before the service is
        ' contacted.
        If tmpKey.strMeldung <> "" Then Return tmpKey.strMeldung

        Dim tmpLizenzWebDetail As LizenzWebDetail
        Dim RENBEDORServer As RENBEDORService = Nothing
        ' A connection or service exception becomes a user message; Finally disposes the service
        ' object whether or not the call succeeded.
        Try
            RENBEDORServer = New RENBEDORService()
            tmpLizenzWebDetail = RENBEDORServer.AktivateLicense(strName, strOrt, strLizenzkey, tmpKey.strKey)
        Catch ex As Exception
            Return "Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden (" & ex.Message & "). " & _
                   "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Proxy Einstellungen."
        Finally
            If Not IsNothing(RENBEDORServer) Then RENBEDORServer.Dispose()
        End Try
        ' A rejection text from the service is passed to the user unchanged, and nothing is
        ' written.
        If tmpLizenzWebDetail.strMeldung <> "" Then Return tmpLizenzWebDetail.strMeldung

        Dim strRegistrierung As String = tmpLizenzWebDetail.strRegistrierkey
        Dim strFreischaltung As String = tmpLizenzWebDetail.strFreischaltkey

        ' The subscription check comes first; only when it fails is the license checked as a
        ' single-application license.
        Dim objAbo As LizenzDetail = GetLizenzGesamtDetail(strName, strOrt, strLizenzkey, strRegistrierung, strFreischaltung, tmpLizenzWebDetail.strLizenzkeyZusatz)
        If objAbo.bolGueltig And objAbo.strMeldung = "" Then
            ' The twelve values must stay in the order of the twelve placeholders, since they are
            ' bound by position; a missing key addition is stored as an empty string.
            LizenzDatenSchreiben("INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenzart, IDINTProduktgruppe, Aenderung) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
                                 Guid.NewGuid.ToString, objAbo.intLizenznummer, strName, strOrt, strLizenzkey, strRegistrierung, strFreischaltung, _
                                 If(tmpLizenzWebDetail.strLizenzkeyZusatz, ""), Now, objAbo.intLizenzart, objAbo.intIDProduktgruppe, Now)
            aktLizenzPur.Lizenzart = "Abo"
            aktLizenzPur.IDProduktgruppe = objAbo.intIDProduktgruppe.ToString
        Else
            Dim objApp As AppLizenzDetail = GetAppLizenzGesamtDetail(strName, strOrt, strLizenzkey, strRegistrierung, strFreischaltung)
            ' When neither check accepts the license, nothing is written and Status keeps its
            ' previous value.
            If Not (objApp.bolGueltig And objApp.strMeldung = "") Then Return objAbo.strMeldung
            LizenzDatenSchreiben("INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
                                 Guid.NewGuid.ToString, objApp.intAppLizenznummer, strName, strOrt, strLizenzkey, strRegistrierung, strFreischaltung, _
                                 Now, objApp.intLizenzart, objApp.intApplicationnummer, Now)
            aktLizenzPur.Lizenzart = "Einzel"
            aktLizenzPur.IDProduktgruppe = ""
        End If

        ' These fields and Status are set only after the insert returned, so a failed write leaves
        ' aktLizenzPur without "Erfolg".
        aktLizenzPur.Name = strName
        aktLizenzPur.Ort = strOrt
        aktLizenzPur.Lizenzkey = strLizenzkey
        aktLizenzPur.Status = "Erfolg"
        Return ""
    End Function

    ''' <summary>
    ''' Führt eine Anweisung auf der Hauptdatenbank des Datenpfads aus (RENBEDOR3.fgd); die Werte
    ''' gehen der Reihe nach an die "?". Auch die anderen Lizenz-Assistenten schreiben hierüber.
    ''' </summary>
    Friend Shared Sub LizenzDatenSchreiben(ByVal strSQL As String, ByVal ParamArray arrWerte As Object())
        ' A new connection is opened for each call and closed by Using, also when the command
        ' throws.
        Using Verbindung As New OleDbConnection(strConnectionWrite)
            Verbindung.Open()
            Using Befehl As New OleDbCommand(strSQL, Verbindung)
                For intNr As Integer = 0 To arrWerte.Length - 1
                    ' OleDb binds parameters by position, so the "@p" names only keep them
                    ' distinct; a Nothing value is passed as DBNull.Value.
                    Befehl.Parameters.AddWithValue("@p" & intNr, If(arrWerte(intNr), DBNull.Value))
                Next
                Befehl.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
