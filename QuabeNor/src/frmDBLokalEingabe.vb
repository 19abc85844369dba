' Lets the user pick or import a local data folder and manage the licence rows kept in that
' folder's RENBEDOR.fgd Jet database. Load reads the stored path from the caller's dsDatenbanken.
' The path button either adopts a folder that already holds the database or copies one in from a
' CD-ROM or a chosen file through frmFileCopy. Licence rows live in dtLizenz, which the grid shows
' and frmDBLokalLizenzEingabe edits in place, and after each add, edit or delete the whole table
' is pushed back to the file with an OleDb adapter. Save only writes the staLokal row into
' dsDatenbanken and hands the ID and path back through aktGeaendert.
Imports System.Data.OleDb
Imports System.IO
Imports C1.Win.C1TrueDBGrid
Imports Infragistics.Win


''' <summary>
''' Dialog for one local data path. When intArt is 2 it edits an existing staLokal row, otherwise it
''' inserts one. Licence edits are written to RENBEDOR.fgd right away, not on Save.
''' </summary>
Public Class frmDBLokalEingabe

    ''' <summary>
    ''' Key of the staLokal row to edit. Datenlesen and Datenschreiben both find the row by
    ''' comparing IDDatenbank with it.
    ''' </summary>
    Public strIDDatenbank As Long                               'Wird vom Hauptmenu gesetzt
    Public dsDatenbanken As DataSet
    ''' <summary>
    ''' 2 selects edit mode: the row is read on Load and the path and save buttons are hidden. Any
    ''' other value takes the insert branch of Datenschreiben.
    ''' </summary>
    Public intArt As Short
    ''' <summary>
    ''' Supplied by the caller. Save writes the database ID and the path into it.
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    ''' <summary>
    ''' Holds the staLizenzen rows of the current folder. It is shared by reference with the licence
    ''' dialog, so that dialog's edits land here before they are written to the file.
    ''' </summary>
    Dim dtLizenz As DataTable
    ''' <summary>
    ''' bolAufbau is True while Load fills the controls. bolHeadclick records a grid header click so
    ''' that the following mouse-up or double-click is ignored.
    ''' </summary>
    Dim bolAufbau, bolFilesKopiert, bolHeadclick As Boolean

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub Datenlesen()
        'Liest die Daten analog dsDatenbanken und schreibt sie in die jeweiligen Objekte

        'staLokal
        For Each dr As DataRow In dsDatenbanken.Tables("staLokal").Rows
            ' The first matching row wins. If no row matches, txtPfad stays empty and no licences
            ' are read.
            If dr.Item("IDDatenbank") = strIDDatenbank Then
                If IsDBNull(dr.Item("Pfad")) Then
                    txtPfad.Text = ""
                Else
                    txtPfad.Text = dr.Item("Pfad")
                End If
                Exit For
            End If
        Next

        ' Licences are read only when RENBEDOR.fgd exists in the stored folder. Otherwise the grid
        ' stays empty.
        If txtPfad.Text <> "" Then
            If File.Exists(txtPfad.Text & "\RENBEDOR.fgd") = True Then
                DatenlesenLizenzen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads all staLizenzen rows from the file under txtPfad into dtLizenz and rebinds the grid
    ''' to a view of it.
    ''' </summary>
    Private Sub DatenlesenLizenzen()
        Dim Verbindung As OleDbConnection
        Dim Befehl As OleDbCommand
        Dim da As OleDbDataAdapter

        ' The database file sits directly under txtPfad, so "C:\Daten" gives
        ' "C:\Daten\RENBEDOR.fgd". DatenschreibenLizenzen builds the same string.
        Dim connetionString As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & txtPfad.Text & "\RENBEDOR.fgd';"
        Verbindung = New OleDbConnection(connetionString)

        Try
            Verbindung.Open()
            Dim sql As String
            sql = "SELECT staLizenzen.IDLizenzen, staLizenzen.Lizenznummer, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.FreischaltungAm, staLizenzen.IDLizenzart, staLizenzen.IDINTProduktgruppe"
            sql = sql & " FROM staLizenzen"
            Befehl = New OleDbCommand(sql, Verbindung)
            da = New OleDbDataAdapter(Befehl)
            ' Fill adds to the rows dtLizenz already holds. The table is created once per Load,
            ' not per call, so it is emptied first.
            dtLizenz.Clear()
            da.Fill(dtLizenz)
            ' The grid is bound to this view, not to the table, so rows show oldest activation
            ' date first.
            dtLizenz.DefaultView.Sort = "FreischaltungAm ASC"
            dgLizenzen.DataSource = dtLizenz.DefaultView
            Verbindung.Close()

            ' Runs only when the fill succeeded. On an exception the message is shown and the grid
            ' keeps its previous binding.
            ListfillLizenzen()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If da IsNot Nothing Then da.Dispose()
            If Befehl IsNot Nothing Then Befehl.Dispose()
            Verbindung.Close()
            Verbindung.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Called after every load or write so that the layout matches the freshly bound data.
    ''' </summary>
    Public Sub ListfillLizenzen()
        dtLizenz.DefaultView.ApplyDefaultSort = True
        dgLizenzen.Refresh()

        'Spalten sperren
        dgLizenzen.Splits(0, 0).DisplayColumns(0).Visible = False
        dgLizenzen.Splits(0, 0).DisplayColumns(0).Locked = True
        dgLizenzen.Splits(0, 0).DisplayColumns(7).Visible = False
        dgLizenzen.Splits(0, 0).DisplayColumns(7).Locked = True
        dgLizenzen.Splits(0, 0).DisplayColumns(8).Visible = False
        dgLizenzen.Splits(0, 0).DisplayColumns(8).Locked = True
        dgLizenzen.Splits(0, 0).DisplayColumns(9).Visible = False
        dgLizenzen.Splits(0, 0).DisplayColumns(9).Locked = True

        dgLizenzenAutosize()
    End Sub

    Private Sub dgLizenzenAutosize()
        ' Columns 1 to 6 are the visible ones, Lizenznummer through Freischaltung.
        dgLizenzen.Splits(0, 0).DisplayColumns(1).AutoSize()
        dgLizenzen.Splits(0, 0).DisplayColumns(2).AutoSize()
        dgLizenzen.Splits(0, 0).DisplayColumns(3).AutoSize()
        dgLizenzen.Splits(0, 0).DisplayColumns(4).AutoSize()
        dgLizenzen.Splits(0, 0).DisplayColumns(5).AutoSize()
        dgLizenzen.Splits(0, 0).DisplayColumns(6).AutoSize()
    End Sub

    ''' <summary>
    ''' Checks the path first and then the licences. The licence check exits without a return value,
    ''' which leaves the Boolean default of False.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        'True if datenschreiben ok
        Dim bol As Boolean
        Dim drNew As DataRow

        bol = False
        If txtPfad.Text = "" Then
            MsgBox("Bitte suchen Sie einen Datenpfad aus!", MsgBoxStyle.Critical)
            butPfadSuchen.Focus()
            Return False
        End If

        ' Licences are already written to the file as they are edited, so this only requires
        ' dtLizenz to hold at least one row. In insert mode that means one must have been added
        ' through the licence dialog.
        If dtLizenz.Rows.Count = 0 Then
            MsgBox("Bitte schalten Sie mindestens eine Lizenz frei!", MsgBoxStyle.Critical)
            butLizenzNeu.Focus()
            Exit Function
        End If

        'staLokal
        If intArt = 2 Then
            'Edit
            For Each dr As DataRow In dsDatenbanken.Tables("staLokal").Rows
                If dr.Item("IDDatenbank") = strIDDatenbank Then
                    drNew = dr
                    Exit For
                End If
            Next

            drNew.BeginEdit()

            ' IDArt 1 and Lizenzart "Lokal" are written in both branches, so an edited row is also
            ' set to the local type.
            drNew("IDArt") = 1
            drNew("Lizenzart") = "Lokal"
            drNew("Pfad") = txtPfad.Text


            drNew.EndEdit()
        Else
            'Insert
            drNew = dsDatenbanken.Tables("staLokal").NewRow

            drNew.BeginEdit()

            ' GetLastIDDatenbank runs before the new row is added, so the new row does not count
            ' toward the maximum.
            drNew("IDDatenbank") = GetLastIDDatenbank()
            drNew("IDArt") = 1
            drNew("Lizenzart") = "Lokal"
            drNew("Pfad") = txtPfad.Text

            drNew.EndEdit()

            dsDatenbanken.Tables("staLokal").Rows.Add(drNew)
        End If
        ' Clears the Added or Modified state, so the row looks unchanged to any later
        ' DataAdapter.Update on this table.
        dsDatenbanken.Tables("staLokal").AcceptChanges()

        Return True
    End Function

    ''' <summary>
    ''' Sends every pending change in dtLizenz to staLizenzen in the RENBEDOR.fgd under txtPfad.
    ''' </summary>
    Private Sub DatenschreibenLizenzen()
        Dim Verbindung As OleDbConnection
        Dim da As OleDbDataAdapter
        Dim cb As OleDbCommandBuilder

        Dim connetionString As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & txtPfad.Text & "\RENBEDOR.fgd';"
        Verbindung = New OleDbConnection(connetionString)


        Try
            Verbindung.Open()
            Dim sql As String
            sql = "SELECT staLizenzen.IDLizenzen, staLizenzen.Lizenznummer, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.FreischaltungAm, staLizenzen.IDLizenzart, staLizenzen.IDINTProduktgruppe"
            sql = sql & " FROM staLizenzen"
            da = New OleDbDataAdapter(sql, Verbindung)

            ' The insert and update commands are taken from the builder here. The builder also
            ' supplies the delete command when Update runs, which the delete button relies on.
            cb = New OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand
            da.UpdateCommand = cb.GetUpdateCommand

            da.Update(dtLizenz)
            ' Marks the written rows unchanged and drops the deleted ones, so a later call does
            ' not send them again. If Update throws, this step is skipped and the changes stay
            ' pending.
            dtLizenz.AcceptChanges()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If cb IsNot Nothing Then cb.Dispose()
            If da IsNot Nothing Then da.Dispose()
            Verbindung.Dispose()
        End Try
    End Sub

    Private Sub frmMitarbeiterEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = " "
        ' While this is True, filling txtPfad neither turns it red nor enables Save.
        bolAufbau = True
        bolFilesKopiert = False

        ToolTip1.SetToolTip(butLizenzDelete, "Lizenz löschen")
        ToolTip1.SetToolTip(butLizenzEdit, "Lizenz bearbeiten")
        ToolTip1.SetToolTip(butLizenzNeu, "Neue Lizenz")

        ' Starts empty, so insert mode begins with no licences and Datenschreiben refuses to save
        ' until one exists.
        dtLizenz = New DataTable
        If intArt = 2 Then
            Datenlesen()

            ' In edit mode the folder button and Save are hidden, so the dialog only manages
            ' licences of the stored folder.
            butPfadSuchen.Visible = False
            butSchreiben.Visible = False
        End If

        bolAufbau = False
        ' Save starts disabled. TXT_TextChanged enables it once txtPfad changes after load.
        butSchreiben.Enabled = False
        butBeenden.Focus()
    End Sub

    Private Sub dgLizenzen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLizenzen.DoubleClick
        ' A preceding header click only sorts. The flag is cleared here and no licence is opened.
        If bolHeadclick = True Then
            bolHeadclick = False
            Exit Sub
        End If

        ' Column 0 is the hidden IDLizenzen. Row is the current row index, and GetHashCode of an
        ' Integer returns that value itself.
        openLizenz(dgLizenzen.Columns(0).CellValue(dgLizenzen.Row.GetHashCode).ToString)
    End Sub

    Private Sub dgLizenzen_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles dgLizenzen.HeadClick
        bolHeadclick = True
    End Sub

    Private Sub dgVorlagen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLizenzen.MouseUp
        ' Ignored while the form is being built.
        If bolAufbau Then Exit Sub

        If bolHeadclick = True Then
            bolHeadclick = False
            Exit Sub
        End If

        Try
            ' Makes the clicked row the only selected one, which the edit and delete buttons
            ' require. Any exception here is discarded.
            dgLizenzen.Bookmark = dgLizenzen.Row
            dgLizenzen.SelectedRows.Clear()
            dgLizenzen.SelectedRows.Add(dgLizenzen.Bookmark)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub butSchreiben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        If Datenschreiben() = True Then
            ' Hands the ID and the chosen path back to the caller and then closes.
            aktGeaendert.IDHaupt = strIDDatenbank
            aktGeaendert.BezeichnungHaupt = txtPfad.Text
            Me.Close()
        End If
    End Sub
    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        ' An enabled Save button is the only dirty marker. No closes without saving, while Yes
        ' takes the Save path, which keeps the form open if validation fails.
        If butSchreiben.Enabled = True Then
            'Änderungen vorgenommen
            If MsgBox("Sie haben Änderungen an dem Datensatz vorgenommen, wollen Sie diese speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Me.Close()
            Else
                butSchreiben_Click(sender, e)
            End If
        Else
            Me.Close()
        End If
    End Sub
    Private Sub butPfadSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPfadSuchen.Click
        Dim folder As New FolderBrowserDialog()
        Dim sDriveType As String
        Dim strSicherungsPfad As String = ""
        Dim strBackup, strQuellDrive As String
        Dim vm As Boolean
        Dim bolNonLocalDrive As Boolean
        Dim dt As DataTable
        Dim strCR As String
        Dim lngAnzCR As Long

        folder.ShowNewFolderButton = True
        folder.Description = "Bitte wählen Sie den Pfad, in dem die Daten erstellt werden sollen bzw. bereits vorhanden sind, aus. Um die Updatefunktionalität zu gewährleisten, sollte dieser Pfad für alle Benutzer Schreibrechte aufweisen."

        If (folder.ShowDialog() = DialogResult.OK) Then

            strQuellDrive = folder.SelectedPath

            'Prüfung Nonlocaldrive
            bolNonLocalDrive = False
            ' UNC paths such as \\host\share are rejected. Otherwise the first two characters,
            ' e.g. "C:" from "C:\Daten", go to the drive-type check, and anything but a local disk
            ' is refused.
            If strQuellDrive.Substring(0, 2) = "\\" Then
                bolNonLocalDrive = True
            Else
                sDriveType = modGetDriveInformation.GetDriveType(strQuellDrive.Substring(0, 2)).ToString
                If sDriveType <> "LocalDisk" Then bolNonLocalDrive = True
            End If

            If bolNonLocalDrive = True Then
                MsgBox("Es ist nur ein lokaler Pfad zulässig!", MsgBoxStyle.Critical)
                Exit Sub
            End If


            ' A folder that already holds RENBEDOR.fgd is used as is, without importing.
            If File.Exists(strQuellDrive & "\RENBEDOR.fgd") = True Then
                ' txtPfad must be set before the read, because DatenlesenLizenzen builds its
                ' connection from it. Setting it also marks the form dirty.
                txtPfad.Text = strQuellDrive

                strSicherungsPfad = CheckDBLizenzen(strQuellDrive)

                DatenlesenLizenzen()

            Else
                'Sicherung neu lesen
                If MsgBox("In dem ausgewählten Pfad " & ControlChars.CrLf & ControlChars.CrLf & strQuellDrive & ControlChars.CrLf & ControlChars.CrLf & " sind noch keine Daten vorhanden." & ControlChars.CrLf & ControlChars.CrLf & "Wollen Sie die Daten importieren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    'CDROM Test 
                    dt = New DataTable
                    ' True means the user picks the source with a file dialog. It turns False only
                    ' when exactly one CD-ROM holds the data and the user accepts it.
                    vm = True

                    GetCDROMS(dt)
                    lngAnzCR = 0
                    For Each dr As DataRow In dt.Rows
                        ' The Drive value must end with a separator, e.g. "D:\" gives
                        ' "D:\Daten\RENBEDOR.fgd".
                        If File.Exists(dr.Item("Drive") & "Daten\RENBEDOR.fgd") = True Then
                            strCR = dr.Item("Drive") & "Daten"
                            lngAnzCR = lngAnzCR + 1
                        End If
                    Next
                    dt.Dispose()

                    ' With no matching drive, or with several (two CD-ROMs both holding
                    ' Daten\RENBEDOR.fgd give lngAnzCR = 2), no CD is offered and the file dialog
                    ' is used.
                    If lngAnzCR = 1 Then
                        If MsgBox("Wollen Sie die Daten aus dem CD-ROM-Pfad " & strCR & " importieren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            vm = False
                        Else
                            vm = True
                        End If
                    End If

                    If vm = True Then

                        'Pfad abfragen
                        Dim dlgFile As New OpenFileDialog()

                        strSicherungsPfad = Path.GetDirectoryName(strQuellDrive)
                        dlgFile.Multiselect = False
                        dlgFile.RestoreDirectory = True
                        dlgFile.Filter = "RENBEDOR Datei (RENBEDOR.fgd)|RENBEDOR.fgd"
                        dlgFile.FilterIndex = 1

                        ' If the file dialog is cancelled, the path and the grid stay as they
                        ' were.
                        If (dlgFile.ShowDialog() = DialogResult.OK) Then

                            strBackup = dlgFile.FileName
                            ' Only the folder of the chosen file is passed on as the copy source.
                            strBackup = Path.GetDirectoryName(strBackup)

                            'Importierung über RENBEDORCopy

                            Dim FCopy As New frmFileCopy

                            FCopy.strPfad = strQuellDrive
                            FCopy.strQuellPfad = strBackup
                            FCopy.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                            FCopy.MaximizeBox = False
                            FCopy.MinimizeBox = False
                            FCopy.ShowInTaskbar = False
                            FCopy.ControlBox = False
                            FCopy.StartPosition = FormStartPosition.CenterParent
                            ' Copies from strQuellPfad into strPfad. The dialog has no control
                            ' box, so it cannot be closed from the title bar.
                            FCopy.ShowDialog()
                            FCopy.Dispose()
                            ' Set only after the copy dialog returns, so the licence read opens
                            ' the copied file.
                            txtPfad.Text = strQuellDrive

                            strSicherungsPfad = CheckDBLizenzen(strQuellDrive)

                            DatenlesenLizenzen()
                        End If
                    Else

                        'CDROM preselektieren
                        strBackup = strCR

                        'Importierung über RENBEDORCopy

                        Dim FCopy As New frmFileCopy

                        ' Same copy as in the file-dialog branch, but the source is the Daten
                        ' folder found on the single CD-ROM.
                        FCopy.strPfad = strQuellDrive
                        FCopy.strQuellPfad = strBackup
                        FCopy.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                        FCopy.MaximizeBox = False
                        FCopy.MinimizeBox = False
                        FCopy.ShowInTaskbar = False
                        FCopy.ControlBox = False
                        FCopy.StartPosition = FormStartPosition.CenterParent
                        FCopy.ShowDialog()
                        FCopy.Dispose()
                        txtPfad.Text = strQuellDrive

                        strSicherungsPfad = CheckDBLizenzen(strQuellDrive)

                        DatenlesenLizenzen()

                    End If
                Else
                    ' Declining the import clears the path, so openLizenz and Datenschreiben both
                    ' refuse until a folder is chosen.
                    txtPfad.Text = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the highest IDDatenbank in staLokal plus one, or 1 for an empty table. For example,
    ''' IDs 1, 4 and 2 sort to 4, 2, 1 and give 5.
    ''' </summary>
    Private Function GetLastIDDatenbank() As Long
        Dim drActArray() As DataRow
        Dim drAct As DataRow
        Dim lngID As Long

        If dsDatenbanken.Tables("staLokal").Rows.Count = 0 Then
            lngID = 1
        Else
            drActArray = dsDatenbanken.Tables("staLokal").Select("", "IDDatenbank DESC")
            ' Only the first row of the descending sort is used.
            For Each drAct In drActArray
                lngID = drAct.Item("IDDatenbank") + 1
                Exit For
            Next
        End If

        Return lngID
    End Function

    Private Sub butLizenzNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLizenzNeu.Click
        openLizenz()
    End Sub

    Private Sub butLizenzEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLizenzEdit.Click
        ' Exactly one selected row is required. Releasing the mouse on a grid row is what selects
        ' it.
        If dgLizenzen.SelectedRows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Eintrag aus!", MsgBoxStyle.Information)
            Exit Sub
        End If
        openLizenz(dgLizenzen.Columns(0).CellValue(dgLizenzen.SelectedRows.Item(0)))

    End Sub

    Private Sub butLizenzDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLizenzDelete.Click
        Dim strID As String

        If dgLizenzen.SelectedRows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Eintrag aus!", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox("Wollen Sie die ausgewählte und aktivierte Lizenz löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.Yes Then

            'ListRows
            strID = dgLizenzen.Columns(0).CellValue(dgLizenzen.SelectedRows.Item(0))
            ' Matches the row by IDLizenzen and marks it deleted. The removal reaches the file
            ' only through the write below, right away rather than on Save.
            For Each dr As DataRow In dtLizenz.Rows
                If dr.Item("IDLizenzen") = strID Then
                    dr.Delete()
                    Exit For
                End If
            Next

            DatenschreibenLizenzen()

            ListfillLizenzen()

            Me.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' With no ID the licence dialog opens in new mode (intArt 1). Otherwise it opens in edit mode
    ''' for that IDLizenzen.
    ''' </summary>
    Private Sub openLizenz(Optional ByVal strID As String = "")

        If txtPfad.Text = "" Then
            MsgBox("Bittet wählen Sie zuerst einen Datenpfad aus!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim F As New frmDBLokalLizenzEingabe
        ' This local object hides the form's aktGeaendert field. The dialog's changes are detected
        ' only through IDHaupt on it.
        Dim aktGeaendert As New clsGeaendert("", "", "", "")

        F.aktGeaendert = aktGeaendert
        If strID = "" Then
            F.intArt = 1
            F.strIDLizenzen = ""
        Else
            F.intArt = 2
            F.strIDLizenzen = strID
        End If

        ' The dialog gets the same DataTable object, so rows it adds or changes are already in
        ' dtLizenz when it closes.
        F.dtLizenz = dtLizenz
        F.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        F.MaximizeBox = False
        F.MinimizeBox = False
        F.ShowInTaskbar = False
        F.ControlBox = True
        F.StartPosition = FormStartPosition.CenterParent
        F.ShowDialog()
        F.Dispose()

        ' A non-empty IDHaupt is taken as the sign that the dialog changed something. Only then is
        ' the table written to the file and the grid laid out again.
        If aktGeaendert.IDHaupt <> "" Then
            DatenschreibenLizenzen()

            ListfillLizenzen()

            Me.Refresh()
        End If

    End Sub

    Private Sub TXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPfad.TextChanged
        If bolAufbau = False Then
            ' sender is an Object and is used late-bound here. The red path box is the visible
            ' dirty mark, and Save becomes available.
            sender.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub

End Class
