Option Explicit On

Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.OutlineTree
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinGrid

Public Class frmShop

    ''' <summary>
    ''' Inputs set by the caller before the form is shown. strIDArtikel and strPDFTitel are sent to
    ''' the service in both requests, and strPDFTitel also appears in the notice and confirmation
    ''' texts.
    ''' </summary>
    Public strIDArtikel As String
    Public strPDFName As String
    Public strPDFTitel As String
    ''' <summary>
    ''' Carries the dialog's result back to the caller through Status. It must be assigned before
    ''' the form is shown, because every close path, including FormClosing, reads or writes Status.
    ''' </summary>
    Public aktLizenzPur As clsLizenzPur

    Private bolAufbau As Boolean
    ''' <summary>
    ''' Lets frmShop_Activated run its setup only once. Activated fires each time the form regains
    ''' focus.
    ''' </summary>
    Private bolFirstTime As Boolean = True

    ''' <summary>
    ''' Snapshot of the last offer, written at the end of DatenlesenAngebot and read by
    ''' butTab2Bestellen_Click and MakeBestellenDataset. They stay at their empty or zero defaults
    ''' until an offer has been loaded.
    ''' </summary>
    Private strLocalIDArt As String = ""
    Private strLocalName As String = ""
    Private dblLocalEinzelpreis As Double = 0
    Private strLocalEinzelpreis As String = ""
    Private dblLocalNetto As Double = 0
    Private strLocalNetto As String = ""
    Private dblLocalNettoGesamt As Double = 0
    Private strLocalNettoGesamt As String = ""
    Private dblLocalMWSTGesamt As Double = 0
    Private strLocalMWSTGesamt As String = ""
    Private dblLocalBruttoGesamt As Double = 0
    Private strLocalBruttoGesamt As String = ""
    Private dblLocalMWST As Double = 0
    Private strLocalWaehrung As String = ""
    Private dblLocalPreisfaktor As Double = 0
    ''' <summary>
    ''' Despite its prefix this holds the server's text value, for example "Ja", not a Boolean.
    ''' </summary>
    Private bolLocalAutoBestellung As String
    Private strLocalPasswort As String = ""
    Private strLocalKundenNameAnschrift As String = ""
    Private strLocalEUAusland As String = ""
    Private strLocalUIDNummer As String = ""

    ''' <summary>
    ''' Sets the window icon from the resources after the designer has built the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    ''' <summary>
    ''' Shows only the licence-notice tab on first activation and fills its text with the document
    ''' title. Later activations, such as returning from the proxy dialog, leave the current tab and
    ''' text alone.
    ''' </summary>
    Private Sub frmShop_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bolFirstTime Then
            bolFirstTime = False
            tabGesamt.Tabs("Lizenzhinweis").Visible = True
            tabGesamt.Tabs("Lizenzhinweis").Enabled = True
            tabGesamt.Tabs("Angebot").Visible = False
            tabGesamt.Tabs("Angebot").Enabled = False
            tabGesamt.Tabs("Bestaetigung").Visible = False
            tabGesamt.Tabs("Bestaetigung").Enabled = False

            ' Gives focus to Weiter, so Enter continues straight to loading the offer.
            butTab1Weiter.Focus()
            Dim strHinweis As String = ""

            strHinweis = strHinweis & "Sehr geehrter Kunde!" & vbCrLf & vbCrLf
            strHinweis = strHinweis & "Die aktuell installierten Lizenzen decken das Dokument" & vbCrLf & vbCrLf
            strHinweis = strHinweis & strPDFTitel & vbCrLf & vbCrLf
            strHinweis = strHinweis & "nicht ab." & vbCrLf & vbCrLf
            strHinweis = strHinweis & "Wenn Sie den Button 'Weiter' betätigen, können Sie nähere Informationen zum Dokument, sowie die Kosten vom Server laden." & vbCrLf & vbCrLf
            strHinweis = strHinweis & "Mit einer weiteren Bestätigung, können Sie dann das Dokument direkt aus dem Reader bestellen." & vbCrLf & vbCrLf
            strHinweis = strHinweis & "Es besteht auch die Möglichkeit, mittels des Buttons 'RENBEDOR Web-Shop' die gewünschten Dokumente im Internet zu bestellen, und diese dann per Update auf den Reader zu laden." & vbCrLf & vbCrLf
            lblTab1Lizenzhinweis.Text = strHinweis
        End If
    End Sub

    Private Sub frmShop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Guarantees a result when the window is closed by a path that set no Status, such as the
    ''' title-bar close or a server message. A non-empty Status, for example "Erfolg" or
    ''' "KeinRENBEDORService", is kept unchanged.
    ''' </summary>
    Private Sub frmShop_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If aktLizenzPur.Status = "" Then
            aktLizenzPur.Status = "Close"
        End If
    End Sub

    ''' <summary>
    ''' Opens the configuration dialog modally, then calls GetProxydaten once it has closed. A retry
    ''' with Weiter therefore uses whatever the user has just entered.
    ''' </summary>
    Private Sub butTab1Proxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Proxy.Click
        Dim frmToDo As New frmOPTKonfiguration
        frmToDo.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmToDo.MaximizeBox = False
        frmToDo.MinimizeBox = False
        frmToDo.ShowInTaskbar = False
        frmToDo.ControlBox = False
        frmToDo.StartPosition = FormStartPosition.CenterParent
        frmToDo.ShowDialog(Me)

        GetProxydaten()
    End Sub

    ''' <summary>
    ''' Opens the web shop with the system's default handler for the address. It then closes with
    ''' Status "Close", because the order is placed outside the reader.
    ''' </summary>
    Private Sub butTab1RENBEDORShop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1RENBEDORShop.Click
        Dim sFile As String
        sFile = "http://www.shop.example/default.aspx?loc=shop"
        System.Diagnostics.Process.Start(sFile)
        aktLizenzPur.Status = "Close"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancelling on the notice tab reports "Close" to the caller.
    ''' </summary>
    Private Sub butTab1Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Abbruch.Click
        aktLizenzPur.Status = "Close"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Requests the offer for the current article from the service. The first Try covers only
    ''' building the request and the network call. On any failure there it shows the connection
    ''' hint, sets Status to "KeinRENBEDORService" and returns with the form still open, so the user
    ''' can fix the proxy and press Weiter again. The second Try evaluates the answer.
    ''' </summary>
    Private Sub butTab1Weiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Weiter.Click
        Dim RENBEDORService As RENBEDORService
        Dim dsClientInfo As DataSet
        Dim dtRow As DataRow

        Dim RENBEDORAngebot As AppAngebot

        Me.Cursor = Cursors.WaitCursor
        Try
            RENBEDORService = New RENBEDORService

            ' The request is a one-table DataSet named "AppAngebot" holding Name/Inhalt pairs.
            ' Both the key and the value of each pair go through strClientInfoEncrypt.
            dsClientInfo = New DataSet
            dsClientInfo.Tables.Add("AppAngebot")
            dsClientInfo.Tables("AppAngebot").Columns.Add("Name", Type.GetType("System.String"))
            dsClientInfo.Tables("AppAngebot").Columns.Add("Inhalt", Type.GetType("System.String"))

            dtRow = dsClientInfo.Tables("AppAngebot").NewRow
            dtRow.BeginEdit()
            dtRow.Item("Name") = strClientInfoEncrypt("strIDArtikel")
            dtRow.Item("Inhalt") = strClientInfoEncrypt(strIDArtikel)
            dtRow.EndEdit()
            dsClientInfo.Tables("AppAngebot").Rows.Add(dtRow)

            dtRow = dsClientInfo.Tables("AppAngebot").NewRow
            dtRow.BeginEdit()
            dtRow.Item("Name") = strClientInfoEncrypt("strPDFTitel")
            dtRow.Item("Inhalt") = strClientInfoEncrypt(strPDFTitel)
            dtRow.EndEdit()
            dsClientInfo.Tables("AppAngebot").Rows.Add(dtRow)

            ' The customer, location, machine and key globals identify this installation to the
            ' service, and dsClientInfo carries the article and title rows.
            RENBEDORAngebot = RENBEDORService.AppGetAngebot(strSYSAppKunde, strSYSAppOrt, strSYSMachineID, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey, dsClientInfo)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen." & vbCrLf & vbCrLf & "Falls Sie ein Firewall verwenden, überprüfen Sie bitte die Einstellungen.", MsgBoxStyle.Critical)
            aktLizenzPur.Status = "KeinRENBEDORService"
            Me.Cursor = Cursors.Default
            RENBEDORService.Dispose()
            Exit Sub
        Finally

        End Try
        Try
            ' A non-empty server message takes priority over bolInOrdnung: it is shown and the
            ' form closes. Status is still empty here, so FormClosing records "Close".
            If RENBEDORAngebot.strMeldung <> "" Then
                MsgBox(RENBEDORAngebot.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
                Me.Close()
            Else
                ' On success the offer table is shown and the view switches to the offer tab.
                ' Hiding and disabling the other two tabs keeps the user from jumping back or
                ' ahead.
                If RENBEDORAngebot.bolInOrdnung Then
                    Call DatenlesenAngebot(RENBEDORAngebot.dsAngebot)
                    ' SuspendLayout and ResumeLayout bracket the tab switch so the layout is
                    ' redone once rather than after each property change.
                    Me.SuspendLayout()
                    tabGesamt.Tabs("Lizenzhinweis").Visible = False
                    tabGesamt.Tabs("Lizenzhinweis").Enabled = False
                    tabGesamt.Tabs("Angebot").Visible = True
                    tabGesamt.Tabs("Angebot").Enabled = True
                    tabGesamt.Tabs("Bestaetigung").Visible = False
                    tabGesamt.Tabs("Bestaetigung").Enabled = False
                    Me.Refresh()
                    Me.ResumeLayout()
                    Me.Cursor = Cursors.Default
                Else
                    ' A refused request hides Weiter and Proxy, so only cancelling or the web shop
                    ' remain on the notice tab. Status stays empty until the user leaves.
                    butTab1Weiter.Visible = False
                    butTab1Proxy.Visible = False
                    Me.Refresh()
                    MessageBox.Show("Die Anfrage konnte aus lizenztechnischen Gründen nicht durchgeführt werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            ' Any exception while reading the answer, including a failed conversion inside
            ' DatenlesenAngebot, is shown in full text and the form closes.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Me.Text)
            Me.Close()
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the decrypted Name/Inhalt rows of the "AppAngebot" table into locals, then builds the
    ''' texts of tab two from them. It finally copies the values needed for ordering into the
    ''' strLocal… fields. Names it does not know are ignored, and if a name repeats, the last row
    ''' wins.
    ''' </summary>
    Private Sub DatenlesenAngebot(ByRef dsAngebot As DataSet)
        Dim strName As String = ""
        Dim strIDArt As String = ""
        Dim strbolShop As String = ""
        Dim strbolnAktiv As String = ""
        Dim dblRabatt As Double = 0

        Dim strAusgabedatum As String = ""
        Dim strAenderungsdatum As String = ""
        Dim strErsetztAm As String = ""
        Dim strAusserkraftdatum As String = ""
        Dim strVerbindlich As String = ""
        Dim strNotifikation As String = ""
        Dim strBeschreibung As String = ""
        Dim strInhaltsangabe As String = ""
        Dim strPDFSeiten As String = ""
        Dim strKundenNameAnschrift As String = ""
        Dim strAutoBestellung As String
        Dim strPasswort As String = ""

        Dim dblEinzelpreis As Double = 0
        Dim strEinzelpreis As String = ""
        Dim dblNetto As Double = 0
        Dim strNetto As String = ""
        Dim dblNettoGesamt As Double = 0
        Dim strNettoGesamt As String = ""
        Dim dblMWSTGesamt As Double = 0
        Dim strMWSTGesamt As String = ""
        Dim dblBruttoGesamt As Double = 0
        Dim strBruttoGesamt As String = ""
        Dim dblMWST As Double = 0
        Dim dblPreisfaktor As Double = 0
        Dim strWaehrung As String = ""

        Dim strValueName As String = ""
        Dim strValueContent As String = ""
        Dim rowAngebot As DataRow

        Dim strEUAusland As String = ""
        Dim strUIDNummer As String = ""

        ' Both columns pass through strClientInfoDecrypt, the counterpart of the call used when
        ' building requests. The Select Case below then matches the decrypted key exactly,
        ' including case.
        For Each rowAngebot In dsAngebot.Tables("AppAngebot").Rows
            strValueName = ""
            strValueContent = ""

            strValueName = strClientInfoDecrypt(rowAngebot("Name"))
            strValueContent = strClientInfoDecrypt(rowAngebot("Inhalt"))
            Select Case strValueName
                Case "strIDArt"
                    strIDArt = strValueContent
                Case "bolShop"
                    strbolShop = strValueContent
                Case "bolnAktiv"
                    strbolnAktiv = strValueContent
                Case "dblRabatt"
                    ' Unlike the price fields below, this assignment has no IsNumeric check. A
                    ' non-numeric value therefore raises a conversion exception, which reaches the
                    ' caller's second Try.
                    dblRabatt = strValueContent
                Case "strName"
                    strName = strValueContent
                Case "strAusgabedatum"
                    strAusgabedatum = strValueContent
                Case "strAenderungsdatum"
                    strAenderungsdatum = strValueContent
                Case "strErsetztAm"
                    strErsetztAm = strValueContent
                Case "strAusserkraftdatum"
                    strAusserkraftdatum = strValueContent
                Case "strVerbindlich"
                    strVerbindlich = strValueContent
                Case "strNotifikation"
                    strNotifikation = strValueContent
                Case "strBeschreibung"
                    strBeschreibung = strValueContent
                Case "strInhaltsangabe"
                    strInhaltsangabe = strValueContent
                Case "strPDFSeiten"
                    strPDFSeiten = strValueContent
                Case "strKundenNameAnschrift"
                    strKundenNameAnschrift = strValueContent
                Case "strEUAusland"
                    strEUAusland = strValueContent
                Case "strUIDNummer"
                    strUIDNummer = strValueContent
                Case "dblEinzelpreis"
                    ' A numeric value that fails IsNumeric leaves the double at 0. The matching
                    ' str… field still carries the server's display text, and those texts are what
                    ' the cost box shows.
                    If IsNumeric(strValueContent) Then
                        dblEinzelpreis = strValueContent
                    End If
                Case "strEinzelpreis"
                    strEinzelpreis = strValueContent
                Case "dblNetto"
                    If IsNumeric(strValueContent) Then
                        dblNetto = strValueContent
                    End If
                Case "strNetto"
                    strNetto = strValueContent
                Case "dblNettoGesamt"
                    If IsNumeric(strValueContent) Then
                        dblNettoGesamt = strValueContent
                    End If
                Case "strNettoGesamt"
                    strNettoGesamt = strValueContent
                Case "dblMWSTGesamt"
                    If IsNumeric(strValueContent) Then
                        dblMWSTGesamt = strValueContent
                    End If
                Case "strMWSTGesamt"
                    strMWSTGesamt = strValueContent
                Case "dblBruttoGesamt"
                    If IsNumeric(strValueContent) Then
                        dblBruttoGesamt = strValueContent
                    End If
                Case "strBruttoGesamt"
                    strBruttoGesamt = strValueContent
                Case "dblMWST"
                    If IsNumeric(strValueContent) Then
                        dblMWST = strValueContent
                    End If
                Case "dblPreisfaktor"
                    If IsNumeric(strValueContent) Then
                        dblPreisfaktor = strValueContent
                    End If
                Case "strWaehrung"
                    strWaehrung = strValueContent

                Case "bolAutoBestellung"
                    strAutoBestellung = strValueContent
                Case "strPasswort"
                    strPasswort = strValueContent
            End Select
        Next
        ' The order button appears only for the exact pair bolShop "Ja" and bolnAktiv "Nein". Any
        ' other combination, including missing rows that leave empty strings, hides it.
        If strbolShop = "Ja" And strbolnAktiv = "Nein" Then
            ' gibt es im Shop und ist zu bestellen
            butTab2Bestellen.Visible = True
        Else
            butTab2Bestellen.Visible = False
        End If

        txtTab2Name.Text = strName
        txtTab2Beschreibung.Text = strBeschreibung

        ' Appends the table of contents under a heading. The blank-line separator is used only
        ' when a description already exists, so an empty description does not start with empty
        ' lines.
        If strInhaltsangabe <> "" Then
            If txtTab2Beschreibung.Text <> "" Then
                txtTab2Beschreibung.Text = txtTab2Beschreibung.Text & vbCrLf & vbCrLf & "Inhaltsangabe " & vbCrLf & vbCrLf & strInhaltsangabe
            Else
                txtTab2Beschreibung.Text = "Inhaltsangabe " & vbCrLf & vbCrLf & strInhaltsangabe
            End If
        End If
        Dim stradd As String = ""

        ' Only non-empty dates get a line. "Verbindlich: JA" is added, without a trailing line
        ' break, only when the value is exactly "Ja".
        If strAusgabedatum <> "" Then
            stradd = stradd & "Ausgabedatum: " & strAusgabedatum & vbCrLf
        End If
        If strAenderungsdatum <> "" Then
            stradd = stradd & "Änderungsdatum: " & strAenderungsdatum & vbCrLf
        End If
        If strErsetztAm <> "" Then
            stradd = stradd & "Ersetzt am: " & strErsetztAm & vbCrLf
        End If
        If strAusserkraftdatum <> "" Then
            stradd = stradd & "Außerkraft seit: " & strAusserkraftdatum & vbCrLf
        End If
        If strVerbindlich = "Ja" Then
            stradd = stradd & "Verbindlich: " & "JA"
        End If
        ' Trim removes leading and trailing spaces only; a trailing vbCrLf from the last date line
        ' is kept.
        txtTab2Dokumentdaten.Text = Trim(stradd)

        stradd = ""
        ' The address block always gets a UID line. With strEUAusland "Ja" the text marks the
        ' service as tax-free for that number; otherwise it just states the number. An empty
        ' number still prints the label.
        stradd = strKundenNameAnschrift
        If strEUAusland = "Ja" Then
            stradd = stradd & vbCrLf & vbCrLf & "Steuerfreie Leistung zu UID Nr.: " & strUIDNummer
        Else
            stradd = stradd & vbCrLf & vbCrLf & "UID Nr.: " & strUIDNummer
        End If
        txtTab2KundenNameAnschrift.Text = stradd

        stradd = ""
        ' For example strNettoGesamt "100,00", dblMWST 20, strMWSTGesamt "20,00", strBruttoGesamt
        ' "120,00" and strWaehrung "EUR" give "Netto: 100,00 EUR", "USt.(20%): 20,00 EUR", a blank
        ' line, "Zahlungsbetrag:" and "Brutto: 120,00 EUR". The rate is the double formatted by
        ' the current culture, while the amounts are the server's strings.
        stradd = "Netto: " & strNettoGesamt & " " & strWaehrung & vbCrLf
        stradd = stradd & "USt.(" & dblMWST & "%): " & strMWSTGesamt & " " & strWaehrung & vbCrLf & vbCrLf
        stradd = stradd & "Zahlungsbetrag:" & vbCrLf
        stradd = stradd & "Brutto: " & strBruttoGesamt & " " & strWaehrung
        txtTab2Kosten.Text = stradd

        ' Three cases. "Ja" with a password shows the password controls, and
        ' butTab2Bestellen_Click will then require a matching entry. "Ja" without a password, or
        ' any other value, hides them and explains that the order is checked by hand.
        If strAutoBestellung = "Ja" Then
            If strPasswort <> "" Then
                txtTab2AutoBestellung.Text = "JA: Vereinbarung eingetragen, Paßwort vergeben!" & vbCrLf & "Das Dokument wird automatisch freigeschaltet und steht mit dem nächsten Update zur Verfügung!"
                txtTab2Passwort.Visible = True
                lblTab2Passwort.Visible = True
                chkTab2PasswortZeigen.Visible = True
            Else
                txtTab2AutoBestellung.Text = "NEIN: Vereinbarung eingetragen, Paßwort nicht vergeben!" & vbCrLf & "Die Bestellung wir innerhalb der nächsten 2-3 Werktage überprüft!" & vbCrLf & "Nach erfolgter Freischaltung steht das Dokument mit dem nächsten Update zur Verfügung!"
                txtTab2Passwort.Visible = False
                lblTab2Passwort.Visible = False
                chkTab2PasswortZeigen.Visible = False
            End If
        Else
            txtTab2AutoBestellung.Text = "NEIN: Noch keine Vereinbarung eingelangt!" & vbCrLf & "Die Bestellung wir innerhalb der nächsten 2-3 Werktage überprüft!" & vbCrLf & "Nach erfolgter Freischaltung steht das Dokument mit dem nächsten Update zur Verfügung!"
            txtTab2Passwort.Visible = False
            lblTab2Passwort.Visible = False
            chkTab2PasswortZeigen.Visible = False
        End If

        ' These copies are the only link between the offer and a later order. MakeBestellenDataset
        ' reads them rather than the text boxes, so edits the user makes in the displayed fields
        ' do not reach the order.
        strLocalIDArt = strIDArt
        strLocalName = strName
        dblLocalEinzelpreis = dblEinzelpreis
        strLocalEinzelpreis = strEinzelpreis
        dblLocalNetto = dblNetto
        strLocalNetto = strNetto
        dblLocalNettoGesamt = dblNettoGesamt
        strLocalNettoGesamt = strNettoGesamt
        dblLocalMWSTGesamt = dblMWSTGesamt
        strLocalMWSTGesamt = strMWSTGesamt
        dblLocalBruttoGesamt = dblBruttoGesamt
        strLocalBruttoGesamt = strBruttoGesamt
        dblLocalMWST = dblMWST
        strLocalWaehrung = strWaehrung
        dblLocalPreisfaktor = dblPreisfaktor
        bolLocalAutoBestellung = strAutoBestellung
        strLocalPasswort = strPasswort
        strLocalKundenNameAnschrift = strKundenNameAnschrift
        strLocalEUAusland = strEUAusland
        strLocalUIDNummer = strUIDNummer
    End Sub

    ''' <summary>
    ''' An unchecked box masks the entry with "*", and a checked box sets NullChar, which shows the
    ''' typed text in clear.
    ''' </summary>
    Private Sub chkTab2PasswortZeigen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTab2PasswortZeigen.CheckedChanged
        If chkTab2PasswortZeigen.Checked Then
            txtTab2Passwort.PasswordChar = ControlChars.NullChar
        Else
            txtTab2Passwort.PasswordChar = "*"c
        End If
        txtTab2Passwort.Refresh()
    End Sub

    ''' <summary>
    ''' Cancelling on the offer tab reports "Close" to the caller.
    ''' </summary>
    Private Sub butTab2Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab2Abbruch.Click
        aktLizenzPur.Status = "Close"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Places the order for the loaded offer. When the password field is visible, the entry must be
    ''' non-empty and equal to the password received with the offer; otherwise the user is sent back
    ''' to the field. The request and the answer are handled in two Try blocks, like
    ''' butTab1Weiter_Click.
    ''' </summary>
    Private Sub butTab2Bestellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab2Bestellen.Click
        Dim RENBEDORService As RENBEDORService
        Dim dsClientInfo As DataSet

        Dim RENBEDORAngebot As AppAngebot
        Dim strMeldung As String

        If txtTab2Passwort.Visible Then
            If txtTab2Passwort.Text = "" Then
                MessageBox.Show("Bitte tragen sie das Passwort ein!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtTab2Passwort.Focus()
                Exit Sub
            End If
            ' The same prompt covers both a wrong and an empty entry. Nothing is sent to the
            ' service until the entry matches.
            If txtTab2Passwort.Text <> strLocalPasswort Then
                MessageBox.Show("Bitte tragen sie das Passwort ein!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtTab2Passwort.Focus()
                Exit Sub
            End If
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            RENBEDORService = New RENBEDORService

            dsClientInfo = New DataSet
            Call MakeBestellenDataset(dsClientInfo)

            ' AcceptChanges commits the added rows, so every row is in the Unchanged state when
            ' the DataSet goes to AppBuyAngebot.
            dsClientInfo.AcceptChanges()
            RENBEDORAngebot = RENBEDORService.AppBuyAngebot(strSYSAppKunde, strSYSAppOrt, strSYSMachineID, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey, dsClientInfo)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' As with the offer request, a connection failure sets Status to "KeinRENBEDORService"
            ' and leaves the form open on the offer tab for another attempt.
            MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen." & vbCrLf & vbCrLf & "Falls Sie ein Firewall verwenden, überprüfen Sie bitte die Einstellungen.", MsgBoxStyle.Critical)
            aktLizenzPur.Status = "KeinRENBEDORService"
            Me.Cursor = Cursors.Default
            RENBEDORService.Dispose()
            Exit Sub
        Finally

        End Try
        Try
            ' Here bolInOrdnung is checked before strMeldung, the reverse of butTab1Weiter_Click,
            ' because on success strMeldung carries an instruction rather than an error.
            If RENBEDORAngebot.bolInOrdnung Then
                strMeldung = ""
                strMeldung = strMeldung & "Sehr geehrter Kunde!" & vbCrLf & vbCrLf
                strMeldung = strMeldung & "Sie haben soeben folgendes Dokument" & vbCrLf & vbCrLf
                strMeldung = strMeldung & strPDFTitel & vbCrLf & vbCrLf
                strMeldung = strMeldung & " erworben." & vbCrLf & vbCrLf
                strMeldung = strMeldung & "Wenn Sie den Button 'Beenden + Update' betätigen, erfolgt automatisch ein Update, mit welchem das Dokument herunter geladen wird." & vbCrLf & vbCrLf
                strMeldung = strMeldung & "Falls Sie zum aktuellen Zeitpunkt kein Update durchführen wollen, können Sie einfach diesen Vorgang mit dem Button 'Beenden' abschließen, und das Update jederzeit nachholen."
                ' The confirmation text goes into both the notice label and the confirmation
                ' label, although only the confirmation tab is shown afterwards.
                lblTab1Lizenzhinweis.Text = strMeldung

                ' Only a server message of exactly "Download" offers the 'Beenden + Update'
                ' button. Otherwise the user can only finish, and the update has to be run later.
                If RENBEDORAngebot.strMeldung = "Download" Then
                    butTab3Update.Visible = True
                Else
                    butTab3Update.Visible = False
                End If
                lblTab3Meldung.Text = strMeldung

                ' Shows the confirmation tab and locks the other two, so the order cannot be
                ' placed twice from this dialog.
                Me.SuspendLayout()
                tabGesamt.Tabs("Lizenzhinweis").Visible = False
                tabGesamt.Tabs("Lizenzhinweis").Enabled = False
                tabGesamt.Tabs("Angebot").Visible = False
                tabGesamt.Tabs("Angebot").Enabled = False
                tabGesamt.Tabs("Bestaetigung").Visible = True
                tabGesamt.Tabs("Bestaetigung").Enabled = True
                Me.Refresh()
                Me.ResumeLayout()
                Me.Cursor = Cursors.Default
            Else
                ' A refusal with a message shows it and closes the form, and FormClosing then
                ' records "Close". A refusal without a message hides the order button and keeps
                ' the offer visible.
                If RENBEDORAngebot.strMeldung <> "" Then
                    MsgBox(RENBEDORAngebot.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
                    Me.Close()
                Else
                    butTab2Bestellen.Visible = False
                    Me.Refresh()
                    MessageBox.Show("Die Anfrage konnte aus lizenztechnischen Gründen nicht durchgeführt werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            ' Unlike the offer request, an error while evaluating the answer leaves the form open.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Me.Text)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the given DataSet with one "AppVerkauf" table of Name/Inhalt rows, key and value each
    ''' through strClientInfoEncrypt. It adds the rows from MakeOperatingSystemInformation first,
    ''' then the article id and the offer values stored by DatenlesenAngebot, in a fixed order. It
    ''' adds the table itself, so it must receive a DataSet that has no "AppVerkauf" table yet.
    ''' </summary>
    Private Function MakeBestellenDataset(ByRef dsClientInfo As DataSet) As Boolean
        Dim dtRow As DataRow

        dsClientInfo.Tables.Add("AppVerkauf")
        dsClientInfo.Tables("AppVerkauf").Columns.Add("Name", Type.GetType("System.String"))
        dsClientInfo.Tables("AppVerkauf").Columns.Add("Inhalt", Type.GetType("System.String"))

        MakeOperatingSystemInformation(dsClientInfo.Tables("AppVerkauf"))

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("IDArtikel")
        dtRow.Item("Inhalt") = strClientInfoEncrypt(strIDArtikel)
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("IDArt")
        ' The server's article id is sent only if it is numeric. An empty or non-numeric value,
        ' for example when no offer was read, is sent as "0".
        If IsNumeric(strLocalIDArt) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(strLocalIDArt)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("Dokumentname")
        dtRow.Item("Inhalt") = strClientInfoEncrypt(strLocalName)
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        ' The price rows send the stored doubles, not the display strings. The encryption call
        ' receives the double, so it is turned into text by the implicit conversion of the current
        ' culture.
        dtRow.Item("Name") = strClientInfoEncrypt("Einzelpreis")
        If IsNumeric(dblLocalEinzelpreis) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalEinzelpreis)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("Netto")
        If IsNumeric(dblLocalNetto) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalNetto)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("NettoGesamt")
        If IsNumeric(dblLocalNettoGesamt) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalNettoGesamt)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("MWSTGesamt")
        If IsNumeric(dblLocalMWSTGesamt) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalMWSTGesamt)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("BruttoGesamt")
        If IsNumeric(dblLocalBruttoGesamt) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalBruttoGesamt)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("MWST")
        If IsNumeric(dblLocalMWST) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalMWST)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("Preisfaktor")
        If IsNumeric(dblLocalPreisfaktor) Then
            dtRow.Item("Inhalt") = strClientInfoEncrypt(dblLocalPreisfaktor)
        Else
            dtRow.Item("Inhalt") = strClientInfoEncrypt("0")
        End If
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        ' The auto-order flag and the password are sent exactly as received with the offer. The
        ' user's entry in txtTab2Passwort is only compared against the password, never sent.
        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("AutoBestellung")
        dtRow.Item("Inhalt") = strClientInfoEncrypt(bolLocalAutoBestellung)
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("Passwort")
        dtRow.Item("Inhalt") = strClientInfoEncrypt(strLocalPasswort)
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        ' The EU flag and UID number are sent back so the order uses the same tax treatment that
        ' the offer text showed.
        dtRow.Item("Name") = strClientInfoEncrypt("EUAusland")
        dtRow.Item("Inhalt") = strClientInfoEncrypt(strLocalEUAusland)
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)

        dtRow = dsClientInfo.Tables("AppVerkauf").NewRow
        dtRow.BeginEdit()
        dtRow.Item("Name") = strClientInfoEncrypt("UIDNummer")
        dtRow.Item("Inhalt") = strClientInfoEncrypt(strLocalUIDNummer)
        dtRow.EndEdit()
        dsClientInfo.Tables("AppVerkauf").Rows.Add(dtRow)
    End Function

    ''' <summary>
    ''' Finishing without an update reports "Close", the same result as a cancel; the purchase
    ''' itself has already been made on the server.
    ''' </summary>
    Private Sub butTab3Beenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab3Beenden.Click
        aktLizenzPur.Status = "Close"
        Me.Close()
    End Sub

    ''' <summary>
    ''' "Erfolg" is the only status set by this form that asks the caller to run an update. The
    ''' button is visible only after a successful purchase whose answer was "Download".
    ''' </summary>
    Private Sub butTab3Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab3Update.Click
        aktLizenzPur.Status = "Erfolg"
        Me.Close()
    End Sub
End Class
