Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Liest und schreibt die Einstellungen des Readers. Die Datenpfade, die Proxy-Daten und die
''' allgemeinen Werte stehen in derselben Datei wie beim Dienst: CommonApplicationData\QuabeNor\
''' Settings.xml (Klassen Settings/SettingsManager, gemeinsam mit dem Dienst). Früher lagen sie in
''' der Registry, daher die Namen RegDaten... Die zuletzt gewählte Abo-Produktgruppe hat in
''' Settings.xml keinen Platz und steht in ReaderSettings.xml im selben Ordner.
''' </summary>
Module modGetSetRegistry

    ''' <summary>
    ''' Die Datenpfade aus Settings.xml. Die Listen sind mit "|" getrennt; strServerDB,
    ''' strServerDBLast und strOfflineDB gehören über die Position zusammen ("NO" = kein Eintrag).
    ''' </summary>
    Public Structure DBPfadeDetail
        ''' <summary>Aktueller Datenpfad.</summary>
        Dim strLastDB As String
        Dim strLocalDB As String
        Dim strServerDB As String
        Dim strServerDBLast As String
        Dim strOfflineDB As String
    End Structure

    Private Const strSettingsDatei As String = "Settings.xml"
    Private Const strReaderSettingsDatei As String = "ReaderSettings.xml"

    ''' <summary>
    ''' CommonApplicationData\QuabeNor, der Ordner aller gemeinsamen Einstellungsdateien.
    ''' </summary>
    Private Function GetSettingsOrdner() As String
        Dim oSet As New SettingsManager
        Return Path.Combine(oSet.GetSpecialFolder("CommonApplicationData"), "QuabeNor")
    End Function

    ''' <summary>
    ''' Lädt Settings.xml; ohne Datei (oder wenn sie nicht lesbar ist) kommen neue, leere Settings.
    ''' </summary>
    Private Function SettingsLaden() As Settings
        Dim strDatei As String = Path.Combine(GetSettingsOrdner(), strSettingsDatei)
        If File.Exists(strDatei) Then
            Try
                Dim oSet As New SettingsManager
                Return oSet.Load(strDatei)
            Catch ex As Exception
            End Try
        End If
        Return New Settings
    End Function

    ''' <summary>
    ''' Speichert Settings.xml und legt den Ordner an, wenn er fehlt.
    ''' </summary>
    Private Sub SettingsSchreiben(ByVal er As Settings)
        Dim strOrdner As String = GetSettingsOrdner()
        If Not Directory.Exists(strOrdner) Then
            Directory.CreateDirectory(strOrdner)
        End If
        Dim oSet As New SettingsManager
        oSet.Save(er, Path.Combine(strOrdner, strSettingsDatei))
    End Sub

    ''' <summary>
    ''' Alle Datenpfade. Ohne Settings.xml sind alle Werte "".
    ''' </summary>
    Public Function RegDatenlesen() As DBPfadeDetail
        Dim objDetail As New DBPfadeDetail
        objDetail.strLastDB = ""
        objDetail.strLocalDB = ""
        objDetail.strServerDB = ""
        objDetail.strServerDBLast = ""
        objDetail.strOfflineDB = ""
        Try
            Dim er As Settings = SettingsLaden()
            objDetail.strLastDB = NichtsZuLeer(er.DBParameter.LastDB)
            objDetail.strLocalDB = NichtsZuLeer(er.DBParameter.LocalDB)
            objDetail.strServerDB = NichtsZuLeer(er.DBParameter.ServerDB)
            objDetail.strServerDBLast = NichtsZuLeer(er.DBParameter.ServerDBLast)
            objDetail.strOfflineDB = NichtsZuLeer(er.DBParameter.OfflineDB)
        Catch ex As Exception
        End Try
        Return objDetail
    End Function

    ''' <summary>
    ''' Schreibt den aktuellen Pfad (strIDHaupt) und die drei Pfadlisten samt den letzten
    ''' Server-Pfaden. Die anderen Abschnitte von Settings.xml bleiben erhalten. Bei einem Fehler
    ''' steht dessen Text in strError und das Ergebnis ist False.
    ''' </summary>
    Public Function RegDatenschreiben(ByVal strIDHaupt As String, _
                                      ByVal strPfadLokal As String, _
                                      ByVal strPfadServer As String, _
                                      ByVal strPfadLastDB As String, _
                                      ByVal strPfadOffline As String, _
                                      ByRef strError As String) As Boolean
        strError = ""
        Try
            Dim er As Settings = SettingsLaden()
            er.DBParameter.LastDB = NichtsZuLeer(strIDHaupt)
            er.DBParameter.LocalDB = NichtsZuLeer(strPfadLokal)
            er.DBParameter.ServerDB = NichtsZuLeer(strPfadServer)
            er.DBParameter.ServerDBLast = NichtsZuLeer(strPfadLastDB)
            er.DBParameter.OfflineDB = NichtsZuLeer(strPfadOffline)
            SettingsSchreiben(er)
            Return True
        Catch ex As Exception
            strError = "Die Datenpfade konnten nicht gespeichert werden:" & vbCrLf & vbCrLf & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Der aktuelle Datenpfad ("" wenn noch keiner eingetragen ist).
    ''' </summary>
    Public Function RegDatenlesenLetzte() As String
        Return RegDatenlesen().strLastDB
    End Function

    ''' <summary>
    ''' "Ja", wenn an ein fälliges Update erinnert werden soll. Ist nichts eingetragen, wird
    ''' erinnert.
    ''' </summary>
    Public Function RegDatenlesenUpdateRemember() As String
        Dim strWert As String = ""
        Try
            strWert = NichtsZuLeer(SettingsLaden().ALLGEMEIN.UpdateRemember)
        Catch ex As Exception
        End Try
        If strWert = "" Then strWert = "Ja"
        Return strWert
    End Function

    ''' <summary>
    ''' Fenster-Lage des Hauptfensters beim letzten Schließen (ALLGEMEIN.Start).
    ''' </summary>
    Public Function RegDatenlesenStart() As String
        Try
            Return NichtsZuLeer(SettingsLaden().ALLGEMEIN.Start)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub RegDatenschreibenStart(ByVal strStart As String)
        Try
            Dim er As Settings = SettingsLaden()
            er.ALLGEMEIN.Start = strStart
            SettingsSchreiben(er)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Die zuletzt gewählte Abo-Produktgruppe (IDProduktgruppe), "" wenn keine gespeichert ist.
    ''' </summary>
    Public Function RegDatenlesenLastAbo() As String
        Try
            Dim strDatei As String = Path.Combine(GetSettingsOrdner(), strReaderSettingsDatei)
            If File.Exists(strDatei) Then
                Dim xDoc As XElement = XElement.Load(strDatei)
                Dim xWert As XElement = xDoc.Element("LastAbo")
                If Not xWert Is Nothing Then Return xWert.Value
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Sub RegDatenschreibenLastAbo(ByVal strIDProduktgruppe As String)
        Try
            Dim strOrdner As String = GetSettingsOrdner()
            If Not Directory.Exists(strOrdner) Then
                Directory.CreateDirectory(strOrdner)
            End If
            Dim xDoc As New XElement("ReaderSettings", New XElement("LastAbo", NichtsZuLeer(strIDProduktgruppe)))
            xDoc.Save(Path.Combine(strOrdner, strReaderSettingsDatei))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Füllt strSYSProxyServer, -User, -Password, -Domain und -AuthType aus Settings.xml. Das
    ''' Kennwort steht verschlüsselt in der Datei. Ohne Datei bleiben die Texte leer.
    ''' </summary>
    Public Sub GetProxydaten()
        strSYSProxyServer = ""
        strSYSProxyUser = ""
        strSYSProxyPassword = ""
        strSYSProxyDomain = ""
        Try
            If File.Exists(Path.Combine(GetSettingsOrdner(), strSettingsDatei)) Then
                Dim er As Settings = SettingsLaden()
                strSYSProxyServer = NichtsZuLeer(er.PROXYParameter.ProxyServer)
                strSYSProxyUser = NichtsZuLeer(er.PROXYParameter.ProxyUser)
                strSYSProxyPassword = NichtsZuLeer(er.PROXYParameter.ProxyPassword)
                If strSYSProxyPassword <> "" Then
                    strSYSProxyPassword = strDecrypt(strSYSProxyPassword)
                End If
                strSYSProxyDomain = NichtsZuLeer(er.PROXYParameter.ProxyDomain)
                strSYSProxyAuthType = er.PROXYParameter.ProxyAuthType
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Liest die Darstellungsoptionen der Dokumente aus DocSettings.xml (geschrieben von
    ''' frmOPTPDFKonfiguration) in strSYSPDF... Ohne Datei bleiben die Vorgaben aus modGlobals.
    ''' </summary>
    Public Sub GetPDFEinstellungen()
        Try
            Dim ps As New Constants.PDFSettingsManager
            Dim strOptFile As String = Path.Combine(ps.GetSpecialFolder("CommonApplicationData"), "QuabeNor", "DocSettings.xml")
            If File.Exists(strOptFile) Then
                Dim strOptions As Constants.PDFSettings = ps.Load(strOptFile)
                strSYSPDFPrerenderDocumentPages = strOptions.PDFParameter.PrerenderDocumentPages
                strSYSPDFDelayedLoadForFileAttachments = strOptions.PDFParameter.DelayedLoadForFileAttachments
                strSYSPDFIncrementalLoad = strOptions.PDFParameter.IncrementalLoad
                strSYSPDFCacheRenderedPages = strOptions.PDFParameter.CacheRenderedPages
                If strOptions.PDFParameter.DisplayMode > 0 Then
                    strSYSPDFDisplayMode = strOptions.PDFParameter.DisplayMode
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function NichtsZuLeer(ByVal strWert As String) As String
        If strWert Is Nothing Then Return ""
        Return strWert
    End Function

End Module
