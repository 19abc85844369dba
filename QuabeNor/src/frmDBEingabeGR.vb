' Lets the user maintain lists of local and server database paths and pick the current data path,
' then writes everything through RegDatenschreiben. The paths live in the tables staLokal and
' staServer of the shared dsDatenbanken, which the caller must supply together with dtDBPfade and
' aktGeaendert before showing the form. On the first activation the form reads the registry
' details, binds the two grids and fills the path dropdown from dtDBPfade. New or edited entries
' go through child dialogs that work on the same DataSet; each saved dialog change rebuilds
' dtDBPfade and the dropdown and writes straight away. The chosen path value is passed back to the
' caller in aktGeaendert.IDHaupt.
#Region "Imports"
Imports C1.Win.C1TrueDBGrid
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinToolbars
#End Region

''' <summary>
''' Modal settings form; grids are read-only, so all changes to paths happen through the child
''' dialogs or the delete buttons.
''' </summary>
Public Class frmDBEingabeGR

#Region "Variablendefinition"
    '------------------------------------------------------------------------------------------------------
    'Erklärung weiterer Variablen und Objekte:
    'DBPfade			->		Dieses Objekt enthält Informationen über verschiedene Datenbank-Pfade.
    'aktDBPfadeDetail	->		Eigentlich die gleiche Kategorie wie DBPfade, aber auf den aktuellen 
	'						Datenbankpfad zugeschnitten. Dieser Wert wird aus der Registry gelesen.
    '------------------------------------------------------------------------------------------------------

    Public bolStart As Boolean
    ''' <summary>
    ''' Shared with the caller; IDHaupt receives the selected path value, or the marker "Close" when
    ''' a start-up form is left without a choice.
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    ''' <summary>
    ''' Holds the tables staLokal and staServer; the same object is handed to the child dialogs, so
    ''' their edits show up here directly.
    ''' </summary>
    Public dsDatenbanken As DataSet
    ''' <summary>
    ''' Source of the path dropdown; it must already exist when the form opens, because the first
    ''' activation binds it before DatenlesenDBPfade ever runs.
    ''' </summary>
    Public dtDBPfade As DataTable
    ''' <summary>
    ''' True from Load until the first activation finishes; while true, dropdown changes are not
    ''' marked as edits and grid mouse-up selection is skipped.
    ''' </summary>
    Private bolAufbau As Boolean
    ''' <summary>
    ''' Registry details read once on first activation; only strLastDB is used, to preselect the
    ''' last data path.
    ''' </summary>
    Private aktDBPfadeDetail As modGetSetRegistry.DBPfadeDetail
    Private strDatenbank As String
    Private bolGesperrt As Boolean
    ''' <summary>
    ''' Guards the one-time setup in the Activated handler, which fires again every time the form
    ''' regains focus, e.g. after a child dialog closes.
    ''' </summary>
    Private bolFirstTime As Boolean
    ''' <summary>
    ''' Set by a column header click so the double click or mouse-up that follows is not taken as a
    ''' row action.
    ''' </summary>
    Private bolHeadclick As Boolean
    Private strOrg As String
    ''' <summary>
    ''' Set to True once a child dialog's change has been written.
    ''' </summary>
    Private bolWeiter As Boolean
#End Region

    Public Sub New()
        InitializeComponent()
        ' Takes the icon from the project resources rather than the designer.
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

