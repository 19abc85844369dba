' Stand-in for the publisher's web server: the SOAP update/licence service (RENBEDORService.asmx)
' and the two HTTP pages the reader asks for (getit.aspx, getstart.aspx). It listens on 127.0.0.1
' only and answers from its data folder.
'   mono RENBEDORServer.exe <datafolder> [port]       (port 8733 unless given)
Imports System.Net
Imports System.Threading

Module modServerStart

    ''' <summary>
    ''' The parts' proxy settings, read by the linked client class (RENBEDORService.vb); the
    ''' stand-in makes no calls of its own, so they stay empty.
    ''' </summary>
    Public strSYSProxyServer, strSYSProxyUser, strSYSProxyPassword, strSYSProxyDomain As String
    Public strSYSProxyAuthType As Short

    ''' <summary>
    ''' Every request runs on a pool thread; the listener stops when the process ends.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("Aufruf: mono RENBEDORServer.exe <Datenordner> [Port]")
            Return 2
        End If
        Dim intPort As Integer = 8733
        If args.Length > 1 Then intPort = CInt(args(1))

        Dim objServer As New clsRENBEDORServer(args(0))
        objServer.Starten(intPort)
        Console.WriteLine("RENBEDORServer bereit: http://127.0.0.1:" & intPort & "/  Daten: " & objServer.strDatenordner)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

End Module

''' <summary>
''' Owns the listener and sends each request to the SOAP dispatcher or to one of the two pages,
''' by the last segment of the path: "*.asmx", "getit.aspx", "getstart.aspx".
''' </summary>
Public Class clsRENBEDORServer
    Implements IDisposable

    Public ReadOnly strDatenordner As String
    Private ReadOnly objListener As New HttpListener()
    Private ReadOnly objDienst As clsRENBEDORDienst
    Private ReadOnly objSoap As clsSoapVerteiler

    Public Sub New(ByVal strOrdner As String)
        strDatenordner = Path.GetFullPath(strOrdner)
        objDienst = New clsRENBEDORDienst(strDatenordner)
        objSoap = New clsSoapVerteiler(objDienst)
    End Sub

    Public Sub Starten(ByVal intPort As Integer)
        objListener.Prefixes.Add("http://127.0.0.1:" & intPort & "/")
        objListener.Start()
        Dim objThread As New Thread(AddressOf Annehmen)
        objThread.IsBackground = True
        objThread.Start()
    End Sub

    Private Sub Annehmen()
        Do While objListener.IsListening
            Dim objKontext As HttpListenerContext
            Try
                objKontext = objListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            ThreadPool.QueueUserWorkItem(AddressOf Bearbeiten, objKontext)
        Loop
    End Sub

    Private Sub Bearbeiten(ByVal objZustand As Object)
        Dim objKontext As HttpListenerContext = CType(objZustand, HttpListenerContext)
        Dim objAntwort As HttpListenerResponse = objKontext.Response
        Try
            Dim strSeite As String = objKontext.Request.Url.Segments.Last().ToLowerInvariant()
            Dim strClient As String = objKontext.Request.RemoteEndPoint.Address.ToString()
            If strSeite.EndsWith(".asmx") Then
                objSoap.Bearbeiten(objKontext.Request, objAntwort, strClient)
            ElseIf strSeite = "getit.aspx" Then
                Dim bytDatei() As Byte = objDienst.GetItDatei(strClient)
                If bytDatei Is Nothing Then
                    objAntwort.StatusCode = 404
                Else
                    objAntwort.ContentType = "application/octet-stream"
                    Senden(objAntwort, bytDatei)
                End If
            ElseIf strSeite = "getstart.aspx" Then
                Dim strHtml As String = objDienst.GetStartSeite()
                If strHtml Is Nothing Then
                    objAntwort.StatusCode = 404
                Else
                    objAntwort.ContentType = "text/html; charset=utf-8"
                    Senden(objAntwort, System.Text.Encoding.UTF8.GetBytes(strHtml))
                End If
            Else
                objAntwort.StatusCode = 404
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Try
                objAntwort.StatusCode = 500
            Catch
            End Try
        Finally
            Try
                objAntwort.Close()
            Catch
            End Try
        End Try
    End Sub

    Public Shared Sub Senden(ByVal objAntwort As HttpListenerResponse, ByVal bytInhalt() As Byte)
        objAntwort.ContentLength64 = bytInhalt.Length
        objAntwort.OutputStream.Write(bytInhalt, 0, bytInhalt.Length)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            objListener.Stop()
            objListener.Close()
        Catch
        End Try
    End Sub

End Class
