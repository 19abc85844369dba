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
        ' Monos Werkzeugleiste (ToolBar) druckt mit ihrem Druckknopf (Tag 0) nicht selbst.
        For Each tbLeiste As ToolBar In Me.Controls.OfType(Of ToolBar)()
            AddHandler tbLeiste.ButtonClick, AddressOf Drucken
        Next
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>Druckt das Dokument auf den Drucker, den der Benutzer im Druckdialog wählt.</summary>
    Private Sub Drucken(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        If Not Equals(e.Button.Tag, 0) Then Exit Sub
        Using dlgDrucken As New PrintDialog With {.Document = Me.Document}
            If dlgDrucken.ShowDialog(Me) = DialogResult.OK Then
                ' Monos Vorschau lässt ihre Ausgabe (PrintController) im Dokument stehen.
                Me.Document.PrintController = New Printing.StandardPrintController
                Me.Document.Print()
            End If
        End Using
    End Sub

End Class
