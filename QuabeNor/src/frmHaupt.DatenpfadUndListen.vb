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

#End Region

End Class
