' Lets the user pick an entry either by its current number or by its old number, keeps both
' choices on the same entry, shows that entry's number and title, and hands it to OpenPDF. On
' load, three tables are built from the same filtered, sorted selection of
' dtPubInhaltsverzeichnis: one for cmbNeu showing NUMMER, one for cmbAlt showing NUMMERAlt, and
' dtRVSNamen, which also carries DateiDatei. Both combos use IDStruktur as their value, so copying
' the value from one combo to the other selects the same entry. bolAufbau holds back that
' cross-copy while the combos are being bound. GetTitel fills txtTitel's text and Tag, and the
' open button passes them on.
Imports Infragistics.Win.UltraWinGrid
Imports RTF = C1.C1Report
Imports Microsoft.Win32
Imports O2S.Components.PDF4NET

Public Class frmAequivalenz
    ''' <summary>
    ''' Passed through unchanged to OpenPDF when the open button is clicked.
    ''' </summary>
    Public aktFrmHaupt As frmHaupt
    ''' <summary>
    ''' Lookup table keyed by IDStruktur that GetTitel reads to find an entry's number, title and
    ''' file name.
    ''' </summary>
    Dim dtRVSNamen As DataTable
    Dim intRVS As Long
    ''' <summary>
    ''' True while Load binds the combos, so the ValueChanged handlers neither cross-copy values nor
    ''' call GetTitel.
    ''' </summary>
    Dim bolAufbau As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub frmAequivalenz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolAufbau = True
        ' Must be created before DateinamenFill runs, because that method adds its columns to this
        ' table.
        dtRVSNamen = New DataTable

        DropDownFill()
        DropDownFillAlt()
        DateinamenFill()

        ' Cleared before the first row is selected, so that selection runs cmbNeu_ValueChanged,
        ' which copies the value to cmbAlt and fills txtTitel.
        bolAufbau = False

        Dim aktRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        ' The loop with Exit For takes only the first row; if the selection is empty, nothing is
        ' selected and txtTitel stays blank.
        For Each aktRow In cmbNeu.Rows
            cmbNeu.SelectedRow = aktRow
            Exit For
        Next
        cmbAlt.Value = cmbNeu.Value
    End Sub
    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub
    Sub DropDownFill()
        Dim aktRow As DataRow
        Dim newRow As DataRow
        Dim table As DataTable = New DataTable

        table.Columns.Add("IDStruktur", Type.GetType("System.String"))
        table.Columns.Add("Nummer", Type.GetType("System.String"))
        table.Columns.Add("Titel", Type.GetType("System.String"))

        ' Only rows with IDArt 4 and an old number that is neither empty nor 'neu' are listed,
        ' sorted by NUMMER; for example, a row with NUMMER 5.1 and NUMMERAlt 3.2 appears as 5.1
        ' here and as 3.2 in cmbAlt, with the same IDStruktur in both.
        For Each aktRow In dtPubInhaltsverzeichnis.Select("IDArt = 4 AND (NUMMERAlt<>'' And NUMMERAlt<>'neu')", "NUMMER")

            newRow = table.NewRow
            newRow.BeginEdit()

            newRow("IDStruktur") = aktRow("IDStruktur")
            newRow("Nummer") = aktRow("NUMMER")
            newRow("Titel") = aktRow("Titel")


            newRow.EndEdit()
            table.Rows.Add(newRow)
        Next

        table.AcceptChanges()

        cmbNeu.DataSource = table
        cmbNeu.DataMember = ""
        cmbNeu.DisplayMember = "Nummer"
        ' Using IDStruktur as the value in both combos is what lets the ValueChanged handlers copy
        ' a value across and select the matching entry.
        cmbNeu.ValueMember = "IDStruktur"
        cmbNeu.AutoEdit = True
        ' With LimitToList set, typed text that matches no entry raises ItemNotInList instead of
        ' being accepted.
        cmbNeu.LimitToList = True

        cmbNeu.MinDropDownItems = 5
        cmbNeu.MaxDropDownItems = 10
        cmbNeu.DropDownWidth = 500

        cmbNeu.DisplayLayout.Bands(0).Columns("IDStruktur").Hidden = True
        cmbNeu.DisplayLayout.Bands(0).Columns("Nummer").CellMultiLine = Infragistics.Win.DefaultableBoolean.False
        cmbNeu.DisplayLayout.Bands(0).Columns("Titel").CellMultiLine = Infragistics.Win.DefaultableBoolean.False
        cmbNeu.DisplayLayout.Bands(0).Columns("Nummer").Width = 80
        cmbNeu.DisplayLayout.Bands(0).Columns("Titel").Width = 400

    End Sub
    Private Sub cmbNeu_ItemNotInList(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles cmbNeu.ItemNotInList
        ' Focus stays in the combo and the last valid value is put back, so an invalid text never
        ' reaches ValueChanged as a selection.
        e.RetainFocus = True
        e.Beep = True
        MessageBox.Show(e.InvalidText & " ist kein gültiger Eintrag", "Ungültiger Eintrag")
        If Not e.LastValidValue Is Nothing Then
            cmbNeu.Value = e.LastValidValue
        ElseIf cmbNeu.Rows.Count > 0 Then
            ' With no earlier valid value, the selection falls back to the first row, if any.
            cmbNeu.SelectedRow = cmbNeu.Rows(0)
        End If
    End Sub
    Private Sub cmbAlt_ItemNotInList(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles cmbAlt.ItemNotInList
        e.RetainFocus = True
        e.Beep = True
        MessageBox.Show(e.InvalidText & " ist kein gültiger Eintrag", "Ungültiger Eintrag")
        If Not e.LastValidValue Is Nothing Then
            cmbAlt.Value = e.LastValidValue
        ElseIf cmbAlt.Rows.Count > 0 Then
            cmbAlt.SelectedRow = cmbAlt.Rows(0)
        End If
    End Sub

    Sub DropDownFillAlt()
        Dim table As DataTable
        Dim aktRow As DataRow
        Dim newRow As DataRow

        table = New DataTable
        table.Columns.Add("IDStruktur", Type.GetType("System.String"))
        table.Columns.Add("Nummer", Type.GetType("System.String"))
        table.Columns.Add("Titel", Type.GetType("System.String"))

        ' Same filter and sort as DropDownFill, so both combos hold the same entries; only the
        ' shown number differs.
        For Each aktRow In dtPubInhaltsverzeichnis.Select("IDArt = 4 AND (NUMMERAlt<>'' And NUMMERAlt<>'neu')", "NUMMER")

            newRow = table.NewRow
            newRow.BeginEdit()

            newRow("IDStruktur") = aktRow("IDStruktur")
            newRow("Nummer") = aktRow("NUMMERAlt")
            newRow("Titel") = aktRow("Titel")


            newRow.EndEdit()
            table.Rows.Add(newRow)
        Next

        table.AcceptChanges()

        cmbAlt.DataSource = table
        cmbAlt.DataMember = ""
        cmbAlt.DisplayMember = "Nummer"
        cmbAlt.ValueMember = "IDStruktur"
        cmbAlt.DisplayMember = "Nummer"
        cmbAlt.ValueMember = "IDStruktur"
        cmbAlt.AutoEdit = True
        cmbAlt.LimitToList = True

        cmbAlt.MinDropDownItems = 5
        cmbAlt.MaxDropDownItems = 10
        cmbAlt.DropDownWidth = 500

        cmbAlt.DisplayLayout.Bands(0).Columns("IDStruktur").Hidden = True
        cmbAlt.DisplayLayout.Bands(0).Columns("Nummer").CellMultiLine = Infragistics.Win.DefaultableBoolean.False
        cmbAlt.DisplayLayout.Bands(0).Columns("Titel").CellMultiLine = Infragistics.Win.DefaultableBoolean.False
        cmbAlt.DisplayLayout.Bands(0).Columns("Nummer").Width = 80
        cmbAlt.DisplayLayout.Bands(0).Columns("Titel").Width = 400
    End Sub
    Sub DateinamenFill()
        Dim aktRow As DataRow
        Dim newRow As DataRow

        dtRVSNamen.Columns.Add("IDStruktur", Type.GetType("System.String"))
        dtRVSNamen.Columns.Add("DateiDatei", Type.GetType("System.String"))
        dtRVSNamen.Columns.Add("Nummer", Type.GetType("System.String"))
        dtRVSNamen.Columns.Add("Titel", Type.GetType("System.String"))


        ' Same selection again, kept so that every IDStruktur offered in either combo can be found
        ' here.
        For Each aktRow In dtPubInhaltsverzeichnis.Select("IDArt = 4 AND (NUMMERAlt<>'' And NUMMERAlt<>'neu')", "NUMMER")
            newRow = dtRVSNamen.NewRow
            newRow.BeginEdit()

            newRow("IDStruktur") = aktRow("IDStruktur")
            newRow("DateiDatei") = aktRow("DateiDatei")
            newRow("Nummer") = aktRow("NUMMER")
            newRow("Titel") = aktRow("Titel")

            newRow.EndEdit()
            dtRVSNamen.Rows.Add(newRow)
        Next

        dtRVSNamen.AcceptChanges()
    End Sub

    Private Sub cmbNeu_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNeu.ValueChanged
        ' Any exception from the cross-copy or the lookup is swallowed, so txtTitel simply keeps
        ' its previous content.
        Try
            If Not bolAufbau Then
                cmbAlt.Value = cmbNeu.Value

                GetTitel(cmbNeu.Value)
            End If
        Catch imx As Exception

        End Try
    End Sub
    Private Sub cmbAlt_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAlt.ValueChanged
        Try
            If Not bolAufbau Then
                cmbNeu.Value = cmbAlt.Value

                GetTitel(cmbAlt.Value)
            End If
        Catch imx As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Quotes in the ID are doubled so the filter stays valid; an ID O'1 becomes IDStruktur='O''1'.
    ''' If no row matches, text and Tag keep their old values; if several match, the last one wins.
    ''' The Tag takes the form IDStruktur|DateiDatei, for example 17|abc.pdf.
    ''' </summary>
    Private Sub GetTitel(ByVal aktIDRVS As String)
        Dim aktRow As DataRow
        Dim RowArray() As DataRow

        Try

            RowArray = dtRVSNamen.Select("IDStruktur='" & Replace(aktIDRVS, "'", "''") & "'")

            For Each aktRow In RowArray
                txtTitel.Text = aktRow("NUMMER") & " - " & aktRow("Titel")
                txtTitel.Tag = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")
            Next
        Catch imx As Exception

        End Try
    End Sub
    Private Sub butOeffnen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOeffnen.Click
        ' The Tag set by GetTitel supplies the ID and file name, and the caption is RVS followed
        ' by the shown number and title; before any lookup has succeeded, the Tag is still empty.
        Call OpenPDF(txtTitel.Tag, "RVS " & txtTitel.Text, aktFrmHaupt, False, False, 0L)
    End Sub
End Class
