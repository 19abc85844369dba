Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' Liest den Volltextindex eines Artikels von einem Datenträger oder aus einem Server-Pfad, für
''' das Datenträger-Update (modUpdateCDClientSchreiben) und das Server-Update
''' (modUpdateLSClientSchreiben). Der Index liegt dort wie lokal in FSVIG.fgd (je Artikel) und
''' FSVIS.fgd (je Seite).
''' </summary>
Module modUpdateCDGetIndex

    ''' <summary>
    ''' Ergebnis von GetUpdateServerFileIndex: strMeldung ist leer, wenn beide Tabellen gelesen
    ''' wurden; dsIndex hat dann staArtikelInhalt (IDArtikel, Inhalt) und staArtikelInhaltSeiten
    ''' (IDArtikel, Seite, Inhalt).
    ''' </summary>
    Public Class UpdateCDFileIndexDetail
        Public strMeldung As String = ""
        Public dsIndex As DataSet
    End Class

    ''' <summary>
    ''' Die Indexzeilen des Artikels strIDArtikel aus strPfad\FSVIG.fgd und strPfad\FSVIS.fgd.
    ''' Fehlt eine der Dateien oder schlägt das Lesen fehl, steht der Grund in strMeldung.
    ''' </summary>
    Public Function GetUpdateServerFileIndex(ByVal strIDArtikel As String, ByVal strPfad As String) As UpdateCDFileIndexDetail
        Dim objDetail As New UpdateCDFileIndexDetail
        objDetail.dsIndex = New DataSet

        Try
            IndexLesen(objDetail.dsIndex, strPfad & "\FSVIG.fgd", "staArtikelInhalt", "SELECT IDArtikel, Inhalt FROM staArtikelInhalt WHERE IDArtikel = ?", strIDArtikel)
            IndexLesen(objDetail.dsIndex, strPfad & "\FSVIS.fgd", "staArtikelInhaltSeiten", "SELECT IDArtikel, Seite, Inhalt FROM staArtikelInhaltSeiten WHERE IDArtikel = ?", strIDArtikel)
        Catch ex As Exception
            objDetail.strMeldung = "Der Index für " & strIDArtikel & " konnte nicht gelesen werden: " & ex.Message
        End Try

        Return objDetail
    End Function

    Private Sub IndexLesen(ByVal dsZiel As DataSet, ByVal strDatei As String, ByVal strTabelle As String, ByVal strSQL As String, ByVal strIDArtikel As String)
        Dim strVerbindung As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                      "Jet OLEDB:Database Password='<DATABASE_PASSWORD>';" & _
                                      "Jet OLEDB:Database Locking Mode=0;" & _
                                      "Mode=Read;" & _
                                      "Data Source='" & strDatei & "';"
        Using cnIndex As New OleDbConnection(strVerbindung)
            cnIndex.Open()
            Using cmdIndex As New OleDbCommand(strSQL, cnIndex)
                cmdIndex.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
                Using daIndex As New OleDbDataAdapter(cmdIndex)
                    daIndex.Fill(dsZiel, strTabelle)
                End Using
            End Using
        End Using
    End Sub

End Module
