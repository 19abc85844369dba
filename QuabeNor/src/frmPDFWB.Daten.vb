Option Explicit On

Imports System.IO

Partial Public Class frmPDFWB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Übernimmt die Übergabe von OpenPDFWB (strAktPDF*), lädt das Wörterbuch der Produktion des
    ''' Dokuments (MakeDSWoerterbuch) und das Dokument selbst (eine .fgp-Datei entschlüsselt),
    ''' benennt die Lesezeichen nach den Begriffen und zeigt die Begriffsliste. Danach steht die
    ''' Startseite, und ein übergebener Suchbegriff wird gesucht. Kann das Dokument nicht geladen
    ''' werden, wird das gemeldet und das Fenster geschlossen.
    ''' </summary>
    Private Sub MakeDaten()
        strPDFName = strAktPDFName
        strPDFPfad = strAktPDFPfad
        strIDArtikel = If(strAktPDFIDArtikel, "")
        strSuchen = If(strAktPDFSuchen, "")
        bolOhnePasswort = bolAktPDFOhnePasswort
        ' Die Übergabe ist gelesen; das nächste Öffnen darf sie füllen.
        strAktPDFName = ""

        strPathExt = LCase(Path.GetExtension(strPDFName))
        aktLizenzPDFDaten = GetArtikelLizenzPDFDaten(strIDArtikel)

        intAktStartSeite = 1
        If strIDArtikel <> "" Then
            intAktStartSeite = GetArtikelSeite(strIDArtikel)
            If intAktStartSeite < 1 Then intAktStartSeite = 1
        End If

        ' Das Wörterbuch zur Produktion des Dokuments.
        bolWBDBAktiv = False
        If aktLizenzPDFDaten.strIDWoerterbuchProduktion <> "" Then
            If MakeDSWoerterbuch(aktLizenzPDFDaten.strIDWoerterbuchProduktion) = "" Then
                bolWBDBAktiv = dsWoerterbuch.Tables.Contains("staWoerterbuchProduktionInhalt") And dsWoerterbuch.Tables.Contains("staBegriffListe")
            End If
        End If

        Try
            PDFDokumentLaden(pdfDocument, strPDFPfad & "\" & strPDFName)
        Catch ex As Exception
            ' Fenster schließen, sobald der Aufbau fertig ist.
            aktLizenzPDFDaten = New LizenzPDFDaten
            MessageBox.Show("Das Dokument konnte nicht geöffnet werden!" & vbNewLine & vbNewLine & ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Exit Sub
        End Try

        If bolWBDBAktiv Then
            MakeLesezeichentext()
            DropDownFill()
            cmbBegriffeSuchen.Text = ""
            ListFillBegriffe("Leer")
            splitWBListe.Visible = True
            panWBListe.Visible = True
        End If

        pdfPageView_PageNumberChanged(pdfPageView, EventArgs.Empty)
        ' Der Aufbau ist fertig: Suchfeld und chkTextmarkieren wirken ab jetzt.
        bolAufbau = False

        If strSuchen <> "" And bolWBDBAktiv Then MakeWBSuchen()
    End Sub

End Class
