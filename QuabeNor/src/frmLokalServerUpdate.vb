' Runs a client update against the configured server data path and writes each step into a log
' text box, with the newest entry on top. The update button checks that both paths are writable,
' stops if the server reports a newer software version than the running one, then reads server
' data into a DataSet and reconciles it against the offline path. When the reconciliation returns
' "YES", the updates are written and bolNeueDaten is set. On closing, that flag decides whether
' the main form deletes and reloads its data behind a splash screen. The log can also be saved to
' a .log file.
Option Explicit On

Imports System.Data
Imports System.Windows.Forms
Imports System.IO


Public Class frmLokalServerUpdate
    'Definition der Variablen
    Public aktfrmHaupt As frmHaupt
    Public aktGeaendert As clsGeaendert
    Public intArt As Short


    ''' <summary>
    ''' True only while Load runs.
    ''' </summary>
    Private bolAufbau As Boolean
    ''' <summary>
    ''' Links an update run to closing: it is set only after WriteUpdateLSClient returns without an
    ''' exception, and read in butBeenden_Click.
    ''' </summary>
    Private bolNeueDaten As Boolean

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.RENBEDORIcon

    End Sub

    Private Sub Datenlesen()

    End Sub


    ''' <summary>
    ''' Resets bolNeueDaten to False, so a freshly opened form never triggers a data reload on
    ''' close.
    ''' </summary>
    Private Sub frmMitarbeiterEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "   "
        bolAufbau = True

        Datenlesen()

        bolNeueDaten = False
        bolAufbau = False

        butBeenden.Focus()

    End Sub


    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click

        ' The main data is deleted and reloaded only when an update was actually written during
        ' this form's lifetime.
        If bolNeueDaten = True Then
            Dim frmSplash As New frmSplash

            Try
                frmSplash.Show()

                frmSplash.lblNachrichten.Text = "Bitte warten, die Datenstruktur wird aufgebaut"
                frmSplash.lblNachrichten.Refresh()
                ' Lets the splash label paint before the long delete and reload calls block the UI
                ' thread.
                Application.DoEvents()

                ' Datenstruktur löschen
                aktfrmHaupt.Datenloeschen()

                ' Hauptdaten neu laden
                aktfrmHaupt.HauptDatenladen(False)

            Catch ex As Exception
                ' An error here is only shown, and the form still closes because Me.Close follows
                ' the If block.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                frmSplash.Close()
                frmSplash.Dispose()
            End Try
        End If

        Me.Close()

    End Sub

    Private Sub butAutomatischeAktivierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAutomatischeAktivierung.Click

        Dim dblServerVersion As Double
        Dim strServerPfad As String
        Dim strOfflinePfad As String
        Dim dsServerDaten As DataSet
        Dim dsClientZukunftDaten As DataSet
        Dim objLSAbgleich As String

        ' The offline path is checked with an empty second argument and the server path with the
        ' machine ID. Either failure aborts before any UI state changes.
        If CheckWriteAble(aktSYSDatenpfad.strOfflinePfad, "") = False Then
            MsgBox("Der Offline-Datenpfad ist schreibgeschützt, daher kann kein Update erfolgen!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If CheckWriteAble(aktSYSDatenpfad.strServerPfad, strSYSMachineID) = False Then
            MsgBox("Der Server-Datenpfad ist schreibgeschützt, daher kann kein Update erfolgen!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Copies the checkbox into the global flag before any server work, so later calls in this
        ' run see the user's choice.
        If chkMD5Inkl.Checked = True Then
            bolMakeMD5Lokal = True
        Else
            bolMakeMD5Lokal = False
        End If

        ' Hides both buttons during the run. Every exit path shows only butBeenden again, so the
        ' update can run once per opening of the form.
        lblBitteWarten.Visible = True
        butAutomatischeAktivierung.Visible = False
        butBeenden.Visible = False
        chkMD5Inkl.Enabled = False
        txtLog.Text = ""

        ' Each log line is prepended, so the text box reads newest first.
        txtLog.Text = Now & " Server-Updateabfrage wird gestartet" & vbCrLf & txtLog.Text
        Application.DoEvents()
        Me.Refresh()

        ' A result of 0 or less skips the version gate. For example, a server value of 2.1 against
        ' a local 2.0 stops the run, while 0 lets it continue.
        dblServerVersion = 0
        dblServerVersion = GetClientsoftwareServer(aktSYSDatenpfad.strServerPfad)

        If dblServerVersion > 0 Then
            If dblServerVersion > dblSoftwareVersion Then
                MsgBox("Es wird eine neuere Softwareversion benötigt!" & vbCrLf & vbCrLf & _
                       "Bitte installieren Sie diese Version!", MsgBoxStyle.Critical)
                txtLog.Text = Now & " Es wird eine neuere Softwareversion benötigt!" & vbCrLf & txtLog.Text
                Application.DoEvents()
                Me.Refresh()
                lblBitteWarten.Visible = False
                butBeenden.Visible = True
                ' This exit lies outside the Try, so the label and close button are restored by
                ' hand here.
                Exit Sub
            End If
        End If

        strServerPfad = aktSYSDatenpfad.strServerPfad
        strOfflinePfad = aktSYSDatenpfad.strOfflinePfad

        txtLog.Text = Now & " Parameter werden eingelesen" & vbCrLf & txtLog.Text
        Application.DoEvents()
        Me.Refresh()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' If reading the server data returns False, the routine exits inside this Try, so the
            ' Finally block still resets the cursor and buttons.
            txtLog.Text = Now & " Server-Abfrage unter " & strServerPfad & " wird gestartet" & vbCrLf & txtLog.Text
            Application.DoEvents()
            Me.Refresh()

            ' ******************* Einlesen der Daten ********************
            dsServerDaten = New DataSet
            'Einlesen der Servermeldungen
            If GetUpdateLSServerDaten(dsServerDaten, strServerPfad) = False Then Exit Sub

            ' ******************* Hier erfolgt der Abgleich vom Client mit dem Server ********************
            dsClientZukunftDaten = New DataSet
            txtLog.Text = Now & " Server Datenabgleich wurde gestartet" & vbCrLf & txtLog.Text
            Application.DoEvents()
            Me.Refresh()

            ' Fills dsClientZukunftDaten. Only the exact string "YES" counts as updates being
            ' available, and any other result takes the no-update branch.
            objLSAbgleich = MakeLSAbgleich(dsClientZukunftDaten, dsServerDaten, strOfflinePfad)

            If objLSAbgleich = "YES" Then
                txtLog.Text = Now & " Es sind Updates verfügbar" & vbCrLf & txtLog.Text
                Application.DoEvents()
                Me.Refresh()

                txtLog.Text = Now & " Updates werden geschrieben" & vbCrLf & txtLog.Text
                Application.DoEvents()
                Me.Refresh()

                ' ******************** In dieser Function erfolgt das Updaten des Clients ******************
                Call WriteUpdateLSClient(dsClientZukunftDaten, Me, strServerPfad, strOfflinePfad)
                ' If WriteUpdateLSClient throws, this line is skipped, so no reload happens on
                ' close.
                bolNeueDaten = True

                txtLog.Text = Now & " Updatevorgang beendet" & vbCrLf & txtLog.Text
                Application.DoEvents()
                Me.Refresh()
            Else
                txtLog.Text = Now & " Es wurden keine Updates gefunden" & vbCrLf & txtLog.Text

                txtLog.Text = Now & " Updatevorgang beendet" & vbCrLf & txtLog.Text
                Application.DoEvents()
                Me.Refresh()

                ' Restores the UI before Exit Sub, and Finally repeats the same settings
                ' afterwards.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                lblBitteWarten.Visible = False
                butAutomatischeAktivierung.Visible = False
                butBeenden.Visible = True
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            lblBitteWarten.Visible = False
            butAutomatischeAktivierung.Visible = False
            butBeenden.Visible = True
        End Try
    End Sub

    Private Sub butMeldungenLogfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMeldungenLogfile.Click

        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "LOG Dateien (*.log)|*.log"
        saveFileDialog1.FileName = ""
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.InitialDirectory = "C:\"
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Me.Refresh()

                ' Removes any existing file first, then writes the whole log text as it appears on
                ' screen.
                If File.Exists(saveFileDialog1.FileName) Then
                    File.Delete(saveFileDialog1.FileName)
                End If

                Dim sw As StreamWriter = File.CreateText(saveFileDialog1.FileName)
                sw.Write(txtLog.Text)

                sw.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End Try
        End If
    End Sub
End Class
