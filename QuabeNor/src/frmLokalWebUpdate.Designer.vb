<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLokalWebUpdate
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.lblPgbDetail = New System.Windows.Forms.Label()
        Me.pgbDetail = New System.Windows.Forms.ProgressBar()
        Me.lblPgbDetailFile = New System.Windows.Forms.Label()
        Me.pgbDetailFile = New System.Windows.Forms.ProgressBar()
        Me.lblMeldungen = New System.Windows.Forms.Label()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.lblBitteWarten = New System.Windows.Forms.Label()
        Me.butAutomatischeAktivierung = New System.Windows.Forms.Button()
        Me.butMeldungenLogfile = New System.Windows.Forms.Button()
        Me.butBeenden = New System.Windows.Forms.Button()
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblHinweis
        '
        Me.lblHinweis.Location = New System.Drawing.Point(12, 9)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(696, 32)
        Me.lblHinweis.TabIndex = 0
        Me.lblHinweis.Text = "Die Daten und Dokumente Ihrer Lizenzen werden über das Internet vom RENBEDOR-Server aktualisiert."
        '
        'lblPgbDetail
        '
        Me.lblPgbDetail.Location = New System.Drawing.Point(12, 45)
        Me.lblPgbDetail.Name = "lblPgbDetail"
        Me.lblPgbDetail.Size = New System.Drawing.Size(696, 18)
        Me.lblPgbDetail.TabIndex = 1
        '
        'pgbDetail
        '
        Me.pgbDetail.Location = New System.Drawing.Point(12, 66)
        Me.pgbDetail.Name = "pgbDetail"
        Me.pgbDetail.Size = New System.Drawing.Size(696, 18)
        Me.pgbDetail.TabIndex = 2
        '
        'lblPgbDetailFile
        '
        Me.lblPgbDetailFile.Location = New System.Drawing.Point(12, 90)
        Me.lblPgbDetailFile.Name = "lblPgbDetailFile"
        Me.lblPgbDetailFile.Size = New System.Drawing.Size(696, 18)
        Me.lblPgbDetailFile.TabIndex = 3
        '
        'pgbDetailFile
        '
        Me.pgbDetailFile.Location = New System.Drawing.Point(12, 111)
        Me.pgbDetailFile.Name = "pgbDetailFile"
        Me.pgbDetailFile.Size = New System.Drawing.Size(696, 18)
        Me.pgbDetailFile.TabIndex = 4
        '
        'lblMeldungen
        '
        Me.lblMeldungen.Location = New System.Drawing.Point(12, 138)
        Me.lblMeldungen.Name = "lblMeldungen"
        Me.lblMeldungen.Size = New System.Drawing.Size(200, 18)
        Me.lblMeldungen.TabIndex = 5
        Me.lblMeldungen.Text = "Meldungen:"
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(12, 159)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(696, 250)
        Me.txtLog.TabIndex = 6
        Me.txtLog.WordWrap = False
        '
        'lblBitteWarten
        '
        Me.lblBitteWarten.ForeColor = System.Drawing.Color.DarkRed
        Me.lblBitteWarten.Location = New System.Drawing.Point(12, 418)
        Me.lblBitteWarten.Name = "lblBitteWarten"
        Me.lblBitteWarten.Size = New System.Drawing.Size(330, 36)
        Me.lblBitteWarten.TabIndex = 7
        Me.lblBitteWarten.Text = "Update wird ausgeführt, bitte warten!"
        Me.lblBitteWarten.Visible = False
        '
        'butAutomatischeAktivierung
        '
        Me.butAutomatischeAktivierung.Location = New System.Drawing.Point(348, 420)
        Me.butAutomatischeAktivierung.Name = "butAutomatischeAktivierung"
        Me.butAutomatischeAktivierung.Size = New System.Drawing.Size(110, 30)
        Me.butAutomatischeAktivierung.TabIndex = 8
        Me.butAutomatischeAktivierung.Text = "Online Update"
        '
        'butMeldungenLogfile
        '
        Me.butMeldungenLogfile.Location = New System.Drawing.Point(464, 420)
        Me.butMeldungenLogfile.Name = "butMeldungenLogfile"
        Me.butMeldungenLogfile.Size = New System.Drawing.Size(150, 30)
        Me.butMeldungenLogfile.TabIndex = 9
        Me.butMeldungenLogfile.Text = "Meldungen in Logfile speichern"
        Me.butMeldungenLogfile.Visible = False
        '
        'butBeenden
        '
        Me.butBeenden.Location = New System.Drawing.Point(620, 420)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.Size = New System.Drawing.Size(88, 30)
        Me.butBeenden.TabIndex = 10
        Me.butBeenden.Text = "Beenden"
        '
        'timStart
        '
        Me.timStart.Interval = 200
        '
        'frmLokalWebUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 462)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.lblPgbDetail)
        Me.Controls.Add(Me.pgbDetail)
        Me.Controls.Add(Me.lblPgbDetailFile)
        Me.Controls.Add(Me.pgbDetailFile)
        Me.Controls.Add(Me.lblMeldungen)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.lblBitteWarten)
        Me.Controls.Add(Me.butAutomatischeAktivierung)
        Me.Controls.Add(Me.butMeldungenLogfile)
        Me.Controls.Add(Me.butBeenden)
        Me.Name = "frmLokalWebUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " RENBEDOR Reader Online Update"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents lblPgbDetail As System.Windows.Forms.Label
    Friend WithEvents pgbDetail As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPgbDetailFile As System.Windows.Forms.Label
    Friend WithEvents pgbDetailFile As System.Windows.Forms.ProgressBar
    Friend WithEvents lblMeldungen As System.Windows.Forms.Label
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents lblBitteWarten As System.Windows.Forms.Label
    Friend WithEvents butAutomatischeAktivierung As System.Windows.Forms.Button
    Friend WithEvents butMeldungenLogfile As System.Windows.Forms.Button
    Friend WithEvents butBeenden As System.Windows.Forms.Button
    Friend WithEvents timStart As System.Windows.Forms.Timer
End Class
