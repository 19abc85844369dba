<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileCopy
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
        Me.components = New System.ComponentModel.Container()
        Me.lblQuelle = New System.Windows.Forms.Label()
        Me.lblDatei = New System.Windows.Forms.Label()
        Me.pgbKopieren = New System.Windows.Forms.ProgressBar()
        Me.butAbbrechen = New Infragistics.Win.Misc.UltraButton()
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblQuelle
        '
        Me.lblQuelle.Location = New System.Drawing.Point(16, 12)
        Me.lblQuelle.Name = "lblQuelle"
        Me.lblQuelle.Size = New System.Drawing.Size(488, 32)
        Me.lblQuelle.TabIndex = 0
        Me.lblQuelle.Text = "Die Daten werden kopiert."
        '
        'lblDatei
        '
        Me.lblDatei.Location = New System.Drawing.Point(16, 48)
        Me.lblDatei.Name = "lblDatei"
        Me.lblDatei.Size = New System.Drawing.Size(488, 16)
        Me.lblDatei.TabIndex = 1
        '
        'pgbKopieren
        '
        Me.pgbKopieren.Location = New System.Drawing.Point(16, 68)
        Me.pgbKopieren.Name = "pgbKopieren"
        Me.pgbKopieren.Size = New System.Drawing.Size(488, 20)
        Me.pgbKopieren.TabIndex = 2
        '
        'butAbbrechen
        '
        Me.butAbbrechen.Location = New System.Drawing.Point(408, 100)
        Me.butAbbrechen.Name = "butAbbrechen"
        Me.butAbbrechen.Size = New System.Drawing.Size(96, 32)
        Me.butAbbrechen.TabIndex = 3
        Me.butAbbrechen.Text = "Abbrechen"
        '
        'timStart
        '
        Me.timStart.Interval = 50
        '
        'frmFileCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 144)
        Me.Controls.Add(Me.lblQuelle)
        Me.Controls.Add(Me.lblDatei)
        Me.Controls.Add(Me.pgbKopieren)
        Me.Controls.Add(Me.butAbbrechen)
        Me.Name = "frmFileCopy"
        Me.Text = "Daten kopieren"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblQuelle As System.Windows.Forms.Label
    Friend WithEvents lblDatei As System.Windows.Forms.Label
    Friend WithEvents pgbKopieren As System.Windows.Forms.ProgressBar
    Friend WithEvents butAbbrechen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents timStart As System.Windows.Forms.Timer
End Class
