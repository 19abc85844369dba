' Runs as a Windows service that checks every 30 seconds whether a daily update job is due. Each
' tick gets a folder path from RegDatenlesen and requires that folder to be writable. It then gets
' a HHmm start time from RegDatenlesenUpdateTime. When the current minute matches and no run has
' happened today, it calls GetProxydaten, SetConnectionString and UpdateWebStart, then writes the
' message to a timestamped log file in that folder.
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.ComponentModel
Imports System.Timers
Imports System.Globalization

Public Class TimerService
    Inherits System.ServiceProcess.ServiceBase

#Region " Component Designer generierter Code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'UserService überschreibt den Löschvorgang zum Bereinigen der Komponentenliste.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Wird vom Komponenten-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Komponenten-Designer erforderlich
    ' Sie kann mit dem Komponenten-Designer modifiziert werden.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'TimerService
        '
        Me.ServiceName = "SollaVo"

    End Sub

#End Region

    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' Innerhalb einer ServiceBase-Klasse können mehrere NT-Dienste ausgeführt werden.
        ' Der Konstruktor für jede auszuführende Dienst muss übergeben werden.

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New TimerService}

        ' Die Methode "Run" startet die NT-Dienste.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
        
    End Sub

    ''' <summary>
    ''' At a 30-second interval a matching start minute usually gets two ticks, so strLastday is
    ''' what stops the second run.
    ''' </summary>
    Private WithEvents ServiceTimer As New System.Timers.Timer(30000.0)

    Private Counter As Integer
    ''' <summary>
    ''' Elapsed fires on thread-pool threads, so this flag makes a tick return at once while another
    ''' tick is still working.
    ''' </summary>
    Private bolInArbeit As Boolean
    ''' <summary>
    ''' Set only after CheckWriteAble succeeds, so the exception handler writes a log only into a
    ''' folder that passed the check.
    ''' </summary>
    Private bolWriteable As Boolean
    Private strStartime As String
    ''' <summary>
    ''' Holds the yyMMdd stamp of the last completed run. It is empty until the first run and is
    ''' kept only in memory, so restarting the service clears it.
    ''' </summary>
    Private strLastday As String

#Region "Overrides"

    Protected Overrides Sub OnStart(ByVal args() As String)
        ServiceTimer.Start()
        dblSoftwareVersion = 1.0
        bolInArbeit = False
    End Sub

    Protected Overrides Sub OnStop()
        ServiceTimer.Stop()
    End Sub

#End Region

    Private Sub DoWork(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles ServiceTimer.Elapsed
        If bolInArbeit = True Then
            Exit Sub
        End If

        bolInArbeit = True
        bolWriteable = False
        Try
            strSYSDBPfad = RegDatenlesen()
            If strSYSDBPfad = "" Then
                bolInArbeit = False
                Exit Sub
            End If

            If CheckWriteAble(strSYSDBPfad) = False Then
                bolInArbeit = False
                Exit Sub
            End If
            bolWriteable = True
            strStartime = RegDatenlesenUpdateTime()
            If strStartime = "" Then
                bolInArbeit = False
                Exit Sub
            End If

            Dim dtmNow As Date = Now
            ' A start time of "0715" matches ticks from 07:15:00 to 07:15:59. The new
            ' DateTimeFormatInfo keeps the digits culture-independent.
            If strStartime <> dtmNow.ToString("HHmm", New DateTimeFormatInfo()) Then
                Exit Sub
            End If

            If strLastday <> "" Then
                If strLastday = dtmNow.ToString("yyMMdd", New DateTimeFormatInfo()) Then
                    Exit Sub
                End If
            End If

            Call GetProxydaten()

            Call SetConnectionString(strSYSDBPfad)

            Dim strMessage As String
            Dim bolErrorDetected As Boolean

            Call UpdateWebStart(strMessage, bolErrorDetected)
            Call WriteLog(strMessage, strSYSDBPfad & "\RENBEDORService" & dtmNow.ToString("yyMMddHHmm", New DateTimeFormatInfo()) & ".log")
            ' Set only after the log is written, so a run that throws can be retried on a later
            ' tick in the same minute.
            strLastday = dtmNow.ToString("yyMMdd", New DateTimeFormatInfo())
        Catch ex As Exception
            If bolWriteable = True Then
                Call WriteLog(ex.Message, strSYSDBPfad & "\RENBEDORService" & Now.ToString("yyMMddHHmm", New DateTimeFormatInfo()) & ".log")
            End If

        Finally
            ' Runs on every exit path, including the Exit Sub returns inside Try, so the guard
            ' flag is always cleared.
            bolInArbeit = False
        End Try

    End Sub
End Class
