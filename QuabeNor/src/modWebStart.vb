Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Net

''' <summary>
''' Die beiden HTTP-Adressen des Readers (Download getit.aspx, Startseite getstart.aspx) aus den
''' Einstellungen und das Laden der Startseite für frmStart.
''' </summary>
Module modWebStart

    Public Const strEinstellungUpdateGetFileUrl As String = "RENBEDORUpdateGetFileUrl"
    Public Const strEinstellungGetStartUrl As String = "RENBEDORGetStartUrl"

    ''' <summary>
    ''' Liest strSYSUpdateGetFile und strSYSGetStart aus den appSettings der QuabeNor.exe.config.
    ''' Fehlt ein Schlüssel, bleibt die Vorgabe aus modGlobals.
    ''' </summary>
    Public Sub GetWebAdressen()
        Try
            Dim strWert As String = System.Configuration.ConfigurationManager.AppSettings(strEinstellungUpdateGetFileUrl)
            If Not String.IsNullOrEmpty(strWert) Then strSYSUpdateGetFile = strWert
            strWert = System.Configuration.ConfigurationManager.AppSettings(strEinstellungGetStartUrl)
            If Not String.IsNullOrEmpty(strWert) Then strSYSGetStart = strWert
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Holt die Startseite (HTML) von strSYSGetStart in frm.strCopyHTMLText; läuft im
    ''' BackgroundWorker von frmStart. Ohne Verbindung oder bei einem Fehler bleibt der Text leer,
    ''' frmStart zeigt dann seine eingebaute Seite. Der Proxy wird wie beim Download benutzt.
    ''' </summary>
    Public Sub WebWerbungStart(ByVal frm As frmStart, ByVal bgw As BackgroundWorker)
        frm.strCopyHTMLText = ""
        Try
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(strSYSGetStart), HttpWebRequest)
            request.Timeout = 15000
            request.UserAgent = "SellaRenClient"
            If strSYSProxyServer <> "" Then
                Dim strProxy As String = strSYSProxyServer
                If InStr(LCase(strProxy), "://") = 0 Then strProxy = "http://" & strProxy
                request.Proxy = New WebProxy(strProxy, True)
                If strSYSProxyUser <> "" Then
                    If Trim(strSYSProxyDomain) <> "" Then
                        request.Proxy.Credentials = New NetworkCredential(strSYSProxyUser, strSYSProxyPassword, Trim(strSYSProxyDomain))
                    Else
                        request.Proxy.Credentials = New NetworkCredential(strSYSProxyUser, strSYSProxyPassword)
                    End If
                End If
            End If

            If bgw.CancellationPending Then Exit Sub

            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                If response.StatusCode = HttpStatusCode.OK Then
                    Using reader As New StreamReader(response.GetResponseStream(), System.Text.Encoding.UTF8)
                        Dim strHTML As String = reader.ReadToEnd()
                        If Not bgw.CancellationPending Then frm.strCopyHTMLText = strHTML
                    End Using
                End If
            End Using
        Catch ex As Exception
            frm.strCopyHTMLText = ""
        End Try
    End Sub

End Module