#Region "gemeinsamer Code"

    ''' <summary>
    ''' Binds each grid to its table's DefaultView and then formats it; any error is only shown in a
    ''' message box, so the form still opens.
    ''' </summary>
    Private Sub Datenlesen()
        Try
            dgLokal.DataSource = dsDatenbanken.Tables("staLokal").DefaultView
            ListfillLokal()
            dgServer.DataSource = dsDatenbanken.Tables("staServer").DefaultView
            ListfillServer()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the dropdown source from scratch: a blank row with IDPfad 0, then every local path,
    ''' then every server path, each server path followed by its offline path when one is set. With
    ''' two local rows and one server row that has an offline path, the IDs are 0 blank, 1 and 2
    ''' local, 3 server, 4 offline.
    ''' </summary>
    Private Sub DatenlesenDBPfade()
        Dim dRow As DataRow
        Dim eRow As DataRow
        Dim lngTemp As Long

        ' The old table is disposed and replaced, so any control still bound to it must be rebound
        ' afterwards, which DropDownFuellen does.
        dtDBPfade.Dispose()
        dtDBPfade = New DataTable
        dtDBPfade.Columns.Add("IDPfad", Type.GetType("System.Int64"))
        dtDBPfade.Columns.Add("Pfad", Type.GetType("System.String"))
        dtDBPfade.Columns.Add("PfadShow", Type.GetType("System.String"))
        ' Sorting by the running ID keeps the blank, local, server, offline order in the list.
        dtDBPfade.DefaultView.Sort = "IDPfad ASC"

        ' Row 0 is an empty entry so the dropdown can show "no path selected" by selecting the
        ' value "".
        lngTemp = 0
        dRow = dtDBPfade.NewRow
        dRow.BeginEdit()
        dRow.Item("IDPfad") = 0
        dRow.Item("Pfad") = ""
        dRow.Item("PfadShow") = ""
        dRow.EndEdit()
        dtDBPfade.Rows.Add(dRow)

        For Each eRow In dsDatenbanken.Tables("staLokal").Rows
            lngTemp = lngTemp + 1
            dRow = dtDBPfade.NewRow
            dRow.BeginEdit()
            dRow.Item("IDPfad") = lngTemp
            dRow.Item("Pfad") = eRow.Item("Pfad")
            dRow.Item("PfadShow") = "Lokal " & eRow.Item("Pfad")
            dRow.EndEdit()
            dtDBPfade.Rows.Add(dRow)
        Next

        For Each eRow In dsDatenbanken.Tables("staServer").Rows
            lngTemp = lngTemp + 1
            dRow = dtDBPfade.NewRow
            dRow.BeginEdit()
            dRow.Item("IDPfad") = lngTemp
            dRow.Item("Pfad") = eRow.Item("Pfad")
            dRow.Item("PfadShow") = "Server " & eRow.Item("Pfad")
            dRow.EndEdit()
            dtDBPfade.Rows.Add(dRow)

            ' An offline path gets its own list entry right after its server entry, labelled so
            ' the user can tell it from the online path.
            If eRow.Item("Offline") <> "" Then
                lngTemp = lngTemp + 1
                dRow = dtDBPfade.NewRow
                dRow.BeginEdit()
                dRow.Item("IDPfad") = lngTemp
                dRow.Item("Pfad") = eRow.Item("Offline")
                dRow.Item("PfadShow") = "Server Offline " & eRow.Item("Offline")
                dRow.EndEdit()
                dtDBPfade.Rows.Add(dRow)
            End If
        Next

        ' Marks all rows as unchanged; the table is only a display source and is never written
        ' back.
        dtDBPfade.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Rebinds the dropdown to dtDBPfade, showing PfadShow and returning Pfad as the value, then
    ''' selects strAktuell or the blank row.
    ''' </summary>
    Private Sub DropDownFuellen(Optional ByVal strAktuell As String = "")
        Dim dv As DataView
        Dim dsDoc As New DataSet

        ' Clearing the data source first forces the combo to rebind to the new table instead of
        ' keeping the disposed one.
        cmbLastDBPfad.DataSource = Nothing
        dv = dtDBPfade.DefaultView
        dv.Sort = "IDPfad"

        cmbLastDBPfad.DataSource = dv
        cmbLastDBPfad.DisplayMember = "PfadShow"
        cmbLastDBPfad.ValueMember = "Pfad"

        ' Selection is by path value, so a path that appears both locally and on a server selects
        ' the first match in ID order.
        If strAktuell <> "" Then
            cmbLastDBPfad.SelectedValue = strAktuell
        Else
            cmbLastDBPfad.SelectedValue = ""
        End If
    End Sub

    ''' <summary>
    ''' Hides and locks columns 0 and 1 of the local grid; column 0 holds the ID that edit and
    ''' delete read from the selected row.
    ''' </summary>
    Public Sub ListfillLokal()
        ' Shows rows in the table's primary-key order when one is defined.
        dsDatenbanken.Tables("staLokal").DefaultView.ApplyDefaultSort = True

        Try
            dgLokal.Refresh()
            dgLokal.Splits(0, 0).DisplayColumns(0).Visible = False
            dgLokal.Splits(0, 0).DisplayColumns(1).Visible = False
            dgLokal.Splits(0, 0).DisplayColumns(0).Locked = True
            dgLokal.Splits(0, 0).DisplayColumns(1).Locked = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        dgLokalAutoSize()
    End Sub

    ''' <summary>
    ''' Fits the two visible local columns to their content; called after every refill so new or
    ''' longer paths are not cut off.
    ''' </summary>
    Private Sub dgLokalAutoSize()
        Try
            dgLokal.Splits(0, 0).DisplayColumns(2).AutoSize()
            dgLokal.Splits(0, 0).DisplayColumns(3).AutoSize()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as ListfillLokal for the server grid, also hiding column 5; unlike the local variant,
    ''' layout errors are ignored without a message.
    ''' </summary>
    Public Sub ListfillServer()
        dsDatenbanken.Tables("staServer").DefaultView.ApplyDefaultSort = True

        Try
            dgServer.Refresh()
            dgServer.Splits(0, 0).DisplayColumns(0).Visible = False
            dgServer.Splits(0, 0).DisplayColumns(1).Visible = False
            dgServer.Splits(0, 0).DisplayColumns(5).Visible = False
            dgServer.Splits(0, 0).DisplayColumns(0).Locked = True
            dgServer.Splits(0, 0).DisplayColumns(1).Locked = True
            dgServer.Splits(0, 0).DisplayColumns(5).Locked = True
        Catch ex As Exception
        End Try

        dgServerAutoSize()
    End Sub

    ''' <summary>
    ''' Fits the three visible server columns to their content, ignoring errors.
    ''' </summary>
    Private Sub dgServerAutoSize()
        Try
            dgServer.Splits(0, 0).DisplayColumns(2).AutoSize()
            dgServer.Splits(0, 0).DisplayColumns(3).AutoSize()
            dgServer.Splits(0, 0).DisplayColumns(4).AutoSize()
        Catch ex As Exception
        End Try
    End Sub

#End Region

	''' <summary>
	''' Joins all paths into pipe-separated strings and passes them to RegDatenschreiben; returns
	''' True only when a path is chosen in the dropdown and no error text comes back. With an empty
	''' dropdown text bolSchreiben is never set, so the result is False.
	''' </summary>
	Private Function Datenschreiben() As Boolean
        Dim bolSchreiben As Boolean
        Dim eRow As DataRow
        Dim lngCounter As Long
        Dim strIDHaupt As String
        Dim strPfadLokal As String
        Dim strPfadServer As String
        Dim strError As String
        Dim strPfadLastDB As String
        Dim strPfadOffline As String

        If cmbLastDBPfad.Text = "" Then
            MsgBox("Bitte wählen Sie den aktuellen Datenpfad aus!", MsgBoxStyle.Critical)
            cmbLastDBPfad.Focus()
        Else

            lngCounter = 0
            strIDHaupt = ""
            strPfadLokal = ""
            strPfadServer = ""
            strPfadLastDB = ""
            strPfadOffline = ""

            ' Local paths with empty Pfad are skipped; rows "C:\A", "" and "D:\B" give
            ' "C:\A|D:\B".
            For Each eRow In dsDatenbanken.Tables("staLokal").Rows
                If eRow.Item("Pfad") <> "" Then
                    If strPfadLokal = "" Then
                        strPfadLokal = strPfadLokal & eRow.Item("Pfad")
                    Else
                        strPfadLokal = strPfadLokal & "|" & eRow.Item("Pfad")
                    End If
                End If
            Next

            ' For each server row with a path, its Offline and Last values are appended in the
            ' same position as the path, so the three server strings stay aligned by index when
            ' read back.
            For Each eRow In dsDatenbanken.Tables("staServer").Rows
                lngCounter = lngCounter + 1

                If eRow.Item("Pfad") <> "" Then
                    If strPfadServer = "" Then
                        strPfadServer = strPfadServer & eRow.Item("Pfad")
                    Else
                        strPfadServer = strPfadServer & "|" & eRow.Item("Pfad")
                    End If

                    If strPfadOffline = "" Then
                        If eRow.Item("Pfad") <> "" Then
                            strPfadOffline = strPfadOffline & eRow.Item("Offline")
                        Else
                            strPfadOffline = strPfadOffline & "NO"
                        End If
                    Else
                        If eRow.Item("Pfad") <> "" Then
                            strPfadOffline = strPfadOffline & "|" & eRow.Item("Offline")
                        Else
                            strPfadOffline = strPfadOffline & "|NO"
                        End If
                    End If

                    If strPfadLastDB = "" Then
                        If eRow.Item("Pfad") <> "" Then
                            strPfadLastDB = strPfadLastDB & eRow.Item("Last")
                        Else
                            strPfadLastDB = strPfadLastDB & "NO"
                        End If
                    Else
                        If eRow.Item("Pfad") <> "" Then
                            strPfadLastDB = strPfadLastDB & "|" & eRow.Item("Last")
                        Else
                            strPfadLastDB = strPfadLastDB & "|NO"
                        End If
                    End If
                End If
            Next

            ' The dropdown value is the raw Pfad of the chosen entry, not its display text or ID.
            strIDHaupt = cmbLastDBPfad.SelectedValue

            bolSchreiben = True

            RegDatenschreiben(strIDHaupt, strPfadLokal, strPfadServer, strPfadLastDB, strPfadOffline, strError)
            ' IDHaupt is updated even if the registry write reports an error.
            aktGeaendert.IDHaupt = strIDHaupt

            ' Any non-empty strError after the call counts as failure and is shown to the user.
            If strError <> "" Then
                bolSchreiben = False
                MsgBox(strError, MsgBoxStyle.Critical)
            End If
        End If

        datenschreiben = bolSchreiben
    End Function

