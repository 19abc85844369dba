<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOPTKonfiguration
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
        Me.lblProxyServer = New System.Windows.Forms.Label()
        Me.txtProxyServer = New System.Windows.Forms.TextBox()
        Me.lblProxyUser = New System.Windows.Forms.Label()
        Me.txtProxyUser = New System.Windows.Forms.TextBox()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.txtProxyPassword = New System.Windows.Forms.TextBox()
        Me.lblProxyDomain = New System.Windows.Forms.Label()
        Me.txtProxyDomain = New System.Windows.Forms.TextBox()
        Me.lblProxyAuthType = New System.Windows.Forms.Label()
        Me.cmbProxyAuthType = New System.Windows.Forms.ComboBox()
        Me.butSchreiben = New Infragistics.Win.Misc.UltraButton()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'lblHinweis
        '
        Me.lblHinweis.Location = New System.Drawing.Point(16, 12)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(448, 32)
        Me.lblHinweis.TabIndex = 0
        Me.lblHinweis.Text = "Nur ausfüllen, wenn der Zugang zum Internet über einen Proxy-Server führt. Ohne Proxy-Server bleibt das Feld ""Proxy-Server"" leer."
        '
        'lblProxyServer
        '
        Me.lblProxyServer.Location = New System.Drawing.Point(16, 55)
        Me.lblProxyServer.Name = "lblProxyServer"
        Me.lblProxyServer.Size = New System.Drawing.Size(120, 16)
        Me.lblProxyServer.TabIndex = 1
        Me.lblProxyServer.Text = "Proxy-Server:"
        '
        'txtProxyServer
        '
        Me.txtProxyServer.Location = New System.Drawing.Point(144, 52)
        Me.txtProxyServer.MaxLength = 200
        Me.txtProxyServer.Name = "txtProxyServer"
        Me.txtProxyServer.Size = New System.Drawing.Size(320, 20)
        Me.txtProxyServer.TabIndex = 2
        '
        'lblProxyUser
        '
        Me.lblProxyUser.Location = New System.Drawing.Point(16, 83)
        Me.lblProxyUser.Name = "lblProxyUser"
        Me.lblProxyUser.Size = New System.Drawing.Size(120, 16)
        Me.lblProxyUser.TabIndex = 3
        Me.lblProxyUser.Text = "Benutzer:"
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Location = New System.Drawing.Point(144, 80)
        Me.txtProxyUser.MaxLength = 100
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(320, 20)
        Me.txtProxyUser.TabIndex = 4
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.Location = New System.Drawing.Point(16, 111)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(120, 16)
        Me.lblProxyPassword.TabIndex = 5
        Me.lblProxyPassword.Text = "Kennwort:"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Location = New System.Drawing.Point(144, 108)
        Me.txtProxyPassword.MaxLength = 100
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(320, 20)
        Me.txtProxyPassword.TabIndex = 6
        '
        'lblProxyDomain
        '
        Me.lblProxyDomain.Location = New System.Drawing.Point(16, 139)
        Me.lblProxyDomain.Name = "lblProxyDomain"
        Me.lblProxyDomain.Size = New System.Drawing.Size(120, 16)
        Me.lblProxyDomain.TabIndex = 7
        Me.lblProxyDomain.Text = "Domäne:"
        '
        'txtProxyDomain
        '
        Me.txtProxyDomain.Location = New System.Drawing.Point(144, 136)
        Me.txtProxyDomain.MaxLength = 100
        Me.txtProxyDomain.Name = "txtProxyDomain"
        Me.txtProxyDomain.Size = New System.Drawing.Size(320, 20)
        Me.txtProxyDomain.TabIndex = 8
        '
        'lblProxyAuthType
        '
        Me.lblProxyAuthType.Location = New System.Drawing.Point(16, 167)
        Me.lblProxyAuthType.Name = "lblProxyAuthType"
        Me.lblProxyAuthType.Size = New System.Drawing.Size(120, 16)
        Me.lblProxyAuthType.TabIndex = 9
        Me.lblProxyAuthType.Text = "Anmeldeverfahren:"
        '
        'cmbProxyAuthType
        '
        Me.cmbProxyAuthType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProxyAuthType.Location = New System.Drawing.Point(144, 164)
        Me.cmbProxyAuthType.Name = "cmbProxyAuthType"
        Me.cmbProxyAuthType.Size = New System.Drawing.Size(160, 21)
        Me.cmbProxyAuthType.TabIndex = 10
        '
        'butSchreiben
        '
        Me.butSchreiben.Location = New System.Drawing.Point(264, 204)
        Me.butSchreiben.Name = "butSchreiben"
        Me.butSchreiben.Size = New System.Drawing.Size(96, 32)
        Me.butSchreiben.TabIndex = 11
        Me.butSchreiben.Text = "Speichern"
        '
        'butBeenden
        '
        Me.butBeenden.Location = New System.Drawing.Point(368, 204)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.Size = New System.Drawing.Size(96, 32)
        Me.butBeenden.TabIndex = 12
        Me.butBeenden.Text = "Beenden"
        '
        'frmOPTKonfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 248)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.lblProxyServer)
        Me.Controls.Add(Me.txtProxyServer)
        Me.Controls.Add(Me.lblProxyUser)
        Me.Controls.Add(Me.txtProxyUser)
        Me.Controls.Add(Me.lblProxyPassword)
        Me.Controls.Add(Me.txtProxyPassword)
        Me.Controls.Add(Me.lblProxyDomain)
        Me.Controls.Add(Me.txtProxyDomain)
        Me.Controls.Add(Me.lblProxyAuthType)
        Me.Controls.Add(Me.cmbProxyAuthType)
        Me.Controls.Add(Me.butSchreiben)
        Me.Controls.Add(Me.butBeenden)
        Me.Name = "frmOPTKonfiguration"
        Me.Text = "Proxy Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents lblProxyServer As System.Windows.Forms.Label
    Friend WithEvents txtProxyServer As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyUser As System.Windows.Forms.Label
    Friend WithEvents txtProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyDomain As System.Windows.Forms.Label
    Friend WithEvents txtProxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyAuthType As System.Windows.Forms.Label
    Friend WithEvents cmbProxyAuthType As System.Windows.Forms.ComboBox
    Friend WithEvents butSchreiben As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton
End Class
