Option Strict Off
Option Explicit On

''' <summary>
''' Zeigt den Text eines Eintrags im Inhaltsverzeichnis, der kein Dokument ist (Strukturart 5,
''' Knoten mit Tag "7"): den RTF-Text aus dem Inhaltsverzeichnis (RTFTitel) oder, wenn dort keiner
''' steht, die Beschreibung (BeschreibungRTF) der Strukturausnahme mit dieser ID. Nur lesen.
''' </summary>
Public Class frmRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IDStruktur of the entry to show. The caller must set it before Load, which builds both
    ''' filters from it.
    ''' </summary>
    Public strIDStruktur As String = ""

    Friend WithEvents txrText As RichTextBox
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.txrText = New RichTextBox
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.txrText.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.txrText.Location = New Point(12, 12)
        Me.txrText.Size = New Size(600, 380)
        Me.txrText.ReadOnly = True
        Me.txrText.BackColor = Color.White
        Me.txrText.Name = "txrText"

        Me.butBeenden.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.butBeenden.Location = New Point(527, 402)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Schließen"
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.DialogResult = DialogResult.Cancel

        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(624, 439)
        Me.Controls.AddRange(New Control() {Me.txrText, Me.butBeenden})
        Me.Name = "frmRTF"
        Me.Text = "RENBEDOR Reader"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmRTF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTitel As String = ""
        Dim strText As String = ""
        ' Single quotes are doubled so the ID stays inside the quoted literal of the
        ' DataTable.Select filters. For example, a'b becomes 'a''b'.
        Dim strID As String = Replace(strIDStruktur, "'", "''")

        If Not IsNothing(dtPubInhaltsverzeichnis) Then
            ' Only the first matching row is used. Its title becomes the caption even when its
            ' RTFTitel is empty.
            For Each aktRow As DataRow In dtPubInhaltsverzeichnis.Select("IDStruktur='" & strID & "'")
                strTitel = Trim(Feld(aktRow, "NUMMER") & " " & Feld(aktRow, "Titel"))
                strText = Feld(aktRow, "RTFTitel")
                Exit For
            Next
        End If

        ' The exceptions table is read only when the index gave no text. A row matches on either
        ' of its two ID columns. A title already taken from the index is kept, and the loop stops
        ' at the first row with text.
        If strText = "" And Not IsNothing(dtProduktgruppenstrukturAusnahmen) Then
            If dtProduktgruppenstrukturAusnahmen.Columns.Contains("BeschreibungRTF") Then
                For Each aktRow As DataRow In dtProduktgruppenstrukturAusnahmen.Select("IDProduktgruppenStrukturAusnahmen='" & strID & "' OR IDProduktgruppenStruktur='" & strID & "'")
                    If strTitel = "" Then strTitel = Trim(Feld(aktRow, "NUMMER") & " " & Feld(aktRow, "Titel"))
                    strText = Feld(aktRow, "BeschreibungRTF")
                    If strText <> "" Then Exit For
                Next
            End If
        End If

        If strTitel <> "" Then Me.Text = strTitel
        If strText = "" Then
            txrText.Text = "Zu diesem Eintrag ist kein Text vorhanden."
        ElseIf strText.TrimStart().StartsWith("{\rtf") Then
            Try
                txrText.Rtf = strText
            Catch ex As Exception
                txrText.Text = strText
            End Try
        Else
            txrText.Text = strText
        End If
        ' Moves the caret to the start, so the view opens at the top with nothing selected.
        txrText.Select(0, 0)
    End Sub

    ''' <summary>
    ''' Returns "" both for a missing column and for DBNull, so callers only need to compare with
    ''' "".
    ''' </summary>
    Private Shared Function Feld(ByVal aktRow As DataRow, ByVal strSpalte As String) As String
        If Not aktRow.Table.Columns.Contains(strSpalte) Then Return ""
        If IsDBNull(aktRow(strSpalte)) Then Return ""
        Return CStr(aktRow(strSpalte))
    End Function

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

End Class
