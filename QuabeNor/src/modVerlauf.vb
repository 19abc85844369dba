Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Verlauf (zuletzt geöffnete Dokumente) und Favoriten. Beide liegen, wie die Kommentare zu den
''' Dokumenten, im lokalen Anwendungsdatenordner des Benutzers: LocalApplicationData\QuabeNor\
''' Verlauf.xml und Favoriten.xml (Tabelle "Verlauf" bzw. "Favoriten" mit den Spalten ID und GAm).
''' dtSYSTEMPVerlauf hält nur die in dieser Sitzung geöffneten Dokumente (lila Markierung).
''' </summary>
Module modVerlauf

    Private Const strVerlaufDatei As String = "Verlauf.xml"
    Private Const strFavoritenDatei As String = "Favoriten.xml"

    ''' <summary>
    ''' True, wenn das Dokument in dieser Sitzung schon geöffnet wurde.
    ''' </summary>
    Public Function CheckVerlaufTEMPDokument(ByVal strIDArtikel As String) As Boolean
        If IsNothing(dtSYSTEMPVerlauf) Then Return False
        Return dtSYSTEMPVerlauf.Select("IDArtikel='" & Replace(strIDArtikel, "'", "''") & "'").Length > 0
    End Function

    ''' <summary>
    ''' Merkt ein geöffnetes Dokument: einmal in dtSYSTEMPVerlauf, und im Verlauf mit der jetzigen
    ''' Zeit (ein früherer Eintrag desselben Dokuments wird ersetzt). Der Verlauf wird gespeichert
    ''' und im Hauptfenster neu aufgebaut.
    ''' </summary>
    Public Sub VerlaufTEMPDokumentSchreiben(ByVal strIDArtikel As String)
        If IsNothing(strIDArtikel) OrElse strIDArtikel = "" Then Exit Sub

        Try
            If Not IsNothing(dtSYSTEMPVerlauf) Then
                If Not CheckVerlaufTEMPDokument(strIDArtikel) Then
                    Dim rowTEMP As DataRow = dtSYSTEMPVerlauf.NewRow
                    rowTEMP("IDArtikel") = strIDArtikel
                    dtSYSTEMPVerlauf.Rows.Add(rowTEMP)
                End If
            End If

            If IsNothing(dsVerlauf) OrElse IsNothing(dsVerlauf.Tables("Verlauf")) Then
                VerlaufDatenfileLesen()
            End If

            Dim dtVerlauf As DataTable = dsVerlauf.Tables("Verlauf")
            For Each aktRow As DataRow In dtVerlauf.Select("ID='" & Replace(strIDArtikel, "'", "''") & "'")
                aktRow.Delete()
            Next
            Dim rowNeu As DataRow = dtVerlauf.NewRow
            rowNeu("ID") = strIDArtikel
            rowNeu("GAm") = Now
            dtVerlauf.Rows.Add(rowNeu)
            dtVerlauf.AcceptChanges()

            DatenfileSchreiben(dsVerlauf, strVerlaufDatei)

            If Not IsNothing(aktfrmHaupt) Then
                aktfrmHaupt.TreeFillVerlauf()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Füllt dsVerlauf (Tabelle "Verlauf") aus Verlauf.xml; ohne Datei bleibt die Tabelle leer.
    ''' </summary>
    Public Sub VerlaufDatenfileLesen()
        dsVerlauf = DatenfileLesen(strVerlaufDatei, "Verlauf")
    End Sub

    ''' <summary>
    ''' Füllt dsFavoriten (Tabelle "Favoriten") aus Favoriten.xml; ohne Datei bleibt die Tabelle
    ''' leer.
    ''' </summary>
    Public Sub FavoritenDatenLesen()
        dsFavoriten = DatenfileLesen(strFavoritenDatei, "Favoriten")
    End Sub

    ''' <summary>
    ''' Nimmt ein Dokument in die Favoriten auf (ein Dokument steht höchstens einmal darin).
    ''' </summary>
    Public Sub FavoritenDatenSchreiben(ByVal strIDArtikel As String)
        If IsNothing(strIDArtikel) OrElse strIDArtikel = "" Then Exit Sub
        Try
            If IsNothing(dsFavoriten) OrElse IsNothing(dsFavoriten.Tables("Favoriten")) Then
                FavoritenDatenLesen()
            End If
            Dim dtFavoriten As DataTable = dsFavoriten.Tables("Favoriten")
            If dtFavoriten.Select("ID='" & Replace(strIDArtikel, "'", "''") & "'").Length = 0 Then
                Dim rowNeu As DataRow = dtFavoriten.NewRow
                rowNeu("ID") = strIDArtikel
                rowNeu("GAm") = Now
                dtFavoriten.Rows.Add(rowNeu)
                dtFavoriten.AcceptChanges()
                DatenfileSchreiben(dsFavoriten, strFavoritenDatei)
            End If
            If Not IsNothing(aktfrmHaupt) Then
                aktfrmHaupt.TreeFillFavoriten()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Nimmt ein Dokument aus den Favoriten heraus.
    ''' </summary>
    Public Sub FavoritenDatenLoeschen(ByVal strIDArtikel As String)
        If IsNothing(strIDArtikel) OrElse strIDArtikel = "" Then Exit Sub
        Try
            If IsNothing(dsFavoriten) OrElse IsNothing(dsFavoriten.Tables("Favoriten")) Then
                FavoritenDatenLesen()
            End If
            Dim dtFavoriten As DataTable = dsFavoriten.Tables("Favoriten")
            For Each aktRow As DataRow In dtFavoriten.Select("ID='" & Replace(strIDArtikel, "'", "''") & "'")
                aktRow.Delete()
            Next
            dtFavoriten.AcceptChanges()
            DatenfileSchreiben(dsFavoriten, strFavoritenDatei)
            If Not IsNothing(aktfrmHaupt) Then
                aktfrmHaupt.TreeFillFavoriten()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RENBEDOR Reader", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' LocalApplicationData\QuabeNor (der Ordner der Kommentar-Dateien).
    ''' </summary>
    Private Function GetBenutzerOrdner() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QuabeNor")
    End Function

    ''' <summary>
    ''' Liest eine der beiden Dateien in ein neues DataSet. Fehlt die Datei oder ist sie nicht
    ''' lesbar, hat das DataSet eine leere Tabelle mit den Spalten ID und GAm.
    ''' </summary>
    Private Function DatenfileLesen(ByVal strDatei As String, ByVal strTabelle As String) As DataSet
        Dim dsNeu As New DataSet
        Dim strFilename As String = Path.Combine(GetBenutzerOrdner(), strDatei)
        If File.Exists(strFilename) Then
            Try
                dsNeu.ReadXml(strFilename, XmlReadMode.ReadSchema)
            Catch ex As Exception
                dsNeu = New DataSet
            End Try
        End If
        If IsNothing(dsNeu.Tables(strTabelle)) Then
            dsNeu.Tables.Add(strTabelle)
        End If
        If Not dsNeu.Tables(strTabelle).Columns.Contains("ID") Then
            dsNeu.Tables(strTabelle).Columns.Add("ID", Type.GetType("System.String"))
        End If
        If Not dsNeu.Tables(strTabelle).Columns.Contains("GAm") Then
            dsNeu.Tables(strTabelle).Columns.Add("GAm", Type.GetType("System.DateTime"))
        End If
        Return dsNeu
    End Function

    Private Sub DatenfileSchreiben(ByVal dsDaten As DataSet, ByVal strDatei As String)
        Dim strOrdner As String = GetBenutzerOrdner()
        If Not Directory.Exists(strOrdner) Then
            Directory.CreateDirectory(strOrdner)
        End If
        dsDaten.WriteXml(Path.Combine(strOrdner, strDatei), XmlWriteMode.WriteSchema)
    End Sub

End Module
