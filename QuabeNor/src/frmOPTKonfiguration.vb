Imports System.IO

''' <summary>
''' "Proxy Einstellungen": Proxy-Server, Benutzer, Kennwort, Domäne und Anmeldeverfahren für den
''' Zugang zum RENBEDOR-Service. Gespeichert im Abschnitt PROXYParameter von Settings.xml
''' (CommonApplicationData\QuabeNor, gemeinsam mit dem Dienst), das Kennwort mit strEncrypt
''' verschlüsselt; GetProxydaten liest sie von dort in strSYSProxy... Die Aufrufer zeigen das
''' Fenster ohne ControlBox: es schließt nur über Speichern und Beenden.
''' </summary>
Public Class frmOPTKonfiguration

    ''' <summary>
    ''' Die Anmeldeverfahren in der Reihenfolge, in der die Update-Module strSYSProxyAuthType (0 bis
    ''' 9) auswerten (modUpdateServerClientSchreiben).
    ''' </summary>
    Private ReadOnly arrAuthTypen() As String = {"Anonymous", "Basic", "Negotiate", "Ntlm", "Digest", "Sicily", "Dpa", "Msn", "External", "Kerberos"}

    ''' <summary>Während Load ändert ein TextChanged nichts.</summary>
    Private bolAufbau As Boolean

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub frmOPTKonfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolAufbau = True

        cmbProxyAuthType.Items.Clear()
        cmbProxyAuthType.Items.AddRange(arrAuthTypen)

        Datenlesen()

        butSchreiben.Enabled = False
        bolAufbau = False
    End Sub

    ''' <summary>Zeigt die gespeicherten Proxy-Daten, gelesen wie überall mit GetProxydaten.</summary>
    Private Sub Datenlesen()
        GetProxydaten()

        txtProxyServer.Text = strSYSProxyServer
        txtProxyUser.Text = strSYSProxyUser
        txtProxyPassword.Text = strSYSProxyPassword
        txtProxyDomain.Text = strSYSProxyDomain
        If strSYSProxyAuthType >= 0 And strSYSProxyAuthType < arrAuthTypen.Length Then
            cmbProxyAuthType.SelectedIndex = strSYSProxyAuthType
        Else
            cmbProxyAuthType.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Schreibt die Proxy-Daten in Settings.xml; die anderen Abschnitte bleiben. True, wenn
    ''' gespeichert.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        Dim oSet As New SettingsManager
        Dim strOrdner As String = Path.Combine(oSet.GetSpecialFolder("CommonApplicationData"), "QuabeNor")
        Dim strDatei As String = Path.Combine(strOrdner, "Settings.xml")
        Dim er As Settings = Nothing

        Try
            If File.Exists(strDatei) Then
                Try
                    er = oSet.Load(strDatei)
                Catch ex As Exception
                    er = Nothing
                End Try
            End If
            If er Is Nothing Then er = New Settings

            er.PROXYParameter.ProxyServer = Trim(txtProxyServer.Text)
            er.PROXYParameter.ProxyUser = Trim(txtProxyUser.Text)
            If txtProxyPassword.Text <> "" Then
                er.PROXYParameter.ProxyPassword = strEncrypt(txtProxyPassword.Text)
            Else
                er.PROXYParameter.ProxyPassword = ""
            End If
            er.PROXYParameter.ProxyDomain = Trim(txtProxyDomain.Text)
            If cmbProxyAuthType.SelectedIndex >= 0 Then
                er.PROXYParameter.ProxyAuthType = CShort(cmbProxyAuthType.SelectedIndex)
            Else
                er.PROXYParameter.ProxyAuthType = 0
            End If

            If Not Directory.Exists(strOrdner) Then Directory.CreateDirectory(strOrdner)
            oSet.Save(er, strDatei)
        Catch ex As Exception
            MsgBox("Die Proxy Einstellungen konnten nicht gespeichert werden:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

        ' Die laufenden Verbindungen nutzen ab jetzt die neuen Daten.
        GetProxydaten()
        Return True
    End Function

    Private Sub butSchreiben_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        If Datenschreiben() = True Then
            Me.Close()
        End If
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        If butSchreiben.Enabled = True Then
            If MsgBox("Sie haben Änderungen an den Einstellungen vorgenommen, wollen Sie diese speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If Datenschreiben() = False Then Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    Private Sub TXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxyServer.TextChanged, txtProxyUser.TextChanged, txtProxyPassword.TextChanged, txtProxyDomain.TextChanged, cmbProxyAuthType.SelectedIndexChanged
        If bolAufbau = False Then
            sender.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub

End Class
