Imports System.IO
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl

''' <summary>
''' "Lizenzen verwalten": Lizenzmodell und Datenpfad (Platzlizenz mit lokalem Pfad, Serverlizenz
''' mit Server-Pfad und wahlweise Offline-Kopie) sowie die Lizenzen (Abo und Einzelbezug) der
''' Datenbank RENBEDOR3.fgd im lokalen Pfad. Die Pfade stehen in Settings.xml
''' (RegDatenlesen/RegDatenschreiben). Ergebnis für den Aufrufer in aktGeaendert: IDHaupt = der
''' gespeicherte Datenpfad (der Aufrufer lädt dann die Daten neu), "Close" = beim Start ohne
''' Ergebnis verlassen; IDNeben = "AppUpdate", wenn eine neue Lizenz ein Daten-Update braucht.
''' </summary>
Partial Public Class frmDBEingabe

    ''' <summary>Position der angezeigten Abo-Lizenz in dtLocalLizenzen.</summary>
    Private intAktLizenz As Integer
    ''' <summary>Eine Lizenz wurde hinzugefügt oder gelöscht: der Aufrufer muss die Daten neu laden.</summary>
    Private bolLizenzGeaendert As Boolean
    ''' <summary>Die Detail-Felder (F10, Werkzeug "butDetail") sind sichtbar.</summary>
    Private bolDetail As Boolean

    ''' <summary>
    ''' Prefix of the Jet connection string. It ends with an open quote after Data Source;
    ''' Verbindungstext appends the full path of RENBEDOR3.fgd and the closing "';".
    ''' </summary>
    Private Const strDBVerbindung As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='"

    ''' <summary>Die leeren Datenbanken, die in einem neuen Datenpfad angelegt werden (My.Resources).</summary>
    Private ReadOnly arrDatenbanken() As String = {"RENBEDOR3", "FSVIG", "FSVIS", "FSVWB"}

    ''' <summary>
    ''' aktGeaendert must be assigned before the form is shown, because Datenschreiben writes to it
    ''' without a Nothing check. bolStart and aktLizenzPur are read on the first timer tick.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

#Region "Start"

    ''' <summary>
    ''' Resets the per-session flags and the tooltips. All data reading is left to the first timer
    ''' tick.
    ''' </summary>
    Private Sub frmDBEingabe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Lizenzen verwalten"

        ' Bis zum ersten Timer-Tick zählt kein TextChanged als Änderung.
        bolAufbau = True
        ' bolFirstTime lets only the first tick run Datenlesen. bolWeiter is set only when a
        ' licence is newly stored. bolLizenzGeaendert is also set when a licence is deleted or a
        ' stored one is updated.
        bolFirstTime = True
        bolWeiter = False
        bolLizenzGeaendert = False

        ToolTip1.SetToolTip(butNavPrev, "Vorherige Lizenz")
        ToolTip1.SetToolTip(butNavNext, "Nächste Lizenz")
        ToolTip1.SetToolTip(butNavNew, "Neue Lizenz eingeben")
        ToolTip1.SetToolTip(butStandardpfad, "Standard-Datenpfad dieses Rechners")

        ' Die Daten werden erst im Timer gelesen, damit das Fenster vorher steht.
        timStart.Interval = 50
        ' With a 50 ms interval the first tick arrives after the window has been shown; the tick
        ' handler then turns the timer off.
        timStart.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads everything once and enables Save where needed, then ends setup mode.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirstTime = True Then
            ' Timer and flag are cleared before the read, so a tick that arrives while a message
            ' box inside Datenlesen pumps messages cannot start a second read.
            timStart.Enabled = False
            bolFirstTime = False

            ' Cursor.Current holds only until the message loop runs again, so it covers exactly
            ' the synchronous read.
            Cursor.Current = Cursors.WaitCursor
            Datenlesen()
            Cursor.Current = Cursors.Default

            ' Beim Start muss ein Pfad ohne Datenbank gespeichert werden können, auch wenn er
            ' unverändert aus den Einstellungen kommt.
            butSchreiben.Enabled = bolStart AndAlso intArt = 1 AndAlso txtPfad.Text <> "" AndAlso Not File.Exists(Path.Combine(txtPfad.Text, "RENBEDOR3.fgd"))

            ' From here on TextChanged, CheckedChanged and option changes count as user edits.
            ' Everything Datenlesen set ran with bolAufbau True, so it neither enabled Save nor
            ' coloured fields red.
            bolAufbau = False
        End If
    End Sub

    ''' <summary>
    ''' Liest die Pfade aus den Einstellungen, ordnet den aktuellen Pfad einem Lizenzmodell zu und
    ''' liest die Lizenzen im lokalen Pfad.
    ''' </summary>
    Private Sub Datenlesen()
        ' Datenort starts as "lokal" and becomes "server" or "offline" only if the last path
        ' belongs to a server row, or if the wizard reported a server key.
        Dim strLetzterPfad As String
        Dim strDatenort As String = "lokal"

        ' The machine ID is computed once and cached in strSYSMachineID; both licence tabs show
        ' the same value.
        If strSYSMachineID = "" Then strSYSMachineID = GetMachineID()
        txtIDMachine.Text = strSYSMachineID
        txtAppIDMachine.Text = strSYSMachineID

        ' The order is required. RegDatenlesen fills aktDBPfadeDetail, DatenlesenDatenbanken
        ' builds dsDatenbanken from it, and DatenlesenDBPfade builds the picker list from
        ' dsDatenbanken; the server loop below needs staServer already filled.
        aktDBPfadeDetail = RegDatenlesen()
        DatenlesenDatenbanken()
        DatenlesenDBPfade()

        ' strLastDB is Nothing when no path was ever saved. It is turned into "" so the
        ' comparisons and the text box below never see Nothing.
        strLetzterPfad = aktDBPfadeDetail.strLastDB
        If strLetzterPfad Is Nothing Then strLetzterPfad = ""
        txtLastDBPfad.Text = strLetzterPfad

        ' All three path boxes are cleared first, so a second call after frmDBEingabeGR keeps
        ' nothing from the earlier state.
        txtPfad.Text = ""
        txtPfadServer.Text = ""
        txtPfadOffline.Text = ""

        If strLetzterPfad <> "" Then
            ' Ein Server-Pfad oder seine Offline-Kopie; sonst ist der Pfad lokal.
            For Each eRow As DataRow In dsDatenbanken.Tables("staServer").Rows
                ' Or evaluates both PfadGleich calls, and a match on the server path or on its
                ' offline copy selects the row. Example: last path "D:\Kopie\" and a row with Pfad
                ' "\\srv\daten", Offline "D:\Kopie" match through the Offline column once the
                ' trailing backslash is trimmed, giving "offline".
                If PfadGleich(eRow.Item("Pfad"), strLetzterPfad) Or PfadGleich(eRow.Item("Offline"), strLetzterPfad) Then
                    txtPfadServer.Text = eRow.Item("Pfad")
                    txtPfadOffline.Text = eRow.Item("Offline")
                    ' A row that has an offline copy is shown as "offline" even when the last path
                    ' was the server path itself.
                    If txtPfadOffline.Text <> "" Then
                        strDatenort = "offline"
                    Else
                        strDatenort = "server"
                    End If
                    Exit For
                End If
            Next
            ' No server row matched, so the last path is taken as the Platzlizenz path.
            If strDatenort = "lokal" Then
                txtPfad.Text = strLetzterPfad
            End If
        End If

        ' Der Lizenz-Assistent hat einen Server-Schlüssel erkannt.
        If strDatenort = "lokal" And txtPfad.Text = "" Then
            ' This applies only when no local path is known. A wizard result with Status
            ' "Serverkey" preselects the server model and leaves the path boxes empty for the
            ' user.
            If Not aktLizenzPur Is Nothing Then
                If aktLizenzPur.Status = "Serverkey" Then strDatenort = "server"
            End If
        End If

        ' Setting the value raises optDatenort_ValueChanged, which calls DatenortAnzeigen. The
        ' explicit call covers the case where the value did not change (for example already
        ' "lokal"), so intArt and the panels are still set.
        optDatenort.Value = strDatenort
        DatenortAnzeigen()

        ' Snapshot of the path as read. strDatenbank is later replaced by the saved path in
        ' Datenschreiben.
        strAlterWertTxtPfad = txtPfad.Text
        strDatenbank = strLetzterPfad

        ' The licence tables depend on intArt and txtPfad, so they are read only after
        ' DatenortAnzeigen has set intArt. LizenzVorbelegen then needs those tables to decide
        ' whether to prefill.
        DatenlesenLizenzen()
        LizenzVorbelegen()
        DetailAnzeigen()
    End Sub

    ''' <summary>
    ''' dsDatenbanken mit den Tabellen "staLokal" (IDDatenbank, IDArt, Lizenzart, Pfad) und
    ''' "staServer" (dazu Offline, Last) aus den Pfadlisten der Einstellungen, wie frmDBEingabeGR,
    ''' frmDBLokalEingabe und frmDBServerEingabe sie erwarten. "NO" steht für keinen Eintrag.
    ''' </summary>
    Private Sub DatenlesenDatenbanken()
        Dim dtLokal As DataTable
        Dim dtServer As DataTable
        Dim dRow As DataRow
        Dim lngID As Long
        Dim arrServer() As String
        Dim arrOffline() As String
        Dim arrLast() As String

        ' Each call rebuilds the DataSet from scratch, disposing the previous instance first.
        If Not dsDatenbanken Is Nothing Then dsDatenbanken.Dispose()
        dsDatenbanken = New DataSet

        dtLokal = dsDatenbanken.Tables.Add("staLokal")
        dtLokal.Columns.Add("IDDatenbank", Type.GetType("System.Int64"))
        dtLokal.Columns.Add("IDArt", Type.GetType("System.Int64"))
        dtLokal.Columns.Add("Lizenzart", Type.GetType("System.String"))
        dtLokal.Columns.Add("Pfad", Type.GetType("System.String"))

        dtServer = dsDatenbanken.Tables.Add("staServer")
        dtServer.Columns.Add("IDDatenbank", Type.GetType("System.Int64"))
        dtServer.Columns.Add("IDArt", Type.GetType("System.Int64"))
        dtServer.Columns.Add("Lizenzart", Type.GetType("System.String"))
        dtServer.Columns.Add("Pfad", Type.GetType("System.String"))
        dtServer.Columns.Add("Offline", Type.GetType("System.String"))
        dtServer.Columns.Add("Last", Type.GetType("System.String"))

        ' IDs are running numbers from 1 in list order and are renumbered on every read; a path
        ' can get a different ID after the lists change.
        lngID = 0
        ' NichtsLeer turns a missing setting into "". Split of "" yields one empty element, which
        ' the check below skips, as it does empty segments such as the middle one in "C:\A||C:\B".
        For Each strPfad As String In Split(NichtsLeer(aktDBPfadeDetail.strLocalDB), "|")
            If strPfad <> "" Then
                lngID = lngID + 1
                dRow = dtLokal.NewRow
                dRow.Item("IDDatenbank") = lngID
                ' IDArt 1 and "Lokal" mark the local model, the same meaning as intArt = 1 in this
                ' form.
                dRow.Item("IDArt") = 1
                dRow.Item("Lizenzart") = "Lokal"
                dRow.Item("Pfad") = strPfad
                dtLokal.Rows.Add(dRow)
            End If
        Next

        ' Server-, Offline- und Last-Liste gehören über die Position zusammen.
        arrServer = Split(NichtsLeer(aktDBPfadeDetail.strServerDB), "|")
        ' Example: Server "\\s\a|\\s\b", Offline "NO|D:\b", Last "\\s\a" give rows (\\s\a, "",
        ' \\s\a) and (\\s\b, D:\b, ""). ListenWert maps "NO" and positions past the end of a
        ' shorter list to "".
        arrOffline = Split(NichtsLeer(aktDBPfadeDetail.strOfflineDB), "|")
        arrLast = Split(NichtsLeer(aktDBPfadeDetail.strServerDBLast), "|")
        lngID = 0
        ' The loop runs over server positions. An empty server entry is skipped, but its position
        ' still uses up the offline and last entries at the same index, so the lists stay aligned.
        For intPos As Integer = 0 To arrServer.Length - 1
            If arrServer(intPos) <> "" Then
                lngID = lngID + 1
                dRow = dtServer.NewRow
                dRow.Item("IDDatenbank") = lngID
                ' IDArt 2 and "Server" mark server rows. Offline and Last come from the lists at
                ' the same position.
                dRow.Item("IDArt") = 2
                dRow.Item("Lizenzart") = "Server"
                dRow.Item("Pfad") = arrServer(intPos)
                dRow.Item("Offline") = ListenWert(arrOffline, intPos)
                dRow.Item("Last") = ListenWert(arrLast, intPos)
                dtServer.Rows.Add(dRow)
            End If
        Next

        ' AcceptChanges marks every row Unchanged, so the tables handed to the dialogs start with
        ' no pending changes.
        dsDatenbanken.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Die Auswahlliste der Datenpfade für frmDBEingabeGR (IDPfad, Pfad, PfadShow), in der Ordnung
    ''' von frmDBEingabeGR: 0 leer, dann die lokalen Pfade, dann jeder Server-Pfad mit seiner
    ''' Offline-Kopie.
    ''' </summary>
    Private Sub DatenlesenDBPfade()
        Dim dRow As DataRow
        Dim lngID As Long = 0

        ' The picker list is rebuilt on each read, so it always reflects the current
        ' dsDatenbanken.
        If Not dtDBPfade Is Nothing Then dtDBPfade.Dispose()
        dtDBPfade = New DataTable
        dtDBPfade.Columns.Add("IDPfad", Type.GetType("System.Int64"))
        dtDBPfade.Columns.Add("Pfad", Type.GetType("System.String"))
        dtDBPfade.Columns.Add("PfadShow", Type.GetType("System.String"))
        ' The default view sorts by IDPfad, so bound controls show the entries in the order they
        ' were added here.
        dtDBPfade.DefaultView.Sort = "IDPfad ASC"

        ' Row 0, with empty path and text, stands for no selection.
        dtDBPfade.Rows.Add(New Object() {0, "", ""})
        For Each eRow As DataRow In dsDatenbanken.Tables("staLokal").Rows
            lngID = lngID + 1
            dRow = dtDBPfade.NewRow
            dRow.Item("IDPfad") = lngID
            dRow.Item("Pfad") = eRow.Item("Pfad")
            dRow.Item("PfadShow") = "Lokal " & eRow.Item("Pfad")
            dtDBPfade.Rows.Add(dRow)
        Next
        ' IDs continue after the local ones. Example: two local paths and one server with an
        ' offline copy give IDs 0 (empty), 1, 2, 3 (Server) and 4 (Server Offline).
        For Each eRow As DataRow In dsDatenbanken.Tables("staServer").Rows
            lngID = lngID + 1
            dtDBPfade.Rows.Add(New Object() {lngID, eRow.Item("Pfad"), "Server " & eRow.Item("Pfad")})
            ' An offline copy gets its own entry, directly after its server path.
            If eRow.Item("Offline") <> "" Then
                lngID = lngID + 1
                dtDBPfade.Rows.Add(New Object() {lngID, eRow.Item("Offline"), "Server Offline " & eRow.Item("Offline")})
            End If
        Next
        dtDBPfade.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Daten, die der Lizenz-Assistent mitgibt (aktLizenzPur), als neue Lizenz vorbelegen.
    ''' </summary>
    Private Sub LizenzVorbelegen()
        ' Prefilling happens only when the wizard supplied a key and the local model is active,
        ' since licences are stored in the local database.
        If aktLizenzPur Is Nothing Then Exit Sub
        If NichtsLeer(aktLizenzPur.Lizenzkey) = "" Then Exit Sub
        If intArt <> 1 Then Exit Sub

        ' "Einzel" goes to the Einzelbezug tab, and only if no such licence is stored yet. Any
        ' other Lizenzart is treated as Abo and always opens a new entry.
        If aktLizenzPur.Lizenzart = "Einzel" Then
            If dtLocalAppLizenzen.Rows.Count = 0 Then
                txtAppName.Text = NichtsLeer(aktLizenzPur.Name)
                txtAppOrt.Text = NichtsLeer(aktLizenzPur.Ort)
                txtAppLizenzkey.Text = NichtsLeer(aktLizenzPur.Lizenzkey)
                tabLizenz.SelectedTab = tabLizenz.Tabs("Einzelbezug")
            End If
        Else
            ' bolAboNeu must be set before LizenzAnzeigen so the fields are cleared and made
            ' editable. The texts written next land in editable boxes, and because this runs
            ' during setup (bolAufbau True) they are not coloured red.
            bolAboNeu = True
            LizenzAnzeigen()
            txtName.Text = NichtsLeer(aktLizenzPur.Name)
            txtOrt.Text = NichtsLeer(aktLizenzPur.Ort)
            txtLizenzkey.Text = NichtsLeer(aktLizenzPur.Lizenzkey)
            tabLizenz.SelectedTab = tabLizenz.Tabs("Abo")
        End If
    End Sub

#End Region

#Region "Datenort und Pfade"

    ''' <summary>
    ''' Zeigt je Lizenzmodell die passenden Felder: Platzlizenz = lokaler Pfad und Lizenzen,
    ''' Serverlizenz = Server-Pfad (mit Offline-Pfad bei "offline").
    ''' </summary>
    Private Sub DatenortAnzeigen()
        ' bolAufbau is saved and restored rather than set to False, so a call during setup keeps
        ' change handling suppressed.
        Dim bolAufbauAlt As Boolean = bolAufbau

        ' Mapping: "server" gives 2, "offline" gives 3, and anything else, including Nothing (CStr
        ' gives ""), gives 1.
        Select Case CStr(optDatenort.Value)
            Case "server"
                intArt = 2
            Case "offline"
                intArt = 3
            Case Else
                intArt = 1
        End Select

        panEinzelplatz.Visible = (intArt = 1)
        panServer.Visible = (intArt <> 1)
        ' The server panel is moved onto the local panel's position, so both models occupy the
        ' same place in the window.
        If intArt <> 1 Then panServer.Location = panEinzelplatz.Location

        ' Setting Checked raises chkOffline_CheckedChanged. With bolAufbau True that handler only
        ' refreshes visibility and does not write optDatenort back, which would call this method
        ' again.
        bolAufbau = True
        chkOffline.Checked = (intArt = 3)
        bolAufbau = bolAufbauAlt

        ' Called explicitly because CheckedChanged does not fire when the value stays the same.
        OfflineAnzeigen()
    End Sub

    ''' <summary>
    ''' The offline controls follow the checkbox, not intArt. In the local model the whole server
    ''' panel is hidden anyway.
    ''' </summary>
    Private Sub OfflineAnzeigen()
        lbltxtPfadOffline.Visible = chkOffline.Checked
        txtPfadOffline.Visible = chkOffline.Checked
        butPfadOfflineSuchen.Visible = chkOffline.Checked
        lblSchreibrechte2.Visible = chkOffline.Checked
    End Sub

    ''' <summary>
    ''' Only a user change (bolAufbau False) enables Save; a change made during setup only refreshes
    ''' the panels.
    ''' </summary>
    Private Sub optDatenort_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDatenort.ValueChanged
        DatenortAnzeigen()
        If bolAufbau = False Then
            butSchreiben.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only visibility is refreshed during setup. A user click also switches the model and enables
    ''' Save.
    ''' </summary>
    Private Sub chkOffline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOffline.CheckedChanged
        OfflineAnzeigen()
        If bolAufbau = False Then
            ' In the local model the checkbox sits in the hidden server panel, so only the two
            ' server models are switched. Setting optDatenort re-enters DatenortAnzeigen, which
            ' sets Checked to the same value under bolAufbau True, so no further event follows.
            If intArt <> 1 Then
                If chkOffline.Checked Then
                    optDatenort.Value = "offline"
                Else
                    optDatenort.Value = "server"
                End If
            End If
            butSchreiben.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The chosen folder must be local. Choosing one re-reads the licences for it.
    ''' </summary>
    Private Sub butPfadSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPfadSuchen.Click
        Dim strPfad As String = OrdnerWaehlen("Bitte wählen Sie den Pfad, in dem die Daten erstellt werden sollen bzw. bereits vorhanden sind, aus. Um die Updatefunktionalität zu gewährleisten, sollte dieser Pfad für alle Benutzer Schreibrechte aufweisen.", txtPfad.Text)

        If strPfad = "" Then Exit Sub
        ' A cancelled dialog returns "" and changes nothing. UNC shares and non-local drives are
        ' refused for the Platzlizenz.
        If Not PfadLokal(strPfad) Then
            MsgBox("Es ist nur ein lokaler Pfad zulässig!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' During normal use this raises PfadTXT_TextChanged (red text, Save enabled). The licences
        ' are re-read because they belong to the database in this folder.
        txtPfad.Text = strPfad
        ' Die Lizenzen gehören zum Pfad.
        DatenlesenLizenzen()
    End Sub

    ''' <summary>
    ''' GetStandardpfad does not create the folder; DatenbankenAnlegen does that when saving or when
    ''' storing a licence.
    ''' </summary>
    Private Sub butStandardpfad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butStandardpfad.Click
        txtPfad.Text = GetStandardpfad()
        DatenlesenLizenzen()
    End Sub

    ''' <summary>
    ''' The server path is taken as chosen, without the local-drive test. Datenschreiben later
    ''' requires RENBEDOR3.fgd to exist there.
    ''' </summary>
    Private Sub butPfadServerSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPfadServerSuchen.Click
        Dim strPfad As String = OrdnerWaehlen("Bitte wählen Sie den Server-Pfad, in dem die Daten der Serverlizenz liegen, aus.", txtPfadServer.Text)

        If strPfad <> "" Then
            txtPfadServer.Text = strPfad
        End If
    End Sub

    ''' <summary>
    ''' The offline copy must be local like the Platzlizenz path, because DatenbankenAnlegen writes
    ''' the empty databases into it.
    ''' </summary>
    Private Sub butPfadOfflineSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPfadOfflineSuchen.Click
        Dim strPfad As String = OrdnerWaehlen("Bitte wählen Sie den lokalen Pfad für die Offline-Kopie der Server-Daten aus. Alle Benutzer müssen für diesen Pfad Schreibrechte besitzen.", txtPfadOffline.Text)

        If strPfad = "" Then Exit Sub
        If Not PfadLokal(strPfad) Then
            MsgBox("Es ist nur ein lokaler Pfad zulässig!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        txtPfadOffline.Text = strPfad
    End Sub

    ''' <summary>Ordnerauswahl; "" wenn abgebrochen.</summary>
    Private Function OrdnerWaehlen(ByVal strBeschreibung As String, ByVal strVorgabe As String) As String
        ' A preset is applied only if that folder still exists; otherwise the dialog opens at its
        ' default location.
        Dim folder As New FolderBrowserDialog()

        folder.ShowNewFolderButton = True
        folder.Description = strBeschreibung
        If strVorgabe <> "" AndAlso Directory.Exists(strVorgabe) Then folder.SelectedPath = strVorgabe

        ' Shown modally with this form as owner. Any result other than OK yields "".
        If folder.ShowDialog(Me) = DialogResult.OK Then
            Return folder.SelectedPath
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Wie frmDBLokalEingabe: UNC-Pfade sind nicht lokal, ein Laufwerk ("C:") muss eine lokale
    ''' Platte sein. Ein Pfad ohne Laufwerksbuchstaben (unter Mono "/...") gilt als lokal.
    ''' </summary>
    Private Function PfadLokal(ByVal strPfad As String) As Boolean
        ' Examples: "\\srv\daten" returns False at once. "C:\Daten" has its drive "C:" checked
        ' with GetDriveType. "/home/x" has no colon at index 1 and returns True.
        If strPfad.StartsWith("\\") Then Return False
        ' The length check keeps Substring from throwing on a one-character path such as "C".
        If strPfad.Length >= 2 AndAlso strPfad.Substring(1, 1) = ":" Then
            ' Any failure while querying the drive counts as not local, so the caller refuses the
            ' path.
            Try
                Return modGetDriveInformation.GetDriveType(strPfad.Substring(0, 2)) = modGetDriveInformation.DriveType.LocalDisk
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>Vorgeschlagener Datenpfad: CommonApplicationData\QuabeNor\Daten.</summary>
    Friend Shared Function GetStandardpfad() As String
        ' The three-part Path.Combine gives <CommonApplicationData>\QuabeNor\Daten, so the result
        ' depends on where the machine keeps CommonApplicationData.
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QuabeNor", "Daten")
    End Function

    ''' <summary>
    ''' One handler serves the four path boxes. With Option Strict Off, sender is late-bound, so
    ''' ForeColor is set on whichever box raised the event.
    ''' </summary>
    Private Sub PfadTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPfad.TextChanged, txtPfadServer.TextChanged, txtPfadOffline.TextChanged, txtLastDBPfad.TextChanged
        If bolAufbau = False Then
            sender.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub

#End Region

#Region "Speichern und Beenden"

    ''' <summary>
    ''' Prüft und speichert den Datenpfad des gewählten Lizenzmodells: ein lokaler Pfad (und eine
    ''' Offline-Kopie) bekommt die leeren Datenbanken, wenn sie fehlen; der Pfad kommt in die
    ''' Pfadlisten und wird der aktuelle Pfad. False, wenn etwas fehlt (mit Meldung).
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        ' strPfad becomes the current path handed to PfadeSchreiben and returned to the caller.
        Dim strPfad As String

        ' intArt 1 is the local model, 2 server and 3 server with an offline copy, as set by
        ' DatenortAnzeigen.
        If intArt = 1 Then
            If txtPfad.Text = "" Then
                MsgBox("Bitte wählen Sie einen Datenpfad aus!", MsgBoxStyle.Critical)
                butPfadSuchen.Focus()
                Return False
            End If
            strPfad = txtPfad.Text

            ' The databases are created before the path enters the lists, so a failed creation
            ' leaves the settings unchanged.
            If Not DatenbankenAnlegen(strPfad) Then Return False
            LokalEintragen(strPfad)
        Else
            If txtPfadServer.Text = "" Then
                MsgBox("Bitte wählen Sie den Server-Datenpfad aus!", MsgBoxStyle.Critical)
                butPfadServerSuchen.Focus()
                Return False
            End If
            ' The server data must already exist; unlike local and offline paths, nothing is
            ' created on the server.
            If Not File.Exists(Path.Combine(txtPfadServer.Text, "RENBEDOR3.fgd")) Then
                MsgBox("Im Server-Datenpfad " & ControlChars.CrLf & ControlChars.CrLf & txtPfadServer.Text & ControlChars.CrLf & ControlChars.CrLf & "wurden keine Daten gefunden!", MsgBoxStyle.Critical)
                Return False
            End If
            If intArt = 3 Then
                If txtPfadOffline.Text = "" Then
                    MsgBox("Bitte wählen Sie den Datenpfad für die Offline-Nutzung aus!", MsgBoxStyle.Critical)
                    butPfadOfflineSuchen.Focus()
                    Return False
                End If
                ' The offline copy receives the empty databases like a local path, then is
                ' recorded as the Offline entry of the server row.
                If Not DatenbankenAnlegen(txtPfadOffline.Text) Then Return False
                ServerEintragen(txtPfadServer.Text, txtPfadOffline.Text)
            Else
                ServerEintragen(txtPfadServer.Text, "")
            End If
            ' For both server models the saved current path is the server path, even when an
            ' offline copy is set.
            strPfad = txtPfadServer.Text
        End If

        ' Rows added by LokalEintragen or ServerEintragen stay in dsDatenbanken if writing fails.
        ' A retry finds them again and adds no duplicates.
        If Not PfadeSchreiben(strPfad) Then Return False

        ' A non-empty IDHaupt tells the caller to reload that path; FormClosing leaves a non-empty
        ' IDHaupt alone.
        aktGeaendert.IDHaupt = strPfad
        ' bolWeiter is set once a licence has been newly stored in this session; the caller then
        ' also receives "AppUpdate".
        If bolWeiter = True Then
            aktGeaendert.IDNeben = "AppUpdate"
        End If
        strDatenbank = strPfad
        ' Disabling Save marks the state as saved, so butBeenden no longer asks.
        butSchreiben.Enabled = False

        Return True
    End Function

    ''' <summary>
    ''' Legt den Ordner an, prüft die Schreibrechte und schreibt die fehlenden leeren Datenbanken
    ''' (MakeExtractDB). Vorhandene Datenbanken bleiben.
    ''' </summary>
    Private Function DatenbankenAnlegen(ByVal strPfad As String) As Boolean
        ' Needs the folder, write rights and the four databases, in that order; the first failure
        ' shows a message and returns False.
        Try
            ' CreateDirectory also creates missing parent folders. A failure such as access denied
            ' is reported and ends the method.
            If Not Directory.Exists(strPfad) Then Directory.CreateDirectory(strPfad)
        Catch ex As Exception
            MsgBox("Der Ordner " & strPfad & " konnte nicht angelegt werden:" & ControlChars.CrLf & ControlChars.CrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

        ' Write rights are tested after the folder exists, because CheckWriteAble needs a real
        ' folder to test.
        If Not CheckWriteAble(strPfad) Then
            MsgBox("Für den Datenpfad " & ControlChars.CrLf & ControlChars.CrLf & strPfad & ControlChars.CrLf & ControlChars.CrLf & "bestehen keine Schreibrechte!" & ControlChars.CrLf & "Alle Nutzer des RENBEDOR Readers auf diesem Rechner müssen Schreibrechte für diesen Ordner besitzen.", MsgBoxStyle.Critical)
            Return False
        End If

        ' Each of the four databases is written only if its file is missing, so an existing file
        ' is left as it is. A failing MakeExtractDB stops there, and databases written before it
        ' remain.
        For Each strName As String In arrDatenbanken
            If Not File.Exists(Path.Combine(strPfad, strName & ".fgd")) Then
                If Not MakeExtractDB(strName, strPfad, strName & ".fgd") Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds the path only once. If an equal path (PfadGleich) exists nothing changes; otherwise the
    ''' new row gets the highest ID plus 1, e.g. IDs 1 and 3 give 4.
    ''' </summary>
    Private Sub LokalEintragen(ByVal strPfad As String)
        Dim dtLokal As DataTable = dsDatenbanken.Tables("staLokal")
        Dim lngID As Long = 0

        For Each eRow As DataRow In dtLokal.Rows
            If PfadGleich(eRow.Item("Pfad"), strPfad) Then Exit Sub
            If eRow.Item("IDDatenbank") > lngID Then lngID = eRow.Item("IDDatenbank")
        Next
        dtLokal.Rows.Add(New Object() {lngID + 1, 1, "Lokal", strPfad})
        dtLokal.AcceptChanges()
    End Sub

    ''' <summary>
    ''' An existing server path keeps its row and only its Offline value is replaced, possibly with
    ''' "". A new path gets the highest ID plus 1 and itself as Last.
    ''' </summary>
    Private Sub ServerEintragen(ByVal strPfad As String, ByVal strOffline As String)
        Dim dtServer As DataTable = dsDatenbanken.Tables("staServer")
        Dim lngID As Long = 0

        For Each eRow As DataRow In dtServer.Rows
            If PfadGleich(eRow.Item("Pfad"), strPfad) Then
                eRow.Item("Offline") = strOffline
                ' AcceptChanges keeps the table free of pending changes, like the initial read in
                ' DatenlesenDatenbanken.
                dtServer.AcceptChanges()
                Exit Sub
            End If
            If eRow.Item("IDDatenbank") > lngID Then lngID = eRow.Item("IDDatenbank")
        Next
        dtServer.Rows.Add(New Object() {lngID + 1, 2, "Server", strPfad, strOffline, strPfad})
        dtServer.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Schreibt die Pfadlisten mit strIDHaupt als aktuellem Pfad, "|"-getrennt wie
    ''' frmDBEingabeGR.Datenschreiben.
    ''' </summary>
    Private Function PfadeSchreiben(ByVal strIDHaupt As String) As Boolean
        ' The four strings start empty, so with no rows "" is written for that list.
        Dim strPfadLokal As String = ""
        Dim strPfadServer As String = ""
        Dim strPfadOffline As String = ""
        Dim strPfadLastDB As String = ""
        Dim strError As String = ""
        Dim bolErster As Boolean = True

        ' Non-empty local paths are joined with "|", e.g. "C:\A|D:\B".
        For Each eRow As DataRow In dsDatenbanken.Tables("staLokal").Rows
            If eRow.Item("Pfad") <> "" Then
                If strPfadLokal <> "" Then strPfadLokal = strPfadLokal & "|"
                strPfadLokal = strPfadLokal & eRow.Item("Pfad")
            End If
        Next

        ' The three server lists are built in step, so position n in each belongs to the same
        ' server row. An empty Offline or Last becomes an empty segment, e.g. Server "\\s\a|\\s\b"
        ' with Offline "|D:\b".
        For Each eRow As DataRow In dsDatenbanken.Tables("staServer").Rows
            If eRow.Item("Pfad") <> "" Then
                ' A flag is used instead of testing the strings, because the Offline and Last
                ' lists may still be empty after real entries and could not mark the first one.
                If Not bolErster Then
                    strPfadServer = strPfadServer & "|"
                    strPfadOffline = strPfadOffline & "|"
                    strPfadLastDB = strPfadLastDB & "|"
                End If
                bolErster = False
                strPfadServer = strPfadServer & eRow.Item("Pfad")
                strPfadOffline = strPfadOffline & eRow.Item("Offline")
                strPfadLastDB = strPfadLastDB & eRow.Item("Last")
            End If
        Next

        ' The outcome is read from strError: any text there is shown and the save counts as
        ' failed.
        RegDatenschreiben(strIDHaupt, strPfadLokal, strPfadServer, strPfadLastDB, strPfadOffline, strError)
        If strError <> "" Then
            MsgBox(strError, MsgBoxStyle.Critical)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The form closes only after a successful save, so a failed check leaves it open with the
    ''' entries intact.
    ''' </summary>
    Private Sub butSchreiben_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        If Datenschreiben() = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' An enabled Save button stands for unsaved changes. Answering No closes without saving, and a
    ''' failed save keeps the form open.
    ''' </summary>
    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        If butSchreiben.Enabled = True Then
            If MsgBox("Sie haben Änderungen an den Einstellungen vorgenommen, wollen Sie diese speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If Datenschreiben() = False Then Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ergebnis beim Schließen ohne gespeicherten Pfad: wurde eine Lizenz im aktuellen Pfad
    ''' hinzugefügt oder gelöscht, lädt der Aufrufer diesen Pfad neu; beim Start sonst "Close".
    ''' </summary>
    Private Sub frmDBEingabe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A caller that passed no result holder gets no result.
        If aktGeaendert Is Nothing Then Exit Sub

        If aktGeaendert.IDHaupt = "" Then
            ' And evaluates every operand, including PfadGleich. Case: a licence changed in the
            ' local path that is also the last used one, e.g. txtPfad "C:\Daten" and txtLastDBPfad
            ' "c:\daten\"; the caller then reloads that path, with "AppUpdate" if a licence was
            ' newly stored.
            If bolLizenzGeaendert And intArt = 1 And txtLastDBPfad.Text <> "" And PfadGleich(txtPfad.Text, txtLastDBPfad.Text) Then
                aktGeaendert.IDHaupt = txtLastDBPfad.Text
                If bolWeiter = True Then
                    aktGeaendert.IDNeben = "AppUpdate"
                End If
            ElseIf bolStart = True Then
                aktGeaendert.IDHaupt = "Close"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Alle Datenpfade in frmDBEingabeGR; dort Gespeichertes gilt sofort, der Dialog liest die
    ''' Pfade danach neu.
    ''' </summary>
    Private Sub butErweiterteEingabe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butErweiterteEingabe.Click
        ' The sub-dialog gets its own empty result holder, so its outcome can be checked apart
        ' from this form's.
        Dim objfrmDBEingabeGR As New frmDBEingabeGR
        Dim aktGeaendertGR As New clsGeaendert("", "", "", "")

        ' The sub-dialog receives the start flag and the current path tables, and is shown as a
        ' fixed modal window over this form.
        objfrmDBEingabeGR.bolStart = bolStart
        objfrmDBEingabeGR.aktGeaendert = aktGeaendertGR
        objfrmDBEingabeGR.dsDatenbanken = dsDatenbanken
        objfrmDBEingabeGR.dtDBPfade = dtDBPfade
        objfrmDBEingabeGR.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        objfrmDBEingabeGR.MaximizeBox = False
        objfrmDBEingabeGR.MinimizeBox = False
        objfrmDBEingabeGR.ShowInTaskbar = False
        objfrmDBEingabeGR.ControlBox = False
        objfrmDBEingabeGR.StartPosition = FormStartPosition.CenterParent
        objfrmDBEingabeGR.ShowDialog(Me)
        objfrmDBEingabeGR.Dispose()

        ' Only a real path counts; "" or "Close" means nothing was saved there. The path goes to
        ' the caller, and everything is re-read with bolAufbau True so the reload is not taken for
        ' user edits.
        If aktGeaendertGR.IDHaupt <> "" And aktGeaendertGR.IDHaupt <> "Close" Then
            aktGeaendert.IDHaupt = aktGeaendertGR.IDHaupt
            bolAufbau = True
            Datenlesen()
            bolAufbau = False
            ' Save is disabled because the sub-dialog has already written the settings.
            butSchreiben.Enabled = False
        End If
    End Sub

    Private Sub butProxy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butProxy.Click
        ' Both proxy buttons, one on each licence tab, open the same dialog.
        openProxy()
    End Sub

    Private Sub butAppProxy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppProxy.Click
        openProxy()
    End Sub

    ''' <summary>
    ''' Shows the proxy settings modally, then reloads them so later service calls use the new
    ''' values.
    ''' </summary>
    Private Sub openProxy()
        Dim objfrmProxy As New frmOPTKonfiguration

        objfrmProxy.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objfrmProxy.MaximizeBox = False
        objfrmProxy.MinimizeBox = False
        objfrmProxy.ShowInTaskbar = False
        objfrmProxy.ControlBox = False
        objfrmProxy.StartPosition = FormStartPosition.CenterParent
        objfrmProxy.ShowDialog(Me)
        objfrmProxy.Dispose()

        ' Die Aktivierung über das Internet nutzt die neuen Proxy-Daten.
        GetProxydaten()
    End Sub

    ''' <summary>Werkzeug "butDetail" (F10): zeigt oder verbirgt die Felder für Fortgeschrittene.</summary>
    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick
        ' Only the "butDetail" tool is handled. Each click toggles the detail fields.
        Select Case e.Tool.Key
            Case "butDetail"
                bolDetail = Not bolDetail
                DetailAnzeigen()
        End Select
    End Sub

    ''' <summary>
    ''' Also called from Datenlesen, so a re-read keeps the current bolDetail state; Load does not
    ''' reset it.
    ''' </summary>
    Private Sub DetailAnzeigen()
        butErweiterteEingabe.Visible = bolDetail
        butAboLizenzdatenAbfragen.Visible = bolDetail
        butEinzelLizenzdatenAbfragen.Visible = bolDetail
        txtLastDBPfad.Visible = bolDetail
        txtIDLizenzen.Visible = bolDetail
        txtIDArt.Visible = bolDetail
        txtIDINTProduktgruppe.Visible = bolDetail
        txtIDAnzahl.Visible = bolDetail
        txtAnzahlMax.Visible = bolDetail
        txtAnzahlAktuell.Visible = bolDetail
    End Sub

#End Region

#Region "Lizenzen lesen und anzeigen"

    ''' <summary>
    ''' Liest Abo-Lizenzen, Einzelbezugs-Lizenzen und Produktgruppen aus RENBEDOR3.fgd im lokalen
    ''' Pfad. Ohne Datenbank dort sind die Tabellen leer.
    ''' </summary>
    Private Sub DatenlesenLizenzen()
        ' New tables on every call, so outside the local model or without a database file the form
        ' shows empty licence tables.
        dtLocalLizenzen = New DataTable
        dtLocalAppLizenzen = New DataTable
        dtLocalLizenzenProdukte = New DataTable

        ' AndAlso keeps File.Exists from running with an empty path.
        If intArt = 1 AndAlso txtPfad.Text <> "" AndAlso File.Exists(Path.Combine(txtPfad.Text, "RENBEDOR3.fgd")) Then
            Try
                Using Verbindung As New OleDbConnection(Verbindungstext(txtPfad.Text))
                    Verbindung.Open()
                    ' Sorted by FreischaltungAm, so index 0 is the earliest activation and the
                    ' navigation buttons follow that order.
                    Using da As New OleDbDataAdapter("SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenzart, IDINTProduktgruppe FROM staLizenzen ORDER BY FreischaltungAm", Verbindung)
                        da.Fill(dtLocalLizenzen)
                    End Using
                    ' Einzelbezug licences are read the same way, but only the first row is
                    ' displayed.
                    Using da As New OleDbDataAdapter("SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication FROM staAppLizenzen ORDER BY FreischaltungAm", Verbindung)
                        da.Fill(dtLocalAppLizenzen)
                    End Using
                    ' The product group names are used by ProduktgruppeText to turn an ID into its
                    ' description.
                    Using da As New OleDbDataAdapter("SELECT IDINTProduktgruppe, Bezeichnung FROM vgProduktgruppe", Verbindung)
                        da.Fill(dtLocalLizenzenProdukte)
                    End Using
                End Using
            Catch ex As Exception
                ' A failure such as a missing table or a locked file is shown as its message. The
                ' tables keep whatever Fill loaded before the error.
                MsgBox(ex.Message)
            End Try
        End If

        ' Display restarts at the first licence; with no Abo licence the tab opens in new-entry
        ' mode.
        intAktLizenz = 0
        bolAboNeu = (dtLocalLizenzen.Rows.Count = 0)
        LizenzAnzeigen()
        AppLizenzAnzeigen()

        ' The activation hint appears only when neither kind of licence is stored.
        lblLizenzAktivierung.Visible = (dtLocalLizenzen.Rows.Count = 0 And dtLocalAppLizenzen.Rows.Count = 0)
    End Sub

    ''' <summary>
    ''' Zeigt die Abo-Lizenz an der Stelle intAktLizenz (Schlüssel nur maskiert) oder, bei
    ''' bolAboNeu, leere Felder für eine neue Lizenz.
    ''' </summary>
    Private Sub LizenzAnzeigen()
        ' Shows the licence at intAktLizenz, or empty fields for a new one, and sets which fields
        ' and buttons the user may use.
        Dim bolAufbauAlt As Boolean = bolAufbau
        Dim intAnzahl As Integer = dtLocalLizenzen.Rows.Count
        Dim dRow As DataRow

        bolAufbau = True
        ' An empty table forces new-entry mode, so Rows(intAktLizenz) below is reached only with
        ' at least one row.
        If intAnzahl = 0 Then bolAboNeu = True

        If bolAboNeu = True Then
            ' strIDLizenzen "" marks new-entry mode; AktuelleLizenzZeile tests it as well.
            strIDLizenzen = ""
            txtName.Text = ""
            txtOrt.Text = ""
            txtLizenzkey.Text = ""
            txtRegistrierung.Text = ""
            txtFreischaltung.Text = ""
            txtLizenzkeyZusatz.Text = ""
            txtProduktgruppe.Text = ""
            txtIDLizenzen.Text = ""
            txtIDArt.Text = ""
            txtIDINTProduktgruppe.Text = ""
            txtIDMachine.Text = strSYSMachineID
            txtLizenzanzahl.Text = "Neue Lizenz"
            ' In new mode the counter shows the position the new licence would take, e.g. 2 stored
            ' licences give "3".
            txtAnzahlAktuell.Text = CStr(intAnzahl + 1)
        Else
            ' intAktLizenz must lie within 0 to Count-1. DatenlesenLizenzen resets it to 0, and
            ' the navigation steps only inside these bounds.
            dRow = dtLocalLizenzen.Rows(intAktLizenz)
            ' IDLizenzen holds the GUID text written by LizenzSchreiben and identifies the row for
            ' UPDATE and DELETE.
            strIDLizenzen = dRow.Item("IDLizenzen")
            txtName.Text = Feld(dRow, "Name")
            txtOrt.Text = Feld(dRow, "Ort")
            ' Stored keys are shown masked only. The read-only settings below keep the masked text
            ' from being edited or stored again.
            txtLizenzkey.Text = KeyAnzeige(Feld(dRow, "Lizenzkey"))
            txtRegistrierung.Text = KeyAnzeige(Feld(dRow, "Registrierung"))
            txtFreischaltung.Text = KeyAnzeige(Feld(dRow, "Freischaltung"))
            txtLizenzkeyZusatz.Text = KeyAnzeige(Feld(dRow, "LizenzkeyZusatz"))
            txtProduktgruppe.Text = ProduktgruppeText(Feld(dRow, "IDINTProduktgruppe"))
            txtIDLizenzen.Text = strIDLizenzen
            txtIDArt.Text = Feld(dRow, "IDLizenzart")
            txtIDINTProduktgruppe.Text = Feld(dRow, "IDINTProduktgruppe")
            txtIDMachine.Text = strSYSMachineID
            ' Example: the third of five licences is index 2, shown as "Lizenz 3 von 5".
            txtLizenzanzahl.Text = "Lizenz " & (intAktLizenz + 1) & " von " & intAnzahl
            txtAnzahlAktuell.Text = CStr(intAktLizenz + 1)
        End If
        txtAnzahlMax.Text = CStr(intAnzahl)
        ' txtIDAnzahl shows the zero-based index; txtAnzahlAktuell shows the one-based one.
        txtIDAnzahl.Text = CStr(intAktLizenz)

        ' Eine gespeicherte Lizenz wird nur angezeigt; aktiviert wird nur eine neue.
        txtName.ReadOnly = Not bolAboNeu
        txtOrt.ReadOnly = Not bolAboNeu
        txtLizenzkey.ReadOnly = Not bolAboNeu
        txtFreischaltung.ReadOnly = Not bolAboNeu
        txtLizenzkeyZusatz.ReadOnly = Not bolAboNeu
        butAutomatischeAktivierung.Enabled = bolAboNeu
        butAktivierung.Enabled = bolAboNeu
        butManuelleAktivierung.Enabled = bolAboNeu
        butClipboardLizenz.Enabled = bolAboNeu
        butReAktivierung.Visible = Not bolAboNeu
        lblHinweis.Visible = bolAboNeu

        ' Prev works in new mode (it jumps to the last stored licence) and whenever the first is
        ' not shown. Next works only before the last; New only while a stored licence is shown.
        ' Example: 3 licences at index 2 give Prev on, Next off, New on.
        butNavPrev.Enabled = intAnzahl > 0 And (bolAboNeu Or intAktLizenz > 0)
        butNavNext.Enabled = Not bolAboNeu And intAktLizenz < intAnzahl - 1
        butNavNew.Enabled = Not bolAboNeu

        ' Colours are reset after the texts are set, so red marks only edits made after this
        ' display.
        FarbeZuruecksetzen(New TextBox() {txtName, txtOrt, txtLizenzkey, txtRegistrierung, txtFreischaltung, txtLizenzkeyZusatz, txtIDMachine})
        bolAufbau = bolAufbauAlt
    End Sub

    ''' <summary>
    ''' Zeigt die (erste) Einzelbezugs-Lizenz maskiert oder leere Felder für eine neue.
    ''' </summary>
    Private Sub AppLizenzAnzeigen()
        ' Shows the first stored Einzelbezug licence, or blank editable fields when none is
        ' stored.
        Dim bolAufbauAlt As Boolean = bolAufbau
        Dim bolNeu As Boolean = (dtLocalAppLizenzen.Rows.Count = 0)
        Dim dRow As DataRow

        bolAufbau = True
        If bolNeu Then
            strIDAppLizenzen = ""
            txtAppName.Text = ""
            txtAppOrt.Text = ""
            txtAppLizenzkey.Text = ""
            txtAppRegistrierung.Text = ""
            txtAppFreischaltung.Text = ""
        Else
            dRow = dtLocalAppLizenzen.Rows(0)
            ' A non-empty strIDAppLizenzen means a stored licence is shown; the Einzelbezug
            ' buttons test this.
            strIDAppLizenzen = dRow.Item("IDAppLizenzen")
            txtAppName.Text = Feld(dRow, "Name")
            txtAppOrt.Text = Feld(dRow, "Ort")
            txtAppLizenzkey.Text = KeyAnzeige(Feld(dRow, "Lizenzkey"))
            txtAppRegistrierung.Text = KeyAnzeige(Feld(dRow, "Registrierung"))
            txtAppFreischaltung.Text = KeyAnzeige(Feld(dRow, "Freischaltung"))
        End If
        txtAppIDMachine.Text = strSYSMachineID
        ' bolAppAktivierungErstellt is reset on every display and set only by
        ' butAppAktivierung_Click.
        bolAppAktivierungErstellt = False

        txtAppName.ReadOnly = Not bolNeu
        txtAppOrt.ReadOnly = Not bolNeu
        txtAppLizenzkey.ReadOnly = Not bolNeu
        butAppAutomatischeAktivierung.Enabled = bolNeu
        butAppAktivierung.Enabled = bolNeu
        butAppManuelleAktivierung.Enabled = bolNeu
        butAppClipboardLizenz.Enabled = bolNeu

        FarbeZuruecksetzen(New TextBox() {txtAppName, txtAppOrt, txtAppLizenzkey, txtAppRegistrierung, txtAppFreischaltung, txtAppIDMachine})
        bolAufbau = bolAufbauAlt
    End Sub

    ''' <summary>
    ''' Returns the given boxes to the normal text colour after a display has filled them.
    ''' </summary>
    Private Sub FarbeZuruecksetzen(ByVal arrFelder() As TextBox)
        For Each txtFeld As TextBox In arrFelder
            txtFeld.ForeColor = SystemColors.WindowText
        Next
    End Sub

    ''' <summary>Gespeicherte Schlüssel nur maskiert zeigen (MakeLizenzAnzeigeMask).</summary>
    Private Function KeyAnzeige(ByVal strKey As String) As String
        ' When MakeLizenzAnzeigeMask returns "", the unmasked value is shown instead.
        Dim strMaske As String = MakeLizenzAnzeigeMask(strKey)
        If strMaske <> "" Then Return strMaske
        Return strKey
    End Function

    ''' <summary>
    ''' The ID is compared as text. Without a matching group the ID itself is shown; an empty ID
    ''' shows nothing.
    ''' </summary>
    Private Function ProduktgruppeText(ByVal strIDINTProduktgruppe As String) As String
        If strIDINTProduktgruppe = "" Then Return ""
        For Each dRow As DataRow In dtLocalLizenzenProdukte.Rows
            If Feld(dRow, "IDINTProduktgruppe") = strIDINTProduktgruppe Then
                Return Feld(dRow, "Bezeichnung")
            End If
        Next
        Return strIDINTProduktgruppe
    End Function

    ''' <summary>
    ''' From new mode this jumps to the last stored licence, otherwise it goes one back; on the
    ''' first licence it stays put.
    ''' </summary>
    Private Sub butNavPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butNavPrev.Click
        If dtLocalLizenzen.Rows.Count = 0 Then Exit Sub
        If bolAboNeu Then
            intAktLizenz = dtLocalLizenzen.Rows.Count - 1
            bolAboNeu = False
        ElseIf intAktLizenz > 0 Then
            intAktLizenz = intAktLizenz - 1
        End If
        LizenzAnzeigen()
    End Sub

    Private Sub butNavNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butNavNext.Click
        ' Ignored in new mode and on the last licence, matching the Enabled rule in
        ' LizenzAnzeigen.
        If Not bolAboNeu And intAktLizenz < dtLocalLizenzen.Rows.Count - 1 Then
            intAktLizenz = intAktLizenz + 1
            LizenzAnzeigen()
        End If
    End Sub

    ''' <summary>
    ''' Switches to a blank entry and puts the cursor in the name field.
    ''' </summary>
    Private Sub butNavNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butNavNew.Click
        bolAboNeu = True
        LizenzAnzeigen()
        txtName.Focus()
    End Sub

    ''' <summary>
    ''' Focus goes to the first field only when that tab is in new-entry mode.
    ''' </summary>
    Private Sub tabLizenz_SelectedTabChanged(ByVal sender As Object, ByVal e As SelectedTabChangedEventArgs) Handles tabLizenz.SelectedTabChanged
        If e.Tab Is Nothing Then Exit Sub
        Select Case e.Tab.Key
            Case "Abo"
                If bolAboNeu Then txtName.Focus()
            Case "Einzelbezug"
                If strIDAppLizenzen = "" Then txtAppName.Focus()
        End Select
    End Sub

    ''' <summary>Geänderte Lizenzfelder werden rot, wie in frmDBLokalLizenzEingabe.</summary>
    Private Sub LizenzTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtOrt.TextChanged, txtLizenzkey.TextChanged, txtRegistrierung.TextChanged, txtFreischaltung.TextChanged, txtLizenzkeyZusatz.TextChanged, txtIDMachine.TextChanged, txtAppName.TextChanged, txtAppOrt.TextChanged, txtAppLizenzkey.TextChanged, txtAppRegistrierung.TextChanged, txtAppFreischaltung.TextChanged, txtAppIDMachine.TextChanged
        ' Red marks fields the user changed; setup writes run with bolAufbau True and are not
        ' marked.
        If bolAufbau = False Then
            sender.ForeColor = Color.Red
        End If
    End Sub

#End Region

#Region "Abo-Lizenz aktivieren"

    ''' <summary>
    ''' Prüft den Lizenzkey hier, erstellt den an diesen Rechner gebundenen Aktivierungsschlüssel,
    ''' lässt die Lizenz beim RENBEDOR-Service aktivieren und prüft die zurückgegebenen Schlüssel
    ''' hier, bevor die Lizenz gespeichert wird (wie frmDBLokalLizenzEingabe).
    ''' </summary>
    Private Sub butAutomatischeAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAutomatischeAktivierung.Click
        ' Only for a new licence. The checks run in order and the first failure ends the click, so
        ' the service is contacted only after the fields, the local path and the key type have
        ' passed.
        If Not bolAboNeu Then Exit Sub
        If Not PflichtfelderPruefen(txtName, txtOrt, txtLizenzkey, Nothing, Nothing) Then Exit Sub
        If Not LizenzPfadPruefen() Then Exit Sub
        If Not LizenzkeyPruefen() Then Exit Sub

        ' The activation key is built from name, place and licence key on this machine; a
        ' non-empty strMeldung means it could not be built.
        Dim tmpKey As MakeKeyDetail = MakeRegistrierkey(txtName.Text, txtOrt.Text, txtLizenzkey.Text)
        If tmpKey.strMeldung <> "" Then
            MsgBox(tmpKey.strMeldung & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
            txtRegistrierung.Text = ""
            txtFreischaltung.Text = ""
            Exit Sub
        End If

        ' The machine number is read back from the decrypted activation key, so the Rechner ID
        ' shown is the one contained in the key.
        Dim tmpRegistrierkeyDetail As RegistrierkeyDetail = GetRegistrierkeyDetail(GetKeyDecrypted2(tmpKey.strKey))
        txtIDMachine.Text = tmpRegistrierkeyDetail.intHDNrGesamt

        ' Nothing means no connection, already reported. A service message means the activation
        ' was refused, and the key fields are cleared.
        Dim tmpLizenzWebDetail As LizenzWebDetail = WebAktivierung(txtName.Text, txtOrt.Text, txtLizenzkey.Text, tmpKey.strKey)
        If tmpLizenzWebDetail Is Nothing Then Exit Sub
        If NichtsLeer(tmpLizenzWebDetail.strMeldung) <> "" Then
            MsgBox(tmpLizenzWebDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
            txtRegistrierung.Text = ""
            txtFreischaltung.Text = ""
            Exit Sub
        End If

        ' The keys returned by the service replace the field contents, and
        ' LizenzPruefenUndSchreiben checks them locally before anything is stored.
        txtRegistrierung.Text = tmpLizenzWebDetail.strRegistrierkey
        txtFreischaltung.Text = tmpLizenzWebDetail.strFreischaltkey
        ' An empty Zusatz from the service leaves the field as it was.
        If NichtsLeer(tmpLizenzWebDetail.strLizenzkeyZusatz) <> "" Then
            txtLizenzkeyZusatz.Text = tmpLizenzWebDetail.strLizenzkeyZusatz
        End If

        If LizenzPruefenUndSchreiben() Then
            MsgBox("Die Lizenz wurde erfolgreich aktiviert!", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Erstellt den Aktivierungsschlüssel für die manuelle Aktivierung und zeigt die Daten, die der
    ''' Kunde weitergeben muss (frmInfoManuell).
    ''' </summary>
    Private Sub butAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAktivierung.Click
        ' Runs only while no activation key exists; butLizenzLeeren in new mode clears the field
        ' to allow a new one.
        If txtRegistrierung.Text <> "" Then Exit Sub
        If Not PflichtfelderPruefen(txtName, txtOrt, txtLizenzkey, Nothing, Nothing) Then Exit Sub

        ' Unlike the automatic path, neither LizenzPfadPruefen nor LizenzkeyPruefen runs here, so
        ' the key can be created before a local path is chosen.
        Dim tmpKey As MakeKeyDetail = MakeRegistrierkey(txtName.Text, txtOrt.Text, txtLizenzkey.Text)
        If tmpKey.strMeldung <> "" Then
            MsgBox(tmpKey.strMeldung, MsgBoxStyle.Critical)
            txtRegistrierung.Text = ""
            txtFreischaltung.Text = ""
            Exit Sub
        End If

        ' The key is shown and handed to frmInfoManuell for the customer. The release key comes
        ' back by hand for butManuelleAktivierung.
        txtRegistrierung.Text = tmpKey.strKey
        txtIDMachine.Text = GetRegistrierkeyDetail(GetKeyDecrypted2(tmpKey.strKey)).intHDNrGesamt
        InfoManuellZeigen(Aktivierungsdaten(txtName, txtOrt, txtLizenzkey, txtRegistrierung, txtIDMachine))
    End Sub

    ''' <summary>
    ''' Copies the same text frmInfoManuell shows, but only once an activation key exists.
    ''' </summary>
    Private Sub butClipboardLizenz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butClipboardLizenz.Click
        If txtRegistrierung.Text = "" Then
            MsgBox("Bitte erstellen Sie zuerst die Aktivierung!", MsgBoxStyle.Information)
        Else
            Clipboard.SetDataObject(Aktivierungsdaten(txtName, txtOrt, txtLizenzkey, txtRegistrierung, txtIDMachine))
        End If
    End Sub

    ''' <summary>Prüft einen von Hand eingegebenen Freischaltschlüssel hier, ohne den Service.</summary>
    Private Sub butManuelleAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butManuelleAktivierung.Click
        ' All five fields are required, including the hand-entered Aktivierung and Freischaltung.
        If Not bolAboNeu Then Exit Sub
        If Not PflichtfelderPruefen(txtName, txtOrt, txtLizenzkey, txtRegistrierung, txtFreischaltung) Then Exit Sub
        If Not LizenzPfadPruefen() Then Exit Sub
        If Not LizenzkeyPruefen() Then Exit Sub

        ' The result is not needed here, because the function shows its own messages and re-reads
        ' on success.
        LizenzPruefenUndSchreiben()
    End Sub

    ''' <summary>
    ''' Verlängert die angezeigte gespeicherte Lizenz beim RENBEDOR-Service, wenn ihre Laufzeit
    ''' vorbei ist (wie frmDBLokalLizenzEingabe bei der Re-Aktivierung).
    ''' </summary>
    Private Sub butReAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butReAktivierung.Click
        ' Works only on a stored licence; AktuelleLizenzZeile returns Nothing in new mode.
        Dim dRow As DataRow = AktuelleLizenzZeile()
        If dRow Is Nothing Then Exit Sub

        ' While datPUBLizenzStichtag still lies ahead of the current time, nothing is sent.
        If datPUBLizenzStichtag >= Now Then
            MsgBox("Die Lizenz ist noch gültig!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim RENBEDORServer As RENBEDORService = Nothing
        Dim tmpLizenzWebDetail As LizenzWebDetail
        Cursor.Current = Cursors.WaitCursor
        ' Any exception from creating or calling the service is reported as no connection. Finally
        ' disposes the proxy on both paths.
        Try
            RENBEDORServer = New RENBEDORService()
            tmpLizenzWebDetail = RENBEDORServer.ReAktivateLicense(Feld(dRow, "Name"), Feld(dRow, "Ort"), Feld(dRow, "Lizenzkey"), Feld(dRow, "Registrierung"))
        Catch exc As Exception
            Cursor.Current = Cursors.Default
            KeineVerbindungMelden()
            Exit Sub
        Finally
            If Not RENBEDORServer Is Nothing Then RENBEDORServer.Dispose()
        End Try
        Cursor.Current = Cursors.Default

        ' A service message means the renewal was refused.
        If NichtsLeer(tmpLizenzWebDetail.strMeldung) <> "" Then
            MsgBox(tmpLizenzWebDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        ' The new release key is checked together with the stored name, place, keys and Zusatz
        ' before it replaces the stored one; only Freischaltung is updated.
        Dim tmpLizenzDetail As LizenzDetail = GetLizenzGesamtDetail(Feld(dRow, "Name"), Feld(dRow, "Ort"), Feld(dRow, "Lizenzkey"), Feld(dRow, "Registrierung"), tmpLizenzWebDetail.strFreischaltkey, Feld(dRow, "LizenzkeyZusatz"))
        If tmpLizenzDetail.strMeldung <> "" Or tmpLizenzDetail.bolGueltig = False Then
            MsgBox(tmpLizenzDetail.strMeldung, MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' The row is found by strIDLizenzen, the ID of the licence currently shown.
        LizenzWertSchreiben("staLizenzen", "Freischaltung", tmpLizenzWebDetail.strFreischaltkey, "IDLizenzen", strIDLizenzen)
        bolLizenzGeaendert = True
        MsgBox("Die Lizenz wurde erfolgreich verlängert!", MsgBoxStyle.Information)
        ' Re-reading resets intAktLizenz to 0, so afterwards the first licence is shown, not
        ' necessarily the renewed one.
        DatenlesenLizenzen()
    End Sub

    ''' <summary>Fragt den Lizenz-Zusatz der Lizenz beim RENBEDOR-Service ab.</summary>
    Private Sub butAboLizenzdatenAbfragen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAboLizenzdatenAbfragen.Click
        ' For a stored licence the stored values are sent, otherwise the form fields. The answer
        ' goes into the stored row or only into the field.
        Dim strName, strOrt, strLizenzkey As String
        Dim dRow As DataRow = AktuelleLizenzZeile()

        If dRow Is Nothing Then
            If Not PflichtfelderPruefen(txtName, txtOrt, txtLizenzkey, Nothing, Nothing) Then Exit Sub
            strName = txtName.Text
            strOrt = txtOrt.Text
            strLizenzkey = txtLizenzkey.Text
        Else
            strName = Feld(dRow, "Name")
            strOrt = Feld(dRow, "Ort")
            strLizenzkey = Feld(dRow, "Lizenzkey")
        End If

        Dim RENBEDORServer As RENBEDORService = Nothing
        Dim tmpLizenzWebDetail As LizenzWebDetail
        Cursor.Current = Cursors.WaitCursor
        Try
            RENBEDORServer = New RENBEDORService()
            tmpLizenzWebDetail = RENBEDORServer.CheckLicenseZusatz(strName, strOrt, strLizenzkey)
        Catch exc As Exception
            Cursor.Current = Cursors.Default
            KeineVerbindungMelden()
            Exit Sub
        Finally
            If Not RENBEDORServer Is Nothing Then RENBEDORServer.Dispose()
        End Try
        Cursor.Current = Cursors.Default

        If NichtsLeer(tmpLizenzWebDetail.strMeldung) <> "" Then
            MsgBox(tmpLizenzWebDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        If dRow Is Nothing Then
            txtLizenzkeyZusatz.Text = NichtsLeer(tmpLizenzWebDetail.strLizenzkeyZusatz)
        Else
            ' NichtsLeer stores "" when the service returns no Zusatz, replacing the stored value.
            LizenzWertSchreiben("staLizenzen", "LizenzkeyZusatz", NichtsLeer(tmpLizenzWebDetail.strLizenzkeyZusatz), "IDLizenzen", strIDLizenzen)
            bolLizenzGeaendert = True
            DatenlesenLizenzen()
        End If
    End Sub

    ''' <summary>Leert die Felder einer neuen Lizenz oder löscht die angezeigte gespeicherte.</summary>
    Private Sub butLizenzLeeren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butLizenzLeeren.Click
        ' In new mode this only clears the fields. With a stored licence it deletes that row after
        ' confirmation.
        If bolAboNeu Then
            LizenzAnzeigen()
            Exit Sub
        End If

        If MsgBox("Wollen Sie die ausgewählte und aktivierte Lizenz löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.Yes Then
            If LizenzLoeschen("staLizenzen", "IDLizenzen", strIDLizenzen) Then
                bolLizenzGeaendert = True
                DatenlesenLizenzen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lizenzkey hier prüfen: CheckKey auf den entschlüsselten Schlüssel, keine Leerzeichen, eine
    ''' Lizenzart für diesen Rechner (1, 2, 5, 6 wie die Prüfung in HauptDatenladen).
    ''' </summary>
    Private Function LizenzkeyPruefen() As Boolean
        ' The key is checked in decrypted form. Or evaluates both conditions, and a space in the
        ' decrypted text makes the key invalid.
        Dim strKeyHilf As String = GetKeyDecrypted(txtLizenzkey.Text)

        If Not CheckKey(strKeyHilf) Or InStr(strKeyHilf, " ") > 0 Then
            MsgBox("Ungültiger Lizenzschlüssel!" & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
            Return False
        End If

        Dim tmpLizenzkeyDetail As LizenzkeyDetail = GetLizenzkeyDetail(strKeyHilf)
        ' Only Lizenzart 1, 2, 5 and 6 pass. Any other value clears the key and activation fields,
        ' so the user starts again.
        Select Case tmpLizenzkeyDetail.intLizenzart
            Case 1, 2, 5, 6
                Return True
            Case Else
                MsgBox("Der Lizenzkey ist nicht für eine Einzelplatz-/Mehrplatz-Installation bestimmt," & vbNewLine & "und kann daher im RENBEDOR-Reader nicht aktiviert werden!", MsgBoxStyle.Critical)
                txtLizenzkey.Text = ""
                txtRegistrierung.Text = ""
                txtFreischaltung.Text = ""
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Prüft die Lizenz mit GetLizenzGesamtDetail hier und speichert sie nur, wenn sie gültig ist.
    ''' </summary>
    Private Function LizenzPruefenUndSchreiben() As Boolean
        ' All six field values are checked together. A message or an invalid result stops before
        ' any database write.
        Dim tmpLizenzDetail As LizenzDetail = GetLizenzGesamtDetail(txtName.Text, txtOrt.Text, txtLizenzkey.Text, txtRegistrierung.Text, txtFreischaltung.Text, txtLizenzkeyZusatz.Text)

        If tmpLizenzDetail.strMeldung <> "" Then
            MsgBox(tmpLizenzDetail.strMeldung & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
            Return False
        End If
        If tmpLizenzDetail.bolGueltig = False Then
            MsgBox("Die Lizenz ist ungültig!", MsgBoxStyle.Critical)
            Return False
        End If

        ' A failed insert has already shown its message; no flags are set and nothing is re-read.
        If Not LizenzSchreiben(tmpLizenzDetail) Then Return False

        ' bolWeiter makes the caller receive "AppUpdate"; bolLizenzGeaendert lets FormClosing
        ' report the path for reloading.
        bolWeiter = True
        bolLizenzGeaendert = True
        ' Re-reading also leaves new-entry mode, because the table is no longer empty.
        DatenlesenLizenzen()
        Return True
    End Function

    ''' <summary>Neue Zeile in staLizenzen mit den geprüften Schlüsseln.</summary>
    Private Function LizenzSchreiben(ByVal key As LizenzDetail) As Boolean
        ' Ensures the folder, write rights and empty databases exist, so a licence can be stored
        ' before the path has been saved.
        If Not DatenbankenAnlegen(txtPfad.Text) Then Return False

        Try
            Using Verbindung As New OleDbConnection(Verbindungstext(txtPfad.Text))
                Verbindung.Open()
                ' The SELECT loads the existing rows only so OleDbCommandBuilder can derive an
                ' INSERT from its columns; Update then inserts only the added row.
                Using da As New OleDbDataAdapter("SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenzart, IDINTProduktgruppe FROM staLizenzen", Verbindung)
                    Using cb As New OleDbCommandBuilder(da)
                        Dim dt As New DataTable
                        da.Fill(dt)
                        Dim dtrow As DataRow = dt.NewRow
                        ' A new GUID string is the key, the same value later used for UPDATE and
                        ' DELETE.
                        dtrow("IDLizenzen") = System.Guid.NewGuid.ToString
                        dtrow("Lizenznummer") = key.intLizenznummer
                        dtrow("Name") = txtName.Text
                        dtrow("Ort") = txtOrt.Text
                        ' The keys come from the checked LizenzDetail, while Name and Ort come
                        ' from the text boxes.
                        dtrow("Lizenzkey") = key.Lizenzkey
                        dtrow("Registrierung") = key.Registrierkey
                        dtrow("Freischaltung") = key.Freischaltkey
                        dtrow("LizenzkeyZusatz") = key.LizenzkeyZusatz
                        ' FreischaltungAm = Now puts this licence last in the order used by
                        ' DatenlesenLizenzen.
                        dtrow("FreischaltungAm") = Now
                        dtrow("IDLizenzart") = key.intLizenzart
                        dtrow("IDINTProduktgruppe") = key.intIDProduktgruppe
                        dt.Rows.Add(dtrow)
                        da.InsertCommand = cb.GetInsertCommand
                        da.Update(dt)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

#End Region

#Region "Einzelbezugs-Lizenz"

    ''' <summary>
    ''' Wie bei der Abo-Lizenz: Aktivierungsschlüssel erstellen, beim RENBEDOR-Service aktivieren,
    ''' hier mit GetAppLizenzGesamtDetail prüfen und speichern.
    ''' </summary>
    Private Sub butAppAutomatischeAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppAutomatischeAktivierung.Click
        ' Blocked while a stored Einzelbezug licence is shown. There is no LizenzkeyPruefen here;
        ' the local check is GetAppLizenzGesamtDetail below.
        If strIDAppLizenzen <> "" Then Exit Sub
        If Not PflichtfelderPruefen(txtAppName, txtAppOrt, txtAppLizenzkey, Nothing, Nothing) Then Exit Sub
        If Not LizenzPfadPruefen() Then Exit Sub

        Dim tmpKey As MakeKeyDetail = MakeRegistrierkey(txtAppName.Text, txtAppOrt.Text, txtAppLizenzkey.Text)
        If tmpKey.strMeldung <> "" Then
            MsgBox(tmpKey.strMeldung & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
            txtAppRegistrierung.Text = ""
            txtAppFreischaltung.Text = ""
            Exit Sub
        End If
        txtAppIDMachine.Text = GetRegistrierkeyDetail(GetKeyDecrypted2(tmpKey.strKey)).intHDNrGesamt

        Dim tmpLizenzWebDetail As LizenzWebDetail = WebAktivierung(txtAppName.Text, txtAppOrt.Text, txtAppLizenzkey.Text, tmpKey.strKey)
        If tmpLizenzWebDetail Is Nothing Then Exit Sub
        If NichtsLeer(tmpLizenzWebDetail.strMeldung) <> "" Then
            MsgBox(tmpLizenzWebDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
            txtAppRegistrierung.Text = ""
            txtAppFreischaltung.Text = ""
            Exit Sub
        End If
        txtAppRegistrierung.Text = tmpLizenzWebDetail.strRegistrierkey
        txtAppFreischaltung.Text = tmpLizenzWebDetail.strFreischaltkey

        ' The keys just returned are checked locally; a message or an invalid result ends the
        ' click before anything is written.
        Dim tmpAppLizenzDetail As modAppLizenz.AppLizenzDetail = modAppLizenz.GetAppLizenzGesamtDetail(txtAppName.Text, txtAppOrt.Text, txtAppLizenzkey.Text, txtAppRegistrierung.Text, txtAppFreischaltung.Text)
        If tmpAppLizenzDetail.strMeldung <> "" Then
            MsgBox(tmpAppLizenzDetail.strMeldung, MsgBoxStyle.Critical)
            Exit Sub
        End If
        If tmpAppLizenzDetail.bolGueltig = False Then
            MsgBox("Die Lizenz ist ungültig!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Flags, message and re-read follow only a successful insert.
        If AppLizenzSchreiben(tmpAppLizenzDetail) Then
            bolWeiter = True
            bolLizenzGeaendert = True
            MsgBox("Die Lizenz wurde erfolgreich aktiviert!", MsgBoxStyle.Information)
            DatenlesenLizenzen()
        End If
    End Sub

    Private Sub butAppAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppAktivierung.Click
        ' As with the Abo licence, a key is created only while the field is empty.
        If txtAppRegistrierung.Text <> "" Then Exit Sub
        If Not PflichtfelderPruefen(txtAppName, txtAppOrt, txtAppLizenzkey, Nothing, Nothing) Then Exit Sub

        Dim tmpKey As MakeKeyDetail = MakeRegistrierkey(txtAppName.Text, txtAppOrt.Text, txtAppLizenzkey.Text)
        If tmpKey.strMeldung <> "" Then
            MsgBox(tmpKey.strMeldung, MsgBoxStyle.Critical)
            txtAppRegistrierung.Text = ""
            txtAppFreischaltung.Text = ""
            Exit Sub
        End If

        txtAppRegistrierung.Text = tmpKey.strKey
        txtAppIDMachine.Text = GetRegistrierkeyDetail(GetKeyDecrypted2(tmpKey.strKey)).intHDNrGesamt
        ' Marks that an activation key was created in this display; AppLizenzAnzeigen clears the
        ' mark again.
        bolAppAktivierungErstellt = True
        InfoManuellZeigen(Aktivierungsdaten(txtAppName, txtAppOrt, txtAppLizenzkey, txtAppRegistrierung, txtAppIDMachine))
    End Sub

    ''' <summary>
    ''' Copies the Einzelbezug activation data once the activation key exists.
    ''' </summary>
    Private Sub butAppClipboardLizenz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppClipboardLizenz.Click
        If txtAppRegistrierung.Text = "" Then
            MsgBox("Bitte erstellen Sie zuerst die Aktivierung!", MsgBoxStyle.Information)
        Else
            Clipboard.SetDataObject(Aktivierungsdaten(txtAppName, txtAppOrt, txtAppLizenzkey, txtAppRegistrierung, txtAppIDMachine))
        End If
    End Sub

    ''' <summary>
    ''' "Datenimport Offline-Datei": die Einzelbezugs-Lizenz und ihre Daten aus einer Datei
    ''' (frmLokalAppDatenimport) in die Datenbanken des lokalen Pfades.
    ''' </summary>
    Private Sub butAppManuelleAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppManuelleAktivierung.Click
        ' Path and empty databases are prepared first, because the import writes into the
        ' databases of the local path.
        If Not LizenzPfadPruefen() Then Exit Sub
        If Not DatenbankenAnlegen(txtPfad.Text) Then Exit Sub

        Dim objfrmImport As New frmLokalAppDatenimport
        Dim aktGeaendertImport As New clsGeaendert("", "", "", "")

        objfrmImport.aktGeaendert = aktGeaendertImport
        objfrmImport.strAktDBPfad = txtPfad.Text
        objfrmImport.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        objfrmImport.MaximizeBox = False
        objfrmImport.MinimizeBox = False
        objfrmImport.ShowInTaskbar = False
        objfrmImport.ControlBox = False
        objfrmImport.StartPosition = FormStartPosition.CenterParent
        objfrmImport.ShowDialog(Me)
        objfrmImport.Dispose()

        ' Only IDHaupt "Erfolg" from the import dialog counts; any other result leaves the form as
        ' it was.
        If aktGeaendertImport.IDHaupt = "Erfolg" Then
            bolWeiter = True
            bolLizenzGeaendert = True
            DatenlesenLizenzen()
            tabLizenz.SelectedTab = tabLizenz.Tabs("Einzelbezug")
        End If
    End Sub

    ''' <summary>
    ''' Without a stored licence this only clears the fields. Otherwise it deletes the shown row
    ''' after confirmation.
    ''' </summary>
    Private Sub butAppLizenzLeeren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppLizenzLeeren.Click
        If strIDAppLizenzen = "" Then
            AppLizenzAnzeigen()
            Exit Sub
        End If

        If MsgBox("Wollen Sie die ausgewählte und aktivierte Lizenz löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.Yes Then
            If LizenzLoeschen("staAppLizenzen", "IDAppLizenzen", strIDAppLizenzen) Then
                bolLizenzGeaendert = True
                DatenlesenLizenzen()
            End If
        End If
    End Sub

    ''' <summary>Fragt beim RENBEDOR-Service ab, ob die Einzelbezugs-Lizenz gilt.</summary>
    Private Sub butEinzelLizenzdatenAbfragen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butEinzelLizenzdatenAbfragen.Click
        ' For a new entry, Registrierung and Freischaltung are sent as typed and may be empty.
        Dim strName, strOrt, strLizenzkey, strRegistrierung, strFreischaltung As String

        If strIDAppLizenzen = "" Then
            If Not PflichtfelderPruefen(txtAppName, txtAppOrt, txtAppLizenzkey, Nothing, Nothing) Then Exit Sub
            strName = txtAppName.Text
            strOrt = txtAppOrt.Text
            strLizenzkey = txtAppLizenzkey.Text
            strRegistrierung = txtAppRegistrierung.Text
            strFreischaltung = txtAppFreischaltung.Text
        Else
            Dim dRow As DataRow = dtLocalAppLizenzen.Rows(0)
            strName = Feld(dRow, "Name")
            strOrt = Feld(dRow, "Ort")
            strLizenzkey = Feld(dRow, "Lizenzkey")
            strRegistrierung = Feld(dRow, "Registrierung")
            strFreischaltung = Feld(dRow, "Freischaltung")
        End If

        Dim RENBEDORServer As RENBEDORService = Nothing
        Dim tmpDetail As CheckAppLizenzDetail
        Cursor.Current = Cursors.WaitCursor
        Try
            RENBEDORServer = New RENBEDORService()
            ' The cached machine ID is sent, not the text of txtAppIDMachine.
            tmpDetail = RENBEDORServer.CheckAppLizenz(strName, strOrt, strSYSMachineID, strLizenzkey, strRegistrierung, strFreischaltung)
        Catch exc As Exception
            Cursor.Current = Cursors.Default
            KeineVerbindungMelden()
            Exit Sub
        Finally
            If Not RENBEDORServer Is Nothing Then RENBEDORServer.Dispose()
        End Try
        Cursor.Current = Cursors.Default

        ' Three outcomes: a service message, valid with its end date, or invalid.
        If NichtsLeer(tmpDetail.strMeldung) <> "" Then
            MsgBox(tmpDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
        ElseIf tmpDetail.bolGueltig Then
            MsgBox("Die Lizenz ist gültig bis " & tmpDetail.datStichdatum.ToShortDateString & ".", MsgBoxStyle.Information)
        Else
            MsgBox("Die Lizenz ist ungültig!", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>Neue Zeile in staAppLizenzen mit den geprüften Schlüsseln.</summary>
    Private Function AppLizenzSchreiben(ByVal key As modAppLizenz.AppLizenzDetail) As Boolean
        ' Unlike the Abo version, the keys come from the text boxes, which at this point hold the
        ' values just checked.
        If Not DatenbankenAnlegen(txtPfad.Text) Then Return False

        Try
            Using Verbindung As New OleDbConnection(Verbindungstext(txtPfad.Text))
                Verbindung.Open()
                Using da As New OleDbDataAdapter("SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication FROM staAppLizenzen", Verbindung)
                    Using cb As New OleDbCommandBuilder(da)
                        Dim dt As New DataTable
                        da.Fill(dt)
                        Dim dtrow As DataRow = dt.NewRow
                        dtrow("IDAppLizenzen") = System.Guid.NewGuid.ToString
                        dtrow("AppLizenznummer") = key.intAppLizenznummer
                        dtrow("Name") = txtAppName.Text
                        dtrow("Ort") = txtAppOrt.Text
                        dtrow("Lizenzkey") = txtAppLizenzkey.Text
                        dtrow("Registrierung") = txtAppRegistrierung.Text
                        dtrow("Freischaltung") = txtAppFreischaltung.Text
                        dtrow("FreischaltungAm") = Now
                        dtrow("IDLizenzart") = key.intLizenzart
                        ' The application number from the checked detail fills IDINTApplication.
                        dtrow("IDINTApplication") = key.intApplicationnummer
                        dt.Rows.Add(dtrow)
                        da.InsertCommand = cb.GetInsertCommand
                        da.Update(dt)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

#End Region

#Region "Gemeinsame Hilfen"

    ''' <summary>
    ''' Meldet leere Pflichtfelder (Kundenname, Ort, Lizenzkey, Aktivierung, Freischaltung; Nothing =
    ''' nicht gefragt) wie frmDBLokalLizenzEingabe. True, wenn alle gefüllt sind.
    ''' </summary>
    Private Function PflichtfelderPruefen(ByVal txtKunde As TextBox, ByVal txtKundeOrt As TextBox, ByVal txtKey As TextBox, ByVal txtAktivierung As TextBox, ByVal txtFrei As TextBox) As Boolean
        ' Every empty field is collected, so one message lists them all, e.g. empty Ort and
        ' Lizenzkey give "Ort" and "Lizenzkey" on separate lines.
        Dim strHilf As String = ""

        If txtKunde.Text = "" Then strHilf &= "Kundenname" & vbCrLf
        If txtKundeOrt.Text = "" Then strHilf &= "Ort" & vbCrLf
        If txtKey.Text = "" Then strHilf &= "Lizenzkey" & vbCrLf
        ' Nothing skips the optional Aktivierung and Freischaltung fields.
        If Not txtAktivierung Is Nothing Then
            If txtAktivierung.Text = "" Then strHilf &= "Aktivierung" & vbCrLf
        End If
        If Not txtFrei Is Nothing Then
            If txtFrei.Text = "" Then strHilf &= "Freischaltung" & vbCrLf
        End If

        If strHilf <> "" Then
            MsgBox("Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & strHilf, MsgBoxStyle.Critical)
            Return False
        End If
        Return True
    End Function

    ''' <summary>Lizenzen gehören in die Datenbank des lokalen Datenpfades; der muss gewählt sein.</summary>
    Private Function LizenzPfadPruefen() As Boolean
        ' Or evaluates both. Any server model, or an empty path, blocks storing licences.
        If intArt <> 1 Or txtPfad.Text = "" Then
            MsgBox("Bitte wählen Sie zuerst einen Datenpfad für die Platzlizenz aus!", MsgBoxStyle.Critical)
            Return False
        End If
        Return True
    End Function

    ''' <summary>Aktivierung beim RENBEDOR-Service; Nothing, wenn er nicht erreichbar ist (mit Meldung).</summary>
    Private Function WebAktivierung(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String) As LizenzWebDetail
        ' The Return inside Try still runs Finally, so the cursor is reset and the proxy disposed
        ' in every case.
        Dim RENBEDORServer As RENBEDORService = Nothing

        Cursor.Current = Cursors.WaitCursor
        Try
            RENBEDORServer = New RENBEDORService()
            Return RENBEDORServer.AktivateLicense(strName, strOrt, strLizenzkey, strRegistrierkey)
        Catch exc As Exception
            KeineVerbindungMelden()
            Return Nothing
        Finally
            Cursor.Current = Cursors.Default
            If Not RENBEDORServer Is Nothing Then RENBEDORServer.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' One message serves every service call, and it points the user to the proxy settings.
    ''' </summary>
    Private Sub KeineVerbindungMelden()
        MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & _
               "Überprüfen Sie bitte, ob es Ihnen möglich ist, die Seite http://www.lizenzservice.example zu erreichen." & vbCrLf & _
               "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen.", _
               MsgBoxStyle.Critical)
    End Sub

    ''' <summary>Die Registrierungsdaten im Aufbau von frmDBLokalLizenzEingabe.</summary>
    Private Function Aktivierungsdaten(ByVal txtKunde As TextBox, ByVal txtKundeOrt As TextBox, ByVal txtKey As TextBox, ByVal txtAktivierung As TextBox, ByVal txtRechner As TextBox) As String
        ' The same text goes to the info dialog and to the clipboard. Every line, the last one
        ' included, ends with CRLF.
        Dim strAktivierungsdaten As String

        strAktivierungsdaten = "Registrierungsdaten" & vbCrLf
        strAktivierungsdaten &= "Kundenname: " & txtKunde.Text & vbCrLf
        strAktivierungsdaten &= "Ort: " & txtKundeOrt.Text & vbCrLf
        strAktivierungsdaten &= "Lizenzschlüssel: " & txtKey.Text & vbCrLf
        strAktivierungsdaten &= "Aktivierungsschlüssel: " & txtAktivierung.Text & vbCrLf
        strAktivierungsdaten &= "Rechner ID: " & txtRechner.Text & vbCrLf
        Return strAktivierungsdaten
    End Function

    ''' <summary>
    ''' Shows the activation data in a fixed modal dialog and disposes it afterwards.
    ''' </summary>
    Private Sub InfoManuellZeigen(ByVal strAktivierungsdaten As String)
        Dim tmpInfo As New frmInfoManuell

        tmpInfo.strAktivierungsdaten = strAktivierungsdaten
        tmpInfo.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        tmpInfo.MaximizeBox = False
        tmpInfo.MinimizeBox = False
        tmpInfo.ShowInTaskbar = False
        tmpInfo.ControlBox = False
        tmpInfo.StartPosition = FormStartPosition.CenterParent
        tmpInfo.ShowDialog(Me)
        tmpInfo.Dispose()
    End Sub

    ''' <summary>
    ''' Returns Nothing in new mode, without an ID, or when the index lies past the table after a
    ''' re-read.
    ''' </summary>
    Private Function AktuelleLizenzZeile() As DataRow
        If bolAboNeu Or strIDLizenzen = "" Then Return Nothing
        If intAktLizenz >= dtLocalLizenzen.Rows.Count Then Return Nothing
        Return dtLocalLizenzen.Rows(intAktLizenz)
    End Function

    ''' <summary>
    ''' Table and column names are joined into the SQL and come only from literals in this file. The
    ''' ID is passed as a positional OLE DB parameter for the ? mark.
    ''' </summary>
    Private Function LizenzLoeschen(ByVal strTabelle As String, ByVal strIDSpalte As String, ByVal strID As String) As Boolean
        Try
            Using Verbindung As New OleDbConnection(Verbindungstext(txtPfad.Text))
                Verbindung.Open()
                Using Befehl As New OleDbCommand("DELETE FROM " & strTabelle & " WHERE " & strIDSpalte & " = ?", Verbindung)
                    Befehl.Parameters.AddWithValue(strIDSpalte, strID)
                    Befehl.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' OLE DB binds parameters by position, so the value is added before the ID to match the order
    ''' of the ? marks. Errors only produce a message.
    ''' </summary>
    Private Sub LizenzWertSchreiben(ByVal strTabelle As String, ByVal strSpalte As String, ByVal strWert As String, ByVal strIDSpalte As String, ByVal strID As String)
        Try
            Using Verbindung As New OleDbConnection(Verbindungstext(txtPfad.Text))
                Verbindung.Open()
                Using Befehl As New OleDbCommand("UPDATE " & strTabelle & " SET " & strSpalte & " = ? WHERE " & strIDSpalte & " = ?", Verbindung)
                    Befehl.Parameters.AddWithValue(strSpalte, strWert)
                    Befehl.Parameters.AddWithValue(strIDSpalte, strID)
                    Befehl.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Example: "C:\Daten" gives the prefix followed by C:\Daten\RENBEDOR3.fgd';, closing the quote
    ''' opened in strDBVerbindung.
    ''' </summary>
    Private Function Verbindungstext(ByVal strPfad As String) As String
        Return strDBVerbindung & Path.Combine(strPfad, "RENBEDOR3.fgd") & "';"
    End Function

    ''' <summary>
    ''' DBNull becomes "", so callers can compare and display the result without a null check.
    ''' </summary>
    Private Shared Function Feld(ByVal dRow As DataRow, ByVal strSpalte As String) As String
        If IsDBNull(dRow.Item(strSpalte)) Then Return ""
        Return CStr(dRow.Item(strSpalte))
    End Function

    ''' <summary>
    ''' Nothing becomes "", which makes Split, comparisons and text assignment work on missing
    ''' settings.
    ''' </summary>
    Private Shared Function NichtsLeer(ByVal strWert As String) As String
        If strWert Is Nothing Then Return ""
        Return strWert
    End Function

    ''' <summary>
    ''' Examples: a position past the end of a shorter list gives "", and "NO" gives "".
    ''' </summary>
    Private Shared Function ListenWert(ByVal arrListe() As String, ByVal intPos As Integer) As String
        If intPos >= arrListe.Length Then Return ""
        If arrListe(intPos) = "NO" Then Return ""
        Return arrListe(intPos)
    End Function

    ''' <summary>Gleicher Ordner ohne Rücksicht auf Groß-/Kleinschreibung und abschließendes "\".</summary>
    Private Shared Function PfadGleich(ByVal objPfad1 As Object, ByVal objPfad2 As Object) As Boolean
        ' Or evaluates both checks. For Nothing, IsDBNull is False and Is Nothing is True, so the
        ' result is "".
        Dim strPfad1 As String = If(IsDBNull(objPfad1) Or objPfad1 Is Nothing, "", CStr(objPfad1))
        Dim strPfad2 As String = If(IsDBNull(objPfad2) Or objPfad2 Is Nothing, "", CStr(objPfad2))
        ' An empty side never matches, so two empty paths count as different.
        If strPfad1 = "" Or strPfad2 = "" Then Return False
        ' Only trailing separators are trimmed: "C:\Daten\" equals "c:\daten", but "C:\Daten" and
        ' "C:/Daten" differ.
        Return String.Compare(strPfad1.TrimEnd("\"c, "/"c), strPfad2.TrimEnd("\"c, "/"c), StringComparison.OrdinalIgnoreCase) = 0
    End Function

#End Region

End Class
