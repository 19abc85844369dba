' Runs an import of update data from a removable medium at strCDROMPfad into the local database
' files under strSYSDBPfad, and logs each step in txtLog. Load only starts a timer, and the first
' tick does the work. It either runs ImportDurchfuehren at once when the caller set bolMakeImport,
' or waits for the user to press butAutomatischeAktivierung, which calls UpdateDurchfuehren. The
' import points the shared global connection strings at the local files for its whole run, then
' restores them. Closing marks aktGeaendert when new data was written outside import mode, and the
' log can be saved to a .log file.
Imports System.IO

Partial Public Class frmLokalCDUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be assigned by the caller before the form is closed after new data was written outside
    ''' import mode, because the close handler writes IDHaupt on it.
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    Public strIDLizenzen As String
    ''' <summary>
    ''' Current product group ID and description, reset for every staCDProduktion row; the
    ''' description is used only in log lines.
    ''' </summary>
    Dim strAktIDProduktgruppe As String
    Dim strAktProduktgruppe As String

    Public aktfrmHaupt As frmHaupt
    ''' <summary>
    ''' Set by the caller before showing the form: True runs the import on the first timer tick and
    ''' hides the close and activation buttons.
    ''' </summary>
    Public bolMakeImport As Boolean = False
    ''' <summary>
    ''' Source path handed to the version check and to every GetUpdateCDDaten call.
    ''' </summary>
    Public strCDROMPfad As String
    Public intArt As Int16

    Dim bolAufbau As Boolean
    ''' <summary>
    ''' Becomes True once any product group has had updates written; only the close handler reads
    ''' it.
    ''' </summary>
    Dim bolNeueDaten As Boolean = False
    ''' <summary>
    ''' Makes the timer tick do its work once.
    ''' </summary>
    Dim bolFirsttime As Boolean = True

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Icon = My.Resources.RENBEDORIcon

        'Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hin.

    End Sub

    ''' <summary>
    ''' Deferring the work to a timer lets the form be shown and painted before the long,
    ''' UI-blocking import starts.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirsttime = True Then
            ' The timer is stopped and the flag cleared before the import, because the DoEvents
            ' calls inside it would otherwise let further ticks re-enter.
            timStart.Stop()
            timStart.Enabled = False
            bolFirsttime = False
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()

            If bolMakeImport = True Then
                butBeenden.Visible = False
                butAutomatischeAktivierung.Visible = False
                Me.Text = "RENBEDOR Reader Datenträger Import"
                Call ImportDurchfuehren()
            Else
                butBeenden.Focus()
            End If
        End If
    End Sub

    Private Sub frmMitarbeiterEingabe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        timStart.Enabled = True
        timStart.Start()

    End Sub

    ''' <summary>
    ''' Sets aktGeaendert.IDHaupt to "JA" only when data changed and the form is not in import mode.
    ''' </summary>
    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        If bolNeueDaten = True Then
            If bolMakeImport = False Then
                aktGeaendert.IDHaupt = "JA"
            End If
        End If
        Me.Close()

    End Sub

    Private Sub butAutomatischeAktivierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAutomatischeAktivierung.Click
        Call UpdateDurchfuehren()

    End Sub

    ''' <summary>
    ''' Checks that the local path is writable, then swaps the global connections to local files. It
    ''' checks the medium's required software version and loads the medium's product-group list. For
    ''' each group, it loads that group's data, compares it with the local data, and writes any
    ''' differences. Log entries are prepended, so the newest entry stays on top.
    ''' </summary>
    Private Sub ImportDurchfuehren()
        Dim ds As DataSet
        Dim dsCDUpdate As DataSet

        Dim strNewDataAvailable As String
        Dim dblAktSoftwareversion As Double

        Dim rowCD As DataRow

        Dim rowsCDProdukt() As DataRow
        Dim rowProdukt As DataRow

        Dim strReadConnection1 As String

        Dim surce1 As String
        Dim strIndexWriteConnection1 As String
        Dim strWriteConnection1 As String

        Dim ds5 As DataSet

        '****************************************************************** 
        'Abfrage, ob der lokale Datenpfad schreibgeschützt ist
        '****************************************************************** 
        If CheckWriteAble(strSYSDBPfad, "") = False Then
            ' Leaves before any connection string is swapped, so nothing has to be restored on
            ' this path.
            MsgBox("Der Datenpfad ist schreibgeschützt, daher kann kein Update erfolgen!", MsgBoxStyle.Critical)
            butBeenden.Visible = True
            Exit Sub
        End If

        '****************************************************************** 
        'Allgemeine Vorbereitungen
        '****************************************************************** 
        bolMakeMD5Lokal = False

        lblBitteWarten.Visible = True
        lblBitteWarten.Text = "Update wird ausgeführt, bitte warten!" & ControlChars.NewLine & "Ein Abbruch ist aus Gründen der Datenkonsistenz nicht möglich."
        butBeenden.Visible = False
        butMeldungenLogfile.Visible = False
        butAutomatischeAktivierung.Visible = False

        ' The log is cleared; every later entry is put in front of the existing text.
        txtLog.Text = ""
        txtLog.Text = Now & " Datenträger-Import wird gestartet" & ControlChars.NewLine & txtLog.Text
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()

        txtLog.Text = Now & " Parameter werden eingelesen" & ControlChars.NewLine & txtLog.Text
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()

        ' The global connection strings are saved here and written back after the Try. Any
        ' exception is caught inside the Try, so control always reaches that restore.
        strReadConnection1 = strConnectionRead
        strWriteConnection1 = strConnectionWrite
        strIndexWriteConnection1 = strConnectionIndexWrite
        surce1 = strConnectionSeitenIndexWrite

        ' All four connections point at database files in strSYSDBPfad through the Jet OLE DB
        ' provider; the read connection is opened read-only in share-exclusive mode.
        strConnectionRead = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DATABASE_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
        strConnectionWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DATABASE_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDOR3.fgd';"
        strConnectionIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DATABASE_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIG.fgd';"
        strConnectionSeitenIndexWrite = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DATABASE_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\FSVIS.fgd';"


        '****************************************************************** 
        'Update ausführen
        '****************************************************************** 
        Try
            Cursor.Current = Cursors.WaitCursor

            txtLog.Text = Now & " Datenträger-Abfrage unter " & strCDROMPfad & " wird gestartet" & ControlChars.NewLine & txtLog.Text
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()

            ' A result of 0 or less skips the check. A medium needing version 3.2 while
            ' dblSoftwareVersion is 3.1 stops the import; 3.0 lets it continue.
            dblAktSoftwareversion = 0.0
            dblAktSoftwareversion = GetClientsoftwareCDROM(strCDROMPfad)

            If dblAktSoftwareversion > 0.0 Then
                If dblAktSoftwareversion > dblSoftwareVersion Then
                    MsgBox("Es wird eine neuere Softwareversion benötigt!" & ControlChars.NewLine & ControlChars.NewLine _
                     & "Bitte installieren Sie diese Version!", MsgBoxStyle.Critical)

                    txtLog.Text = Now & " Es wird eine neuere Softwareversion benötigt!" & ControlChars.NewLine & txtLog.Text
                    System.Windows.Forms.Application.DoEvents()
                    Me.Refresh()

                    Cursor.Current = Cursors.Default
                    lblBitteWarten.Visible = False
                    butBeenden.Visible = True
                    ' Exit Try skips the group loop, but the Finally block and the lines after the
                    ' Try still reset the UI and restore the connections.
                    Exit Try
                End If
            End If

            ds = New DataSet
            dsCDUpdate = New DataSet

            ' With an empty group ID this call fills the staCDProduktion and vgProduktgruppe
            ' tables read below; False ends the import without processing any group.
            If GetUpdateCDDaten(dsCDUpdate, strCDROMPfad, "") = False Then
                Cursor.Current = Cursors.Default
                lblBitteWarten.Visible = False
                butAutomatischeAktivierung.Visible = False
                butBeenden.Visible = True
                Exit Try
            End If

            'Produktgruppen abgleichen
            txtLog.Text = Now & " Datenträger Datenabgleich wurde gestartet" & ControlChars.NewLine & txtLog.Text

            ' Each row names one product group to process; rows with a null IDProduktgruppe are
            ' skipped.
            If dsCDUpdate.Tables("staCDProduktion").Rows.Count > 0 Then
                For Each rowCD In dsCDUpdate.Tables("staCDProduktion").Rows
                    strAktIDProduktgruppe = ""
                    strAktProduktgruppe = ""

                    'Produktgruppen-ID
                    If IsDBNull(rowCD("IDProduktgruppe")) = False Then
                        strAktIDProduktgruppe = rowCD("IDProduktgruppe")
                    End If

                    '****************************************************************** 
                    'Produktgruppe vorhanden?
                    '****************************************************************** 
                    If strAktIDProduktgruppe <> "" Then
                        'Die aktuelle Bezeichnung ermitteln
                        rowsCDProdukt = dsCDUpdate.Tables("vgProduktgruppe").Select("IDProduktgruppe = '" & strAktIDProduktgruppe & "'", "")

                        ' If no matching vgProduktgruppe row exists, the group is still processed
                        ' and only its log name stays empty.
                        If rowsCDProdukt.Length > 0 Then
                            rowProdukt = rowsCDProdukt(0)

                            'Produktgruppe
                            If IsDBNull(rowProdukt("Bezeichnung")) = False Then
                                strAktProduktgruppe = rowProdukt("Bezeichnung")
                            End If
                        End If

                        '****************************************************************** 
                        'Produktgruppe abgleichen
                        '****************************************************************** 
                        ds.Dispose()
                        ' Fresh DataSets are built per group: ds receives this group's data from
                        ' the medium, and ds5 receives the comparison result that
                        ' WriteUpdateCDClient writes.
                        ds = New DataSet
                        ds5 = New DataSet
                        ' When loading the group's data fails, the group is skipped without a log
                        ' entry.
                        If GetUpdateCDDaten(ds, strCDROMPfad, strAktIDProduktgruppe) Then

                            'Produktgruppe starten
                            txtLog.Text = Now & " Update der Produktgruppe: " & strAktProduktgruppe & ControlChars.NewLine & txtLog.Text
                            txtLog.Text = Now & " Updateabfrage wird gestartet" & ControlChars.NewLine & txtLog.Text
                            System.Windows.Forms.Application.DoEvents()
                            Me.Refresh()

                            'Updatetabelle vorhanden?
                            bolMakeMD5Lokal = True
                            ' bolMakeMD5Lokal is True only during this comparison; it is False for
                            ' every other call in this method. Any return value other than "YES"
                            ' is treated as no updates.
                            strNewDataAvailable = MakeCDClientAbgleich(ds5, ds, strAktIDProduktgruppe)
                            bolMakeMD5Lokal = False

                            If strNewDataAvailable = "YES" Then
                                txtLog.Text = Now & " Es sind Updates verfügbar" & ControlChars.NewLine & txtLog.Text
                                System.Windows.Forms.Application.DoEvents()
                                Me.Refresh()

                                txtLog.Text = Now & " Updates werden geschrieben" & ControlChars.NewLine & txtLog.Text
                                System.Windows.Forms.Application.DoEvents()
                                Me.Refresh()

                                ' The form itself is passed along with the source path.
                                Call WriteUpdateCDClient(ds5, Me, strCDROMPfad)

                                ' A single group with written updates is enough for the close
                                ' handler to flag the change.
                                bolNeueDaten = True

                                txtLog.Text = Now & " Updatevorgang beendet" & ControlChars.NewLine & txtLog.Text
                                System.Windows.Forms.Application.DoEvents()
                                Me.Refresh()

                            Else
                                txtLog.Text = Now & " Es wurden keine Updates gefunden" & ControlChars.NewLine & txtLog.Text
                                txtLog.Text = Now & " Updatevorgang beendet" & ControlChars.NewLine & txtLog.Text
                                System.Windows.Forms.Application.DoEvents()
                                Me.Refresh()

                            End If


                            txtLog.Text = ControlChars.NewLine & Now & " Ende Update der Produktgruppe: " & strAktProduktgruppe & ControlChars.NewLine & txtLog.Text
                            System.Windows.Forms.Application.DoEvents()
                            Me.Refresh()
                        End If

                    End If
                Next
            End If

            Cursor.Current = Cursors.Default
            lblBitteWarten.Visible = False
            butBeenden.Visible = True

            txtLog.Text = ControlChars.NewLine & Now & " Datenträger Datenabgleich wurde beendet" & ControlChars.NewLine & txtLog.Text
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()

        Catch ex As Exception
            ' An exception ends the loop, so the remaining product groups are not processed; the
            ' message box uses the form title as its caption.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Me.Text)
        Finally
            Cursor.Current = Cursors.Default
            lblBitteWarten.Visible = False
            butBeenden.Visible = True

        End Try

        ' After the Finally block the UI is reset once more, and only here is the log-save button
        ' shown again.
        Cursor.Current = Cursors.Default
        lblBitteWarten.Visible = False
        butBeenden.Visible = True
        butMeldungenLogfile.Visible = True
        butBeenden.Refresh()

        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()

        ' Restores the connection strings saved before the swap, so the rest of the program uses
        ' its previous databases again.
        strConnectionRead = strReadConnection1
        strConnectionWrite = strWriteConnection1
        strConnectionIndexWrite = strIndexWriteConnection1
        strConnectionSeitenIndexWrite = surce1

    End Sub

    ''' <summary>
    ''' Saves the complete log text to a user-chosen .log file; errors are shown in a message box
    ''' and the cursor is reset in every case.
    ''' </summary>
    Private Sub butMeldungenLogfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMeldungenLogfile.Click
        Dim saveFileDialog1 As SaveFileDialog = New SaveFileDialog

        saveFileDialog1.Filter = "LOG Dateien (*.log)|*.log"
        saveFileDialog1.FileName = ""
        saveFileDialog1.FilterIndex = 1

        saveFileDialog1.InitialDirectory = "C:\"
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Try
                Me.Cursor = Cursors.WaitCursor
                Me.Refresh()

                ' An existing file is deleted first, so the file holds only the current log.
                If System.IO.File.Exists(saveFileDialog1.FileName) = True Then
                    System.IO.File.Delete(saveFileDialog1.FileName)
                End If

                Dim objWriter As System.IO.StreamWriter = System.IO.File.CreateText(saveFileDialog1.FileName)
                objWriter.Write(txtLog.Text)
                objWriter.Close()

            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical)

            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If

    End Sub

End Class
