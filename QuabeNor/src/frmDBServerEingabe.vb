Imports System.IO

''' <summary>
''' Dialog für einen Server-Datenpfad (Gegenstück zu frmDBLokalEingabe): bei intArt 2 wird die
''' Zeile strIDDatenbank der Tabelle "staServer" in dsDatenbanken bearbeitet, sonst eine neue
''' angelegt (IDDatenbank, IDArt, Lizenzart, Pfad, Offline, Last). Gespeichert wird nur in
''' dsDatenbanken; der Aufrufer (frmDBEingabeGR) schreibt die Pfadlisten. Nach dem Speichern steht
''' der Pfad in aktGeaendert.BezeichnungHaupt.
''' </summary>
Public Class frmDBServerEingabe

    ''' <summary>
    ''' Despite its prefix this holds a Long that is compared with the IDDatenbank column; for a new
    ''' row Datenschreiben overwrites it with the new ID, which butSchreiben_Click passes back in
    ''' IDHaupt.
    ''' </summary>
    Public strIDDatenbank As Long
    Public dsDatenbanken As DataSet
    ''' <summary>
    ''' Only the value 2 loads and edits an existing row; any other value creates a new row.
    ''' </summary>
    Public intArt As Short
    Public aktGeaendert As clsGeaendert

    ''' <summary>Während Load ändert ein TextChanged nichts.</summary>
    Private bolAufbau As Boolean

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub frmDBServerEingabe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag is set before Datenlesen fills the text boxes, so their TextChanged and
        ' CheckedChanged events neither colour the boxes nor enable saving.
        bolAufbau = True

        If intArt = 2 Then
            Datenlesen()
        End If
        ' Visibility is set after loading so it follows the restored checkbox; for a new row the
        ' checkbox keeps its designer state.
        OfflineAnzeigen()

        ' The Enabled state of butSchreiben is the dirty flag that butBeenden_Click checks, so it
        ' must start False after the load.
        butSchreiben.Enabled = False
        bolAufbau = False
        butBeenden.Focus()
    End Sub

    Private Sub Datenlesen()
        For Each dr As DataRow In dsDatenbanken.Tables("staServer").Rows
            ' If no row matches, every field stays empty, as it does for a new entry.
            If dr.Item("IDDatenbank") = strIDDatenbank Then
                txtPfad.Text = Feld(dr, "Pfad")
                txtPfadOffline.Text = Feld(dr, "Offline")
                ' An empty Offline column means no offline copy, which matches what Datenschreiben
                ' stores when the box is unchecked.
                chkOffline.Checked = (txtPfadOffline.Text <> "")
                Exit For
            End If
        Next
    End Sub

    Private Sub OfflineAnzeigen()
        lblPfadOffline.Visible = chkOffline.Checked
        txtPfadOffline.Visible = chkOffline.Checked
        butPfadOfflineSuchen.Visible = chkOffline.Checked
        lblSchreibrechte.Visible = chkOffline.Checked
    End Sub

    ''' <summary>
    ''' Ändert oder ergänzt die Zeile in staServer. Der Server-Pfad muss bestehen, eine Offline-Kopie
    ''' braucht einen beschreibbaren Pfad. False (mit Meldung), wenn etwas fehlt.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        Dim drNew As DataRow = Nothing
        Dim strOffline As String = ""

        If txtPfad.Text = "" Then
            MsgBox("Bitte suchen Sie einen Datenpfad aus!", MsgBoxStyle.Critical)
            butPfadSuchen.Focus()
            Return False
        End If
        ' Only the server path has to exist, while the offline path also has to pass the
        ' CheckWriteAble test.
        If Not Directory.Exists(txtPfad.Text) Then
            MsgBox("Der Datenpfad " & txtPfad.Text & " ist nicht erreichbar!", MsgBoxStyle.Critical)
            Return False
        End If

        If chkOffline.Checked = True Then
            If txtPfadOffline.Text = "" Then
                MsgBox("Bitte wählen Sie den Datenpfad für die Offline-Nutzung aus!", MsgBoxStyle.Critical)
                butPfadOfflineSuchen.Focus()
                Return False
            End If
            If Not CheckWriteAble(txtPfadOffline.Text) Then
                MsgBox("Für den Datenpfad " & txtPfadOffline.Text & " bestehen keine Schreibrechte!", MsgBoxStyle.Critical)
                Return False
            End If
            ' strOffline stays "" when the box is unchecked, so unchecking it clears the stored
            ' offline path even if the text box still shows one.
            strOffline = txtPfadOffline.Text
        End If

        ' If the row to edit is not found, drNew stays Nothing and a new row is created below.
        If intArt = 2 Then
            For Each dr As DataRow In dsDatenbanken.Tables("staServer").Rows
                If dr.Item("IDDatenbank") = strIDDatenbank Then
                    drNew = dr
                    Exit For
                End If
            Next
        End If

        If drNew Is Nothing Then
            drNew = dsDatenbanken.Tables("staServer").NewRow
            ' The ID is computed before Rows.Add, so the new row is not counted: with existing IDs
            ' 1 and 3 the new row gets 4.
            strIDDatenbank = GetLastIDDatenbank()
            drNew("IDDatenbank") = strIDDatenbank
            ' Last is set only here, or below when the column is DBNull; editing an existing row
            ' keeps its earlier Last value.
            drNew("Last") = txtPfad.Text
            dsDatenbanken.Tables("staServer").Rows.Add(drNew)
        End If

        drNew.BeginEdit()
        drNew("IDArt") = 2
        drNew("Lizenzart") = "Server"
        drNew("Pfad") = txtPfad.Text
        drNew("Offline") = strOffline
        If IsDBNull(drNew("Last")) Then drNew("Last") = txtPfad.Text
        drNew.EndEdit()
        ' AcceptChanges commits the row, so the DataSet afterwards shows no pending change for it.
        dsDatenbanken.Tables("staServer").AcceptChanges()

        Return True
    End Function

    ''' <summary>Die höchste IDDatenbank plus eins, 1 bei leerer Tabelle.</summary>
    Private Function GetLastIDDatenbank() As Long
        Dim lngID As Long = 0
        For Each dr As DataRow In dsDatenbanken.Tables("staServer").Rows
            If dr.Item("IDDatenbank") > lngID Then lngID = dr.Item("IDDatenbank")
        Next
        Return lngID + 1
    End Function

    Private Sub butSchreiben_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSchreiben.Click
        If Datenschreiben() = True Then
            ' These values reach the caller only after a successful save; if validation fails the
            ' dialog stays open.
            aktGeaendert.IDHaupt = strIDDatenbank
            aktGeaendert.BezeichnungHaupt = txtPfad.Text
            Me.Close()
        End If
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        ' On "Yes" the save goes through butSchreiben_Click, which closes the dialog only if
        ' Datenschreiben succeeds; on "No" the changes are discarded.
        If butSchreiben.Enabled = True Then
            If MsgBox("Sie haben Änderungen an dem Datensatz vorgenommen, wollen Sie diese speichern?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                butSchreiben_Click(sender, e)
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    Private Sub butPfadSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPfadSuchen.Click
        Dim strPfad As String = OrdnerWaehlen("Bitte wählen Sie den Server-Pfad, in dem die Daten der Serverlizenz liegen, aus.", txtPfad.Text)
        If strPfad <> "" Then txtPfad.Text = strPfad
    End Sub

    Private Sub butPfadOfflineSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPfadOfflineSuchen.Click
        Dim strPfad As String = OrdnerWaehlen("Bitte wählen Sie den lokalen Pfad für die Offline-Kopie der Server-Daten aus.", txtPfadOffline.Text)
        If strPfad = "" Then Exit Sub
        ' Only paths that begin with "\\" are rejected here.
        If strPfad.StartsWith("\\") Then
            MsgBox("Es ist nur ein lokaler Pfad zulässig!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        txtPfadOffline.Text = strPfad
    End Sub

    Private Function OrdnerWaehlen(ByVal strBeschreibung As String, ByVal strVorgabe As String) As String
        Dim folder As New FolderBrowserDialog()
        folder.ShowNewFolderButton = True
        folder.Description = strBeschreibung
        ' The start folder is preset only when the current entry exists; otherwise the dialog
        ' keeps its own default.
        If strVorgabe <> "" AndAlso Directory.Exists(strVorgabe) Then folder.SelectedPath = strVorgabe
        ' Cancel returns "", which both callers treat as no selection.
        If folder.ShowDialog(Me) = DialogResult.OK Then Return folder.SelectedPath
        Return ""
    End Function

    Private Sub chkOffline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOffline.CheckedChanged
        OfflineAnzeigen()
        ' During Load the change only toggles visibility and does not mark the record as changed.
        If bolAufbau = False Then butSchreiben.Enabled = True
    End Sub

    Private Sub TXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPfad.TextChanged, txtPfadOffline.TextChanged
        If bolAufbau = False Then
            ' sender is late-bound, so this works for both text boxes and colours the one that was
            ' edited red to mark unsaved input.
            sender.ForeColor = Color.Red
            butSchreiben.Enabled = True
        End If
    End Sub

    Private Shared Function Feld(ByVal dr As DataRow, ByVal strSpalte As String) As String
        ' DBNull is read as "", so empty and missing values are treated the same way.
        If IsDBNull(dr.Item(strSpalte)) Then Return ""
        Return CStr(dr.Item(strSpalte))
    End Function

End Class
