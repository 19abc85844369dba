Option Strict On
Option Explicit On

Imports Mono.Data.Sqlite

''' <summary>
''' Datenordner für die Tests: die Datenbanken (.fgd = SQLite-Datei) werden aus den
''' Schema-Dateien der Teile (Datenbank\*.sql, ins Ausgabeverzeichnis kopiert) angelegt.
''' Vorbereiten und Prüfen der Daten geht hier direkt über SQLite, nicht über die Teile.
''' </summary>
Friend Module TestDatenbank

    ''' <summary>Neuer leerer Ordner mit strName.fgd für jeden angegebenen Namen.</summary>
    Friend Function NeuerDatenordner(ByVal ParamArray arrNamen As String()) As String
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "SollaVoTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strOrdner)
        For Each strName As String In arrNamen
            Dim strDatei As String = Path.Combine(strOrdner, strName & ".fgd")
            SqliteConnection.CreateFile(strDatei)
            Dim strSchema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datenbank", strName & ".sql"))
            Ausfuehren(strDatei, strSchema)
        Next
        Return strOrdner
    End Function

    ''' <summary>Führt strSQL aus; die Werte gehen der Reihe nach an @p1, @p2, …</summary>
    Friend Sub Ausfuehren(ByVal strDatei As String, ByVal strSQL As String, ByVal ParamArray arrWerte As Object())
        Using cnVerbindung As New SqliteConnection("Data Source=" & strDatei)
            cnVerbindung.Open()
            Using cmdBefehl As New SqliteCommand(strSQL, cnVerbindung)
                For intNr As Integer = 0 To arrWerte.Length - 1
                    cmdBefehl.Parameters.AddWithValue("@p" & (intNr + 1).ToString(), If(arrWerte(intNr), DBNull.Value))
                Next
                cmdBefehl.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Friend Function Lesen(ByVal strDatei As String, ByVal strSQL As String) As DataTable
        Dim dtDaten As New DataTable()
        Using cnVerbindung As New SqliteConnection("Data Source=" & strDatei)
            cnVerbindung.Open()
            Using daAdapter As New SqliteDataAdapter(strSQL, cnVerbindung)
                daAdapter.Fill(dtDaten)
            End Using
        End Using
        Return dtDaten
    End Function

    Friend Sub OrdnerLoeschen(ByVal strOrdner As String)
        Try
            Directory.Delete(strOrdner, True)
        Catch ex As IOException
        End Try
    End Sub

End Module
