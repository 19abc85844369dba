''' <summary>
''' Shows the content rows of one term as formatted rich text in txrGesamt, lets the user jump to
''' other terms through embedded links, and lets them step back through the terms already seen. The
''' caller sets the public strIDBegriff before the form loads. WBDatenladen finds the term name for
''' that ID and renders every content row with that name through MakeInhalt. MakeInhalt builds each
''' entry in a scratch box, appends it to txrGesamt, and calls MakeHyperlink to mark the stored link
''' ranges and record them in dtBegriffLinks. A click on a link is handled in two steps: LinkClicked
''' records it and the next MouseDown resolves the target, while dtVerlaufBegriff keeps the visit
''' history that the back button uses.
''' </summary>
Public Class frmWoerterbuchReaderView

    Public strIDBegriff As String = ""                              'String als Aktuelle ID.
    ''' <summary>
    ''' Holds the term name for the current ID; if the ID is not found, it keeps its previous value
    ''' and that term's rows are shown again.
    ''' </summary>
    Private strLOCBegriff As String = ""
    ''' <summary>
    ''' Rebuilt on every load; BStart and BEnde here are absolute character positions in txrGesamt,
    ''' not positions within a single entry.
    ''' </summary>
    Private dtBegriffLinks As New DataTable                         'DataTable für Instant-Links
    ''' <summary>
    ''' Visit history: each ID appears at most once, and Ordnung gives the visit order, with the
    ''' highest value being the latest.
    ''' </summary>
    Private dtVerlaufBegriff As New DataTable
    ''' <summary>
    ''' Handoff between LinkClicked, which sets these two fields, and MouseDown, which reads and
    ''' then clears them.
    ''' </summary>
    Private bolLinkClicked As Boolean = False
    Private strLinkText As String = ""

    Public Sub New()
        InitializeComponent()

        Me.Icon = My.Resources.RENBEDORIcon

        ' Back stays hidden until the history holds at least two IDs.
        butZurueck.Visible = False

    End Sub

    Private Sub frmWoerterbuchReaderView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
         Me.Load
        ' The columns must exist before WBDatenladen runs, because it ends by writing into this
        ' table through AddBegriffVerlauf.
        dtVerlaufBegriff.Columns.Add("IDBegriff", Type.GetType("System.String"))
        dtVerlaufBegriff.Columns.Add("Ordnung", Type.GetType("System.Int64"))

        WBDatenladen()

        butBeenden.Focus()

    End Sub

    Private Sub WBDatenladen()

        txrGesamt.Clear()                                                   'Text zurücksetzen

        ' The old link positions refer to text that txrGesamt.Clear just removed, so the table is
        ' recreated empty.
        dtBegriffLinks.Dispose()                                            'DataTable Instantlinks löschen
        dtBegriffLinks = New DataTable                                      'DataTable Instantlinks neu erstellen
        dtBegriffLinks.Columns.Add("IDBegriffLinks", Type.GetType("System.String"))
        dtBegriffLinks.Columns.Add("IDBegriff", Type.GetType("System.String"))
        dtBegriffLinks.Columns.Add("IDBegriffZU", Type.GetType("System.String"))
        dtBegriffLinks.Columns.Add("BStart", Type.GetType("System.Int64"))
        dtBegriffLinks.Columns.Add("BEnde", Type.GetType("System.Int64"))
        dtBegriffLinks.Columns.Add("LinkText", Type.GetType("System.String"))

        'Selectieren nach der strIDBirffAktuell, wenn der Eintrag gefunden wird, den String setzen.
        Dim dR As DataRow
        Dim dRBegriff() As DataRow
        ' The first row matching the ID supplies the term name; all of that term's content is then
        ' gathered by name, not by ID.
        dRBegriff = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("IDBegriff='" & strIDBegriff & "'", "Begriff")
        If dRBegriff.Length > 0 Then
            dR = dRBegriff(0)
            If Not IsDBNull(dR("Begriff")) Then
                strLOCBegriff = dR("Begriff")
            End If
        End If

        Try
            Dim dRInhalt() As DataRow
            ' Every row sharing the term name, ordered by strInhaltNummer, so a term with several
            ' numbered contents is rendered as consecutive blocks; quotes in the name are doubled
            ' for the filter.
            dRInhalt = dsWoerterbuch.Tables("staWoerterbuchProduktionInhalt").Select("Begriff='" & strLOCBegriff.Replace("'", "''") & "'", "strInhaltNummer")              'Selectieren nach dem strLOCBegriffeinträgen

            Dim strBegriffRTF As String
            Dim strKurzRTF As String
            Dim strDefinitionRTF As String
            Dim strNameGesamt As String


            For intcounter = 0 To dRInhalt.Length - 1
                dR = dRInhalt(intcounter)

                'Strings mit Leerstring füllen, damit die Abfrage auf DbNull klappt.
                strBegriffRTF = ""
                strKurzRTF = ""
                strDefinitionRTF = ""
                strNameGesamt = ""

                If Not IsDBNull(dR("BegriffRTF")) Then
                    strBegriffRTF = dR("BegriffRTF")
                End If

                If Not IsDBNull(dR("KurzRTF")) Then
                    strKurzRTF = dR("KurzRTF")
                End If

                If Not IsDBNull(dR("DefinitionRTF")) Then
                    strDefinitionRTF = dR("DefinitionRTF")
                End If

                If Not IsDBNull(dR("strInhaltNummer")) Then
                    strNameGesamt = dR("strInhaltNummer")
                End If

                strNameGesamt = Trim(strNameGesamt)

                MakeInhalt(dR("IDBegriff"), strBegriffRTF, strKurzRTF, strDefinitionRTF, strNameGesamt)

            Next
        Catch ex As Exception
            ' Blocks appended before the failing row remain in txrGesamt, and the history update
            ' below still runs.
            MsgBox(ex.Message)
        End Try

        'Raus/Rein zum Verlauf
        AddBegriffVerlauf(strIDBegriff)

    End Sub

    ''' <summary>
    ''' Composes the bold header, optional short form and definition in a scratch box, copies its
    ''' RTF to the end of txrGesamt, and only then applies links, because link positions refer to
    ''' txrGesamt.
    ''' </summary>
    Private Sub MakeInhalt(ByVal strID As String, ByVal strBegriffRTF As String, ByVal strKurzRTF As String, ByVal strDefinitionRTF As String, ByVal strNameGesamt As String)

        Dim rtfCon As New RichTextBoxLinks.RichTextBoxEx

        rtfCon.Rtf = strBegriffRTF

        If Not strKurzRTF = "" Then
            Dim rtfKurz As New RichTextBoxLinks.RichTextBoxEx

            ' Placing the caret at TextLength - 1 puts the short form between the parentheses; for
            ' example, "Haus ()" has length 7, so the caret lands at 6 and the result is "Haus
            ' (Kurz)".
            rtfCon.AppendText(" ()")

            rtfKurz.Rtf = strKurzRTF

            rtfKurz.SelectAll()
            rtfCon.Select(rtfCon.TextLength - 1, 0)
            rtfCon.SelectedRtf = rtfKurz.SelectedRtf

            rtfKurz.Dispose()

        End If

        rtfCon.SelectAll()
        ' The whole header is flipped together; if it mixes fonts, SelectionFont is Nothing and
        ' ToggleBold leaves it unchanged.
        ToggleBold(rtfCon)
        rtfCon.AppendText(vbCrLf)

        If Not strDefinitionRTF = "" Then
            rtfCon.AppendText(vbCrLf)

            'Start merken.
            Dim intAddiert As Long = rtfCon.TextLength + txrGesamt.TextLength
            Dim rtfMeta As New RichTextBoxLinks.RichTextBoxEx

            rtfMeta.Rtf = strDefinitionRTF

            rtfMeta.SelectAll()
            rtfCon.Select(rtfCon.TextLength, 0)
            rtfCon.SelectedRtf = rtfMeta.SelectedRtf

            'Zeilenumbruch für den Begriff einfügen, wenn nötig.
            If Not strNameGesamt = "" Then
                rtfCon.Select(rtfCon.TextLength, 0)
                rtfCon.AppendText(vbCrLf & vbCrLf & "(" & strNameGesamt & ")" & vbCrLf & vbCrLf)
                ' RichTextBox stores each vbCrLf as one character, so the text ends with "(", the
                ' name, ")" and two line breaks; for name "12", "(12)" plus two breaks is 6
                ' characters, so start TextLength - 6 with length 4 selects "(12)".
                rtfCon.Select(rtfCon.TextLength - (strNameGesamt.Length + 4), strNameGesamt.Length + 2)
                ' Not a toggle: the selection always becomes italic at size 6.
                ToggleUeberschrift(rtfCon)
            End If

            rtfMeta.Dispose()

            rtfCon.SelectAll()
            txrGesamt.Select(txrGesamt.TextLength, 0)
            txrGesamt.SelectedRtf = rtfCon.SelectedRtf

            rtfCon.Dispose()

            ' Must follow the append above; intAddiert shifts the stored per-entry positions onto
            ' txrGesamt.
            MakeHyperlink(txrGesamt, intAddiert, strID)
        Else
            'Ohne Metadaten. Nur zur Titeleinblendung.
            If Not strNameGesamt = "" Then
                rtfCon.Select(rtfCon.TextLength, 0)
                rtfCon.AppendText(vbCrLf & vbCrLf & "(" & strNameGesamt & ")" & vbCrLf & vbCrLf)
                rtfCon.Select(rtfCon.TextLength - (strNameGesamt.Length + 4), strNameGesamt.Length + 2)
                ToggleUeberschrift(rtfCon)
            End If

            rtfCon.SelectAll()
            txrGesamt.Select(txrGesamt.TextLength, 0)
            txrGesamt.SelectedRtf = rtfCon.SelectedRtf

            rtfCon.Dispose()

        End If

        ' Returns the caret to the start so the view is not left at the last appended block.
        txrGesamt.Select(0, 0)

    End Sub
    ''' <summary>
    ''' Reads the link rows stored for the entry, shifts them by intStart, selects each range in
    ''' rtfBox, records it in dtBegriffLinks and converts the selection with InsertLink.
    ''' </summary>
    Private Sub MakeHyperlink(ByRef rtfBox As RichTextBoxLinks.RichTextBoxEx, ByVal intStart As Long, ByVal strID As String)
        'instant Links
        Dim dRLinks() As DataRow
        Dim dRLink As DataRow

        dRLinks = dsWoerterbuch.Tables("staWoerterbuchProduktionLinks").Select("IDBegriff='" & strID & "'", "BStart, BEnde")

        For intcounter As Integer = 0 To dRLinks.Length - 1
            dRLink = dRLinks(intcounter)

            Dim lngStart As Long = 0
            Dim lngEnde As Long = 0

            If Not IsDBNull(dRLink("BStart")) Then
                If IsNumeric(dRLink("BStart")) Then
                    lngStart = dRLink("BStart")
                End If
            End If

            If Not IsDBNull(dRLink("BEnde")) Then
                If IsNumeric(dRLink("BEnde")) Then
                    lngEnde = dRLink("BEnde")
                End If
            End If

            ' Missing or non-numeric bounds become 0, so a range is used only when its end is
            ' positive and lies after its start.
            If lngEnde > 0 Then
                If lngEnde > lngStart Then
                    lngStart += intStart
                    lngEnde += intStart
                    rtfBox.SelectionStart = CInt(lngStart)
                    rtfBox.SelectionLength = CInt(lngEnde - lngStart)

                    Dim dR As DataRow
                    dR = dtBegriffLinks.NewRow()
                    dR("IDBegriffLinks") = dRLink("IDBegriffLinks")
                    dR("IDBegriff") = dRLink("IDBegriff")
                    dR("IDBegriffZU") = dRLink("IDBegriffZU")
                    dR("BStart") = lngStart
                    dR("BEnde") = lngEnde
                    ' The displayed text of the range is stored so that MouseDown can match it
                    ' against the clicked link text.
                    dR("LinkText") = rtfBox.SelectedText
                    dtBegriffLinks.Rows.Add(dR)

                    rtfBox.InsertLink()
                End If
            End If

        Next

        dtBegriffLinks.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Switches the selection between bold and regular based on its current state; family and size
    ''' are kept, but any other style such as italic is replaced.
    ''' </summary>
    Private Sub ToggleBold(ByRef rtfBox As RichTextBoxLinks.RichTextBoxEx)
        If Not rtfBox.SelectionFont Is Nothing Then
            Dim currentFont As System.Drawing.Font = rtfBox.SelectionFont
            Dim newFontStyle As System.Drawing.FontStyle

            If rtfBox.SelectionFont.Bold Then
                newFontStyle = FontStyle.Regular
            Else
                newFontStyle = FontStyle.Bold
            End If

            rtfBox.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
        End If
    End Sub
    Private Sub ToggleUeberschrift(ByRef rtfBox As RichTextBoxLinks.RichTextBoxEx)
        If Not rtfBox.SelectionFont Is Nothing Then
            Dim currentFont As System.Drawing.Font = rtfBox.SelectionFont
            Dim newFontStyle As System.Drawing.FontStyle

            newFontStyle = FontStyle.Italic

            rtfBox.SelectionFont = New Font(currentFont.FontFamily, 6, newFontStyle)
        End If
    End Sub
    ''' <summary>
    ''' Only records the click; navigation happens in MouseDown, which reads and clears these
    ''' fields.
    ''' </summary>
    Private Sub txrGesamt_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txrGesamt.LinkClicked
        bolLinkClicked = True
        strLinkText = e.LinkText.ToString
    End Sub

    Private Sub txrGesamt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txrGesamt.MouseDown
        If bolLinkClicked Then
            'Nun den aktuellen Text auslesen. Mit Start und Ende in der dt abgleichen.
            If Not strLinkText = "" Then
                Dim rtfBox As RichTextBoxLinks.RichTextBoxEx
                rtfBox = txrGesamt

                'Was wurde angeklickt.
                Dim intChar As Integer
                ' Character index under the pointer, used to find which recorded range was hit.
                intChar = rtfBox.GetCharIndexFromPosition(New System.Drawing.Point(e.X, e.Y))

                Dim dRLinksGef() As DataRow
                Dim dRLinkGef As DataRow
                Dim strIDBegriffZU As String

                strIDBegriffZU = ""
                ' Both position and text must match, so two links with the same wording at
                ' different places resolve separately; if several rows match, the last one's
                ' target is used.
                dRLinksGef = dtBegriffLinks.Select("BStart <= " & intChar & " AND BEnde >= " & intChar & " AND LinkText='" & strLinkText.Replace("'", "''") & "'", "BStart, BEnde, IDBegriff")

                For intcounter As Integer = 0 To dRLinksGef.Length - 1
                    dRLinkGef = dRLinksGef(intcounter)

                    If Not IsDBNull(dRLinkGef("IDBegriffZU")) Then
                        strIDBegriffZU = dRLinkGef("IDBegriffZU")
                    End If
                Next

                ' With no target found, the current view stays unchanged.
                If Not strIDBegriffZU = "" Then

                    strIDBegriff = strIDBegriffZU
                    WBDatenladen()

                    butBeenden.Focus()
                End If
            End If
        End If

        ' Cleared on every mouse down so that a past link click cannot trigger navigation later.
        bolLinkClicked = False
        strLinkText = ""

    End Sub

    ''' <summary>
    ''' Removes the current ID from the history, takes the ID with the highest remaining Ordnung as
    ''' current and re-renders it; AddBegriffVerlauf then finds that ID already present and adds
    ''' nothing.
    ''' </summary>
    Private Sub butZurueck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZurueck.Click
        'Letzten Eintrag aus der Verlaufsdt eruiren, und die Anzeige erstellen.
        'den letzten eintrag aus der dt werfen
        DelBegriffVerlauf(strIDBegriff)

        'die letzte strIDbegriff ermitteln
        MakeLastIDBegriff()

        WBDatenladen()

        'Nach dem Laden weg damit.
        If dtVerlaufBegriff.Rows.Count > 1 Then
            butZurueck.Visible = True
        Else
            butZurueck.Visible = False
        End If

        butBeenden.Focus()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' An ID that is already recorded is not added again and keeps its old Ordnung, so returning to
    ''' an earlier term does not move it to the end of the history.
    ''' </summary>
    Private Sub AddBegriffVerlauf(ByVal strIDAktBegriff As String)
        Dim dr As DataRow
        Dim drSel() As DataRow

        drSel = dtVerlaufBegriff.Select("IDBegriff='" & strIDAktBegriff & "'", "")

        If drSel.Length = 0 Then
            dr = dtVerlaufBegriff.NewRow
            dr("IDBegriff") = strIDAktBegriff
            dr("Ordnung") = GetAnzahlVerlauf()
            dtVerlaufBegriff.Rows.Add(dr)
            dtVerlaufBegriff.AcceptChanges()
        End If

        'Zurück button.
        If dtVerlaufBegriff.Rows.Count > 1 Then
            butZurueck.Visible = True
        Else
            butZurueck.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Deletes every row with the given ID, then renumbers the remaining rows 1, 2, 3 and so on in
    ''' their previous order, so GetAnzahlVerlauf keeps producing consecutive values.
    ''' </summary>
    Private Sub DelBegriffVerlauf(ByVal strIDAktBegriff As String)
        'Suchen, löschen.
        Dim drSel() As DataRow
        Dim dr As DataRow

        Dim lngOrdnung As Long

        drSel = dtVerlaufBegriff.Select("IDBegriff='" & strIDAktBegriff & "'", "")
        For intcounter As Integer = 0 To drSel.Length - 1
            dr = drSel(intcounter)
            dr.Delete()
        Next

        dtVerlaufBegriff.AcceptChanges()

        'Neu Ordnen starten ab 0
        lngOrdnung = 0
        drSel = dtVerlaufBegriff.Select("", "Ordnung")
        For intcounter As Integer = 0 To drSel.Length - 1
            dr = drSel(intcounter)
            lngOrdnung += 1
            dr("Ordnung") = lngOrdnung
        Next

        dtVerlaufBegriff.AcceptChanges()

        'Einschalten.
        If dtVerlaufBegriff.Rows.Count > 1 Then
            butZurueck.Visible = True
        Else
            butZurueck.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Returns the highest Ordnung plus 1, or 1 for an empty history; for example, values 1, 2 and
    ''' 3 give 4.
    ''' </summary>
    Private Function GetAnzahlVerlauf() As Long

        Dim lngOrdnung As Long = 0
        Dim dr As DataRow
        Dim drSel() As DataRow

        drSel = dtVerlaufBegriff.Select("", "Ordnung DESC")
        For intcounter As Integer = 0 To drSel.Length - 1
            dr = drSel(intcounter)

            If Not IsDBNull(dr("Ordnung")) Then
                lngOrdnung = dr("Ordnung")
            End If

            Exit For
        Next

        lngOrdnung += 1

        GetAnzahlVerlauf = lngOrdnung

    End Function
    ''' <summary>
    ''' Sets strIDBegriff to the ID with the highest Ordnung; if the history is empty, strIDBegriff
    ''' keeps its current value.
    ''' </summary>
    Private Sub MakeLastIDBegriff()
        Dim dr As DataRow
        Dim drSel() As DataRow

        drSel = dtVerlaufBegriff.Select("", "Ordnung DESC")
        For intcounter As Integer = 0 To drSel.Length - 1
            dr = drSel(intcounter)

            If Not IsDBNull(dr("IDBegriff")) Then
                strIDBegriff = dr("IDBegriff")
            End If

            Exit For
        Next

    End Sub
End Class
