<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoManuell
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.txtAktivierungsdaten = New System.Windows.Forms.TextBox()
        Me.butClipboard = New Infragistics.Win.Misc.UltraButton()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'lblHinweis
        '
        Me.lblHinweis.Location = New System.Drawing.Point(16, 12)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(488, 44)
        Me.lblHinweis.TabIndex = 0
        Me.lblHinweis.Text = "Manuelle Aktivierung: Bitte senden Sie die folgenden Registrierungsdaten an den Verlag. Sie erhalten dann den Freischaltschlüssel, den Sie unter ""Manuelle Aktivierung"" eintragen."
        '
        'txtAktivierungsdaten
        '
        Me.txtAktivierungsdaten.Location = New System.Drawing.Point(16, 60)
        Me.txtAktivierungsdaten.Multiline = True
        Me.txtAktivierungsdaten.Name = "txtAktivierungsdaten"
        Me.txtAktivierungsdaten.ReadOnly = True
        Me.txtAktivierungsdaten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAktivierungsdaten.Size = New System.Drawing.Size(488, 120)
        Me.txtAktivierungsdaten.TabIndex = 1
        '
        'butClipboard
        '
        Me.butClipboard.Location = New System.Drawing.Point(16, 192)
        Me.butClipboard.Name = "butClipboard"
        Me.butClipboard.Size = New System.Drawing.Size(224, 32)
        Me.butClipboard.TabIndex = 2
        Me.butClipboard.Text = "Daten in die Zwischenablage kopieren"
        '
        'butBeenden
        '
        Me.butBeenden.Location = New System.Drawing.Point(408, 192)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.Size = New System.Drawing.Size(96, 32)
        Me.butBeenden.TabIndex = 3
        Me.butBeenden.Text = "Beenden"
        '
        'frmInfoManuell
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 236)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.txtAktivierungsdaten)
        Me.Controls.Add(Me.butClipboard)
        Me.Controls.Add(Me.butBeenden)
        Me.Name = "frmInfoManuell"
        Me.Text = "Manuelle Aktivierung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents txtAktivierungsdaten As System.Windows.Forms.TextBox
    Friend WithEvents butClipboard As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
End Class
