Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Was OpenPDF, OpenPDFSuchen, OpenLink, OpenPDFWB und die Dokumentfenster auf dem Weg zum
''' Dokument brauchen: die Meldung "keine Lizenz" (bzw. der Shop für Einzelbezugs-Kunden), die
''' Warte-Fenster beim Öffnen und beim Drucken und das Laden einer Dokumentdatei (.pdf, .fgp).
''' Die Prüfsumme der Datei (MD5FileHash) kommt aus modMD5 des Dienstes.
''' </summary>
Module modDokumentOeffnen

    ''' <summary>
    ''' Längste Zeit, die ein Warte-Fenster offen bleibt, wenn das Fenster, auf das es wartet,
    ''' sich nie zurückmeldet.
    ''' </summary>
    Private Const intSplashMaxSekunden As Integer = 120

    ''' <summary>
    ''' Das Dokument ist durch keine gültige Lizenz gedeckt. Kunden mit gültiger
    ''' Einzelbezugs-Lizenz bekommen zu einem Einzelbezugs-Dokument den Shop (Angebot und
    ''' Bestellung über den RENBEDOR-Service), alle anderen den Hinweis frmMSGBoxNoLizenz mit dem
    ''' Weg zum Web-Shop.
    ''' </summary>
    Public Sub ShowMSGBoxKeineLizenz(ByVal parentForm As Form, ByVal strIDINTProduktgruppe As String, ByVal strIDArtikel As String)
        If IsNothing(strIDArtikel) Then strIDArtikel = ""

        Dim datDokument As DokumentPDFDaten = GetArtikelDokumentPDFDaten(strIDArtikel)
        Dim bolEinzelbezug As Boolean = False
        If Not IsNothing(dtPubAppInhaltsverzeichnis) Then
            bolEinzelbezug = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & Replace(strIDArtikel, "'", "''") & "'").Length > 0
        End If

        If bolSYSGueltigeEinzelLizenzVorhanden And bolEinzelbezug Then
            Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "", "")
            Dim frmNeu As New frmShop
            With frmNeu
                .strIDArtikel = strIDArtikel
                .strPDFName = datDokument.strPDFName
                .strPDFTitel = datDokument.strBezeichnungGesamt
                .aktLizenzPur = aktLizenzPur
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .MaximizeBox = False
                .MinimizeBox = False
                .ShowInTaskbar = False
                .StartPosition = FormStartPosition.CenterParent
                .ShowDialog(parentForm)
                .Dispose()
            End With
            ' Bezahlt und freigegeben: das Dokument kommt mit dem nächsten Online-Update.
            If aktLizenzPur.Status = "Erfolg" Then
                MessageBox.Show("Das Dokument wurde bestellt." & vbNewLine & vbNewLine & "Bitte führen Sie ein Online Update durch, um es zu laden.", "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            ' Rahmenlos und in der Bildschirmmitte, wie im Entwurf des Fensters.
            Dim frmNeu As New frmMSGBoxNoLizenz
            With frmNeu
                .strIDProdukt = strIDINTProduktgruppe
                .strIDArtikel = strIDArtikel
                .ShowDialog(parentForm)
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Warte-Fenster beim Öffnen eines Dokuments. Es schließt sich, sobald das neue Fenster
    ''' geladen ist (bolAktPDFGetOpen wieder False).
    ''' </summary>
    Public Sub OpenSplashScreenBGW()
        SplashOeffnen("Das Dokument wird geöffnet ...", Function() bolAktPDFGetOpen)
    End Sub

    ''' <summary>
    ''' Warte-Fenster beim Drucken. Es schließt sich, sobald der Druck fertig oder abgebrochen ist
    ''' (bolAktPDFGetPrint oder bolAktDruck wieder False).
    ''' </summary>
    Public Sub OpenSplashSPrintBGW()
        SplashOeffnen("Das Dokument wird gedruckt ...", Function() bolAktPDFGetPrint And bolAktDruck)
    End Sub

    ''' <summary>
    ''' Zeigt frmSplash mit dem Text; ein BackgroundWorker wartet, bis fncAktiv False liefert, und
    ''' schließt das Fenster danach wieder im Thread der Oberfläche.
    ''' </summary>
    Private Sub SplashOeffnen(ByVal strText As String, ByVal fncAktiv As Func(Of Boolean))
        Dim frmWarten As New frmSplash
        frmWarten.lblNachrichten.Text = strText
        frmWarten.TopMost = True
        frmWarten.Show()
        frmWarten.Refresh()

        Dim bgwWarten As New BackgroundWorker
        AddHandler bgwWarten.DoWork, Sub(sender As Object, e As DoWorkEventArgs)
                                         Dim datEnde As DateTime = DateTime.Now.AddSeconds(intSplashMaxSekunden)
                                         Do While fncAktiv() And DateTime.Now < datEnde
                                             Threading.Thread.Sleep(50)
                                         Loop
                                     End Sub
        AddHandler bgwWarten.RunWorkerCompleted, Sub(sender As Object, e As RunWorkerCompletedEventArgs)
                                                     frmWarten.Close()
                                                     frmWarten.Dispose()
                                                     bgwWarten.Dispose()
                                                 End Sub
        bgwWarten.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Lädt die Dokumentdatei in den Viewer. Eine .fgp-Datei ist verschlüsselt: sie wird mit
    ''' modEncryptDecryptNew.NewDecryptToFile in eine Zwischendatei entschlüsselt, von dort in den
    ''' Speicher geladen, und die Zwischendatei wird sofort wieder gelöscht.
    ''' </summary>
    Public Sub PDFDokumentLaden(ByVal objDokument As O2S.Components.PDFView4NET.PDFDocument, ByVal strDatei As String)
        If LCase(Path.GetExtension(strDatei)) = ".fgp" Then
            Dim strTemp As String = Path.GetTempFileName()
            Try
                NewDecryptToFile(strDatei, strTemp)
                Using objSpeicher As New MemoryStream(File.ReadAllBytes(strTemp))
                    objDokument.Load(objSpeicher)
                End Using
            Finally
                If File.Exists(strTemp) Then File.Delete(strTemp)
            End Try
        Else
            objDokument.Load(strDatei)
        End If
    End Sub

End Module
