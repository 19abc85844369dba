<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBServerEingabe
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
        Me.lblPfad = New System.Windows.Forms.Label()
        Me.txtPfad = New System.Windows.Forms.TextBox()
        Me.butPfadSuchen = New Infragistics.Win.Misc.UltraButton()
        Me.chkOffline = New System.Windows.Forms.CheckBox()
        Me.lblPfadOffline = New System.Windows.Forms.Label()
        Me.txtPfadOffline = New System.Windows.Forms.TextBox()
        Me.butPfadOfflineSuchen = New Infragistics.Win.Misc.UltraButton()
        Me.lblSchreibrechte = New System.Windows.Forms.Label()
        Me.butSchreiben = New Infragistics.Win.Misc.UltraButton()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'lblPfad
        '
        Me.lblPfad.Location = New System.Drawing.Point(16, 12)
        Me.lblPfad.Name = "lblPfad"
        Me.lblPfad.Size = New System.Drawing.Size(248, 16)
        Me.lblPfad.TabIndex = 0
        Me.lblPfad.Text = "Serverlizenz - Datenpfad:"
        '
        'txtPfad
        '
        Me.txtPfad.Location = New System.Drawing.Point(16, 30)
        Me.txtPfad.MaxLength = 200
        Me.txtPfad.Name = "txtPfad"
        Me.txtPfad.ReadOnly = True
        Me.txtPfad.Size = New System.Drawing.Size(520, 20)
        Me.txtPfad.TabIndex = 1
        Me.txtPfad.TabStop = False
        '
        'butPfadSuchen
        '
        Me.butPfadSuchen.Location = New System.Drawing.Point(544, 28)
        Me.butPfadSuchen.Name = "butPfadSuchen"
        Me.butPfadSuchen.Size = New System.Drawing.Size(64, 24)
        Me.butPfadSuchen.TabIndex = 2
        Me.butPfadSuchen.Text = "Suchen"
        '
        'chkOffline
        '
        Me.chkOffline.Location = New System.Drawing.Point(16, 62)
        Me.chkOffline.Name = "chkOffline"
        Me.chkOffline.Size = New System.Drawing.Size(248, 20)
        Me.chkOffline.TabIndex = 3
        Me.chkOffline.Text = "Offline-Kopie für die Nutzung ohne Server"
        '
        'lblPfadOffline
        '
        Me.lblPfadOffline.Location = New System.Drawing.Point(16, 88)
        Me.lblPfadOffline.Name = "lblPfadOffline"
        Me.lblPfadOffline.Size = New System.Drawing.Size(248, 16)
        Me.lblPfadOffline.TabIndex = 4
        Me.lblPfadOffline.Text = "Offline-Nutzung - Datenpfad:"
        '
        'txtPfadOffline
        '
        Me.txtPfadOffline.Location = New System.Drawing.Point(16, 106)
        Me.txtPfadOffline.MaxLength = 200
        Me.txtPfadOffline.Name = "txtPfadOffline"
        Me.txtPfadOffline.ReadOnly = True
        Me.txtPfadOffline.Size = New System.Drawing.Size(520, 20)
        Me.txtPfadOffline.TabIndex = 5
        Me.txtPfadOffline.TabStop = False
        '
        'butPfadOfflineSuchen
        '
        Me.butPfadOfflineSuchen.Location = New System.Drawing.Point(544, 104)
        Me.butPfadOfflineSuchen.Name = "butPfadOfflineSuchen"
        Me.butPfadOfflineSuchen.Size = New System.Drawing.Size(64, 24)
        Me.butPfadOfflineSuchen.TabIndex = 6
        Me.butPfadOfflineSuchen.Text = "Suchen"
        '
        'lblSchreibrechte
        '
        Me.lblSchreibrechte.ForeColor = System.Drawing.Color.Red
        Me.lblSchreibrechte.Location = New System.Drawing.Point(16, 130)
        Me.lblSchreibrechte.Name = "lblSchreibrechte"
        Me.lblSchreibrechte.Size = New System.Drawing.Size(592, 16)
        Me.lblSchreibrechte.TabIndex = 7
        Me.lblSchreibrechte.Text = "Alle Nutzer des RENBEDOR Readers auf diesem Rechner müssen Schreibrechte für diesen Ordner besitzen."
        '
        'butSchreiben
        '
        Me.butSchreiben.Location = New System.Drawing.Point(408, 160)
        Me.butSchreiben.Name = "butSchreiben"
        Me.butSchreiben.Size = New System.Drawing.Size(96, 32)
        Me.butSchreiben.TabIndex = 8
        Me.butSchreiben.Text = "Speichern"
        '
        'butBeenden
        '
        Me.butBeenden.Location = New System.Drawing.Point(512, 160)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.Size = New System.Drawing.Size(96, 32)
        Me.butBeenden.TabIndex = 9
        Me.butBeenden.Text = "Beenden"
        '
        'frmDBServerEingabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 204)
        Me.Controls.Add(Me.lblPfad)
        Me.Controls.Add(Me.txtPfad)
        Me.Controls.Add(Me.butPfadSuchen)
        Me.Controls.Add(Me.chkOffline)
        Me.Controls.Add(Me.lblPfadOffline)
        Me.Controls.Add(Me.txtPfadOffline)
        Me.Controls.Add(Me.butPfadOfflineSuchen)
        Me.Controls.Add(Me.lblSchreibrechte)
        Me.Controls.Add(Me.butSchreiben)
        Me.Controls.Add(Me.butBeenden)
        Me.Name = "frmDBServerEingabe"
        Me.Text = "Server-Datenpfad"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPfad As System.Windows.Forms.Label
    Friend WithEvents txtPfad As System.Windows.Forms.TextBox
    Friend WithEvents butPfadSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkOffline As System.Windows.Forms.CheckBox
    Friend WithEvents lblPfadOffline As System.Windows.Forms.Label
    Friend WithEvents txtPfadOffline As System.Windows.Forms.TextBox
    Friend WithEvents butPfadOfflineSuchen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblSchreibrechte As System.Windows.Forms.Label
    Friend WithEvents butSchreiben As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
End Class
