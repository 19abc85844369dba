Option Strict Off
Option Explicit On

''' <summary>
''' "Lizenz deaktivieren": gibt eine Abo- oder Einzelbezugs-Lizenz dieses Rechners frei und
''' entfernt sie aus der Datenbank des Datenpfads. Deaktiviert wird nur eine Lizenz, die die
''' Lizenzprüfung als gültig erkennt; sonst steht der Grund in lblMeldung. Nach dem Entfernen ist
''' aktLizenzPur.Status "Deaktiviert", und bolSYSLizenzAktuellGeloescht ist gesetzt, wenn es die
''' gerade benutzte Lizenz war. (Ungültige Einträge löscht "Lizenzen verwalten".)
''' </summary>
Public Class frmLizenzAssistentLoeschen
    Inherits System.Windows.Forms.Form

    Public bolStart As Boolean
    ''' <summary>
    ''' aktLizenzPur has to be set by the caller before the form is used. Deaktivieren fills it, and
    ''' butDeaktivieren_Click reads its Status to decide whether the deactivation worked and the
    ''' form may close.
    ''' </summary>
    Public aktLizenzPur As clsLizenzPur

    ''' <summary>
    ''' Built in Load from both kinds of license, with every column as String. Art ("Abo" or
    ''' "Einzel") tells Deaktivieren which check to run and which table to delete from. ID holds
    ''' IDLizenzen or IDAppLizenzen to match.
    ''' </summary>
    Private dtAuswahl As DataTable

    Friend WithEvents lblHinweis As Label
    Friend WithEvents cmbLizenz As ComboBox
    Friend WithEvents lblMeldung As Label
    Friend WithEvents butDeaktivieren As Button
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
        Me.butDeaktivieren = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblHinweis.Location = New Point(12, 12)
        Me.lblHinweis.Size = New Size(460, 32)
        Me.lblHinweis.Text = "Wählen Sie die Lizenz, die auf diesem Rechner deaktiviert werden soll. " & _
                             "Danach kann sie auf einem anderen Rechner aktiviert werden."

        Me.cmbLizenz.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbLizenz.Location = New Point(12, 50)
        Me.cmbLizenz.Size = New Size(460, 21)

        Me.lblMeldung.ForeColor = Color.Firebrick
        Me.lblMeldung.Location = New Point(12, 80)
        Me.lblMeldung.Size = New Size(460, 60)

        Me.butDeaktivieren.Location = New Point(296, 146)
        Me.butDeaktivieren.Size = New Size(85, 25)
        Me.butDeaktivieren.Text = "Deaktivieren"

        Me.butBeenden.Location = New Point(387, 146)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Beenden"

        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(484, 183)
        Me.Controls.AddRange(New Control() {Me.lblHinweis, Me.cmbLizenz, Me.lblMeldung, Me.butDeaktivieren, Me.butBeenden})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Name = "frmLizenzAssistentLoeschen"
        Me.Text = "Lizenz deaktivieren"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Die Auswahl: alle Abo-Lizenzen (dtLizenzen) und Einzelbezugs-Lizenzen (dtAppLizenzen).
    ''' </summary>
    Private Sub frmLizenzAssistentLoeschen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtAuswahl = New DataTable
        For Each strSpalte As String In New String() {"Art", "ID", "Anzeige", "Name", "Ort", "Lizenzkey", "Registrierung", "Freischaltung", "LizenzkeyZusatz"}
            dtAuswahl.Columns.Add(strSpalte, GetType(String))
        Next
        ' The Columns.Contains check skips a table that was loaded without its key column, so the
        ' loop does not throw on drLizenz("IDLizenzen"); the list just has fewer entries.
        If Not IsNothing(dtLizenzen) AndAlso dtLizenzen.Columns.Contains("IDLizenzen") Then
            For Each drLizenz As DataRow In dtLizenzen.Rows
                AuswahlHinzu("Abo", drLizenz("IDLizenzen"), drLizenz, drLizenz("LizenzkeyZusatz"))
            Next
        End If
        If Not IsNothing(dtAppLizenzen) AndAlso dtAppLizenzen.Columns.Contains("IDAppLizenzen") Then
            For Each drLizenz As DataRow In dtAppLizenzen.Rows
                ' Single-purchase licenses have no additional key, so "" is stored; Deaktivieren
                ' does not pass this column to the single-purchase check.
                AuswahlHinzu("Einzel", drLizenz("IDAppLizenzen"), drLizenz, "")
            Next
        End If
        ' ValueMember is ID, but the click handler reads the whole row through SelectedItem,
        ' because the ID alone does not carry the kind of license.
        cmbLizenz.DataSource = dtAuswahl
        cmbLizenz.DisplayMember = "Anzeige"
        cmbLizenz.ValueMember = "ID"

        ' With an empty list the button is disabled, so Deaktivieren is never reached without a
        ' selection.
        If dtAuswahl.Rows.Count = 0 Then
            lblMeldung.Text = "Es ist keine Lizenz vorhanden."
            butDeaktivieren.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the five fields the check needs, plus the additional key, into one dtAuswahl row and
    ''' builds the display text. Example: Abo with Name "A", Ort "B", Lizenzkey "K" is shown as
    ''' "Abo: A, B  –  K".
    ''' </summary>
    Private Sub AuswahlHinzu(ByVal strArt As String, ByVal strID As String, ByVal drLizenz As DataRow, ByVal objZusatz As Object)
        Dim drNeu As DataRow = dtAuswahl.NewRow
        drNeu("Art") = strArt
        drNeu("ID") = strID
        For Each strSpalte As String In New String() {"Name", "Ort", "Lizenzkey", "Registrierung", "Freischaltung"}
            ' DBNull becomes "", so Deaktivieren hands strings to the check functions.
            drNeu(strSpalte) = If(IsDBNull(drLizenz(strSpalte)), "", drLizenz(strSpalte))
        Next
        drNeu("LizenzkeyZusatz") = If(IsDBNull(objZusatz), "", objZusatz)
        drNeu("Anzeige") = If(strArt = "Abo", "Abo: ", "Einzelbezug: ") & drNeu("Name") & ", " & drNeu("Ort") & "  –  " & drNeu("Lizenzkey")
        dtAuswahl.Rows.Add(drNeu)
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub butDeaktivieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDeaktivieren.Click
        ' SelectedIndex is -1 when nothing is selected, for example on an empty list; the label is
        ' then left as it is.
        If cmbLizenz.SelectedIndex < 0 Then Exit Sub
        ' For a ComboBox bound to a DataTable the selected item is a DataRowView; Row is the
        ' dtAuswahl row, including Art.
        Dim drLizenz As DataRow = DirectCast(cmbLizenz.SelectedItem, DataRowView).Row

        ' The returned text is always shown: on success "" clears the label, on refusal the reason
        ' appears. Success is read only from Status, which Deaktivieren sets after deleting.
        lblMeldung.Text = Deaktivieren(drLizenz)
        If aktLizenzPur.Status = "Deaktiviert" Then
            MsgBox("Die Lizenz wurde auf diesem Rechner deaktiviert.", MsgBoxStyle.Information)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prüft die Lizenz und entfernt sie nur, wenn sie gültig ist. Gibt den Grund der Ablehnung
    ''' zurück ("" bei Erfolg).
    ''' </summary>
    Private Function Deaktivieren(ByVal drLizenz As DataRow) As String
        Dim strMeldung As String
        Dim bolGueltig As Boolean
        ' Abo licenses go through GetLizenzGesamtDetail with the additional key; single-purchase
        ' licenses go through GetAppLizenzGesamtDetail without it.
        If drLizenz("Art") = "Abo" Then
            Dim objLizenz As LizenzDetail = GetLizenzGesamtDetail(drLizenz("Name"), drLizenz("Ort"), drLizenz("Lizenzkey"), drLizenz("Registrierung"), drLizenz("Freischaltung"), drLizenz("LizenzkeyZusatz"))
            strMeldung = objLizenz.strMeldung
            bolGueltig = objLizenz.bolGueltig
        Else
            Dim objLizenz As AppLizenzDetail = GetAppLizenzGesamtDetail(drLizenz("Name"), drLizenz("Ort"), drLizenz("Lizenzkey"), drLizenz("Registrierung"), drLizenz("Freischaltung"))
            strMeldung = objLizenz.strMeldung
            bolGueltig = objLizenz.bolGueltig
        End If
        ' Both must hold: valid, and no message. A result that is valid but still carries a
        ' message is refused too, and that message is appended to the refusal text.
        If Not (bolGueltig And strMeldung = "") Then Return "Die Lizenz kann nicht deaktiviert werden: " & strMeldung

        If drLizenz("Art") = "Abo" Then
            ' The delete goes through LizenzDatenSchreiben of frmLizenzAssistentHinzu, with the ID
            ' as the single value for the ? parameter.
            frmLizenzAssistentHinzu.LizenzDatenSchreiben("DELETE FROM staLizenzen WHERE IDLizenzen = ?", drLizenz("ID"))
            ' Abo and single-purchase IDs are compared with separate system variables, so an equal
            ' ID from the other table does not mark the current license as removed.
            If drLizenz("ID") = strSYSIDLizenzen Then bolSYSLizenzAktuellGeloescht = True
        Else
            frmLizenzAssistentHinzu.LizenzDatenSchreiben("DELETE FROM staAppLizenzen WHERE IDAppLizenzen = ?", drLizenz("ID"))
            If drLizenz("ID") = strSYSAppIDAppLizenzen Then bolSYSLizenzAktuellGeloescht = True
        End If
        ' These fields return the removed license to the caller; Lizenzart takes "Abo" or "Einzel"
        ' straight from the Art column.
        aktLizenzPur.Name = drLizenz("Name")
        aktLizenzPur.Ort = drLizenz("Ort")
        aktLizenzPur.Lizenzkey = drLizenz("Lizenzkey")
        aktLizenzPur.Lizenzart = drLizenz("Art")
        ' Status is set last, after the delete. An exception earlier in this function leaves
        ' Status unchanged and the form open.
        aktLizenzPur.Status = "Deaktiviert"
        Return ""
    End Function

End Class
