Option Strict Off
Option Explicit On

''' <summary>
''' Kommentar zur aktuellen Seite eines Dokuments schreiben oder ändern (aus frmPDF). Der
''' Kommentar steht in dsKommentar, Tabelle "Kommentare", mit der Seitennummer, wie sie im
''' Dokument gedruckt ist (intLocalSeite - (intLocalStartSeite - 1)). "Speichern" legt die Zeile an
''' oder ändert sie (ein leerer Text löscht sie) und setzt aktGeaendert.IDHaupt = "JA"; frmPDF
''' schreibt die Datei danach.
''' </summary>
Public Class frmKommentar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be assigned by the caller before a save that changes anything, because
    ''' butSchreiben_Click sets its IDHaupt to "JA" to report the change.
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    Public strIDArtikel As String = ""
    Public intLocalSeite As Long = 1
    Public intLocalStartSeite As Long = 1
    Public strTitel As String = ""
    ''' <summary>
    ''' Must hold a "Kommentare" table with the columns Seite, Kategorie, Merkmal, ErstelltAm,
    ''' ErstelltVon, GeaendertAm and Kommentar, which this form reads and writes.
    ''' </summary>
    Public dsKommentar As DataSet

    ''' <summary>
    ''' The row already stored for this page, found in the Load handler; it stays Nothing when the
    ''' page has no comment, so a save adds a new row instead of editing one.
    ''' </summary>
    Private aktRow As DataRow

    Friend WithEvents lblTitel As Label
    Friend WithEvents lblDatum As Label
    Friend WithEvents txtKommentar As TextBox
    Friend WithEvents butSchreiben As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblTitel = New Label
        Me.lblDatum = New Label
        Me.txtKommentar = New TextBox
        Me.butSchreiben = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblTitel.Location = New Point(12, 10)
        Me.lblTitel.Size = New Size(500, 34)
        Me.lblTitel.Name = "lblTitel"

        Me.lblDatum.Location = New Point(12, 46)
        Me.lblDatum.Size = New Size(500, 18)
        Me.lblDatum.ForeColor = SystemColors.GrayText
        Me.lblDatum.Name = "lblDatum"

        Me.txtKommentar.Location = New Point(12, 68)
        Me.txtKommentar.Size = New Size(500, 200)
        Me.txtKommentar.Multiline = True
        Me.txtKommentar.AcceptsReturn = True
        Me.txtKommentar.ScrollBars = ScrollBars.Vertical
        Me.txtKommentar.Name = "txtKommentar"

        Me.butSchreiben.Location = New Point(336, 280)
        Me.butSchreiben.Size = New Size(85, 25)
        Me.butSchreiben.Text = "Speichern"
        Me.butSchreiben.Name = "butSchreiben"

        Me.butBeenden.Location = New Point(427, 280)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Abbrechen"
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.DialogResult = DialogResult.Cancel

        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(524, 317)
        Me.Controls.AddRange(New Control() {Me.lblTitel, Me.lblDatum, Me.txtKommentar, Me.butSchreiben, Me.butBeenden})
        Me.Name = "frmKommentar"
        Me.Text = "Kommentar"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>Seitennummer, unter der der Kommentar steht (wie im Dokument gedruckt).</summary>
    Private Function GetSeite() As Long
        ' For example, document page 12 with a start page of 3 is stored under 12 - (3 - 1) = 10.
        Return intLocalSeite - (intLocalStartSeite - 1)
    End Function

    Private Sub frmKommentar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitel.Text = strTitel & vbNewLine & "Seite " & GetSeite()
        lblDatum.Text = ""
        txtKommentar.Text = ""

        ' If several rows share the page number, only the first one returned is shown and edited.
        Dim aktRows() As DataRow = dsKommentar.Tables("Kommentare").Select("Seite=" & CStr(GetSeite()), "")
        If aktRows.Length > 0 Then
            aktRow = aktRows(0)
            If Not IsDBNull(aktRow("Kommentar")) Then txtKommentar.Text = aktRow("Kommentar")
            If Not IsDBNull(aktRow("ErstelltAm")) Then
                lblDatum.Text = "Erstellt am: " & CDate(aktRow("ErstelltAm")).ToLongDateString & " " & CDate(aktRow("ErstelltAm")).ToShortTimeString
            End If
        End If
        txtKommentar.Select(txtKommentar.TextLength, 0)
    End Sub

    Private Sub butSchreiben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        Dim strText As String = txtKommentar.Text.Trim
        Dim dtKommentare As DataTable = dsKommentar.Tables("Kommentare")

        If IsNothing(aktRow) Then
            If strText <> "" Then
                Dim rowNeu As DataRow = dtKommentare.NewRow
                rowNeu("Seite") = GetSeite()
                rowNeu("Kategorie") = ""
                rowNeu("Merkmal") = ""
                rowNeu("ErstelltAm") = Now
                rowNeu("ErstelltVon") = Environment.UserName
                rowNeu("Kommentar") = strText
                dtKommentare.Rows.Add(rowNeu)
                aktGeaendert.IDHaupt = "JA"
            End If
        ElseIf strText = "" Then
            aktRow.Delete()
            aktGeaendert.IDHaupt = "JA"
        ElseIf IsDBNull(aktRow("Kommentar")) OrElse aktRow("Kommentar") <> strText Then
            aktRow("Kommentar") = strText
            aktRow("GeaendertAm") = Now
            aktGeaendert.IDHaupt = "JA"
        End If
        ' Commits the add, edit or delete in the table at once, so a deleted row is removed and no
        ' pending row states remain.
        dtKommentare.AcceptChanges()
        Me.Close()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

End Class
