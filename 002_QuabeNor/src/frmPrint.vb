''' <summary>
''' Druckvorschau eines Berichts (Inhaltsverzeichnis, Kommentare): der Aufrufer setzt c1Report
''' und zeigt das Fenster mit ShowDialog. Die Vorschau zeigt die Seiten von c1Report.Document;
''' Drucken, Zoom und Seitenwahl bietet ihre Werkzeugleiste.
''' </summary>
Public Class frmPrint
    Inherits System.Windows.Forms.PrintPreviewDialog

    Public c1Report As C1.C1Report.C1Report

    Public Sub New()
        MyBase.New()
        Me.Name = "frmPrint"
        Me.Text = "Druckvorschau"
        Me.Icon = My.Resources.RENBEDORIcon
        Me.Size = New Size(900, 750)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Not IsNothing(c1Report) Then
            Me.Document = c1Report.Document
        End If
        MyBase.OnLoad(e)
    End Sub

End Class
