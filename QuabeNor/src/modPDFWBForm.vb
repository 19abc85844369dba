''' <summary>
''' Opens a document from the strSYSDBPfad folder for a parent MDI form, after checking that no
''' print job is running, that CountPDFForms reports at most 14, and that the article's license is
''' valid. PDF and FGP files must match the MD5 stored for their article. They are then either
''' brought to the front, if a child with the same title is open, or shown in a new frmPDFWB child.
''' Other file types go to MakeFileOpen. The new window is prepared through module-level values
''' guarded by bolAktPDFGetOpen and strAktPDFName, which a new open waits on before overwriting
''' them.
''' </summary>
Module modPDFWBForm

    ''' <summary>
    ''' strPDFTitel is both the caption of a new child and the key for finding one already open;
    ''' strSuchen, when not empty, is handed to the window as a search term.
    ''' </summary>
    Public Function OpenPDFWB(ByVal strPDFName As String, ByVal strPDFTitel As String, ByVal parentForm As Form, Optional ByVal bolOhnePasswort As Boolean = False, Optional ByVal strSuchen As String = "") As Boolean

        ' A running print job (bolAktDruck) refuses the request with a notice instead of queuing
        ' it.
        If bolAktDruck = True Then
            MsgBox("Es wird ein Dokument gedruckt!" & vbNewLine & _
                    vbNewLine & _
                    "Bitte warten Sie den vorhergehenden Druckauftrag ab.", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The limit applies to whatever CountPDFForms returns for parentForm: at 15 or more,
        ' nothing is opened.
        If modPDFForm.CountPDFForms(parentForm) > 14 Then
            MsgBox("Die maximale Anzahl Dateien ist bereits geöffnet. Vor dem Öffnen anderer Dateien müssen Sie einige schließen.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
            Exit Function
        End If

        Dim i As Long
        Dim strPDFLang As String = ""
        Dim strPDFKurz As String = ""
        Dim strArray() As String
        Dim strIDArtikel As String

        ' The name is split on "|": the first part becomes the article ID strPDFKurz, and a second
        ' part, if any, replaces strPDFName as the file name; later parts are ignored. "123|A.pdf"
        ' gives ID "123" and file "A.pdf", while "A.pdf" alone gives "A.pdf" for both.
        strArray = Split(strPDFName, "|")
        i = 0
        For Each Str As String In strArray
            strPDFLang = Str
            Select Case i
                Case 0
                    strPDFKurz = Str
                Case 1
                    strPDFName = Str
                Case Else
            End Select
            i += 1
        Next

        ' With a non-empty ID, the history entry is written before the license check, so it is
        ' recorded even when the license is refused and the function exits.
        If strPDFKurz <> "" Then
            VerlaufTEMPDokumentSchreiben(strPDFKurz)
            Dim daten As LizenzPDFDaten = GetArtikelLizenzPDFDaten(strPDFKurz)
            If daten.bolGueltig = False Then
                ShowMSGBoxKeineLizenz(parentForm, daten.strIDINTProduktgruppe, strPDFKurz)
                Exit Function
            End If
        End If

        Dim strAppPath As String = Application.ExecutablePath
        Dim strAppFile As String
        Dim strPDFVers As String
        Dim strExt As String

        ' The file is always looked up directly under strSYSDBPfad, using the name left after the
        ' split.
        strAppFile = strSYSDBPfad & "\" & strPDFName
        If System.IO.File.Exists(strAppFile) Then
            'nur pdf-Dateien mit Kontrolle
            strExt = System.IO.Path.GetExtension(strAppFile)
            strExt = Replace(strExt, ".", "")
            ' Only "pdf" and "fgp" go through the MD5 check, compared upper-cased so hex letter
            ' case does not matter. The extension test ignores case as well, so "x.PDF" is
            ' checked too.
            If LCase(strExt) = "pdf" Or LCase(strExt) = "fgp" Then
                'pdf-Datei öffnen
                'Prüfsumme, ob die Datei die Originaldatei ist
                If UCase(GetArtikelDBMD5(strPDFKurz)) = UCase(MD5FileHash(strSYSDBPfad & "\" & strPDFName)) Then

                    'Cursor wechsel
                    parentForm.Cursor = Cursors.WaitCursor

                    'Kontrolle, ob die Datei bereits geöffnet ist
                    Dim frm As Form
                    ' The title alone identifies an open document: a child whose Text equals
                    ' strPDFTitel is activated and given the new search term if one is passed, and
                    ' no second window is created.
                    For Each frm In parentForm.MdiChildren
                        If frm.Text = strPDFTitel Then
                            'Datei ist bereits geöffnet, Datei aktivieren
                            frm.Select()
                            ' This assignment needs the matching child to be a frmPDFWB, because
                            ' strSuchen and MakeWBSuchen are used on it as members of that form.
                            Dim frmPDF As frmPDFWB = frm
                            'Cursor wechsel
                            parentForm.Cursor = Cursors.Default
                            'Suchen?
                            If strSuchen <> "" Then
                                frmPDF.strSuchen = strSuchen
                                frmPDF.MakeWBSuchen()
                            End If
                            Exit Function
                        End If
                    Next

                    ' The main window is disabled before waiting, so the user cannot start a print
                    ' job or another open from it while Application.DoEvents runs in the loops
                    ' below.
                    Try
                        'Programm blockieren
                        'verhindern, dass in der Zeit ein Druckauftrag gestartet wird
                        If Not IsNothing(aktfrmHaupt) Then
                            aktfrmHaupt.SuspendLayout()
                            aktfrmHaupt.Enabled = False
                        End If

                        'warten, bis PDF kein Druckauftrag mehr aktiv ist
                        While bolAktPDFGetOpen = True
                            ' Spins until another open clears bolAktPDFGetOpen; the flag is taken
                            ' right after, so a later call waits here in turn.
                            Application.DoEvents()
                        End While
                        'Öffnet keine Datei mehr
                        bolAktPDFGetOpen = True

                        'warten, bis PDF kein Druckauftrag mehr aktiv ist
                        While strAktPDFName <> ""
                            ' A second wait until strAktPDFName is emptied, so the values of a
                            ' previous open are not overwritten while still set.
                            Application.DoEvents()
                        End While

                        ' These module-level values carry the file name, folder, article ID and
                        ' search term, and are set before the window is created; the form itself
                        ' is given only MdiParent and Text below.
                        strAktPDFName = strPDFName
                        strAktPDFPfad = strSYSDBPfad
                        strAktPDFIDArtikel = strPDFKurz
                        strAktPDFSuchen = strSuchen
                        'Begleitbild öffnen
                        OpenSplashScreenBGW()

                        'Passwort
                        If bolOhnePasswort = True Then
                            ' The optional flag is copied on every call, so a value from a
                            ' previous open never carries over.
                            bolAktPDFOhnePasswort = True
                        Else
                            bolAktPDFOhnePasswort = False
                        End If


                        'Fenster öffnen und anzeigen
                        Dim frmPDF As New frmPDFWB
                        frmPDF.MdiParent = parentForm
                        frmPDF.Text = strPDFTitel
                        ' On this success path the main window stays disabled, and
                        ' bolAktPDFGetOpen and strAktPDFName stay set; only the Catch branch
                        ' resets them here.
                        frmPDF.Show()

                        'Cursor wechsel
                        parentForm.Cursor = Cursors.Default

                    Catch ex As Exception
                        ' On failure the layout and main window are restored when aktfrmHaupt
                        ' exists; the cursor, bolAktPDFGetOpen and strAktPDFName are always reset.
                        MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        parentForm.Cursor = Cursors.Default
                        strAktPDFName = ""
                        'Programm wieder aktivieren
                        If Not IsNothing(aktfrmHaupt) Then
                            aktfrmHaupt.ResumeLayout()
                            Application.DoEvents()
                            aktfrmHaupt.Enabled = True
                            Application.DoEvents()
                        End If
                        bolAktPDFGetOpen = False
                    End Try
                Else
                    ' A hash mismatch stops the open before the cursor or any module-level value
                    ' has been touched.
                    MessageBox.Show("Die Datei entspricht nicht der Originaldatei!" & vbNewLine & _
                                    vbNewLine & _
                                    "Sie kann daher nicht geöffnet werden!" & vbNewLine & _
                                    vbNewLine & _
                                    "Mit einem Update kann die Originaldatei wieder hergestellt werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' Other extensions go to MakeFileOpen without the MD5 comparison and without an
                ' MDI window; the license check above has still applied.
                MakeFileOpen(strAppFile)
            End If
        Else
            MessageBox.Show("Die gewünschte Datei konnte nicht gefunden werden!", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Function

End Module
