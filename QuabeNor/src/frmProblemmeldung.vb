Option Strict Off
Option Explicit On

''' <summary>
''' Problemmeldung zu einem Dokument (aus frmPDF / frmPDFWB). Der Benutzer beschreibt das Problem;
''' "Senden" öffnet eine E-Mail an den Verlag mit Dokument und Programmversion im
''' Text. Geht das nicht (kein E-Mail-Programm), wird der Text in die Zwischenablage gelegt.
''' </summary>
Public Class frmProblemmeldung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ID of the document being reported. The caller must set it before the form loads, because
    ''' Load and both text builders read it. It goes into the message unchanged, so a report still
    ''' names the ID when the lookup finds no title.
    ''' </summary>
    Public strIDDokument As String = ""

    ''' <summary>
    ''' Used twice: as the mailto target, and in the fallback notice that tells the user where to
    ''' send the copied text by hand.
    ''' </summary>
    Private Const strEmpfaenger As String = "office@company.example"

    Friend WithEvents lblDokument As Label
    Friend WithEvents lblHinweis As Label
    Friend WithEvents txtBeschreibung As TextBox
    Friend WithEvents butSenden As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblDokument = New Label
        Me.lblHinweis = New Label
        Me.txtBeschreibung = New TextBox
        Me.butSenden = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblDokument.Location = New Point(12, 10)
        Me.lblDokument.Size = New Size(500, 34)
        Me.lblDokument.Name = "lblDokument"

        Me.lblHinweis.Location = New Point(12, 48)
        Me.lblHinweis.Size = New Size(500, 18)
        Me.lblHinweis.Text = "Bitte beschreiben Sie das Problem:"
        Me.lblHinweis.Name = "lblHinweis"

        Me.txtBeschreibung.Location = New Point(12, 68)
        Me.txtBeschreibung.Size = New Size(500, 180)
        Me.txtBeschreibung.Multiline = True
        Me.txtBeschreibung.AcceptsReturn = True
        Me.txtBeschreibung.ScrollBars = ScrollBars.Vertical
        Me.txtBeschreibung.Name = "txtBeschreibung"

        Me.butSenden.Location = New Point(336, 260)
        Me.butSenden.Size = New Size(85, 25)
        Me.butSenden.Text = "Senden"
        Me.butSenden.Name = "butSenden"

        Me.butBeenden.Location = New Point(427, 260)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Abbrechen"
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.DialogResult = DialogResult.Cancel

        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(524, 297)
        Me.Controls.AddRange(New Control() {Me.lblDokument, Me.lblHinweis, Me.txtBeschreibung, Me.butSenden, Me.butBeenden})
        Me.Name = "frmProblemmeldung"
        Me.Text = "Problemmeldung senden"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>Nummer und Titel des Dokuments, sonst seine ID.</summary>
    Private Function GetDokumentText() As String
        Dim datDokument As DokumentPDFDaten = GetArtikelDokumentPDFDaten(strIDDokument)
        ' An empty combined title falls back to the raw ID, so the label and subject line are not
        ' left blank when the lookup returns no name.
        If datDokument.strBezeichnungGesamt <> "" Then Return datDokument.strBezeichnungGesamt
        Return strIDDokument
    End Function

    Private Sub frmProblemmeldung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Filled on Load rather than in the constructor, because strIDDokument is only assigned
        ' after the form has been created.
        lblDokument.Text = "Dokument: " & GetDokumentText()
    End Sub

    ''' <summary>Der Text der Meldung: Dokument, ID, Programmversion und die Beschreibung.</summary>
    Friend Function GetMeldungstext() As String
        Return "Dokument: " & GetDokumentText() & vbCrLf &
               "Dokument-ID: " & strIDDokument & vbCrLf &
               "Programm: RENBEDOR Reader V " & strSYSQuabeNorVersion & vbCrLf & vbCrLf &
               txtBeschreibung.Text.Trim
    End Function

    Private Sub butSenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSenden.Click
        ' Whitespace counts as empty. The form stays open with focus in the text box, and nothing
        ' is sent or copied.
        If txtBeschreibung.Text.Trim = "" Then
            MessageBox.Show("Bitte beschreiben Sie das Problem!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtBeschreibung.Focus()
            Exit Sub
        End If

        ' EscapeDataString percent-encodes subject and body so that spaces, umlauts, & and line
        ' breaks survive inside the URI. For example, vbCrLf becomes %0D%0A and a space becomes
        ' %20.
        Dim strMail As String = "mailto:" & strEmpfaenger &
                                "?subject=" & Uri.EscapeDataString("RENBEDOR Reader Problemmeldung: " & GetDokumentText()) &
                                "&body=" & Uri.EscapeDataString(GetMeldungstext())
        Try
            ' Starting a mailto URI hands it to the system's registered mail handler. Any
            ' exception, including a missing handler, goes to the clipboard fallback.
            Process.Start(strMail)
        Catch ex As Exception
            Try
                ' The clipboard error is swallowed so that the notice below still appears.
                Clipboard.SetText(GetMeldungstext())
            Catch ex2 As Exception
            End Try
            MessageBox.Show("Das E-Mail-Programm konnte nicht geöffnet werden." & vbNewLine & vbNewLine &
                            "Der Text der Meldung liegt in der Zwischenablage. Bitte senden Sie ihn an " & strEmpfaenger & ".",
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ' The form closes on both paths: after the mail program opens, or after the fallback
        ' notice.
        Me.Close()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

End Class
