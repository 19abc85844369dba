Option Strict Off
Option Explicit On

''' <summary>
''' "Öffnen": ein Dokument der gewählten Produktgruppe (RVS, RVE) nach seiner Nummer oder seinem
''' Titel öffnen. Die Liste zeigt die Dokumente (IDArt 4) des Inhaltsverzeichnisses zum Stichtag;
''' das gefundene Dokument wird im Baum markiert und mit OpenPDF geöffnet (mit Lizenzprüfung).
''' </summary>
Public Class frmOeffnen
    Inherits System.Windows.Forms.Form

    Public aktfrmHaupt As frmHaupt

    Private dvDokumente As DataView

    Friend WithEvents lblHinweis As Label
    Friend WithEvents cmbDokument As ComboBox
    Friend WithEvents butOeffnen As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblHinweis = New Label
        Me.cmbDokument = New ComboBox
        Me.butOeffnen = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.Location = New Point(12, 12)
        Me.lblHinweis.Text = "Nummer oder Titel des Dokuments:"

        Me.cmbDokument.Location = New Point(12, 32)
        Me.cmbDokument.Size = New Size(520, 21)
        Me.cmbDokument.DropDownStyle = ComboBoxStyle.DropDown
        Me.cmbDokument.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Me.cmbDokument.AutoCompleteSource = AutoCompleteSource.ListItems

        Me.butOeffnen.Location = New Point(356, 68)
        Me.butOeffnen.Size = New Size(85, 25)
        Me.butOeffnen.Text = "Öffnen"

        Me.butBeenden.Location = New Point(447, 68)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Abbrechen"
        Me.butBeenden.DialogResult = DialogResult.Cancel

        Me.AcceptButton = Me.butOeffnen
        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(544, 105)
        Me.Controls.AddRange(New Control() {Me.lblHinweis, Me.cmbDokument, Me.butOeffnen, Me.butBeenden})
        Me.Name = "frmOeffnen"
        Me.Text = "Dokument öffnen"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmOeffnen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Eine eigene Sicht: DefaultView von dtPubInhaltsverzeichnis gehört der Schnellsuche.
        dvDokumente = New DataView(dtPubInhaltsverzeichnis, _
                                   "IDArt = 4 AND IDProduktgruppe = '" & Replace(strSYSIDProduktgruppe, "'", "''") & "'", _
                                   "TitelGesamt", DataViewRowState.CurrentRows)
        cmbDokument.DataSource = dvDokumente
        cmbDokument.DisplayMember = "TitelGesamt"
        cmbDokument.ValueMember = "IDStruktur"
        cmbDokument.SelectedIndex = -1
        cmbDokument.Text = ""
    End Sub

    ''' <summary>
    ''' Das Dokument zum Text im Feld: gleiche Nummer (NUMMER), gleicher Titel (TitelGesamt, wie in
    ''' der Liste) oder ein Titel, der mit dem Text und einem Leerzeichen beginnt ("RVS 01.01.11").
    ''' Nothing, wenn keines passt.
    ''' </summary>
    Private Function GetDokument(ByVal strEingabe As String) As DataRowView
        strEingabe = Trim(strEingabe)
        If strEingabe = "" Then Return Nothing
        For Each drvDokument As DataRowView In dvDokumente
            Dim strNummer As String = If(IsDBNull(drvDokument("NUMMER")), "", drvDokument("NUMMER"))
            Dim strTitel As String = If(IsDBNull(drvDokument("TitelGesamt")), "", drvDokument("TitelGesamt"))
            If String.Equals(strNummer, strEingabe, StringComparison.OrdinalIgnoreCase) _
               OrElse String.Equals(strTitel, strEingabe, StringComparison.OrdinalIgnoreCase) _
               OrElse strTitel.StartsWith(strEingabe & " ", StringComparison.OrdinalIgnoreCase) Then
                Return drvDokument
            End If
        Next
        Return Nothing
    End Function

    Private Sub butOeffnen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOeffnen.Click
        Dim drvDokument As DataRowView = GetDokument(cmbDokument.Text)
        If IsNothing(drvDokument) Then
            MsgBox("Zu """ & Trim(cmbDokument.Text) & """ gibt es kein Dokument im Inhaltsverzeichnis!", MsgBoxStyle.Information)
            cmbDokument.Focus()
            Exit Sub
        End If

        Dim dat As DokumentPDFDaten = GetArtikelDokumentPDFDaten(drvDokument("IDStruktur"))
        Dim strTitel As String = drvDokument("TitelGesamt")

        ' Erst schließen, dann öffnen: das Dokument wird ein Fenster im Hauptfenster.
        Me.DialogResult = DialogResult.OK
        Me.Close()

        aktfrmHaupt.FindNode(dat.strPDFName)
        OpenPDF(dat.strPDFName, strTitel, aktfrmHaupt, False, False, 0)
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

End Class