#Region "Allgemeine Bedienelemente"

    ''' <summary>
    ''' Runs the setup once: registry read, grid binding, dropdown fill and preselection of the last
    ''' path. It is done here instead of in Load because Activated only fires once the form is
    ''' shown.
    ''' </summary>
    Private Sub frmAktuellesEingabe_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bolFirstTime = True Then
            bolFirstTime = False

            aktDBPfadeDetail = RegDatenlesen()

            Datenlesen()
            DropDownFuellen()

            ' bolAufbau is still True here, so preselecting the last path does not mark the form
            ' as changed.
            If aktDBPfadeDetail.strLastDB <> "" Then
                cmbLastDBPfad.SelectedValue = aktDBPfadeDetail.strLastDB
            End If

            ' Starts with nothing to save; only a dropdown change or a delete enables the save
            ' button.
            butSchreiben.Enabled = False

            bolAufbau = False

            butLokalNeu.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sets tooltips and makes both grids read-only with row selection only; bolAufbau and
    ''' bolFirstTime prepare the first Activated run.
    ''' </summary>
    Private Sub frmProduktEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = " "

        bolAufbau = True

        bolFirstTime = True
        bolWeiter = False

        ToolTip1.SetToolTip(butLokalDelete, "Datenpfad löschen")
        ToolTip1.SetToolTip(butLokalEdit, "Datenpfad bearbeiten")
        ToolTip1.SetToolTip(butLokalNeu, "Neuen Datenpfad")
        ToolTip1.SetToolTip(butServerDelete, "Server-Datenpfad löschen")
        ToolTip1.SetToolTip(butServerEdit, "Server-Datenpfad bearbeiten")
        ToolTip1.SetToolTip(butServerNeu, "Neuen Server-Datenpfad")

        dgLokal.AllowAddNew = False
        dgLokal.AllowDelete = False
        dgLokal.AllowUpdate = False
        dgLokal.AllowColMove = False
        dgLokal.AllowColSelect = False
        dgLokal.AllowRowSelect = True
        dgLokal.AllowRowSizing = RowSizingEnum.None
        dgLokal.AllowDrag = False
        dgLokal.AllowDrop = False

        dgServer.AllowAddNew = False
        dgServer.AllowDelete = False
        dgServer.AllowUpdate = False
        dgServer.AllowColMove = False
        dgServer.AllowColSelect = False
        dgServer.AllowRowSelect = True
        dgServer.AllowRowSizing = RowSizingEnum.None
        dgServer.AllowDrag = False
        dgServer.AllowDrop = False

        ' Processes pending window messages so the form can draw before the first activation does
        ' its work.
        Application.DoEvents()
    End Sub

    Private Sub butSchreiben_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        ' The form closes only after a successful write; on failure it stays open with the error
        ' already shown.
        If datenschreiben() = True Then
            aktGeaendert.IDHaupt = cmbLastDBPfad.SelectedValue
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The enabled save button stands for unsaved changes. Answering No to the question closes
    ''' without saving; answering Yes does nothing here, so the form stays open.
    ''' </summary>
    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Dim intReply As Integer

        If butSchreiben.Enabled = True Then
            intReply = MsgBox("Sie haben Änderungen an den Einstellungen vorgenommen, wollen Sie diese speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

            If intReply <> MsgBoxResult.Yes Then
                ' When the form was opened at start-up and no path was ever passed back, the
                ' caller receives "Close".
                If bolStart = True And aktGeaendert.IDHaupt = "" Then
                    aktGeaendert.IDHaupt = "Close"
                End If

                Me.Close()
            End If
        Else
            If bolStart = True And aktGeaendert.IDHaupt = "" Then
                aktGeaendert.IDHaupt = "Close"
            End If

            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' After setup, any selection change turns the combo red and enables saving; setting
    ''' SelectedValue in code also triggers this.
    ''' </summary>
    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLastDBPfad.SelectedIndexChanged
        If bolAufbau = False Then
            sender.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the local path dialog, in new mode (intArt 1) when intID is 0, otherwise in edit mode
    ''' (intArt 2) for that ID. A non-empty BezeichnungHaupt in the fresh clsGeaendert after the
    ''' dialog means a change was saved.
    ''' </summary>
    Private Sub openLokal(Optional ByVal intID As Long = 0)
        Dim objfrmDBLokalEingabe As New frmDBLokalEingabe
        Dim aktGeandert As New clsGeaendert("", "", "", "")

        If intID = 0 Then
            objfrmDBLokalEingabe.intArt = 1
        Else
            objfrmDBLokalEingabe.intArt = 2
            objfrmDBLokalEingabe.strIDDatenbank = intID
        End If

        objfrmDBLokalEingabe.dsDatenbanken = dsDatenbanken
        objfrmDBLokalEingabe.aktGeaendert = aktGeandert

        objfrmDBLokalEingabe.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        objfrmDBLokalEingabe.MaximizeBox = False
        objfrmDBLokalEingabe.MinimizeBox = False
        objfrmDBLokalEingabe.ShowInTaskbar = False
        objfrmDBLokalEingabe.ControlBox = False
        objfrmDBLokalEingabe.StartPosition = FormStartPosition.CenterParent

        ' Modal call; the code below only runs after the dialog is closed.
        objfrmDBLokalEingabe.ShowDialog()
        objfrmDBLokalEingabe.Dispose()

        ' Only after a saved change are the grid, the path table and the settings refreshed;
        ' cancelling leaves everything as it was.
        If aktGeandert.BezeichnungHaupt <> "" Then
            ListfillLokal()
            DatenlesenDBPfade()
            ' Only a new local entry refills the dropdown and selects the returned value; an edit
            ' rebuilds dtDBPfade but keeps the current binding.
            If intID = 0 Then
                DropDownFuellen(aktGeandert.BezeichnungHaupt)
            End If

            ' Writes at once, so the button is disabled below even though refilling the dropdown
            ' may have enabled it.
            datenschreiben()

            aktGeandert.IDHaupt = cmbLastDBPfad.SelectedValue
            bolWeiter = True

            butSchreiben.Enabled = False
        End If
    End Sub

    Private Sub butLokalNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butLokalNeu.Click
        openLokal()
    End Sub

    Private Sub butLokalEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butLokalEdit.Click
        ' Edit works only with exactly one selected row, which the mouse-up handler ensures on a
        ' normal click.
        If dgLokal.SelectedRows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Eintrag aus!", MsgBoxStyle.Information)
        Else
            openLokal(CType(dgLokal.Columns(0).CellValue(dgLokal.SelectedRows(0)), Long))
        End If
    End Sub

    Private Sub butLokalDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butLokalDelete.Click
        Dim eRow As DataRow

        If dgLokal.SelectedRows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Eintrag aus!", MsgBoxStyle.Information)
        Else
            If MsgBox("Wollen Sie den ausgewählten Datenpfad löschen?", MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Finds the row by matching IDDatenbank to the value of hidden column 0 of the
                ' selected grid row.
                For Each eRow In dsDatenbanken.Tables("staLokal").Rows
                    If eRow.Item("IDDatenbank") = dgLokal.Columns(0).CellValue(dgLokal.SelectedRows(0)) Then
                        eRow.Delete()
                        ' AcceptChanges removes the deleted row at once, so it vanishes from the
                        ' grid; Exit For is needed because the loop must not go on over the
                        ' changed row collection.
                        dsDatenbanken.Tables("staLokal").AcceptChanges()
                        ListfillLokal()
                        Exit For
                    End If
                Next
                ' A delete is not written until the user saves; the dropdown still lists the
                ' deleted path until it is rebuilt.
                butSchreiben.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double click on a row opens it for editing; a double click that began as a header click
    ''' only clears the flag.
    ''' </summary>
    Private Sub dgLizenzen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLokal.DoubleClick
        If bolHeadclick Then
            bolHeadclick = False
        Else
            openLokal(dgLokal.Columns(0).CellValue(dgLokal.Row.GetHashCode).ToString)
        End If
    End Sub

    Private Sub dgLizenzen_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles dgLokal.HeadClick
        bolHeadclick = True
    End Sub

    ''' <summary>
    ''' On each click, replaces the selection with the current row, so edit and delete always see
    ''' exactly one selected row; errors such as an empty grid are ignored.
    ''' </summary>
    Private Sub dgLokal_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLokal.MouseUp
        If bolAufbau = False Then
            If bolHeadclick = True Then
                bolHeadclick = False
            Else
                Try
                    dgLokal.Bookmark = dgLokal.Row
                    dgLokal.SelectedRows.Clear()
                    dgLokal.SelectedRows.Add(dgLokal.Bookmark)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub butServerNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butServerNeu.Click
        openServer()
    End Sub

    ''' <summary>
    ''' Same rule as the local edit: exactly one selected server row is needed.
    ''' </summary>
    Private Sub butAktuellEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butServerEdit.Click
        If dgServer.SelectedRows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Pfad aus!", MsgBoxStyle.Information)
        Else
            openServer(CType(dgServer.Columns(0).CellValue(dgServer.SelectedRows(0)), Long))
        End If
    End Sub

    Private Sub butServerDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butServerDelete.Click
        Dim eRow As DataRow

        If dgServer.SelectedRows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Eintrag aus!", MsgBoxStyle.Information)
        Else
            If MsgBox("Wollen Sie den ausgewählten Datenpfad löschen?", MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Same lookup and immediate removal as the local delete, on the server table.
                For Each eRow In dsDatenbanken.Tables("staServer").Rows
                    If eRow.Item("IDDatenbank") = dgServer.Columns(0).CellValue(dgServer.SelectedRows(0)) Then
                        eRow.Delete()
                        dsDatenbanken.Tables("staServer").AcceptChanges()
                        ListfillServer()
                        Exit For
                    End If
                Next
                butSchreiben.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as openLokal for server paths, except that the dropdown is refilled after every
    ''' saved change, new or edit.
    ''' </summary>
    Private Sub openServer(Optional ByVal intID As Long = 0)
        Dim objfrmDBServerEingabe As New frmDBServerEingabe
        Dim aktGeandert As New clsGeaendert("", "", "", "")

        If intID = 0 Then
            objfrmDBServerEingabe.intArt = 1
        Else
            objfrmDBServerEingabe.intArt = 2
            objfrmDBServerEingabe.strIDDatenbank = intID
        End If

        objfrmDBServerEingabe.dsDatenbanken = dsDatenbanken
        objfrmDBServerEingabe.aktGeaendert = aktGeandert

        objfrmDBServerEingabe.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        objfrmDBServerEingabe.MaximizeBox = False
        objfrmDBServerEingabe.MinimizeBox = False
        objfrmDBServerEingabe.ShowInTaskbar = False
        objfrmDBServerEingabe.ControlBox = False
        objfrmDBServerEingabe.StartPosition = FormStartPosition.CenterParent

        objfrmDBServerEingabe.ShowDialog()
        objfrmDBServerEingabe.Dispose()

        If aktGeandert.BezeichnungHaupt <> "" Then
            ListfillServer()
            DatenlesenDBPfade()
            ' Refilling and selecting the returned value may fire the change handler; the write
            ' below clears the save button again.
            DropDownFuellen(aktGeandert.BezeichnungHaupt)

            datenschreiben()

            aktGeandert.IDHaupt = cmbLastDBPfad.SelectedValue
            bolWeiter = True

            butSchreiben.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Double click opens the server row for editing unless the click came from a column header.
    ''' </summary>
    Private Sub dgServer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgServer.DoubleClick
        If bolHeadclick Then
            bolHeadclick = False
        Else
            openServer(dgServer.Columns(0).CellValue(dgServer.Row.GetHashCode).ToString)
        End If
    End Sub

    Private Sub dgServer_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles dgServer.HeadClick
        bolHeadclick = True
    End Sub

    ''' <summary>
    ''' Forces a single selected server row on each click, as for the local grid.
    ''' </summary>
    Private Sub dgServer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgServer.MouseUp
        If bolAufbau = False Then
            If bolHeadclick = True Then
                bolHeadclick = False
            Else
                Try
                    dgServer.Bookmark = dgServer.Row
                    dgServer.SelectedRows.Clear()
                    dgServer.SelectedRows.Add(dgServer.Bookmark)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub butProxy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butProxy.Click
        openProxy()
    End Sub

    ''' <summary>
    ''' Shows the configuration dialog modally with this form as owner, then disposes it; nothing is
    ''' read back from it.
    ''' </summary>
    Private Sub openProxy()
        Dim objfrmProxy As New frmOPTKonfiguration

        objfrmProxy.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        objfrmProxy.MaximizeBox = False
        objfrmProxy.MinimizeBox = False
        objfrmProxy.ShowInTaskbar = False
        objfrmProxy.ControlBox = False
        objfrmProxy.StartPosition = FormStartPosition.CenterParent

        Call objfrmProxy.ShowDialog(Me)
        objfrmProxy.Dispose()
    End Sub


    ''' <summary>
    ''' Looks up a property by name, ignoring case, among public and non-public instance members,
    ''' and returns its value if it is a Control. In VB, controls declared WithEvents are exposed as
    ''' properties, so designer controls can be found this way; an unknown name or a non-control
    ''' value gives Nothing.
    ''' </summary>
    Public Overridable Function FindControl(ByVal Name As String) As Control
        Dim info As Reflection.PropertyInfo

        info = Me.GetType().GetProperty(Name, Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic)

        If Not info Is Nothing Then
            Dim ctrl As Object
            ctrl = info.GetValue(Me, Nothing)
            If TypeOf ctrl Is Control Then
                Return CType(ctrl, Control)
            End If
        End If

        Return Nothing
    End Function

#End Region

End Class
