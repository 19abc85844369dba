' Opens document files from the data directory strSYSDBPfad as MDI child windows, after checks on
' print state, window count, article licence and file hash. OpenPDF and OpenPDFSuchen take a name
' of the form "ID|file", split off the article ID, record it, check its licence and either hand
' off to OpenPDFWB or compare the hash from GetArtikelDBMD5 with MD5FileHash before creating a
' frmPDF. The new window gets its file, directory, article and search text through shared
' module-level variables, guarded by bolAktPDFGetOpen and strAktPDFName, so each open first waits
' until both are released. OpenLink resolves a link text through data tables into such a name and
' title and passes them to OpenPDF. CountPDFForms supplies the window limit that all three entry
' points enforce.
Imports System.IO
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinSchedule

Module modPDFForm

    ''' <summary>
    ''' strPDFName is either "ID|file" or a bare file name. bolOhneLizenz skips the licence check,
    ''' bolOhnePasswort is copied into bolAktPDFOhnePasswort, and intStartseite is handed to the new
    ''' window as its start page.
    ''' </summary>
    Public Function OpenPDF(ByVal strPDFName As String, ByVal strPDFTitel As String, ByVal parentForm As System.Windows.Forms.Form, Optional ByVal bolOhnePasswort As Boolean = False, Optional ByVal bolOhneLizenz As Boolean = False, Optional ByVal intStartseite As Long = 0) As Boolean
        Dim lngsplit As Long
        Dim strArtikel() As String
        Dim strID As String = ""
        Dim strDatei As String
        Dim strPDFDocPath As String
        Dim LizenzPDF As LizenzPDFDaten
        Dim strFileExtension As String

        Dim Datei As String
        Dim chFenster As Form

        ' No document may be opened while bolAktDruck marks a running print job.
        If bolAktDruck Then
            MsgBox("Es wird ein Dokument gedruckt!" & vbNewLine & vbNewLine & "Bitte warten Sie den vorhergehenden Druckauftrag ab.", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The call is refused once 15 or more frmPDF children are open. With 14 open, the call
        ' goes ahead and makes 15. With 15 open, the next call is refused.
        If CountPDFForms(parentForm) > 14 Then
            MsgBox("Die maximale Anzahl Dateien ist bereits geöffnet. Vor dem Öffnen anderer Dateien müssen Sie einige schließen.", MsgBoxStyle.Information)
            Exit Function
        End If

        '''''''''''''''MARKIERE DIE ARTIKELID, WENN VORHANDEN'''''''''''''''''''''''
        strDatei = strPDFName
        ' "A12|doc.pdf" gives strID "A12" and strDatei "doc.pdf", and any parts after the second
        ' are ignored. Without a "|", the single part lands in strID, while strDatei keeps the
        ' whole input from the line above.
        strArtikel = Split(strDatei, "|")
        lngsplit = 0
        For Each Datei In strArtikel
            Select Case lngsplit
                Case 0
                    strID = Datei
                Case 1
                    strDatei = Datei
            End Select
            lngsplit = lngsplit + 1
        Next
        ' The history entry and the licence check run only when an ID was found.
        If Not strID = "" Then
            VerlaufTEMPDokumentSchreiben(strID)
            If bolOhneLizenz = False Then
                LizenzPDF = GetArtikelLizenzPDFDaten(strID)
                If LizenzPDF.bolGueltig = False Then
                    ShowMSGBoxKeineLizenz(parentForm, LizenzPDF.strIDINTProduktgruppe, strID)
                    Exit Function
                Else
                    ' An article with a non-empty strIDWoerterbuchProduktion is opened through
                    ' OpenPDFWB with the unsplit name and no search text, and nothing below runs.
                    If Not LizenzPDF.strIDWoerterbuchProduktion = "" Then
                        'Wörterbuch nach Produktion öffnen
                        OpenPDFWB(strPDFName, strPDFTitel, parentForm, False, "")
                        Exit Function
                    End If
                End If
            End If
        End If

        strPDFDocPath = Application.ExecutablePath
        ' The file part is always resolved relative to the data directory strSYSDBPfad, never as
        ' given.
        Datei = strSYSDBPfad & "\" & strDatei
        If System.IO.File.Exists(Datei) Then
            strFileExtension = System.IO.Path.GetExtension(Datei)
            strFileExtension = Replace(strFileExtension, ".", "")
            ' The extension check ignores case: ".PDF" matches as well. Every extension other
            ' than pdf and fgp is handed to MakeFileOpen
            ' without the hash check.
            If LCase(strFileExtension) = "pdf" Or LCase(strFileExtension) = "fgp" Then
                ' The hash from the data tables and the hash computed from the file are compared
                ' with case ignored. An article with no stored hash contributes "" on the left
                ' side.
                If UCase(GetArtikelDBMD5(strID)) = UCase(MD5FileHash(strSYSDBPfad & "\" & strDatei)) Then
                    parentForm.Cursor = Cursors.WaitCursor

                    ' If a document window with the same title is already open, Yes brings it to
                    ' front and still opens a second copy below. No (the default button) focuses
                    ' the existing window and ends the call.
                    For Each chFenster In Application.OpenForms
                        If chFenster.Name = "frmPDF" Then
                            If chFenster.Text = strPDFTitel Then
                                If MessageBox.Show("Das gewünschte Dokument ist bereits geöffnet." & vbNewLine & vbNewLine & "Wollen Sie dieses ein weiteres Mal öffnen?", _
                                                   "Dokument bereits geöffnet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                    chFenster.BringToFront()
                                    Exit For
                                Else
                                    chFenster.Select()
                                    parentForm.Cursor = Cursors.Default
                                    Exit Function
                                End If
                            End If
                        End If
                    Next

                    Try
                        'если открывается новое окно, то перед окошком нужно заблокировать иее отображение
                        If Not IsNothing(aktfrmHaupt) Then
                            ' The main form stays disabled after a successful open as far as this
                            ' function is concerned; only the Catch below restores it.
                            aktfrmHaupt.SuspendLayout()
                            aktfrmHaupt.Enabled = False
                        End If

                        ' A busy wait that keeps the UI pumping until any previous open releases
                        ' bolAktPDFGetOpen, after which this call claims the flag.
                        Do While bolAktPDFGetOpen = True
                            Application.DoEvents()
                        Loop
                        bolAktPDFGetOpen = True
                        ' A second wait lets the previous window finish reading strAktPDFName
                        ' before it is overwritten. The values set below must be in place before
                        ' the new frmPDF is shown, because they are its only source for the file
                        ' to load.
                        Do While strAktPDFName <> ""
                            Application.DoEvents()
                        Loop
                        strAktPDFName = strDatei
                        strAktPDFPfad = strSYSDBPfad
                        strAktPDFIDArtikel = strID
                        ' The splash screen is started after the shared values are set and before
                        ' the window is created.
                        OpenSplashScreenBGW()
                        strAktPDFSuchen = ""
                        If bolOhnePasswort Then
                            bolAktPDFOhnePasswort = True
                        Else
                            bolAktPDFOhnePasswort = False
                        End If

                        Dim PubPDFForm As New frmPDF
                        ' The start page must be set before Show so it is available when the form
                        ' loads.
                        PubPDFForm.pubIntOpenStartSeite = intStartseite
                        ' Making it an MDI child is what lets CountPDFForms count it against the
                        ' limit.
                        PubPDFForm.MdiParent = parentForm
                        PubPDFForm.Text = strPDFTitel
                        PubPDFForm.Show()
                        parentForm.Cursor = Cursors.Default
                    Catch ex As Exception
                        ' On any failure the state is unwound: the main form is re-enabled, the
                        ' flag is released and strAktPDFName is cleared, so later opens do not
                        ' wait forever in the loops above.
                        MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        If Not IsNothing(aktfrmHaupt) Then
                            aktfrmHaupt.ResumeLayout()
                            Application.DoEvents()
                            aktfrmHaupt.Enabled = True
                            Application.DoEvents()
                        End If
                        bolAktPDFGetOpen = False
                        strAktPDFName = ""
                        parentForm.Cursor = Cursors.Default
                    End Try
                Else
                    ' The file exists but its hash differs from the stored one, so it is not
                    ' opened.
                    MessageBox.Show("Die Datei entspricht nicht der Originaldatei!" & vbNewLine & vbNewLine & "Sie kann daher nicht geöffnet werden!" & vbNewLine & vbNewLine & "Mit einem Update kann die Originaldatei wieder hergestellt werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Any other extension goes straight to MakeFileOpen, with no licence-independent
                ' hash check and no frmPDF window.
                MakeFileOpen(Datei)
            End If
        Else
            ' Reached when the resolved path does not exist, including when the file part is
            ' empty.
            MessageBox.Show("Die gewünschte Datei konnte nicht gefunden werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Function

    ''' <summary>
    ''' Works like OpenPDF with these differences. There is no print-job check. GetArtikelOhneLizenz
    ''' decides whether the licence is checked. An open window with the same title is reused without
    ''' asking. Passwords are always skipped, and strSuchen is passed on as the search text.
    ''' </summary>
    Public Function OpenPDFSuchen(ByVal strPDFName As String, ByVal strPDFTitel As String, ByVal parentForm As System.Windows.Forms.Form, ByVal strSuchen As String) As Boolean
        Dim lngsplit As Long
        Dim strArtikel() As String
        Dim strID As String = ""
        Dim strDatei As String
        Dim strPDFDocPath As String
        Dim LizenzPDF As LizenzPDFDaten
        Dim strFileExtension As String

        Dim Datei As String
        Dim chFenster As Form
        Dim PubPDFForm As frmPDF

        If CountPDFForms(parentForm) > 14 Then
            MsgBox("Die maximale Anzahl Dateien ist bereits geöffnet. Vor dem Öffnen anderer Dateien müssen Sie einige schließen.", MsgBoxStyle.Information)
            Exit Function
        End If


        '''''''''''''''MARKIERE DIE ARTIKELID, WENN VORHANDEN'''''''''''''''''''''''
        strDatei = strPDFName
        strArtikel = Split(strDatei, "|")
        lngsplit = 0
        For Each Datei In strArtikel
            Select Case lngsplit
                Case 0
                    strID = Datei
                Case 1
                    strDatei = Datei
            End Select
            lngsplit = lngsplit + 1
        Next
        If Not strID = "" Then
            VerlaufTEMPDokumentSchreiben(strID)
            ' The licence is checked unless the article itself is marked as exempt, instead of
            ' relying on a caller flag.
            If Not GetArtikelOhneLizenz(strID) = True Then
                LizenzPDF = GetArtikelLizenzPDFDaten(strID)
                If LizenzPDF.bolGueltig = False Then
                    ShowMSGBoxKeineLizenz(parentForm, LizenzPDF.strIDINTProduktgruppe, strID)
                    Exit Function
                Else
                    If Not LizenzPDF.strIDWoerterbuchProduktion = "" Then
                        'Wörterbuch nach Produktion öffnen
                        OpenPDFWB(strPDFName, strPDFTitel, parentForm, False, strSuchen)
                        Exit Function
                    End If
                End If
            End If
        End If

        strPDFDocPath = Application.ExecutablePath
        Datei = strSYSDBPfad & "\" & strDatei
        If System.IO.File.Exists(Datei) Then
            strFileExtension = System.IO.Path.GetExtension(Datei)
            strFileExtension = Replace(strFileExtension, ".", "")
            If LCase(strFileExtension) = "pdf" Or LCase(strFileExtension) = "fgp" Then
                If UCase(GetArtikelDBMD5(strID)) = UCase(MD5FileHash(strSYSDBPfad & "\" & strDatei)) Then
                    parentForm.Cursor = Cursors.WaitCursor
                    ' The first MDI child whose title matches is focused and reused, and no new
                    ' window is created. A non-empty search text is applied to it at once through
                    ' MakeSuchen.
                    For Each chFenster In parentForm.MdiChildren
                        If chFenster.Text = strPDFTitel Then
                            chFenster.Select()
                            PubPDFForm = chFenster
                            parentForm.Cursor = Cursors.Default
                            If Not strSuchen = "" Then
                                PubPDFForm.strSuchen = strSuchen
                                PubPDFForm.MakeSuchen()
                            End If
                            Exit Function
                        End If
                    Next
                    Try
                        If Not IsNothing(aktfrmHaupt) Then
                            aktfrmHaupt.SuspendLayout()
                            aktfrmHaupt.Enabled = False
                        End If
                        Do While bolAktPDFGetOpen = True
                            Application.DoEvents()
                        Loop
                        bolAktPDFGetOpen = True
                        Do While strAktPDFName <> ""
                            Application.DoEvents()
                        Loop
                        strAktPDFName = strDatei
                        strAktPDFPfad = strSYSDBPfad
                        strAktPDFIDArtikel = strID
                        ' The search text reaches the new window through the shared variable, just
                        ' like the file name.
                        strAktPDFSuchen = strSuchen
                        OpenSplashScreenBGW()
                        ' Documents opened from a search are always opened without a password.
                        bolAktPDFOhnePasswort = True
                        PubPDFForm = New frmPDF
                        PubPDFForm.MdiParent = parentForm
                        PubPDFForm.Text = strPDFTitel
                        PubPDFForm.Show()
                        parentForm.Cursor = Cursors.Default
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        If Not IsNothing(aktfrmHaupt) Then
                            aktfrmHaupt.ResumeLayout()
                            Application.DoEvents()
                            aktfrmHaupt.Enabled = True
                            Application.DoEvents()
                        End If
                        bolAktPDFGetOpen = False
                        strAktPDFName = ""
                        parentForm.Cursor = Cursors.Default
                    End Try
                Else
                    MessageBox.Show("Die Datei entspricht nicht der Originaldatei!" & vbNewLine & vbNewLine & "Sie kann daher nicht geöffnet werden!" & vbNewLine & vbNewLine & "Mit einem Update kann die Originaldatei wieder hergestellt werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MakeFileOpen(Datei)
            End If
        Else
            MessageBox.Show("Die gewünschte Datei konnte nicht gefunden werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Function

    ''' <summary>
    ''' Resolves strLink through dtArtikelLink to an article, builds the "ID|file" name and title
    ''' from its table of contents row, and opens it with OpenPDF.
    ''' </summary>
    Public Function OpenLink(ByVal strLink As String, ByVal parentForm As System.Windows.Forms.Form) As Boolean
        Dim StrPDFName As String
        Dim strPDFTitel As String
        Dim foundRows() As DataRow
        Dim foundStruktur() As DataRow
        Dim DetailDaten As DataRow
        Dim MasterDaten As DataRow
        Dim LizenzPDF As LizenzPDFDaten

        If bolAktDruck Then
            MsgBox("Es wird ein Dokument gedruckt!" & vbNewLine & vbNewLine & "Bitte warten Sie den vorhergehenden Druckauftrag ab.", MsgBoxStyle.Information, "MISALOR Reader")
            Exit Function
        End If

        ' This limit is lower than in OpenPDF: links are refused once 11 document windows are
        ' open, and OpenPDF then applies its own limit of 15.
        If CountPDFForms(parentForm) > 10 Then
            MsgBox("Die maximale Anzahl Dateien ist bereits geöffnet. Vor dem Öffnen anderer Dateien müssen Sie einige schließen.", MsgBoxStyle.Information, "MISALOR Reader")
            Exit Function
        End If

        ' Only the first row matching the link is used.
        foundRows = dtArtikelLink.Select("Link='" & strLink & "'")
        If foundRows.Length > 0 Then
            DetailDaten = foundRows(0)

            ' The article is looked up first in dtPubInhaltsverzeichnis and, only if it is absent
            ' there, in dtPubAppInhaltsverzeichnis. Both branches then do the same work.
            foundStruktur = dtPubInhaltsverzeichnis.Select("IDStruktur='" & DetailDaten("IDArtikel") & "'")

            If foundStruktur.Length > 0 Then
                MasterDaten = foundStruktur(0)

                'Application öffnen
                If DetailDaten("IDArtikel") <> "" Then
                    'IDArtikel in Verlauf schreiben
                    VerlaufTEMPDokumentSchreiben(DetailDaten("IDArtikel"))
                    'Produktlizenz prüfen lassen
                    LizenzPDF = GetArtikelLizenzPDFDaten(DetailDaten("IDArtikel"))

                    ' The licence is checked here, and OpenPDF is called without bolOhneLizenz, so
                    ' it checks the licence a second time.
                    If LizenzPDF.bolGueltig = False Then
                        ShowMSGBoxKeineLizenz(parentForm, LizenzPDF.strIDINTProduktgruppe, DetailDaten("IDArtikel"))
                        Exit Function
                    End If
                End If

                ' Builds "IDStruktur|DateiDatei", leaving out any null part. For example, a null
                ' file gives "A12|", which OpenPDF later reports as not found.
                If Not IsDBNull(MasterDaten("IDStruktur")) Then StrPDFName = MasterDaten("IDStruktur")
                StrPDFName = StrPDFName & "|"
                If Not IsDBNull(MasterDaten("DateiDatei")) Then StrPDFName = StrPDFName & MasterDaten("DateiDatei")

                ' Title "NUMMER Titel": NUMMER "3.1" and Titel "Intro" give "3.1 Intro". A null
                ' NUMMER gives " Intro", which Trim turns into "Intro".
                If Not IsDBNull(MasterDaten("NUMMER")) Then strPDFTitel = MasterDaten("NUMMER")
                If Not IsDBNull(MasterDaten("Titel")) Then strPDFTitel = strPDFTitel & " " & MasterDaten("Titel")
                strPDFTitel = Trim(strPDFTitel)

                OpenPDF(StrPDFName, strPDFTitel, parentForm)

                ' Skips the not-found message once OpenPDF has been called, whatever OpenPDF
                ' itself then reports.
                GoTo LinkEnde
            Else
                foundStruktur = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & DetailDaten("IDArtikel") & "'")

                If foundStruktur.Length > 0 Then
                    MasterDaten = foundStruktur(0)

                    'Application öffnen
                    If DetailDaten("IDArtikel") <> "" Then
                        'IDArtikel in Verlauf schreiben
                        VerlaufTEMPDokumentSchreiben(DetailDaten("IDArtikel"))
                        'Produktlizenz prüfen lassen
                        LizenzPDF = GetArtikelLizenzPDFDaten(DetailDaten("IDArtikel"))

                        If LizenzPDF.bolGueltig = False Then
                            ShowMSGBoxKeineLizenz(parentForm, LizenzPDF.strIDINTProduktgruppe, DetailDaten("IDArtikel"))
                            Exit Function
                        End If
                    End If

                    If Not IsDBNull(MasterDaten("IDStruktur")) Then StrPDFName = MasterDaten("IDStruktur")
                    StrPDFName = StrPDFName & "|"
                    If Not IsDBNull(MasterDaten("DateiDatei")) Then StrPDFName = StrPDFName & MasterDaten("DateiDatei")

                    If Not IsDBNull(MasterDaten("NUMMER")) Then strPDFTitel = MasterDaten("NUMMER")
                    If Not IsDBNull(MasterDaten("Titel")) Then strPDFTitel = strPDFTitel & " " & MasterDaten("Titel")
                    strPDFTitel = Trim(strPDFTitel)

                    OpenPDF(StrPDFName, strPDFTitel, parentForm)

                    GoTo LinkEnde
                End If
            End If
        End If

        ' Shown when the link is unknown, or when its article is found in neither table of
        ' contents.
        MessageBox.Show("Die gewünschte Datei konnte nicht gefunden werden!", "KV Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)

LinkEnde:

    End Function

    ''' <summary>
    ''' Looks up the stored md5FGD value for an article in seven tables, in a fixed order. Each
    ''' match with a non-null value overwrites the previous one, so the last table in the order
    ''' wins. For example, an article with values in dtPubInhaltsverzeichnis and dtAppArtikel
    ''' returns the dtAppArtikel value. An article with no value anywhere returns "".
    ''' </summary>
    Public Function GetArtikelDBMD5(ByVal strIDArtikel As String) As String
        Dim foundRowsStruktur() As DataRow
        Dim foundRows() As DataRow
        Dim MasterDaten As DataRow
        Dim StrMD5 As String = ""

        GetArtikelDBMD5 = ""

        foundRowsStruktur = dtPubInhaltsverzeichnis.Select("IDStruktur = '" & strIDArtikel & "'")
        If foundRowsStruktur.Length > 0 Then
            MasterDaten = foundRowsStruktur(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If
        'Produktgruppen_Artikelgruppen_Artikel
        foundRows = dtProduktgruppenArtikelgruppenArtikel.Select("IDArtikel = '" & strIDArtikel & "'")
        If foundRows.Length > 0 Then
            MasterDaten = foundRows(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If
        foundRows = dtAppArtikel.Select("IDArtikel = '" & strIDArtikel & "'")
        If foundRows.Length > 0 Then
            MasterDaten = foundRows(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If
        foundRows = dtAppProdukt.Select("IDArtikel = '" & strIDArtikel & "'")
        If foundRows.Length > 0 Then
            MasterDaten = foundRows(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If
        foundRows = dtAppProduktVersionen.Select("IDArtikel = '" & strIDArtikel & "'")
        If foundRows.Length > 0 Then
            MasterDaten = foundRows(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If
        foundRows = dtAktuellStrasse.Select("IDArtikel = '" & strIDArtikel & "'")
        If foundRows.Length > 0 Then
            MasterDaten = foundRows(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If
        foundRows = dtAktuellSchiene.Select("IDArtikel = '" & strIDArtikel & "'")
        If foundRows.Length > 0 Then
            MasterDaten = foundRows(0)
            If Not IsDBNull(MasterDaten("md5FGD")) Then StrMD5 = MasterDaten("md5FGD")
        End If

        GetArtikelDBMD5 = StrMD5
    End Function

    ''' <summary>
    ''' Counts only MDI children whose form name is "frmPDF". Other child windows do not count
    ''' toward the limits used by the open functions.
    ''' </summary>
    Public Function CountPDFForms(ByVal parentForm As System.Windows.Forms.Form) As Long
        CountPDFForms = 0
        Dim WiderstandAktForm As Form
        Dim lngCount As Long = 0
        For Each WiderstandAktForm In parentForm.MdiChildren
            If WiderstandAktForm.Name = "frmPDF" Then
                lngCount = lngCount + 1
            End If
        Next
        CountPDFForms = lngCount
    End Function

End Module
