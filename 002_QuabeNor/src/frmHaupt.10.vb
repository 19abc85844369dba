Imports System.IO
Imports System.Globalization

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MakeLastDokumente öffnet die Dokumente der letzten Sitzung nur einmal je Programmlauf, nicht
    ''' bei jedem erneuten Laden der Daten.
    ''' </summary>
    Private bolLastDokumenteGeladen As Boolean = False

    Private Const strLastDokumenteDatei As String = "LastDokumente.xml"

#Region "Start"
    ''' <summary>
    ''' Erster Datenaufbau beim Start (aus timStart_Tick): legt alle globalen Tabellen an, liest den
    ''' Datenpfad, die Proxy- und die Dokument-Einstellungen und lädt die Daten mit
    ''' HauptDatenladen(True), so oft im Dialog frmDBEingabe ein anderer Datenpfad gewählt wird.
    ''' Wird der Start abgebrochen (bolStartCloseMe), schließt sich das Programm, sobald
    ''' timStart_Tick fertig ist.
    ''' </summary>
    Private Sub InitializeData()

        ' Datenloeschen, MakeStart und HauptDatenladen geben die alten Tabellen mit Dispose frei,
        ' daher müssen alle vor dem ersten Laden bestehen.
        dtLizenzen = New DataTable
        dtProduktgruppen = New DataTable
        dtProduktionen = New DataTable
        dtProduktgruppenstruktur = New DataTable
        dtProduktgruppenstrukturAusnahmen = New DataTable
        dtProduktVersionen = New DataTable
        dtProduktVersionenArtikel = New DataTable
        dtProduktgruppenArtikelgruppen = New DataTable
        dtProduktgruppenArtikelgruppenArtikel = New DataTable
        dtAppLizenzen = New DataTable
        dtAppLizenzenArtikel = New DataTable
        dtAppArtikel = New DataTable
        dtAppProdukt = New DataTable
        dtAppProduktArtikel = New DataTable
        dtAppProduktVersionen = New DataTable
        dtAppProduktVersionenArtikel = New DataTable
        dtPubInhaltsverzeichnis = New DataTable
        dtPubAppInhaltsverzeichnis = New DataTable
        dtAktuellStrasse = New DataTable
        dtAktuellSchiene = New DataTable
        dtNews = New DataTable
        dtArtikelLink = New DataTable
        dsWoerterbuch = New DataSet
        dsVerlauf = New DataSet
        dsFavoriten = New DataSet

        If IsNothing(dtSYSTEMPVerlauf) Then
            dtSYSTEMPVerlauf = New DataTable
            dtSYSTEMPVerlauf.Columns.Add("IDArtikel", System.Type.GetType("System.String"))
        End If

        'Datenpfad lesen
        strSYSDBPfad = RegDatenlesenLetzte()
        aktSYSDatenpfad = CheckDatenpfad()
        bolSYSDBPfadIsLocal = aktSYSDatenpfad.bolClientPfad

        GetProxydaten()
        GetPDFEinstellungen()
        GetWebAdressen()

        Do
            bolDatenlesenNochmals = False

            ' Ohne Datenpfad oder ohne Datenbank dort kann nichts geladen werden: den Pfad im
            ' Dialog eintragen lassen.
            If Not DatenpfadVorhanden() Then
                If Not DatenpfadEingeben() Then
                    bolStartCloseMe = True
                    Exit Do
                End If
            End If

            aktFRMSplash = New frmSplash
            aktFRMSplash.Show()
            aktFRMSplash.lblNachrichten.Text = "Daten werden gelesen"
            aktFRMSplash.lblNachrichten.Refresh()
            Application.DoEvents()

            ' Schließt den Splash selbst. Wurde im Dialog frmDBEingabe ein anderer Datenpfad
            ' gewählt, steht er in strSYSDBPfad und bolDatenlesenNochmals ist gesetzt.
            HauptDatenladen(True)

            If bolDatenlesenNochmals And Not bolStartCloseMe Then
                aktSYSDatenpfad = CheckDatenpfad()
                bolSYSDBPfadIsLocal = aktSYSDatenpfad.bolClientPfad
                GetProxydaten()
                GetPDFEinstellungen()
            End If

        Loop While bolDatenlesenNochmals And Not bolStartCloseMe

        ' Einen noch offenen Splash schließen; danach gibt es keinen mehr.
        If Not IsNothing(aktFRMSplash) Then
            If Not aktFRMSplash.IsDisposed Then
                aktFRMSplash.Close()
                aktFRMSplash.Dispose()
            End If
            aktFRMSplash = Nothing
        End If

        ' Gültiges Abo, dessen Laufzeit vorbei ist: timStart_Tick bietet die Reaktivierung an.
        If bolSYSGueltigeAboLizenzVorhanden Then
            If datPUBLizenzStichtag < Today Then
                bolStartLizenzBeendetUpdateDurchfuehren = True
            End If
        End If

        ' Programm beenden, wenn timStart_Tick durchgelaufen ist.
        If bolStartCloseMe Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If

    End Sub

    ''' <summary>
    ''' True, wenn im aktuellen Datenpfad die Hauptdatenbank liegt.
    ''' </summary>
    Private Function DatenpfadVorhanden() As Boolean
        If IsNothing(strSYSDBPfad) OrElse strSYSDBPfad = "" Then Return False
        Return File.Exists(Path.Combine(strSYSDBPfad, "RENBEDOR3.fgd"))
    End Function

    ''' <summary>
    ''' Fragt nach, ob ein Datenpfad eingetragen werden soll, und öffnet dafür frmDBEingabe wie
    ''' HauptDatenladen, wenn keine Lizenzen da sind. Gibt False zurück, wenn der Start abgebrochen
    ''' wird; sonst steht der neue Pfad in strSYSDBPfad.
    ''' </summary>
    Private Function DatenpfadEingeben() As Boolean
        Dim strMeldung As String
        If IsNothing(strSYSDBPfad) OrElse strSYSDBPfad = "" Then
            strMeldung = "Es ist noch kein Datenpfad eingetragen, wollen Sie dies tun?"
        Else
            strMeldung = "Im Datenpfad " & strSYSDBPfad & " wurden keine Daten gefunden." & vbCrLf & vbCrLf & "Wollen Sie einen anderen Datenpfad eintragen?"
        End If

        If MsgBox(strMeldung, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "RENBEDOR Reader") <> MsgBoxResult.Yes Then
            Return False
        End If

        Dim objFormEingabe As New frmDBEingabe
        Dim aktGeaendertEingabe As New clsGeaendert("", "", "", "")

        objFormEingabe.bolStart = True
        objFormEingabe.aktGeaendert = aktGeaendertEingabe
        objFormEingabe.FormBorderStyle = FormBorderStyle.FixedDialog
        objFormEingabe.MaximizeBox = False
        objFormEingabe.MinimizeBox = False
        objFormEingabe.ShowInTaskbar = False
        objFormEingabe.ControlBox = False
        objFormEingabe.StartPosition = FormStartPosition.CenterParent
        objFormEingabe.ShowDialog(Me)

        If aktGeaendertEingabe.IDHaupt = "" Or aktGeaendertEingabe.IDHaupt = "Close" Then
            Return False
        End If

        strSYSDBPfad = aktGeaendertEingabe.IDHaupt
        aktSYSDatenpfad = CheckDatenpfad()
        bolSYSDBPfadIsLocal = aktSYSDatenpfad.bolClientPfad
        GetProxydaten()
        GetPDFEinstellungen()

        Return True
    End Function
#End Region

#Region "Fensterlage"
    ''' <summary>
    ''' Stellt Lage, Größe und Zustand des Hauptfensters vom letzten Schließen wieder her
    ''' (gespeichert als "Links;Oben;Breite;Höhe;Zustand"). Eine Lage, die auf keinem Bildschirm
    ''' mehr liegt, wird nicht übernommen.
    ''' </summary>
    Private Sub GetFormStart()
        Try
            Dim arrWerte() As String = Split(RegDatenlesenStart(), ";")
            If arrWerte.Length < 5 Then Exit Sub

            Dim intWerte(4) As Integer
            For intPos As Integer = 0 To 4
                If Not Integer.TryParse(arrWerte(intPos), NumberStyles.Integer, CultureInfo.InvariantCulture, intWerte(intPos)) Then Exit Sub
            Next

            Dim rectFenster As New Rectangle(intWerte(0), intWerte(1), intWerte(2), intWerte(3))
            Dim bolSichtbar As Boolean = False
            For Each objScreen As Screen In Screen.AllScreens
                If objScreen.WorkingArea.IntersectsWith(rectFenster) Then bolSichtbar = True
            Next

            If bolSichtbar And rectFenster.Width > 200 And rectFenster.Height > 150 Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Bounds = rectFenster
            End If

            If intWerte(4) = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Speichert Lage, Größe und Zustand des Hauptfensters. Bei einem maximierten oder minimierten
    ''' Fenster wird die Lage im normalen Zustand gespeichert; minimiert zählt als normal.
    ''' </summary>
    Private Sub SetFormStart()
        Try
            Dim rectFenster As Rectangle
            Dim intZustand As FormWindowState = Me.WindowState

            If Me.WindowState = FormWindowState.Normal Then
                rectFenster = Me.Bounds
            Else
                rectFenster = Me.RestoreBounds
            End If
            If intZustand = FormWindowState.Minimized Then intZustand = FormWindowState.Normal

            RegDatenschreibenStart(String.Format(CultureInfo.InvariantCulture, "{0};{1};{2};{3};{4}", _
                                                 rectFenster.Left, rectFenster.Top, rectFenster.Width, rectFenster.Height, CInt(intZustand)))
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Zuletzt geöffnete Dokumente"
    ''' <summary>
    ''' LocalApplicationData\QuabeNor\LastDokumente.xml: Tabelle "Dokumente" mit Art ("PDF" oder
    ''' "WB"), Name ("IDArtikel|Datei", wie OpenPDF ihn erwartet) und Titel.
    ''' </summary>
    Private Function GetLastDokumenteDatei() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QuabeNor", strLastDokumenteDatei)
    End Function

    ''' <summary>
    ''' Öffnet die beim letzten Schließen offenen Dokumente wieder, wenn das in den Optionen
    ''' eingestellt ist ("Beim Schließen geöffnete Dokumente laden"). Die Lizenzprüfung von OpenPDF
    ''' gilt dabei wie beim Öffnen aus dem Inhaltsverzeichnis; ein RENBEDOR-aktuell-Dokument öffnet
    ''' wie aus seinem Baum ohne Lizenzprüfung.
    ''' </summary>
    Private Sub MakeLastDokumente()
        If bolLastDokumenteGeladen Then Exit Sub
        bolLastDokumenteGeladen = True

        If Not My.Settings.bolDokumenteStartLaden Then Exit Sub

        Try
            Dim strDatei As String = GetLastDokumenteDatei()
            If Not File.Exists(strDatei) Then Exit Sub

            Dim dsDokumente As New DataSet
            dsDokumente.ReadXml(strDatei, XmlReadMode.ReadSchema)
            If IsNothing(dsDokumente.Tables("Dokumente")) Then Exit Sub

            For Each aktRow As DataRow In dsDokumente.Tables("Dokumente").Rows
                Dim strName As String = ""
                Dim strTitel As String = ""
                If Not IsDBNull(aktRow("Name")) Then strName = CStr(aktRow("Name"))
                If Not IsDBNull(aktRow("Titel")) Then strTitel = CStr(aktRow("Titel"))
                If strName <> "" Then
                    Select Case CStr(aktRow("Art"))
                        Case "PDF"
                            Dim strID As String = Replace(Split(strName, "|")(0), "'", "''")
                            OpenPDF(strName, strTitel, Me, False, dtAktuellStrasse.Select("IDArtikel='" & strID & "'").Length + dtAktuellSchiene.Select("IDArtikel='" & strID & "'").Length > 0, 0)
                        Case "WB"
                            OpenPDFWB(strName, strTitel, Me, False, "")
                    End Select
                    Application.DoEvents()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Merkt sich beim Schließen die offenen Dokumente (frmPDF, frmPDFWB) für MakeLastDokumente.
    ''' Ist das Wiederöffnen abgeschaltet, wird die Liste gelöscht.
    ''' </summary>
    Private Sub SaveLastDokumente()
        Try
            Dim strDatei As String = GetLastDokumenteDatei()

            If Not My.Settings.bolDokumenteStartLaden Then
                If File.Exists(strDatei) Then File.Delete(strDatei)
                Exit Sub
            End If

            Dim dsDokumente As New DataSet("LastDokumente")
            Dim dtDokumente As DataTable = dsDokumente.Tables.Add("Dokumente")
            dtDokumente.Columns.Add("Art", System.Type.GetType("System.String"))
            dtDokumente.Columns.Add("Name", System.Type.GetType("System.String"))
            dtDokumente.Columns.Add("Titel", System.Type.GetType("System.String"))

            For Each aktForm As Form In Application.OpenForms
                If TypeOf aktForm Is frmPDF Then
                    Dim frmDok As frmPDF = CType(aktForm, frmPDF)
                    If Not String.IsNullOrEmpty(frmDok.strPDFName) Then
                        dtDokumente.Rows.Add("PDF", frmDok.strIDArtikel & "|" & frmDok.strPDFName, frmDok.Text)
                    End If
                ElseIf TypeOf aktForm Is frmPDFWB Then
                    Dim frmDokWB As frmPDFWB = CType(aktForm, frmPDFWB)
                    If Not String.IsNullOrEmpty(frmDokWB.strPDFName) Then
                        dtDokumente.Rows.Add("WB", frmDokWB.strIDArtikel & "|" & frmDokWB.strPDFName, frmDokWB.Text)
                    End If
                End If
            Next

            If Not Directory.Exists(Path.GetDirectoryName(strDatei)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(strDatei))
            End If
            dsDokumente.WriteXml(strDatei, XmlWriteMode.WriteSchema)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Bäume Einzelbezug, RENBEDOR-aktuell, Favoriten, Verlauf"
    ''' <summary>
    ''' Füllt tvEinzelInhalt aus dtPubAppInhaltsverzeichnis (Einzelbezug). Die Registerkarte
    ''' "Wörterbuch" ist nur sichtbar, wenn es ein Wörterbuch unter den Einträgen gibt.
    ''' </summary>
    Public Sub TreeFillEinzel()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvEinzelInhalt.BeginUpdate()
        tvEinzelInhalt.Nodes.Clear()

        Dim longAnzahl As Long
        Dim aktTreeNode As UltraTreeNode = tvEinzelInhalt.Nodes.Add("1")
        With aktTreeNode
            .Text = "Inhalt"
            .Tag = "I"
            .Override.NodeDoubleClickAction = NodeDoubleClickAction.None
            .Override.NodeAppearance.FontData.SizeInPoints = 10
            .Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True
        End With

        longAnzahl = 1
        If dtPubAppInhaltsverzeichnis.Columns.Contains("IDWoerterbuchProduktion") Then
            Call NodeFillEinzel(aktTreeNode, dtPubAppInhaltsverzeichnis, 1, longAnzahl)
        End If

        tvEinzelInhalt.ExpandAll()

        tvEinzelInhalt.EndUpdate()

        Dim selDataRows As DataRow() = New DataRow() {}
        If dtPubAppInhaltsverzeichnis.Columns.Contains("IDWoerterbuchProduktion") Then
            selDataRows = dtPubAppInhaltsverzeichnis.Select("IDWoerterbuchProduktion<>''", "Titel")
        End If
        If selDataRows.Length > 0 Then
            tabMenu.Tabs("Wörterbuch").Visible = True
        Else
            tabMenu.Tabs("Wörterbuch").Visible = False
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' RENBEDOR-aktuell Straße: Wurzel "Inhalt" (Tag "A" öffnet den Hinweis-Dialog), die Artikel
    ''' daneben mit Tag "IDArtikel|ArtikelDatei" und DataKey IDArtikel.
    ''' </summary>
    Public Sub TreefillAktuellStrasse()
        TreefillAktuell(tvAktuellStrasse, dtAktuellStrasse)
    End Sub

    ''' <summary>
    ''' RENBEDOR-aktuell Schiene, aufgebaut wie TreefillAktuellStrasse.
    ''' </summary>
    Public Sub TreefillAktuellSchiene()
        TreefillAktuell(tvAktuellSchiene, dtAktuellSchiene)
    End Sub

    Private Sub TreefillAktuell(ByVal tvAktuell As UltraTree, ByVal dtAktuell As DataTable)

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        tvAktuell.BeginUpdate()
        tvAktuell.Nodes.Clear()

        Dim longAnzahl As Long = 1
        Dim aktR As DataRow

        With tvAktuell.Nodes.Add("1")
            .Text = "Inhalt"
            .Tag = "A"

            .Override.NodeAppearance.Image = My.Resources.picInternet16
            .Override.SelectedNodeAppearance.Image = My.Resources.picInternet16
        End With

        If dtAktuell.Columns.Contains("IDArtikel") Then
            For Each aktR In dtAktuell.Rows
                longAnzahl = longAnzahl + 1
                With tvAktuell.Nodes.Add(longAnzahl.ToString)
                    .Text = CStr(aktR.Item("Bezeichnung"))
                    .Tag = aktR.Item("IDArtikel") & "|" & aktR.Item("ArtikelDatei")
                    .DataKey = aktR.Item("IDArtikel")
                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                    If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktR.Item("IDArtikel"))) = True Then
                        .Override.NodeAppearance.ForeColor = Color.Purple
                    End If
                End With
            Next
        End If

        tvAktuell.EndUpdate()

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Füllt tvFavoriten aus dsFavoriten, nach dem Tag der Aufnahme gegliedert wie der Verlauf.
    ''' </summary>
    Public Sub TreeFillFavoriten()
        tvFavoriten.BeginUpdate()
        tvFavoriten.Nodes.Clear()

        If Not IsNothing(dsFavoriten) AndAlso Not IsNothing(dsFavoriten.Tables("Favoriten")) Then
            Call NodeFillVerlauf(tvFavoriten, dsFavoriten.Tables("Favoriten"))
        End If

        tvFavoriten.ExpandAll()
        tvFavoriten.EndUpdate()
    End Sub

    ''' <summary>
    ''' Füllt tvVerlauf aus dsVerlauf: je Tag ein Knoten, darunter die an diesem Tag geöffneten
    ''' Dokumente.
    ''' </summary>
    Public Sub TreeFillVerlauf()
        tvVerlauf.BeginUpdate()
        tvVerlauf.Nodes.Clear()

        If Not IsNothing(dsVerlauf) AndAlso Not IsNothing(dsVerlauf.Tables("Verlauf")) Then
            Call NodeFillVerlauf(tvVerlauf, dsVerlauf.Tables("Verlauf"))
        End If

        tvVerlauf.ExpandAll()
        tvVerlauf.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds a flat, title-sorted list under the given parent. Entries are not nested even if they
    ''' carry structure levels.
    ''' </summary>
    Private Sub NodeFillEinzel(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode,
                               ByRef aktDataTable As DataTable,
                               ByVal intArt As Short,
                               ByRef intAnzahl As Long)

        Dim aktRow As DataRow

        Dim bolDocChanged As Boolean = False

        Dim _ParentNode1, _ParentNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode
        _ParentNode1 = aktTreeNodeParent

        ' Entries with a non-empty IDWoerterbuchProduktion are left out here. TreeFillEinzel uses
        ' exactly those entries to decide whether the dictionary tab is shown.
        For Each aktRow In aktDataTable.Select("IDWoerterbuchProduktion=''", "Titel")


            intAnzahl = intAnzahl + 1

            Select Case aktRow.Item("IDArt")
                Case 1
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        .Text = CStr(aktRow.Item("Titel"))
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        ' An entry already in the reading history turns purple and skips the green
                        ' "new" background. The changed and withdrawn backgrounds below still
                        ' apply to it.
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                ' A withdrawn entry replaces Tag with "Ex" and moves the id|file
                                ' pair into DataKey. tvDoubleClickEinzel depends on this split.
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

                Case 2
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        ' IDArt 2 and 3 prefix NUMMER with " - " when present. IDArt 1 always
                        ' shows the title alone.
                        If aktRow.Item("NUMMER") <> "" Then
                            .Text = CStr(aktRow.Item("NUMMER") & " - " & aktRow.Item("Titel"))
                        Else
                            .Text = CStr(aktRow.Item("Titel"))
                        End If
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

                Case 3
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        If aktRow.Item("NUMMER") <> "" Then
                            .Text = CStr(aktRow.Item("NUMMER") & " - " & aktRow.Item("Titel"))
                        Else
                            .Text = CStr(aktRow.Item("Titel"))
                        End If
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

            End Select
        Next


    End Sub

    ''' <summary>
    ''' Builds one top-level node per day (tag "D") with the documents of that day beneath it (tag
    ''' "A" from the main index, "E" from the single-purchase index). Serves the history and the
    ''' favourites tree, both tables with the columns ID and GAm.
    ''' </summary>
    Private Sub NodeFillVerlauf(ByVal tvAktuell As Infragistics.Win.UltraWinTree.UltraTree, ByVal dtDaten As DataTable)


        Dim blnFirst As Boolean = True
        Dim datDatum, datGAmp As Date

        Dim bolDokDirekt As Boolean

        Dim _ParentNode1, _ParentNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim selRow As DataRow()
        Dim aktR As DataRow
        Dim aktHaupt As DataRow

        Dim strDatum As String = ""

        Dim strTitel As String
        ' strArt holds the node tag "A" or "E".
        Dim strArt As String
        Dim strTag As String

        Dim strDatumLetzter As String = ""

        Dim longAnzahl As Long

        longAnzahl = 1

        ' History rows are read newest first, so date headers come out in descending order and
        ' entries within a day stay newest first.
        For Each aktR In dtDaten.Select("", "GAm DESC")

            bolDokDirekt = False
            strTitel = ""
            strArt = ""
            strTag = ""

            ' The history ID is looked up first in the main index (tag "A"), then in the
            ' single-document index (tag "E"). An ID found in neither is skipped and creates no
            ' date header.
            selRow = dtPubInhaltsverzeichnis.Select("IDStruktur='" & aktR.Item("ID") & "'", "")

            If selRow.Length > 0 Then
                bolDokDirekt = True
                aktHaupt = selRow(0)
                If aktHaupt.Item("NUMMER") <> "" Then
                    strTitel = CStr(aktHaupt.Item("NUMMER") & " - " & aktHaupt.Item("Titel"))
                Else
                    strTitel = CStr(aktHaupt.Item("Titel"))
                End If

                strArt = "A"
                strTag = CStr(aktHaupt.Item("IDStruktur") & "|" & aktHaupt.Item("DateiDatei"))
            Else
                selRow = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & aktR.Item("ID") & "'", "")

                If selRow.Length > 0 Then
                    bolDokDirekt = True
                    aktHaupt = selRow(0)
                    If aktHaupt.Item("NUMMER") <> "" Then
                        strTitel = CStr(aktHaupt.Item("NUMMER") & " - " & aktHaupt.Item("Titel"))
                    Else
                        strTitel = CStr(aktHaupt.Item("Titel"))
                    End If

                    strArt = "E"
                    strTag = CStr(aktHaupt.Item("IDStruktur") & "|" & aktHaupt.Item("DateiDatei"))
                End If
            End If

            If bolDokDirekt = True Then
                If blnFirst = True Then
                    blnFirst = False
                    datGAmp = CDate(aktR.Item("GAm"))
                    ' Formatting to ddMMyy and parsing back drops the time of day, so all entries
                    ' of one day compare equal. A value at 14:35 becomes midnight of that day. The
                    ' empty DateTimeFormatInfo makes the parse culture-independent.
                    strDatum = datGAmp.ToString("ddMMyy")
                    datGAmp = Date.ParseExact(strDatum, "ddMMyy", _
                                              New Globalization.DateTimeFormatInfo())
                    datDatum = CDate(aktR.Item("GAm"))
                    strDatumLetzter = datDatum.ToString("ddMMyy")
                    datDatum = Date.ParseExact(strDatumLetzter, "ddMMyy", _
                                               New Globalization.DateTimeFormatInfo())
                    _ParentNode1 = tvAktuell.Nodes.Add(longAnzahl.ToString)
                    longAnzahl = longAnzahl + 1
                    With _ParentNode1
                        .Text = datGAmp.ToString("dddd, dd.MM.yyyy")
                        .Tag = "D"
                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

                        .Override.NodeAppearance.Image = My.Resources.picCalendarGray16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picCalendarGray16

                    End With


                Else
                    datGAmp = CDate(aktR.Item("GAm"))
                    strDatum = datGAmp.ToString("ddMMyy")
                    datGAmp = Date.ParseExact(strDatum, "ddMMyy", _
                                              New Globalization.DateTimeFormatInfo())

                    ' A new date header starts only when the day differs from the previous entry's
                    ' day. Because rows are sorted by GAm, each day gets exactly one header.
                    If datDatum <> datGAmp Then
                        datDatum = datGAmp

                        _ParentNode1 = tvAktuell.Nodes.Add(longAnzahl.ToString)
                        longAnzahl = longAnzahl + 1
                        With _ParentNode1
                            .Text = datGAmp.ToString("dddd, dd.MM.yyyy")
                            .Tag = "D"
                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

                            .Override.NodeAppearance.Image = My.Resources.picCalendarGray16
                            .Override.SelectedNodeAppearance.Image = My.Resources.picCalendarGray16

                        End With
                    End If

                End If


                ' Reached only after at least one matched entry has created a header, so
                ' _ParentNode1 is set here.
                _ParentNode2 = _ParentNode1.Nodes.Add(longAnzahl.ToString)
                longAnzahl = longAnzahl + 1
                With _ParentNode2
                    .Text = strTitel
                    .Tag = strArt
                    .DataKey = strTag


                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16

                End With
            End If

        Next

    End Sub
#End Region

#Region "Knoten der Inhaltsbäume (wie in frmInhalt)"
    Private Sub NodeFillStruktur(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)


        Dim strStelle As String = ""

        Dim selRow As DataRow()
        Dim aktRow As DataRow

        ' These hold the most recent node at each depth, from level 1 to level 4. A deeper row
        ' always attaches to whatever is stored for the level above it.
        Dim aktTreeNode1, aktTreeNode2, aktTreeNode3, aktTreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim intCounter As Integer

        ' Rows must come sorted by NUMMER. Each row is placed under the last node seen one level
        ' up, so the nesting follows row order rather than any parent column.
        selRow = dtPubInhaltsverzeichnis.Select("IDQuelle = 1 AND " &
                                                "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                "NUMMER")


        For intCounter = 0 To selRow.Length - 1

            aktRow = selRow(intCounter)

            intAnzahl = intAnzahl + 1

            ' IDArt 1 to 3 are heading levels and set strStelle to the level just built. IDArt 4
            ' (document) and 5 (text entry) leave strStelle unchanged, so consecutive ones share
            ' the same parent.
            Select Case aktRow("IDArt")
                Case 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"

                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB1"

                Case 2

                    aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode2
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"
                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB2"

                Case 3

                    aktTreeNode3 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode3
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"
                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB3"

                Case 4

                    ' A document sits under the last level-3 heading only if a level-3 heading was
                    ' the last heading row. Any other value, including "EB1" or the initial empty
                    ' string, puts it under the last level-2 node.
                    If strStelle = "EB3" Then
                        aktTreeNode4 = aktTreeNode3.Nodes.Add(intAnzahl.ToString)

                        With aktTreeNode4
                            .Text = Trim(CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel")))

                            ' LIJ and LIN record LizenzOK. Both open the same PDF in
                            ' tvDoubleClickRVERVS.
                            If aktRow("LizenzOK") = True Then
                                .Tag = "LIJ"
                            Else
                                .Tag = "LIN"
                            End If

                            ' The DataKey "IDStruktur|DateiDatei" is the value handed to OpenPDF
                            ' and searched by CheckPurple. Keep both parts and the separator.
                            .DataKey = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")

                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                            ' Indices 3 and 4 point into ImageListTreeView1: picDocument16 and
                            ' picDocumentDelete16.
                            .Override.NodeAppearance.Image = 3
                            .Override.SelectedNodeAppearance.Image = 3

                            ' The markers are applied in order, so each later one overrides the
                            ' colour of the earlier. New (RGB 226,250,226) is replaced by changed
                            ' (226,226,250), and both by withdrawn (250,226,226).
                            If IsDBNull(aktRow("neu")) = False Then
                                If aktRow("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geaendert")) = False Then
                                If aktRow("geaendert") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geloescht")) = False Then
                                If aktRow("geloescht") = True Then
                                    ' Appending "Ex" produces the tags LIJEx and LINEx. The
                                    ' double-click handler matches these to show the withdrawal
                                    ' notice before opening.
                                    .Tag &= "Ex"
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    .Override.NodeAppearance.Image = 4
                                    .Override.SelectedNodeAppearance.Image = 4
                                End If
                            End If

                        End With

                    Else
                        aktTreeNode4 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                        With aktTreeNode4
                            .Text = Trim(CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel")))

                            If aktRow("LizenzOK") = True Then
                                .Tag = "LIJ"
                            Else
                                .Tag = "LIN"
                            End If
                            .DataKey = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")

                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                            .Override.NodeAppearance.Image = 3
                            .Override.SelectedNodeAppearance.Image = 3

                            If IsDBNull(aktRow("neu")) = False Then
                                If aktRow("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geaendert")) = False Then
                                If aktRow("geaendert") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geloescht")) = False Then
                                If aktRow("geloescht") = True Then
                                    .Tag &= "Ex"
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    .Override.NodeAppearance.Image = 4
                                    .Override.SelectedNodeAppearance.Image = 4
                                End If
                            End If

                        End With

                    End If

                Case 5
                    ' A text entry goes one level below the last heading: under level 1 after
                    ' "EB1", level 2 after "EB2", level 3 after "EB3". Before any heading, no node
                    ' is added.
                    Select Case strStelle
                        Case "EB1"
                            aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)
                            EBKnotenSetzen(aktTreeNode2, aktRow)
                        Case "EB2"
                            aktTreeNode3 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)
                            EBKnotenSetzen(aktTreeNode3, aktRow)
                        Case "EB3"
                            aktTreeNode4 = aktTreeNode3.Nodes.Add(intAnzahl.ToString)
                            EBKnotenSetzen(aktTreeNode4, aktRow)
                    End Select
            End Select


        Next

    End Sub


    Private Sub NodeFillFrei(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)


        Dim aktTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing

        Dim aktRow As DataRow

        ' Depth-first: each row is added, then its children are fetched by IDStrukturParent = its
        ' IDStruktur. The first call passes "0" for the top level. Siblings are ordered by
        ' Sortierung, then Titel.
        For Each aktRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 1 AND " &
                                                          "IDStrukturParent='" & strSelect & "' AND " &
                                                          "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                          "Sortierung, Titel")

            Select Case aktRow.Item("IDArt")
                Case 1
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim((aktRow.Item("NUMMER") & " " & aktRow.Item("Titel")))
                        .Tag = "0"
                        .DataKey = aktRow.Item("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                Case 2, 3
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim((aktRow.Item("NUMMER") & " " & aktRow.Item("Titel")))
                        .Tag = "0"
                        .DataKey = aktRow.Item("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                Case 4
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim(CStr(aktRow.Item("NUMMER")) & " " & CStr(aktRow.Item("Titel")))
                        If aktRow.Item("LizenzOK") = True Then
                            .Tag = "LIJ"
                        Else
                            .Tag = "LIN"
                        End If
                        .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                        .Override.NodeAppearance.Image = 3
                        .Override.SelectedNodeAppearance.Image = 3

                        If IsDBNull(aktRow("neu")) = False Then
                            If aktRow("neu") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow("geaendert")) = False Then
                            If aktRow("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow("geloescht")) = False Then
                            If aktRow("geloescht") = True Then
                                .Tag &= "Ex"
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = 4
                                .Override.SelectedNodeAppearance.Image = 4
                            End If
                        End If

                    End With

            End Select

            ' The recursion runs for every row, using aktTreeNode1 as the parent. For an IDArt
            ' outside 1 to 4, no node is created and aktTreeNode1 still holds the previous
            ' sibling's node.
            Call NodeFillFrei(aktTreeNode1, CStr(aktRow.Item("IDStruktur")), intAnzahl, strIDProduktgruppe)


        Next

    End Sub

    Private Sub NodeFillArtikelgruppen(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)

        Dim aktTreeNode1, aktTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim bolOrderDesc As Boolean
        Dim strOrderBy As String

        ' IDQuelle 2 rows are article groups (IDArt 1) and their documents (IDArt 4). The first
        ' call passes the product-group ID as strSelect, so top-level groups have IDStrukturParent
        ' equal to that ID.
        For Each aktDataRow As DataRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 2 AND " &
                                                                         "IDArt = 1 AND " &
                                                                         "IDStrukturParent='" & strSelect & "' AND " &
                                                                         "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                                         "Sortierung, Titel")

            intAnzahl = intAnzahl + 1

            aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

            With aktTreeNode1
                .Text = Trim(CStr((aktDataRow.Item("NUMMER") & " " & aktDataRow.Item("Titel"))))
                .Tag = "0"
                .DataKey = aktDataRow("IDStruktur")

                .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                .Override.NodeAppearance.FontData.SizeInPoints = 10
                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

            End With

            ' Subgroups are added before this group's own documents. Documents therefore always
            ' appear below the subgroups.
            Call NodeFillArtikelgruppen(aktTreeNode1, CStr(aktDataRow.Item("IDStruktur")), intAnzahl, strIDProduktgruppe)

            bolOrderDesc = False

            ' OrdnungDESC True reverses this group's documents to Titel descending. DBNull or
            ' False keeps ascending.
            If IsDBNull(aktDataRow.Item("OrdnungDESC")) = False Then
                If aktDataRow.Item("OrdnungDESC") = True Then
                    bolOrderDesc = True
                End If
            End If

            If bolOrderDesc = True Then
                strOrderBy = "Titel DESC"
            Else
                strOrderBy = "Titel ASC"
            End If

            For Each dataRow2 As DataRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 2 AND " &
                                                                          "IDArt = 4 AND " &
                                                                          "IDStrukturParent='" & aktDataRow.Item("IDStruktur") & "' AND " &
                                                                          "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                                          strOrderBy)

                intAnzahl = intAnzahl + 1

                aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                With aktTreeNode2

                    .Text = Trim(CStr(dataRow2.Item("NUMMER")) & " " & CStr(dataRow2.Item("Titel")))

                    If dataRow2.Item("LizenzOK") = True Then
                        .Tag = "LIJ"
                    Else
                        .Tag = "LIN"
                    End If

                    .DataKey = dataRow2.Item("IDStruktur") & "|" & dataRow2.Item("DateiDatei")

                    .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                    .Override.NodeAppearance.FontData.SizeInPoints = 10
                    .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    .Override.NodeAppearance.Image = 3
                    .Override.SelectedNodeAppearance.Image = 3

                    If IsDBNull(dataRow2.Item("neu")) = False Then
                        If dataRow2.Item("neu") = True Then
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                        End If
                    End If

                    If IsDBNull(dataRow2.Item("geaendert")) = False Then
                        If dataRow2.Item("geaendert") = True Then
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                        End If
                    End If

                    If IsDBNull(dataRow2.Item("geloescht")) = False Then
                        If dataRow2.Item("geloescht") = True Then
                            .Tag &= "Ex"
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                            .Override.NodeAppearance.Image = 4
                            .Override.SelectedNodeAppearance.Image = 4
                        End If
                    End If

                End With

            Next

        Next

    End Sub

#End Region

    ''' <summary>
    ''' Text, Tag "7" (RTF-Eintrag), Schrift und Farbe (neu/geändert/gelöscht) eines EB-Knotens.
    ''' </summary>
    Private Sub EBKnotenSetzen(ByVal aktTreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal aktRow As DataRow)

        With aktTreeNode
            .Text = CStr(aktRow("Titel"))
            ' Tag "7" makes a double click open the entry as RTF instead of
            ' PDF. A withdrawn entry gets tag "7Ex", which matches no case and
            ' opens nothing.
            .Tag = "7"
            .DataKey = aktRow("IDStruktur")

            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

            .Override.NodeAppearance.FontData.SizeInPoints = 8
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

            If IsDBNull(aktRow("neu")) = False Then
                If aktRow("neu") = True Then
                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                End If
            End If

            If IsDBNull(aktRow("geaendert")) = False Then
                If aktRow("geaendert") = True Then
                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                End If
            End If

            If IsDBNull(aktRow("geloescht")) = False Then
                If aktRow("geloescht") = True Then
                    .Tag &= "Ex"
                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                End If
            End If

        End With
    End Sub

End Class
