Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb

''' <summary>
''' "Online Update": gleicht die Daten der Produktgruppen (Abo) und der Einzelbezugs-Lizenzen mit
''' dem Web-Service ab und holt neue Dokumente. Der Ablauf ist der des Dienstes
''' (UpdateWebStart/GetWebdatenAbo/GetWebdatenEinzel): Produktgruppen mit gültiger Lizenz laufen
''' über UpdateStart, CheckSoftware und CheckLizenz, die übrigen holen nur die Inhalte ohne
''' Dokumente. Geschrieben wird mit WriteUpdateServerClient bzw. WriteUpdateAppServerClient im
''' BackgroundWorker; diese setzen die Fortschrittsfelder strCopy.../intCopy..., die
''' ProgressChanged anzeigt.
''' </summary>
Public Class frmLokalWebUpdate

    ''' <summary>
    ''' aktGeaendert may be Nothing. After a run that wrote data, RunWorkerCompleted sets its
    ''' IDHaupt to "JA".
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    ''' <summary>
    ''' The main window that Datenaufbau rebuilds after new data; if it is Nothing, no rebuild
    ''' happens.
    ''' </summary>
    Public aktfrmHaupt As frmHaupt
    ''' <summary>Automatisch gestartet (Update-Hinweis, Lizenz-Assistent): das Update beginnt
    ''' sofort nach dem Öffnen.</summary>
    Public bolAutoupdate As Boolean = False
    ''' <summary>Der Aufrufer baut die Daten des Hauptfensters selbst neu auf.</summary>
    Public bolKeinDatenaufbau As Boolean = False

    ' Fortschritt, gesetzt im BackgroundWorker (auch von den Schreib-Modulen), angezeigt in
    ' bgwCopyThread_ProgressChanged. Das Protokoll steht mit der neuesten Zeile oben.
    Public strCopyTxtLogText As String = ""
    ''' <summary>
    ''' These are written on the worker thread and copied into the controls only by
    ''' FortschrittAnzeigen on the UI thread.
    ''' </summary>
    Public strCopyPgbDetailText As String = ""
    Public strCopyPgbDetailFileText As String = ""
    ''' <summary>
    ''' The values are Long. BalkenSetzen caps them at Integer.MaxValue and clamps them to the bar's
    ''' range when showing them.
    ''' </summary>
    Public intCopyPgbDetailValue As Long = 0
    Public intCopyPgbDetailMaximum As Long = 100
    Public intCopyPgbDetailFileValue As Long = 0
    Public intCopyPgbDetailFileMaximum As Long = 100

    ''' <summary>True, wenn das letzte Update Daten geschrieben hat.</summary>
    Friend bolNeueDaten As Boolean = False

    ''' <summary>
    ''' Created with the form. The constructor enables progress reporting and cancellation, which
    ''' Meldung (ReportProgress) and FormClosing (CancelAsync) rely on.
    ''' </summary>
    Private WithEvents bgwCopyThread As New BackgroundWorker
    ''' <summary>
    ''' bolFirsttime makes timStart act only once; the first tick also stops the timer.
    ''' </summary>
    Private bolFirsttime As Boolean = True
    ''' <summary>
    ''' bolSchliessen is set when closing was requested during a run; RunWorkerCompleted then closes
    ''' the form itself.
    ''' </summary>
    Private bolSchliessen As Boolean = False

    ' Zugangsdaten, mit denen der Dienst die Inhalte ohne Lizenz abgibt (wie im Dienst).
    Private Const strInfoName As String = "INFO"
    ''' <summary>
    ''' These constants are sent as the license data in ProduktgruppenHolen and for product groups
    ''' without a valid license.
    ''' </summary>
    Private Const strInfoOrt As String = "INFO"
    Private Const strInfoLizenzkey As String = "AAAAA-BBBBB-CCCCC-DDDDD-EEEEE-FFFFF"
    Private Const strInfoRegistrierkey As String = "FFFFF-AAAAA-BBBBB-CCCCC-DDDDD-EEEEE"
    Private Const strInfoFreischaltkey As String = "EEEEE-FFFFF-AAAAA-BBBBB-CCCCC-DDDDD"

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
        ' Without these two settings, ReportProgress and CancelAsync would throw
        ' InvalidOperationException.
        bgwCopyThread.WorkerReportsProgress = True
        bgwCopyThread.WorkerSupportsCancellation = True
    End Sub

#Region "Formular"

    Private Sub frmLokalWebUpdate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Load only arms the timer, so the form is shown before an automatic update begins on the
        ' first tick.
        timStart.Enabled = True
        timStart.Start()
    End Sub

    ''' <summary>
    ''' Beim automatischen Aufruf startet das Update, sobald das Formular zu sehen ist.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timStart.Tick
        ' Once bolFirsttime is cleared, further ticks do nothing, even if the timer fires again
        ' before it has stopped.
        If bolFirsttime Then
            timStart.Stop()
            timStart.Enabled = False
            bolFirsttime = False
            If bolAutoupdate Then
                UpdateStarten()
            Else
                ' In manual mode the user starts the update with the focused button.
                butAutomatischeAktivierung.Focus()
            End If
        End If
    End Sub

    Private Sub butAutomatischeAktivierung_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAutomatischeAktivierung.Click
        UpdateStarten()
    End Sub

    ''' <summary>
    ''' Während des Updates bricht Beenden es ab (die Schreib-Module prüfen CancellationPending);
    ''' das Formular schließt, wenn der Worker fertig ist.
    ''' </summary>
    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBeenden.Click
        ' Close goes through FormClosing, which turns a close during a running update into a
        ' cancellation.
        Me.Close()
    End Sub

    Private Sub frmLokalWebUpdate_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' While the worker runs, closing is refused and only cancellation is requested. The update
        ' checks CancellationPending between its steps, and RunWorkerCompleted closes the form
        ' through bolSchliessen.
        If bgwCopyThread.IsBusy Then
            e.Cancel = True
            bolSchliessen = True
            Meldung("Das Update wird abgebrochen")
            bgwCopyThread.CancelAsync()
        End If
    End Sub

    Private Sub butMeldungenLogfile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butMeldungenLogfile.Click
        Using dlgSpeichern As New SaveFileDialog
            dlgSpeichern.Filter = "LOG Dateien (*.log)|*.log"
            dlgSpeichern.FilterIndex = 1
            dlgSpeichern.RestoreDirectory = True
            If dlgSpeichern.ShowDialog(Me) = DialogResult.OK Then
                Try
                    ' Saves the visible log, newest line first; a write error is shown in a
                    ' message box instead of being thrown.
                    System.IO.File.WriteAllText(dlgSpeichern.FileName, txtLog.Text)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Startet das Update im BackgroundWorker (nicht, solange eines läuft).
    ''' </summary>
    Friend Sub UpdateStarten()
        ' Ignored while a run is going, so the button and the timer cannot start a second run at
        ' the same time.
        If bgwCopyThread.IsBusy Then Exit Sub

        ' Log, texts and progress values are reset before each run; the two maxima keep their last
        ' values.
        strCopyTxtLogText = ""
        strCopyPgbDetailText = ""
        strCopyPgbDetailFileText = ""
        intCopyPgbDetailValue = 0
        intCopyPgbDetailFileValue = 0
        txtLog.Text = ""
        bolNeueDaten = False

        lblBitteWarten.Visible = True
        butAutomatischeAktivierung.Enabled = False
        butMeldungenLogfile.Visible = False
        Me.Cursor = Cursors.AppStarting

        ' UpdateWebDurchfuehren then runs in DoWork on a thread-pool thread, not on the UI thread.
        bgwCopyThread.RunWorkerAsync()
    End Sub

    ''' <summary>True, solange das Update läuft.</summary>
    Friend ReadOnly Property UpdateLaeuft As Boolean
        Get
            Return bgwCopyThread.IsBusy
        End Get
    End Property

    Private Sub bgwCopyThread_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgwCopyThread.DoWork
        ' The Boolean result goes to RunWorkerCompleted through e.Result; an exception arrives
        ' there as e.Error.
        e.Result = UpdateWebDurchfuehren()
    End Sub

    Private Sub bgwCopyThread_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgwCopyThread.ProgressChanged
        ' ReportProgress carries no data, since the percentage is always 0; the shared fields hold
        ' what is shown.
        FortschrittAnzeigen()
    End Sub

    Private Sub FortschrittAnzeigen()
        txtLog.Text = strCopyTxtLogText
        lblPgbDetail.Text = strCopyPgbDetailText
        lblPgbDetailFile.Text = strCopyPgbDetailFileText
        BalkenSetzen(pgbDetail, intCopyPgbDetailValue, intCopyPgbDetailMaximum)
        BalkenSetzen(pgbDetailFile, intCopyPgbDetailFileValue, intCopyPgbDetailFileMaximum)
    End Sub

    Private Shared Sub BalkenSetzen(ByVal pgbBalken As ProgressBar, ByVal lngWert As Long, ByVal lngMaximum As Long)
        ' A maximum below 1 is raised to 1, and the value is clamped to 0..Maximum, so the
        ' ProgressBar setters never throw. Example: value 150 with maximum 100 shows 100; maximum
        ' 0 becomes 1.
        If lngMaximum < 1 Then lngMaximum = 1
        pgbBalken.Maximum = CInt(Math.Min(lngMaximum, Integer.MaxValue))
        pgbBalken.Value = CInt(Math.Max(0, Math.Min(lngWert, pgbBalken.Maximum)))
    End Sub

    ''' <summary>
    ''' Nach dem Update: Protokoll zeigen, Aktualisierungsdatum ist gesetzt; bei neuen Daten wird
    ''' das Hauptfenster neu aufgebaut, außer der Aufrufer tut das selbst (bolKeinDatenaufbau).
    ''' </summary>
    Private Sub bgwCopyThread_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgwCopyThread.RunWorkerCompleted
        ' On error e.Result is not read, since reading it would throw. bolNeueDaten then stays
        ' False from UpdateStarten.
        If Not e.Error Is Nothing Then
            Meldung("Fehler " & e.Error.Message)
        ElseIf Not e.Cancelled AndAlso Not e.Result Is Nothing Then
            bolNeueDaten = CBool(e.Result)
        End If
        ' CancellationPending stays True after CancelAsync until the next RunWorkerAsync, so a
        ' requested cancel is logged even though the worker returned normally.
        If bgwCopyThread.CancellationPending Then Meldung("Das Update wurde abgebrochen")

        ' Shows the fields written after the last ReportProgress, including the log lines added
        ' just above.
        FortschrittAnzeigen()
        lblBitteWarten.Visible = False
        butAutomatischeAktivierung.Enabled = True
        butMeldungenLogfile.Visible = True
        Me.Cursor = Cursors.Default

        If bolNeueDaten Then
            If Not aktGeaendert Is Nothing Then aktGeaendert.IDHaupt = "JA"
            ' The rebuild is skipped when the caller does it itself or when no main window was
            ' given.
            If Not bolKeinDatenaufbau AndAlso Not aktfrmHaupt Is Nothing Then
                Datenaufbau()
            End If
        End If

        ' The close requested during the run happens now; the worker is idle, so FormClosing lets
        ' it through.
        If bolSchliessen Then Me.Close()
    End Sub

    Private Sub Datenaufbau()
        ' The rebuild runs on the UI thread. DoEvents lets the splash paint its message first, and
        ' Finally closes the splash even when the rebuild throws.
        Dim calSplash As New frmSplash
        Try
            calSplash.Show()
            calSplash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
            calSplash.lblNachrichten.Refresh()
            Application.DoEvents()

            aktfrmHaupt.Datenloeschen()
            aktfrmHaupt.HauptDatenladen(False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            calSplash.Close()
            calSplash.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Neue Zeile oben im Protokoll; im Worker wird sie über ReportProgress angezeigt.
    ''' </summary>
    Private Sub Meldung(ByVal strMeldung As String)
        ' Each line starts with the current time and is put in front, so the newest line is on
        ' top; the detail label shows only the latest message.
        strCopyTxtLogText = Now & " " & strMeldung & vbCrLf & strCopyTxtLogText
        strCopyPgbDetailText = strMeldung
        ' While a run is going, the controls are updated only through ReportProgress; this also
        ' holds for calls from the UI thread, such as from FormClosing. Outside a run they are
        ' updated directly.
        If bgwCopyThread.IsBusy Then
            bgwCopyThread.ReportProgress(0)
        Else
            FortschrittAnzeigen()
        End If
    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Das ganze Online-Update (im Worker): erst die Produktgruppen vom Server, dann je
    ''' Produktgruppe die Daten, dann die Einzelbezugs-Lizenzen. True, wenn Daten geschrieben
    ''' wurden.
    ''' </summary>
    Private Function UpdateWebDurchfuehren() As Boolean
        ' Set to True as soon as any step reports written data; returned even when the run stops
        ' early.
        Dim bolNeu As Boolean = False

        Meldung("Online-Update wird gestartet")

        ' With a read-only data path the run ends before any service call and returns False.
        If Not CheckWriteAble(strSYSDBPfad, "") Then
            Meldung("Der Datenpfad ist schreibgeschützt, daher kann kein Update erfolgen!")
            Return False
        End If

        Dim objService As RENBEDORService
        Try
            ' If the service object cannot be created, the run ends with False; the Finally below
            ' is not reached, so nothing needs disposing.
            objService = New RENBEDORService()
        Catch ex As Exception
            Meldung("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden.")
            Return False
        End Try

        Try
            ' Neue Produktgruppen, die der Datenbestand noch nicht kennt; ohne Verbindung endet
            ' das Update hier.
            Dim bolVerbindung As Boolean = True
            ' ProduktgruppenHolen reports written data as its result and reachability through the
            ' ByRef flag.
            If ProduktgruppenHolen(objService, bolVerbindung) Then bolNeu = True
            ' Only a WebException clears bolVerbindung. Other failures in ProduktgruppenHolen are
            ' logged, and the groups are still processed.
            If Not bolVerbindung Then
                Meldung("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden.")
                Return bolNeu
            End If
            If bgwCopyThread.CancellationPending Then Return bolNeu

            For Each drGruppe As DataRow In GetUpdateProduktgruppen()
                If bgwCopyThread.CancellationPending Then Exit For

                Dim strBezeichnung As String = drGruppe("Bezeichnung").ToString
                Meldung("Update der Produktgruppe: " & strBezeichnung)

                ' Gueltig comes from GetUpdateProduktgruppen. It decides between a full update
                ' with the stored license and the path that fetches content only.
                If CBool(drGruppe("Gueltig")) Then
                    ' With a valid license, the real license data and IDLizenzen are passed, and
                    ' bolNurInhalt is False. GetWebdatenAbo replaces the two dates given here with
                    ' the ones the server returns from CheckLizenz.
                    If GetWebdatenAbo(objService, drGruppe("IDLizenzen").ToString, drGruppe("IDProduktgruppe").ToString, Now, GetLetzterStichtag(Now), drGruppe("Name").ToString, drGruppe("Ort").ToString, drGruppe("Lizenzkey").ToString, drGruppe("Registrierung").ToString, drGruppe("Freischaltung").ToString, False) Then
                        bolNeu = True
                    End If
                Else
                    ' The notice appears only for a group that has a license that is not valid. A
                    ' group without any license takes the content-only path silently.
                    If drGruppe("Lizenzkey").ToString <> "" Then
                        Meldung("Die Lizenz ist nicht gültig, es werden nur die Inhalte ohne Dokumente aktualisiert")
                    End If
                    ' IDLizenzen is "", so no update date is recorded, and the INFO constants are
                    ' sent as the license data.
                    If GetWebdatenAbo(objService, "", drGruppe("IDProduktgruppe").ToString, Now, GetLetzterStichtag(Now), strInfoName, strInfoOrt, strInfoLizenzkey, strInfoRegistrierkey, strInfoFreischaltkey, True) Then
                        bolNeu = True
                    End If
                End If

                Meldung("Ende Update der Produktgruppe: " & strBezeichnung)
            Next

            ' Einzelbezug: nur mit gültiger Lizenz (Prüfung beim Laden, Spalte Gueltig)
            If Not dtAppLizenzen Is Nothing AndAlso Not bgwCopyThread.CancellationPending Then
                For Each drApp As DataRow In dtAppLizenzen.Rows
                    If bgwCopyThread.CancellationPending Then Exit For
                    Dim strLizenzkey As String = drApp("Lizenzkey").ToString
                    ' A license counts as valid only if the column exists, is not DBNull and is
                    ' True; every other case skips it with a message.
                    Dim bolGueltig As Boolean = dtAppLizenzen.Columns.Contains("Gueltig") AndAlso Not IsDBNull(drApp("Gueltig")) AndAlso CBool(drApp("Gueltig"))
                    If Not bolGueltig Then
                        Meldung("Die Einzelbezugs-Lizenz " & strLizenzkey & " ist nicht gültig, für sie gibt es kein Update")
                        Continue For
                    End If
                    Meldung("Update der Einzelbezugs-Lizenz: " & strLizenzkey)
                    If GetWebdatenEinzel(objService, drApp("IDAppLizenzen").ToString, drApp("Name").ToString, drApp("Ort").ToString, strLizenzkey, drApp("Registrierung").ToString, drApp("Freischaltung").ToString) Then
                        bolNeu = True
                    End If
                    Meldung("Ende Update der Einzelbezugs-Lizenz: " & strLizenzkey)
                Next
            End If
        Finally
            ' Runs on every exit from this Try, including the early Return statements.
            objService.Dispose()
        End Try

        Meldung("Online-Update beendet")
        Return bolNeu
    End Function

    ''' <summary>
    ''' Holt die Produktgruppen (UpdateProduktgruppenDaten) und schreibt die neuen und geänderten.
    ''' bolVerbindung wird False, wenn der Dienst nicht erreichbar war.
    ''' </summary>
    Private Function ProduktgruppenHolen(ByVal objService As RENBEDORService, ByRef bolVerbindung As Boolean) As Boolean
        Try
            Meldung("Produktgruppen werden abgefragt")
            ' Sent with the INFO constants and the machine ID, so the groups are delivered without
            ' a real license.
            Dim objDetail As UpdateWebDetail = objService.UpdateProduktgruppenDaten(strInfoName, strInfoOrt, strSYSMachineID, strInfoLizenzkey, strInfoRegistrierkey, strInfoFreischaltkey)
            ' A server message counts as a refusal: it is logged and False is returned, but the
            ' connection still counts as present.
            If objDetail.strMeldung <> "" Then
                Meldung("Serverabfrage wurde mit der Meldung " & objDetail.strMeldung & " beendet!")
                Return False
            End If
            Dim dsUp As DataSet = Nothing
            ' No client data is passed (Nothing), and bolNurInhalt is True. Only when
            ' MakeLokalAbgleich reports differences in dsUp is anything written.
            If MakeLokalAbgleich(dsUp, objDetail.dsServerDaten, Nothing, arrAboUpdateTabellen, "", "", True) Then
                WriteUpdateServerClient(dsUp, Me, bgwCopyThread, objService, Now, GetLetzterStichtag(Now), strInfoName, strInfoOrt, strSYSMachineID, strInfoLizenzkey, strInfoRegistrierkey, strInfoFreischaltkey, True)
                Return True
            End If
        Catch ex As Exception
            Meldung("Fehler " & ex.Message)
            ' A WebException means the service was not reachable, and UpdateWebDurchfuehren stops
            ' after this. Any other exception keeps bolVerbindung True.
            bolVerbindung = Not (TypeOf ex Is Net.WebException)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Die Produktgruppen des Datenbestands, je Gruppe eine Zeile mit der Lizenz (Name, Ort,
    ''' Lizenzkey, Registrierung, Freischaltung, IDLizenzen) und Gueltig, wie es die
    ''' Lizenzprüfung beim Laden in dtProduktgruppen eingetragen hat. Hat eine Gruppe mehrere
    ''' Lizenzen, zählt eine gültige.
    ''' </summary>
    Friend Function GetUpdateProduktgruppen() As List(Of DataRow)
        Dim lstGruppen As New List(Of DataRow)
        Dim dtGruppen As New DataTable

        ' The LEFT JOIN keeps groups without a license; their license fields are DBNull and become
        ' "" through ToString. A group with several licenses gives several rows, ordered by
        ' IDINTProduktgruppe.
        Dim strSQL As String = "SELECT vgProduktgruppe.IDProduktgruppe, vgProduktgruppe.IDINTProduktgruppe, vgProduktgruppe.Bezeichnung, staLizenzen.IDLizenzen, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung"
        strSQL = strSQL & " FROM vgProduktgruppe LEFT JOIN staLizenzen ON vgProduktgruppe.IDINTProduktgruppe = staLizenzen.IDINTProduktgruppe"
        strSQL = strSQL & " ORDER BY vgProduktgruppe.IDINTProduktgruppe"
        Using cnLokal As New OleDbConnection(strConnectionRead)
            cnLokal.Open()
            Using daGruppen As New OleDbDataAdapter(strSQL, cnLokal)
                daGruppen.Fill(dtGruppen)
            End Using
        End Using
        ' Gueltig is added only in memory after Fill; it is not a database column.
        dtGruppen.Columns.Add("Gueltig", GetType(Boolean))

        For Each drGruppe As DataRow In dtGruppen.Rows
            ' A group without a license has DBNull IDLizenzen, whose ToString is "", which
            ' LizenzGueltig treats as not valid.
            drGruppe("Gueltig") = LizenzGueltig(drGruppe("IDProduktgruppe").ToString, drGruppe("IDLizenzen").ToString)
            ' The first row of each IDProduktgruppe is kept, and a later valid row replaces a kept
            ' invalid one; a valid row is never replaced. Example: (G1, L1 invalid) then (G1, L2
            ' valid) leaves (G1, L2).
            Dim drVorhanden As DataRow = lstGruppen.Find(Function(dr) dr("IDProduktgruppe").ToString = drGruppe("IDProduktgruppe").ToString)
            If drVorhanden Is Nothing Then
                lstGruppen.Add(drGruppe)
            ElseIf CBool(drGruppe("Gueltig")) AndAlso Not CBool(drVorhanden("Gueltig")) Then
                lstGruppen(lstGruppen.IndexOf(drVorhanden)) = drGruppe
            End If
        Next
        Return lstGruppen
    End Function

    Private Function LizenzGueltig(ByVal strIDProduktgruppe As String, ByVal strIDLizenzen As String) As Boolean
        ' Not valid if there is no license ID, dtProduktgruppen is missing, or it has no Gueltig
        ' column.
        If strIDLizenzen = "" OrElse dtProduktgruppen Is Nothing OrElse Not dtProduktgruppen.Columns.Contains("Gueltig") Then Return False
        For Each drLizenz As DataRow In dtProduktgruppen.Rows
            ' The license must match on both product group and license ID; a DBNull Gueltig counts
            ' as not valid.
            If drLizenz("IDProduktgruppe").ToString = strIDProduktgruppe AndAlso drLizenz("IDLizenzen").ToString = strIDLizenzen Then
                If Not IsDBNull(drLizenz("Gueltig")) AndAlso CBool(drLizenz("Gueltig")) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Update einer Produktgruppe wie GetWebdatenAbo des Dienstes. Ohne bolNurInhalt meldet sich
    ''' der Reader mit UpdateStart an und die Lizenz wird vom Server geprüft (CheckLizenz); lehnt
    ''' der Server ab, steht seine Meldung im Protokoll. Mit bolNurInhalt werden nur die Inhalte
    ''' ohne Dokumente geholt.
    ''' </summary>
    Private Function GetWebdatenAbo(ByVal objService As RENBEDORService, ByVal strIDLizenzen As String, ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal bolNurInhalt As Boolean) As Boolean
        ' strGUID stays "" in content-only mode, so every UpdateBeenden of that path sends an
        ' empty run ID.
        Dim strGUID As String = ""

        Meldung("Updateabfrage wird gestartet")
        Try
            Meldung("Verbindung mit dem RENBEDOR Server wird aufgenommen")

            If Not bolNurInhalt Then
                ' The run ID returned here is passed to every UpdateBeenden of this update.
                strGUID = UpdateAnmelden(objService, strName, strOrt, strLizenzkey, strRegistrierkey, strFreischaltkey)
            End If

            ' The version check also runs in content-only mode; on refusal SoftwareversionPassend
            ' has already reported the end of the run.
            If Not SoftwareversionPassend(objService, strGUID) Then Return False

            If Not bolNurInhalt Then
                ' From here on, the server's cutoff dates replace the ones passed in, so the
                ' period written later is the one the server confirmed.
                Dim objCheck As CheckLizenzDetail = objService.CheckLizenz(datStichdatum, datLetztesStichdatum, strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
                If objCheck.strMeldung <> "" Then
                    Meldung("Serverabfrage wurde mit der Meldung" & vbCrLf & vbCrLf & objCheck.strMeldung & vbCrLf & vbCrLf & "beendet!")
                    UpdateBeenden(objService, strGUID, "NEIN")
                    Return False
                End If
                datStichdatum = objCheck.datStichdatum
                datLetztesStichdatum = objCheck.datLetztesStichdatum
            End If

            Return WebdatenAbgleichenSchreiben(objService, strGUID, strIDLizenzen, strIDProduktgruppe, datStichdatum, datLetztesStichdatum, strName, strOrt, strLizenzkey, strRegistrierkey, strFreischaltkey, bolNurInhalt)

        Catch ex As Exception
            ' Any exception is logged and the run is reported as "NEIN". UpdateBeenden swallows
            ' its own errors, so this always ends with False.
            Meldung("Fehler " & ex.Message)
            UpdateBeenden(objService, strGUID, "NEIN")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Der Teil hinter der Lizenzprüfung: Daten der Produktgruppe abfragen (UpdateServerDaten),
    ''' mit den Client-Daten (GetUpdateClientDaten) abgleichen und schreiben
    ''' (WriteUpdateServerClient); mit Lizenz wird das Datum des Updates bei ihr eingetragen
    ''' (SetDBLastUpdateDatum). True, wenn geschrieben wurde.
    ''' </summary>
    Friend Function WebdatenAbgleichenSchreiben(ByVal objService As RENBEDORService, ByVal strGUID As String, ByVal strIDLizenzen As String, ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal bolNurInhalt As Boolean) As Boolean
        Meldung("Serverabfrage wird gestartet")
        Meldung("Updates für den Zeitraum von " & datLetztesStichdatum & " bis " & datStichdatum)

        ' UpdateServerDaten asks for the group's data in the period from datLetztesStichdatum to
        ' datStichdatum.
        Dim objDetail As UpdateWebDetail = objService.UpdateServerDaten(strIDProduktgruppe, datStichdatum, datLetztesStichdatum, strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
        If objDetail.strMeldung <> "" Then
            Meldung("Serverabfrage wurde mit der Meldung" & vbCrLf & vbCrLf & objDetail.strMeldung & vbCrLf & vbCrLf & "beendet!")
            UpdateBeenden(objService, strGUID, "NEIN")
            Return False
        End If

        Meldung("Lokaler Datenabgleich wurde gestartet")
        ' Unlike ProduktgruppenHolen, the local client data is compared here, so only real
        ' differences end up in dsUp.
        Dim dsClient As New DataSet
        GetUpdateClientDaten(dsClient)
        Dim dsUp As DataSet = Nothing
        If MakeLokalAbgleich(dsUp, objDetail.dsServerDaten, dsClient, arrAboUpdateTabellen, "", "", bolNurInhalt) Then
            Meldung("Es sind Updates verfügbar")
            Meldung("Updates werden geschrieben")
            WriteUpdateServerClient(dsUp, Me, bgwCopyThread, objService, datStichdatum, datLetztesStichdatum, strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, bolNurInhalt)
            ' The update date is recorded only with a real license ID and outside content-only
            ' mode, after writing has returned.
            If Not bolNurInhalt AndAlso strIDLizenzen <> "" Then SetDBLastUpdateDatum(strIDLizenzen, Now)
            Meldung("Updatevorgang beendet")
            ' The run's status sent to the server is "JA" after writing, "LEER" when nothing
            ' changed and "NEIN" on refusal or error.
            UpdateBeenden(objService, strGUID, "JA")
            Return True
        End If

        Meldung("Es wurden keine Updates gefunden")
        Meldung("Updatevorgang beendet")
        UpdateBeenden(objService, strGUID, "LEER")
        Return False
    End Function

    ''' <summary>
    ''' Update einer Einzelbezugs-Lizenz wie GetWebdatenEinzel des Dienstes: UpdateStart,
    ''' CheckSoftware, CheckAppLizenz; lehnt der Server ab, steht seine Meldung im Protokoll.
    ''' </summary>
    Private Function GetWebdatenEinzel(ByVal objService As RENBEDORService, ByVal strIDAppLizenzen As String, ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As Boolean
        Dim strGUID As String = ""

        Meldung("Updateabfrage wird gestartet")
        Try
            Meldung("Verbindung mit dem RENBEDOR Server wird aufgenommen")
            strGUID = UpdateAnmelden(objService, strName, strOrt, strLizenzkey, strRegistrierkey, strFreischaltkey)

            If Not SoftwareversionPassend(objService, strGUID) Then Return False

            Dim objCheck As CheckAppLizenzDetail = objService.CheckAppLizenz(strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
            If objCheck.strMeldung <> "" Then
                Meldung("Serverabfrage wurde mit der Meldung" & vbCrLf & vbCrLf & objCheck.strMeldung & vbCrLf & vbCrLf & "beendet!")
                UpdateBeenden(objService, strGUID, "NEIN")
                Return False
            End If

            Return WebdatenEinzelAbgleichenSchreiben(objService, strGUID, strIDAppLizenzen, objCheck.datStichdatum, strName, strOrt, strLizenzkey, strRegistrierkey, strFreischaltkey)

        Catch ex As Exception
            Meldung("Fehler " & ex.Message)
            UpdateBeenden(objService, strGUID, "NEIN")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Der Teil hinter der Einzelbezugs-Lizenzprüfung: die Einzelbezugs-Tabellen abfragen
    ''' (UpdateServerDaten ohne Produktgruppe), abgleichen, mit WriteUpdateAppServerClient
    ''' schreiben und das Datum des Updates bei der Lizenz eintragen (SetDBLastAppUpdateDatum).
    ''' True, wenn geschrieben wurde.
    ''' </summary>
    Friend Function WebdatenEinzelAbgleichenSchreiben(ByVal objService As RENBEDORService, ByVal strGUID As String, ByVal strIDAppLizenzen As String, ByVal datStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As Boolean
        Meldung("Serverabfrage wird gestartet")
        Meldung("Updates werden abgeholt")

        ' Single-purchase data has no product group, and the cutoff date from CheckAppLizenz is
        ' used as both ends of the period.
        Dim objDetail As UpdateWebDetail = objService.UpdateServerDaten("", datStichdatum, datStichdatum, strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
        If objDetail.strMeldung <> "" Then
            Meldung("Serverabfrage wurde mit der Meldung" & vbCrLf & vbCrLf & objDetail.strMeldung & vbCrLf & vbCrLf & "beendet!")
            UpdateBeenden(objService, strGUID, "NEIN")
            Return False
        End If

        Meldung("Lokaler Datenabgleich wurde gestartet")
        Dim dsUp As DataSet = Nothing
        ' The single-purchase tables are compared against the server data without local client
        ' data.
        If MakeLokalAbgleich(dsUp, objDetail.dsServerDaten, Nothing, arrAppUpdateTabellen, "", "") Then
            Meldung("Es sind Updates verfügbar")
            Meldung("Updates werden geschrieben")
            WriteUpdateAppServerClient(dsUp, Me, bgwCopyThread, objService, strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
            If strIDAppLizenzen <> "" Then SetDBLastAppUpdateDatum(strIDAppLizenzen, Now)
            Meldung("Updatevorgang beendet")
            UpdateBeenden(objService, strGUID, "JA")
            Return True
        End If

        Meldung("Es wurden keine Updates gefunden")
        UpdateBeenden(objService, strGUID, "LEER")
        Return False
    End Function

    ''' <summary>UpdateStart mit den Rechnerangaben; gibt die Kennung des Laufs zurück.</summary>
    Private Function UpdateAnmelden(ByVal objService As RENBEDORService, ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As String
        ' The ClientInfo table, with Name and Inhalt columns, is filled by
        ' MakeOperatingSystemInformation and sent with UpdateStart.
        Dim dsClientInfo As New DataSet
        dsClientInfo.Tables.Add("ClientInfo")
        dsClientInfo.Tables("ClientInfo").Columns.Add("Name", GetType(String))
        dsClientInfo.Tables("ClientInfo").Columns.Add("Inhalt", GetType(String))
        MakeOperatingSystemInformation(dsClientInfo.Tables("ClientInfo"))
        Dim objStart As UpdateWebServStart = objService.UpdateStart(strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientInfo)
        dsClientInfo.Dispose()
        Return objStart.strIntern
    End Function

    ''' <summary>False (mit Meldung), wenn der Server eine neuere Softwareversion verlangt.</summary>
    Private Function SoftwareversionPassend(ByVal objService As RENBEDORService, ByVal strGUID As String) As Boolean
        ' A result of 0 or less means the server makes no demand; only a higher version than
        ' dblSoftwareVersion refuses. Example: server 2.1 with local 2.0 is refused; server 0 is
        ' accepted.
        Dim dblVersion As Double = objService.CheckSoftware(1)
        If dblVersion > 0 AndAlso dblVersion > dblSoftwareVersion Then
            Meldung("Es wird eine neue Softwareversion benötigt!")
            UpdateBeenden(objService, strGUID, "NEIN")
            Return False
        End If
        Return True
    End Function

    ''' <summary>Meldet das Ende des Laufs mit Status und Protokoll (verschlüsselt, wie der Dienst).</summary>
    Private Sub UpdateBeenden(ByVal objService As RENBEDORService, ByVal strGUID As String, ByVal strStatus As String)
        Try
            ' Sends the status and the whole log so far, both through strClientInfoEncrypt. Errors
            ' are ignored, so ending the run never changes the update's result.
            objService.UpdateEnde(strGUID, strClientInfoEncrypt(strStatus), strClientInfoEncrypt(strCopyTxtLogText))
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
