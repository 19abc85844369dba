''' <summary>
''' Shows a start window whose web browser control first displays an HTML page embedded in the
''' running executable, then replaces it with HTML produced on a background worker. Startup runs
''' through a chain of timers: timSysStart polls bolSYSStartReady, then timStart arms timBeenden and
''' launches the worker, and timBeenden's tick stops the worker and clears bolAufbau. While
''' bolAufbau is True the browser navigates normally. Afterwards navigation is cancelled and
''' http/https links open in the default browser. If the worker yields no HTML, the embedded page is
''' assigned again and the form closes when the worker completes.
''' </summary>
Public Class frmStart
    ''' <summary>
    ''' Marks the build-up phase: Navigating lets the browser follow links only while this is True,
    ''' and timBeenden's tick sets it False.
    ''' </summary>
    Public bolAufbau As Boolean = True
    Dim bolFirstView As Boolean

    Dim intAnzahl As Long

    'Update-Methode
    Dim bolCloseMe As Boolean = False
    Private WithEvents bgwCopyThread As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Public so the routine called from DoWork can fill it; an empty string means no content,
    ''' which triggers the fallback page and closing.
    ''' </summary>
    Public strCopyHTMLText As String = ""

#Region "Resize via Forms"
    Private Sub frmStart_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Layout stays suspended for the whole drag and resumes at ResizeEnd, so controls are laid out
    ''' once rather than on every step.
    ''' </summary>
    Private Sub frmStart_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        Me.SuspendLayout()
    End Sub

    Private Sub frmStart_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.ResumeLayout()
    End Sub

    Private Sub frmStart_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ResumeLayout()
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
        Try
            ' The document may not exist yet right after InitializeComponent, so failure is
            ' swallowed; DocumentCompleted attaches the handler again for every loaded document.
            AddHandler webStartWerbung.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        System.Windows.Forms.Application.DoEvents()

        bolFirstView = True

        Try
            'HINWEIS: Das lädt immer den Lokalen-Reader!!!

            '(QuabeNor.exe kann auch der Web-Reader sein!)
            Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.ExecutablePath)

            ' The stream comes from the executable's own manifest resources, so the page shown is
            ' whatever is embedded in the running program.
            Dim OutStr As System.IO.Stream = asm.GetManifestResourceStream("QuabeNor.htmlStartReader2.html")
            webStartWerbung.DocumentStream = OutStr
        Catch ex As Exception

        End Try


        bgwCopyThread.WorkerReportsProgress = True
        bgwCopyThread.WorkerSupportsCancellation = True

        timSysStart.Enabled = True
        timSysStart.Start()
    End Sub

    Private Sub timSysStart_Tick(sender As Object, e As EventArgs) Handles timSysStart.Tick
        ' Polled on every tick; the worker is only started once this flag turns True, by handing
        ' over to timStart.
        If bolSYSStartReady Then
            timSysStart.Stop()
            timSysStart.Enabled = False

            timStart.Enabled = True
            timStart.Start()
        End If
    End Sub

    Private Sub timStart_Tick(sender As Object, e As EventArgs) Handles timStart.Tick
        timStart.Stop()
        timStart.Enabled = False

        bgwCopyThread.WorkerReportsProgress = True
        bgwCopyThread.WorkerSupportsCancellation = True

        ' Started before the worker, so the build-up phase ends after this timer's interval
        ' whether or not the worker has finished.
        timBeenden.Enabled = True
        timBeenden.Start()

        bgwCopyThread.RunWorkerAsync()
    End Sub

    Private Function createImage(ByVal image_data() As Byte) As Image
        Return Image.FromStream(New System.IO.MemoryStream(image_data))
    End Function

    Private Sub frmStart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub frmLokalWebUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If bgwCopyThread.IsBusy Then
            bgwCopyThread.CancelAsync()
            bgwCopyThread.Dispose()
        End If
    End Sub

    Private Sub txtNews_LinkClicked(sender As Object, e As LinkClickedEventArgs)

    End Sub

    Private Sub bgwCopyThread_Disposed(sender As Object, e As EventArgs) Handles bgwCopyThread.Disposed

    End Sub

    Private Sub bgwCopyThread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwCopyThread.DoWork
        Try
            '====================================================
            'Werbeanlagen ganz unten in den Start-Reader kopieren
            strCopyHTMLText = ""

            ' The form and worker are passed in, and afterwards strCopyHTMLText is read to decide
            ' between the new content and the fallback.
            WebWerbungStart(Me, bgwCopyThread)

            If strCopyHTMLText <> "" Then
                ' Browser properties must be set on the UI thread, so DoWork marshals the
                ' assignment through Invoke.
                Me.Invoke(New MethodInvoker(Sub() webStartWerbung.DocumentText = strCopyHTMLText))
            Else
                ' Set before the fallback load so RunWorkerCompleted still closes the form if
                ' loading the resource throws.
                bolCloseMe = True
                Try
                    '(QuabeNor.exe kann auch der Web-Reader sein!)
                    Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.ExecutablePath)

                    Dim OutStr As System.IO.Stream = asm.GetManifestResourceStream("QuabeNor.htmlStartReader2.html")
                    Me.Invoke(New MethodInvoker(Sub() webStartWerbung.DocumentStream = OutStr))
                Catch ex As Exception

                End Try
            End If
            '====================================================

        Catch ex As Exception

        Finally

        End Try
    End Sub

    Private Sub bgwCopyThread_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwCopyThread.ProgressChanged

    End Sub

    Private Sub bgwCopyThread_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCopyThread.RunWorkerCompleted
        If bolCloseMe Then
            Me.Close()
        End If
    End Sub

    Private Sub timBeenden_Tick(sender As Object, e As EventArgs) Handles timBeenden.Tick
        timBeenden.Stop()
        timBeenden.Enabled = False

        If bgwCopyThread.IsBusy Then
            bgwCopyThread.CancelAsync()
        End If

        bgwCopyThread.Dispose()

        ' From here on Navigating cancels every navigation and passes web links to the default
        ' browser.
        bolAufbau = False
    End Sub

    Private Sub WebContextMenuShowing(ByVal sender As Object, ByVal e As HtmlElementEventArgs)
        webStartWerbung.ContextMenuStrip.Show(Cursor.Position)
        ' Returning False suppresses the browser's own menu, leaving only the form's
        ' ContextMenuStrip.
        e.ReturnValue = False
    End Sub

    Private Sub webStartWerbung_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles webStartWerbung.DocumentCompleted
        If webStartWerbung.Document IsNot Nothing Then
            ' Removing before adding keeps one subscription per document, even if
            ' DocumentCompleted fires several times.
            RemoveHandler webStartWerbung.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
            AddHandler webStartWerbung.Document.ContextMenuShowing, AddressOf WebContextMenuShowing
        End If
    End Sub

    Private Sub webStartWerbung_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles webStartWerbung.Navigating
        ' Nach dem Aufbau werden Links im Standard-Browser geöffnet.

        If bolAufbau = False Then
            e.Cancel = True
            If e.Url.ToString() <> "" AndAlso IsWebLink(e.Url) Then
                System.Diagnostics.Process.Start(e.Url.ToString())
            End If
        End If
    End Sub

    Private Shared Function IsWebLink(ByVal url As Uri) As Boolean
        Return url IsNot Nothing AndAlso url.IsAbsoluteUri AndAlso _
            (String.Equals(url.Scheme, Uri.UriSchemeHttp, StringComparison.OrdinalIgnoreCase) OrElse _
             String.Equals(url.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase))
    End Function
End Class
