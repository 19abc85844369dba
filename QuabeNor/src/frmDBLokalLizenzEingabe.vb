' Dialog for entering, activating and re-activating one license record in a DataTable supplied by
' the caller. Before showing the form, the caller sets dtLizenz and intArt, and for edits also
' strIDLizenzen. When intArt is 2, Load fills the text boxes from the matching row. Activation
' goes either through the license web service (automatic) or through a locally generated
' activation key that the user exchanges for an unlock key (manual). Every successful path
' validates the full key set with GetLizenzGesamtDetail, writes the row through Datenschreiben,
' reports the row ID through aktGeaendert.IDHaupt and closes the form.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinToolbars
Public Class frmDBLokalLizenzEingabe
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Receives the ID of the written row in IDHaupt after a successful activation. The caller must
    ''' assign it before any activation succeeds, because it is dereferenced without a check.
    ''' </summary>
    Public aktGeaendert As clsGeaendert
    ''' <summary>
    ''' Key of the row to load and update in edit mode. After Datenschreiben adds a row, it holds
    ''' that row's newly generated GUID.
    ''' </summary>
    Public strIDLizenzen As String
    ''' <summary>
    ''' License rows shared with the caller. Rows are changed or added in memory only; nothing in
    ''' this form writes the table to a database.
    ''' </summary>
    Public dtLizenz As DataTable
    ''' <summary>
    ''' Mode selector. In Load, Datenlesen, Datenschreiben and the re-activation branch, 2 means
    ''' edit or re-activate an existing row. In the automatic handler, 1 selects first activation.
    ''' Datenschreiben inserts a new row for any value other than 2.
    ''' </summary>
    Public intArt As Short
    ''' <summary>
    ''' True while Load fills the controls, so TXT_TextChanged does not mark those programmatic
    ''' changes in red.
    ''' </summary>
    Private bolAufbau As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The form icon is taken from the project resources, so each instance shows the same icon
        ' regardless of designer settings.
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

#Region "Lizenzverwaltung"
    ''' <summary>
    ''' Copies the row whose IDLizenzen equals strIDLizenzen into the text boxes, mapping DBNull to
    ''' an empty string. Only the first match is used. If no row matches, the boxes keep their
    ''' designer values and the machine ID box stays empty.
    ''' </summary>
    Private Sub Datenlesen()
        Dim dtrow As DataRow
        With dtLizenz
            ' The machine ID is cached in the shared strSYSMachineID, so GetMachineID runs only
            ' while that value is still empty.
            If strSYSMachineID = "" Then strSYSMachineID = GetMachineID()
            For Each dtrow In .Rows
                ' With Option Strict Off, this comparison and the Text assignments below are
                ' late-bound conversions from Object.
                If dtrow.Item("IDLizenzen") = strIDLizenzen Then
                    If IsDBNull(dtrow.Item("Name")) Then
                        Me.txtName.Text = ""
                    Else
                        Me.txtName.Text = dtrow.Item("Name")
                    End If
                    If IsDBNull(dtrow.Item("Ort")) Then
                        Me.txtOrt.Text = ""
                    Else
                        Me.txtOrt.Text = dtrow.Item("Ort")
                    End If
                    If IsDBNull(dtrow.Item("Lizenzkey")) Then
                        Me.txtLizenzkey.Text = ""
                    Else
                        Me.txtLizenzkey.Text = dtrow.Item("Lizenzkey")
                    End If
                    If IsDBNull(dtrow.Item("Registrierung")) Then
                        Me.txtRegistrierung.Text = ""
                    Else
                        Me.txtRegistrierung.Text = dtrow.Item("Registrierung")
                    End If
                    If IsDBNull(dtrow.Item("Lizenzkey")) Then
                        Me.txtLizenzkey.Text = ""
                    Else
                        Me.txtLizenzkey.Text = dtrow.Item("Lizenzkey")
                    End If
                    If IsDBNull(dtrow.Item("Freischaltung")) Then
                        Me.txtFreischaltung.Text = ""
                    Else
                        Me.txtFreischaltung.Text = dtrow.Item("Freischaltung")
                    End If
                    ' The machine ID shown comes from the cached value, not from the row.
                    Me.txtIDMachine.Text = strSYSMachineID
                    Exit Sub
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Validates the inputs, recomputes all license details from the text boxes and writes them
    ''' into dtLizenz. It returns True only after a row has been updated or added. A missing field
    ''' or a message from GetLizenzGesamtDetail leaves the table untouched and returns False.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        Dim dtrow As DataRow
        Dim bolFehler As Boolean = False
        Dim bolFehl As Boolean = False
        Dim strHilf As String

        Datenschreiben = False

        strHilf = ""
        ' Each empty field appends its label and a line break. For example, if Name and Ort are
        ' empty, strHilf becomes "Kundenname", CRLF, "Ort", CRLF, and the message lists both on
        ' separate lines.
        If Me.txtName.Text = "" Then strHilf &= "Kundenname" & vbCrLf : bolFehl = True
        If Me.txtOrt.Text = "" Then strHilf &= "Ort" & vbCrLf : bolFehl = True
        If Me.txtLizenzkey.Text = "" Then strHilf &= "Lizenzkey" & vbCrLf : bolFehl = True
        If Me.txtLizenzkey.Text = "" Then strHilf &= "Aktivierung" & vbCrLf : bolFehl = True
        If Me.txtFreischaltung.Text = "" Then strHilf &= "Freischaltung" & vbCrLf : bolFehl = True
        If bolFehl = True Then
            MsgBox("Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & strHilf, MsgBoxStyle.Critical)
        Else
            Dim key As LizenzDetail = GetLizenzGesamtDetail(Me.txtName.Text, _
                                                            Me.txtOrt.Text, _
                                                            Me.txtLizenzkey.Text, _
                                                            Me.txtRegistrierung.Text, _
                                                            Me.txtFreischaltung.Text)

            ' A non-empty strMeldung means the key combination was rejected, so nothing is
            ' written.
            If key.strMeldung <> "" Then
                MsgBox(key.strMeldung, MsgBoxStyle.Critical)
            Else
                ' Edit mode updates the existing row in place. Any other mode inserts a new row.
                If intArt = 2 Then
                    With dtLizenz
                        ' Linear search for the row being edited. This requires strIDLizenzen to
                        ' match a row in dtLizenz.
                        For Each dtrowSuche As DataRow In .Rows
                            If dtrowSuche.Item("IDLizenzen") = strIDLizenzen Then
                                dtrow = dtrowSuche
                                Exit For
                            End If
                        Next
                        dtrow.BeginEdit()
                        ' Name and Ort come from the text boxes, while the key columns, license
                        ' number, license type and product group come from the values that
                        ' GetLizenzGesamtDetail returned.
                        dtrow("Lizenznummer") = key.intLizenznummer
                        dtrow("Name") = Me.txtName.Text
                        dtrow("Ort") = Me.txtOrt.Text
                        dtrow("Lizenzkey") = key.Lizenzkey
                        dtrow("Registrierung") = key.Registrierkey
                        dtrow("Freischaltung") = key.Freischaltkey
                        dtrow("IDLizenzart") = key.intLizenzart
                        dtrow("IDINTProduktgruppe") = key.intIDProduktgruppe
                        dtrow.EndEdit()
                    End With
                Else
                    With dtLizenz
                        dtrow = .NewRow
                        dtrow.BeginEdit()
                        ' A new GUID string becomes the row key and is copied back to
                        ' strIDLizenzen, so the calling handler can report it through
                        ' aktGeaendert.IDHaupt.
                        dtrow("IDLizenzen") = System.Guid.NewGuid.ToString
                        strIDLizenzen = dtrow("IDLizenzen")
                        dtrow("Lizenznummer") = key.intLizenznummer
                        dtrow("Name") = Me.txtName.Text
                        dtrow("Ort") = Me.txtOrt.Text
                        dtrow("Lizenzkey") = key.Lizenzkey
                        dtrow("Registrierung") = key.Registrierkey
                        dtrow("Freischaltung") = key.Freischaltkey
                        ' Only new rows get an activation timestamp. Updates in edit mode keep the
                        ' existing FreischaltungAm.
                        dtrow("FreischaltungAm") = Now
                        dtrow("IDLizenzart") = key.intLizenzart
                        dtrow("IDINTProduktgruppe") = key.intIDProduktgruppe
                        dtrow.EndEdit()
                        ' The row joins the table only after EndEdit, so the table sees one
                        ' complete insert.
                        .Rows.Add(dtrow)
                    End With
                End If
                Datenschreiben = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets up the form before it is shown. In edit mode it loads the row and locks the identifying
    ''' fields, leaving only the unlock key editable. In other modes all fields stay editable.
    ''' </summary>
    Private Sub frmMitarbeiterEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = " "
        ' The flag is raised around Datenlesen so its Text assignments do not turn the boxes red.
        bolAufbau = True

        If intArt = 2 Then
            Datenlesen()
            ' In edit mode the registration key already exists, so generating a new one for manual
            ' activation is disabled.
            butAktivierung.Enabled = False
            butManuelleAktivierung.Text = "Manuelle Re-Aktivierung"
            butAutomatischeAktivierung.Text = "Automatische Re-Aktivierung"
            txtName.ReadOnly = True
            txtOrt.ReadOnly = True
            txtRegistrierung.ReadOnly = True
            txtLizenzkey.ReadOnly = True
        End If

        bolAufbau = False
        butBeenden.Focus()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared handler for all six text boxes. After Load, any change, including changes made by
    ''' code in the click handlers, colors the changed box red. sender is used late-bound under
    ''' Option Strict Off.
    ''' </summary>
    Private Sub TXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtOrt.TextChanged, txtLizenzkey.TextChanged, txtRegistrierung.TextChanged, txtIDMachine.TextChanged, txtFreischaltung.TextChanged
        If bolAufbau = False Then
            sender.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' When intArt is 1, this performs a first online activation. The steps are: validate the
    ''' input, check the decrypted license key, build an activation key locally, send it to the web
    ''' service, put the returned keys into the boxes, and save if the combined check passes. For
    ''' any other intArt, it requests a renewed unlock key for the existing registration.
    ''' </summary>
    Private Sub butAutomatischeAktivierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAutomatischeAktivierung.Click
        If intArt = 1 Then
            Dim RENBEDORServer As RENBEDORService = Nothing
            Dim bolFehler As Boolean = False
            Dim bolFehl As Boolean = False
            Dim strHilf As String
            strHilf = ""
            If Me.txtName.Text = "" Then strHilf &= "Kundenname" & vbCrLf : bolFehl = True
            If Me.txtOrt.Text = "" Then strHilf &= "Ort" & vbCrLf : bolFehl = True
            If Me.txtLizenzkey.Text = "" Then strHilf &= "Lizenzkey" & vbCrLf : bolFehl = True
            If bolFehl = True Then
                MsgBox("Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & strHilf, MsgBoxStyle.Critical)
            Else
                Dim strKeyHilf As String

                strKeyHilf = GetKeyDecrypted(Me.txtLizenzkey.Text)

                Dim bolKeyUngueltig As Boolean = False
                ' A key is rejected if CheckKey fails or if the decrypted text contains a space.
                ' Either condition alone is enough.
                If Not CheckKey(strKeyHilf) Then bolKeyUngueltig = True
                If InStr(strKeyHilf, " ") > 0 Then bolKeyUngueltig = True
                If bolKeyUngueltig = True Then
                    MsgBox("Ungültiger Lizenzschlüssel!" & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
                Else
                    Dim tmpLizenzkeyDetail As LizenzkeyDetail = GetLizenzkeyDetail(strKeyHilf)
                    ' Only license types 1 and 2 may be activated here. Any other type clears the
                    ' key fields and leaves the handler.
                    If (tmpLizenzkeyDetail.intLizenzart = 1) Or (tmpLizenzkeyDetail.intLizenzart = 2) Then
                        Dim tmpKey As MakeKeyDetail

                        ' MakeRegistrierkey builds the activation key from name, place and license
                        ' key. A non-empty message means these inputs do not fit, so the derived
                        ' fields are cleared.
                        tmpKey = MakeRegistrierkey(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text)
                        If tmpKey.strMeldung <> "" Then
                            MsgBox(tmpKey.strMeldung & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!")
                            Me.txtRegistrierung.Text = ""
                            Me.txtFreischaltung.Text = ""
                            Me.txtIDMachine.Text = ""
                        Else
                            Dim strKeyDecrypted As String = GetKeyDecrypted2(tmpKey.strKey)
                            Dim tmpRegistrierkeyDetail As RegistrierkeyDetail = GetRegistrierkeyDetail(strKeyDecrypted)
                            ' The machine number shown is decoded from the locally generated
                            ' activation key, not taken from the service response.
                            Me.txtIDMachine.Text = tmpRegistrierkeyDetail.intHDNrGesamt

                            Cursor.Current = Cursors.WaitCursor
                            Dim tmpLizenzWebDetail As LizenzWebDetail
                            Try
                                RENBEDORServer = New RENBEDORService()
                                ' The service receives the locally generated key. The registration
                                ' key displayed afterwards is the one the service returns.
                                tmpLizenzWebDetail = RENBEDORServer.AktivateLicense(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text, tmpKey.strKey)
                            Catch exc As Exception
                                MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & _
                                       "Überprüfen Sie bitte, ob es Ihnen möglich ist, die Seite http://www.lizenzservice.example zu erreichen." & vbCrLf & _
                                       "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Menü/Daten/Proxy Einstellungen.", _
                                       MsgBoxStyle.Critical)
                                Cursor.Current = Cursors.Default
                                If RENBEDORServer IsNot Nothing Then RENBEDORServer.Dispose()
                                Exit Sub
                            End Try

                            Try
                                ' A message from the service clears both keys. The combined check
                                ' below then reports the missing keys instead of saving.
                                If tmpLizenzWebDetail.strMeldung <> "" Then
                                    MsgBox(tmpLizenzWebDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
                                    Me.txtRegistrierung.Text = ""
                                    Me.txtFreischaltung.Text = ""
                                Else
                                    Me.txtRegistrierung.Text = tmpLizenzWebDetail.strRegistrierkey
                                    Me.txtFreischaltung.Text = tmpLizenzWebDetail.strFreischaltkey
                                End If
                            Catch exx As Exception
                                MsgBox(exx.ToString, MsgBoxStyle.OkOnly, Me.Text)
                                bolFehler = True
                            Finally
                                Cursor.Current = Cursors.Default
                                ' The Finally block disposes the service object after both success
                                ' and failure of the response handling.
                                RENBEDORServer.Dispose()
                            End Try

                            ' Saving is attempted only if processing the response did not throw.
                            If bolFehler = False Then
                                Dim tmpLizenzDetail As LizenzDetail = GetLizenzGesamtDetail(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text, Me.txtRegistrierung.Text, Me.txtFreischaltung.Text)
                                If tmpLizenzDetail.strMeldung <> "" Then
                                    MsgBox(tmpLizenzDetail.strMeldung, MsgBoxStyle.Critical)
                                Else
                                    If tmpLizenzDetail.bolGueltig = True Then
                                        If Datenschreiben() = True Then
                                            MsgBox("Die Lizenz wurde erfolgreich aktiviert!", MsgBoxStyle.Information)
                                            aktGeaendert.IDHaupt = strIDLizenzen
                                            Me.Close()
                                        End If
                                    Else
                                        MsgBox(tmpLizenzDetail.strMeldung, MsgBoxStyle.Critical)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        MsgBox("Der Lizenzkey ist nicht für eine Eizelplatz-/Mehrplatz-Installation bestimmt," & vbNewLine & "und kann daher im RENBEDOR-Reader nicht aktiviert werden!", MsgBoxStyle.Critical)
                        Me.txtLizenzkey.Text = ""
                        Me.txtRegistrierung.Text = ""
                        Me.txtFreischaltung.Text = ""
                        Exit Sub
                    End If
                End If
            End If
        Else
            ' Re-activation is attempted only when the shared deadline datPUBLizenzStichtag lies
            ' in the past. Otherwise the user is told the license is still valid.
            If datPUBLizenzStichtag < Now Then
                Dim RENBEDORServer As RENBEDORService
                Cursor.Current = Cursors.WaitCursor

                Dim tmpLizenzWebDetail As LizenzWebDetail
                Try
                    RENBEDORServer = New RENBEDORService()
                    ' Re-activation sends the stored registration key. Only the unlock key is
                    ' replaced by the response.
                    tmpLizenzWebDetail = RENBEDORServer.ReAktivateLicense(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text, Me.txtRegistrierung.Text)
                Catch exc As Exception
                    MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & _
                           "Überprüfen Sie bitte, ob es Ihnen möglich ist, die Seite http://www.lizenzservice.example zu erreichen." & vbCrLf & _
                           "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Menü/Daten/Proxy Einstellungen.", _
                           MsgBoxStyle.Critical)
                    Cursor.Current = Cursors.Default
                    If RENBEDORServer IsNot Nothing Then RENBEDORServer.Dispose()
                    Exit Sub
                End Try

                Try
                    ' Even when the service returns a message, the previous unlock key stays in
                    ' place and the combined check below still decides whether anything is saved.
                    If tmpLizenzWebDetail.strMeldung <> "" Then
                        MsgBox(tmpLizenzWebDetail.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
                    Else
                        Me.txtFreischaltung.Text = tmpLizenzWebDetail.strFreischaltkey
                    End If

                    Dim tmpLizenzDetail As LizenzDetail = GetLizenzGesamtDetail(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text, Me.txtRegistrierung.Text, Me.txtFreischaltung.Text)
                    If tmpLizenzDetail.strMeldung <> "" Then
                        MsgBox(tmpLizenzDetail.strMeldung, MsgBoxStyle.Critical)
                    Else
                        If tmpLizenzDetail.bolGueltig = True Then
                            If Datenschreiben() = True Then
                                MsgBox("Die Lizenz wurde erfolgreich verlängert!", MsgBoxStyle.Information)
                                aktGeaendert.IDHaupt = strIDLizenzen
                                Me.Close()
                            End If
                        Else
                            MsgBox(tmpLizenzDetail.strMeldung, MsgBoxStyle.Critical)
                        End If
                    End If
                Catch exx As Exception
                    MsgBox(exx.ToString, MsgBoxStyle.OkOnly, Me.Text)
                Finally
                    Cursor.Current = Cursors.Default
                    ' The Finally block disposes the service object and restores the cursor after
                    ' success, after a failed check and after an exception.
                    RENBEDORServer.Dispose()
                End Try
            Else
                MsgBox("Die Lizenz ist noch gültig!", MsgBoxStyle.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a manual activation. It generates the activation key locally and shows it, together
    ''' with the machine number, in a modal info dialog. Nothing is saved here. The user completes
    ''' the activation later by entering the unlock key and using butManuelleAktivierung. The
    ''' handler does nothing if an activation key is already present.
    ''' </summary>
    Private Sub butAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAktivierung.Click
        If Me.txtRegistrierung.Text = "" Then
            Dim tmpKey As MakeKeyDetail

            tmpKey = MakeRegistrierkey(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text)
            If tmpKey.strMeldung <> "" Then
                MsgBox(tmpKey.strMeldung)
                Me.txtRegistrierung.Text = ""
                Me.txtFreischaltung.Text = ""
                Me.txtIDMachine.Text = ""
            Else
                Me.txtRegistrierung.Text = tmpKey.strKey

                ' The machine number is decoded from the activation key just generated, so the
                ' dialog and the clipboard text show the same ID.
                Dim strKeyDecrypted As String = GetKeyDecrypted2(Me.txtRegistrierung.Text)
                Dim tmpRegistrierkeyDetail As RegistrierkeyDetail = GetRegistrierkeyDetail(strKeyDecrypted)
                Me.txtIDMachine.Text = tmpRegistrierkeyDetail.intHDNrGesamt

                Dim tmpInfo As frmInfoManuell
                Dim strAktivierungsdaten As String

                ' This text block is built identically in butClipboardLizenz_Click, so both
                ' outputs carry the same five data lines.
                strAktivierungsdaten = "Registrierungsdaten" & vbCrLf
                strAktivierungsdaten &= "Kundenname: " & Me.txtName.Text & vbCrLf
                strAktivierungsdaten &= "Ort: " & Me.txtOrt.Text & vbCrLf
                strAktivierungsdaten &= "Lizenzschlüssel: " & Me.txtLizenzkey.Text & vbCrLf
                strAktivierungsdaten &= "Aktivierungsschlüssel: " & Me.txtRegistrierung.Text & vbCrLf
                strAktivierungsdaten &= "Rechner ID: " & Me.txtIDMachine.Text & vbCrLf

                tmpInfo = New frmInfoManuell
                tmpInfo.strAktivierungsdaten = strAktivierungsdaten
                ' A fixed, centered dialog without a control box, shown modal to this form. The
                ' user leaves it only through its own controls.
                tmpInfo.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                tmpInfo.MaximizeBox = False
                tmpInfo.MinimizeBox = False
                tmpInfo.ShowInTaskbar = False
                tmpInfo.ControlBox = False
                tmpInfo.StartPosition = FormStartPosition.CenterParent

                tmpInfo.ShowDialog(Me)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the same registration data block to the clipboard. This requires an activation key,
    ''' which is produced by butAktivierung or loaded in edit mode.
    ''' </summary>
    Private Sub butClipboardLizenz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butClipboardLizenz.Click
        Dim strAktivierungsdaten As String

        If Me.txtRegistrierung.Text = "" Then
            MsgBox("Bitte erstellen Sie zuerst die Aktivierung!", MsgBoxStyle.Information)
        Else
            strAktivierungsdaten = "Registrierungsdaten" & vbCrLf
            strAktivierungsdaten &= "Kundenname: " & Me.txtName.Text & vbCrLf
            strAktivierungsdaten &= "Ort: " & Me.txtOrt.Text & vbCrLf
            strAktivierungsdaten &= "Lizenzschlüssel: " & Me.txtLizenzkey.Text & vbCrLf
            strAktivierungsdaten &= "Aktivierungsschlüssel: " & Me.txtRegistrierung.Text & vbCrLf
            strAktivierungsdaten &= "Rechner ID: " & Me.txtIDMachine.Text & vbCrLf

            Clipboard.SetDataObject(strAktivierungsdaten)
        End If
    End Sub

    ''' <summary>
    ''' Completes a manual activation with all five fields entered by the user. It applies the same
    ''' license-key checks as the automatic path, then validates the full key set and saves. On
    ''' success it closes without a confirmation message.
    ''' </summary>
    Private Sub butManuelleAktivierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butManuelleAktivierung.Click
        Dim bolFehler As Boolean = False
        Dim bolFehl As Boolean = False
        Dim strHilf As String
        strHilf = ""
        If Me.txtName.Text = "" Then strHilf &= "Kundenname" & vbCrLf : bolFehl = True
        If Me.txtOrt.Text = "" Then strHilf &= "Ort" & vbCrLf : bolFehl = True
        If Me.txtLizenzkey.Text = "" Then strHilf &= "Lizenzkey" & vbCrLf : bolFehl = True
        ' Unlike the automatic path, the activation key and the unlock key must also be present
        ' here, since no service supplies them.
        If Me.txtRegistrierung.Text = "" Then strHilf &= "Aktivierung" & vbCrLf : bolFehl = True
        If Me.txtFreischaltung.Text = "" Then strHilf &= "Freischaltung" & vbCrLf : bolFehl = True
        If bolFehl = True Then
            MsgBox("Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & strHilf, MsgBoxStyle.Critical)
        Else
            Dim strKeyHilf As String

            strKeyHilf = GetKeyDecrypted(Me.txtLizenzkey.Text)

            Dim bolKeyUngueltig As Boolean = False
            If Not CheckKey(strKeyHilf) Then bolKeyUngueltig = True
            If InStr(strKeyHilf, " ") > 0 Then bolKeyUngueltig = True
            If bolKeyUngueltig = True Then
                MsgBox("Ungültiger Lizenzschlüssel!" & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
            Else
                Dim tmpLizenzkeyDetail As LizenzkeyDetail = GetLizenzkeyDetail(strKeyHilf)
                If (tmpLizenzkeyDetail.intLizenzart = 1) Or (tmpLizenzkeyDetail.intLizenzart = 2) Then
                    ' GetLizenzGesamtDetail checks that the activation and unlock keys entered by
                    ' the user belong to the given name, place and license key.
                    Dim tmpLizenzDetail As LizenzDetail = GetLizenzGesamtDetail(Me.txtName.Text, Me.txtOrt.Text, Me.txtLizenzkey.Text, Me.txtRegistrierung.Text, Me.txtFreischaltung.Text)
                    If tmpLizenzDetail.strMeldung <> "" Then
                        MsgBox(tmpLizenzDetail.strMeldung & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
                    Else
                        If tmpLizenzDetail.bolGueltig = True Then
                            If Datenschreiben() = True Then
                                aktGeaendert.IDHaupt = strIDLizenzen
                                Me.Close()
                            End If
                        Else
                            MsgBox(tmpLizenzDetail.strMeldung, MsgBoxStyle.Critical)
                        End If
                    End If
                Else
                    ' At this point strHilf is still empty, because every required field passed
                    ' the check above.
                    MsgBox("Der Lizenzkey ist nicht für eine Eizelplatz-/Mehrplatz-Installation bestimmt," & vbNewLine & _
                           "und kann daher im RENBEDOR-Reader nicht aktiviert werden!" & vbCrLf & vbCrLf & _
                           strHilf, MsgBoxStyle.Critical)
                    Me.txtLizenzkey.Text = ""
                    Me.txtRegistrierung.Text = ""
                    Me.txtFreischaltung.Text = ""
                    Exit Sub
                End If
            End If
        End If
    End Sub
#End Region
End Class
