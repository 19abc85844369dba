Option Strict Off
Option Explicit On

Imports System.Data.OleDb

''' <summary>
''' Die Datenbankaufträge des Dienstes über seinen eigenen Code, auf Datenbanken aus den
''' Schema-Dateien (Jet/OleDb-Ersatz über SQLite, stubs/OleDb).
''' </summary>
Public Class DatenbankTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own temp folder with fresh
    ''' RENBEDOR2, FSVIG and FSVIS databases created from their schema files, and Dispose deletes it
    ''' again.
    ''' </summary>
    Private ReadOnly strOrdner As String = NeuerDatenordner("RENBEDOR2", "FSVIG", "FSVIS")

    ''' <summary>
    ''' The tests seed and read this RENBEDOR2.fgd directly over SQLite, while the service reaches
    ''' it through the folder given to SetConnectionString.
    ''' </summary>
    Private ReadOnly Property strRENBEDOR2 As String
        Get
            Return Path.Combine(strOrdner, "RENBEDOR2.fgd")
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' OrdnerLoeschen swallows an IOException, so a file that is still open leaves the folder
        ' behind instead of failing the test.
        OrdnerLoeschen(strOrdner)
    End Sub

    <Fact>
    Public Sub SetDBLastUpdateDatum_schreibt_Aenderung_der_Lizenz()
        ' Two licences are seeded so the test can show that only the row with the given ID gets
        ' the date and L2 keeps a NULL Aenderung.
        Ausfuehren(strRENBEDOR2, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, IDINTProduktgruppe) VALUES ('L1', 4711, 1)")
        Ausfuehren(strRENBEDOR2, "INSERT INTO staLizenzen (IDLizenzen, Lizenznummer, IDINTProduktgruppe) VALUES ('L2', 4712, 2)")
        ' The date carries a time down to the second, and the assertion compares the whole value,
        ' so the write must keep the time and not just the day.
        Dim datUpdate As New Date(2024, 3, 15, 10, 20, 30)

        ' The service is given the folder, not the file, and the update is then expected in
        ' RENBEDOR2.fgd inside it, as the read below checks.
        SollaVo.SetConnectionString(strOrdner)
        SollaVo.SetDBLastUpdateDatum("L1", datUpdate)

        ' ORDER BY IDLizenzen puts L1 at row 0 and L2 at row 1, which is the order both assertions
        ' rely on.
        Dim dtLizenzen As DataTable = Lesen(strRENBEDOR2, "SELECT IDLizenzen, Aenderung FROM staLizenzen ORDER BY IDLizenzen")
        Assert.Equal(datUpdate, dtLizenzen.Rows(0)("Aenderung"))
        Assert.True(IsDBNull(dtLizenzen.Rows(1)("Aenderung")))
    End Sub

    <Fact>
    Public Sub WriteProduktgruppenUpdate_aendert_und_fuegt_Produktgruppen_ein()
        ' PG-RVS already exists with old text and CD 0, so the update has to change it in place;
        ' the row count of 2 afterwards shows that no duplicate was added.
        Ausfuehren(strRENBEDOR2, "INSERT INTO vgProduktgruppe (IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Sortierung, CD, Intern, nAktiv) VALUES ('PG-RVS', 1, 'Straße alt', 1, 0, 0, 0)")

        ' Tabelle vgProduktgruppe, wie sie der Webdienst (GetProduktgruppen) im DataSet liefert
        Dim dsUpdate As New DataSet("Produktgruppen")
        ' The columns match vgProduktgruppe and include Langtext, which the seeded row leaves
        ' empty, so the test also covers a column that is filled only by the update.
        Dim dtUpdate As DataTable = dsUpdate.Tables.Add("vgProduktgruppe")
        dtUpdate.Columns.Add("IDProduktgruppe", GetType(String))
        dtUpdate.Columns.Add("IDINTProduktgruppe", GetType(Integer))
        dtUpdate.Columns.Add("Bezeichnung", GetType(String))
        dtUpdate.Columns.Add("Langtext", GetType(String))
        dtUpdate.Columns.Add("Sortierung", GetType(Integer))
        dtUpdate.Columns.Add("CD", GetType(Boolean))
        dtUpdate.Columns.Add("Intern", GetType(Boolean))
        dtUpdate.Columns.Add("nAktiv", GetType(Boolean))
        dtUpdate.Rows.Add("PG-RVS", 1, "Straßenwesen", "Regelwerk Straße", 1, True, False, False)
        ' PG-RVE is new and has a DBNull Langtext, so it must be inserted and its Langtext must
        ' stay NULL, as checked for row 1.
        dtUpdate.Rows.Add("PG-RVE", 2, "Eisenbahnwesen", DBNull.Value, 2, False, True, False)

        SollaVo.SetConnectionString(strOrdner)
        SollaVo.WriteProduktgruppenUpdate(dsUpdate)

        ' Ordering by IDINTProduktgruppe gives PG-RVS (1) as row 0 and PG-RVE (2) as row 1.
        Dim dtGruppen As DataTable = Lesen(strRENBEDOR2, "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv FROM vgProduktgruppe ORDER BY IDINTProduktgruppe")
        Assert.Equal(2, dtGruppen.Rows.Count)
        Assert.Equal("Straßenwesen", dtGruppen.Rows(0)("Bezeichnung"))
        Assert.Equal("Regelwerk Straße", dtGruppen.Rows(0)("Langtext"))
        ' CD is read back as a Boolean here; True from the update replaces the 0 that was seeded.
        Assert.Equal(True, dtGruppen.Rows(0)("CD"))
        Assert.Equal("PG-RVE", dtGruppen.Rows(1)("IDProduktgruppe"))
        ' The integer column comes back from SQLite as a Long, so the expected value is written
        ' 2L; a boxed Integer 2 would not compare equal.
        Assert.Equal(2L, dtGruppen.Rows(1)("IDINTProduktgruppe"))
        Assert.Equal("Eisenbahnwesen", dtGruppen.Rows(1)("Bezeichnung"))
        Assert.True(IsDBNull(dtGruppen.Rows(1)("Langtext")))
        Assert.Equal(True, dtGruppen.Rows(1)("Intern"))
    End Sub

    <Fact>
    Public Sub MakeDetailVergleichMitDatei_LeererLinkDesServers_BleibtBeimClient()
        ' Der Server ändert die Bezeichnung und liefert Link, Datei und Endung leer.
        Dim dsServer As New DataSet, dsClient As New DataSet
        ' Both data sets get the same table with six string columns, and only the client side then
        ' gets the check hash and the four up-flags.
        For Each ds As DataSet In {dsServer, dsClient}
            Dim dt As DataTable = ds.Tables.Add("staProduktgruppenArtikelgruppenArtikel")
            For Each strSpalte As String In {"IDArtikel", "Bezeichnung", "ArtikelLink", "ArtikelDatei", "ArtikelExt", "md5FGD"}
                dt.Columns.Add(strSpalte, GetType(String))
            Next
        Next
        dsClient.Tables(0).Columns.Add("md5FGDCheck", GetType(String))
        For Each strSpalte As String In {"upDownload", "upAenderung", "upNeu", "upDelete"}
            dsClient.Tables(0).Columns.Add(strSpalte, GetType(Boolean))
        Next
        ' The server row keeps the client's hash AB12, so the file itself is unchanged; only
        ' Bezeichnung differs, and link, file and extension are empty strings.
        dsServer.Tables(0).Rows.Add("A1", "neu", "", "", "", "AB12")
        ' Values are in column order: the six shared columns, then md5FGDCheck, then upDownload,
        ' upAenderung, upNeu and upDelete, all False.
        dsClient.Tables(0).Rows.Add("A1", "alt", "\A1.pdf", "A1.pdf", "pdf", "AB12", "AB12", False, False, False, False)

        Dim bolAenderungen As Boolean = False
        ' bolAenderungen starts False, so the True checked afterwards can only come from this
        ' comparison of the one row pair matched on IDArtikel.
        SollaVo.MakeDetailVergleichMitDatei(dsServer, dsClient, bolAenderungen, "staProduktgruppenArtikelgruppenArtikel", "IDArtikel", Now, False)

        Dim drClient As DataRow = dsClient.Tables(0).Rows(0)
        Assert.True(bolAenderungen)
        Assert.Equal("neu", drClient("Bezeichnung"))
        ' The new name is taken, but the server's empty link, file and extension must not
        ' overwrite the client's values, and because the hashes match, upDownload stays False.
        Assert.Equal({"\A1.pdf", "A1.pdf", "pdf"}, {drClient("ArtikelLink"), drClient("ArtikelDatei"), drClient("ArtikelExt")})
        Assert.False(drClient("upDownload"))
    End Sub

    <Fact>
    Public Sub JetSql_des_Readers_DELETE_Stern_und_Datumsliteral()
        ' Die Tabellen des Readers (RENBEDOR3.fgd), die SQL-Texte wie in modDaten.vb (News) und
        ' modUpdateAppDateiImportSchreiben.vb (Einzelbezugs-Lizenzen leeren).
        Dim strReaderOrdner As String = NeuerDatenordner("RENBEDOR3")
        Try
            Dim strDatei As String = Path.Combine(strReaderOrdner, "RENBEDOR3.fgd")
            Dim datHeute As Date = Today
            ' The dates are relative to today: N1 runs from -3 to +3 days, N2 ended yesterday, N3
            ' ends today and N4 starts tomorrow, so a filter of Von <= today AND Bis >= today
            ' keeps only N1 and N3.
            Ausfuehren(strDatei, "INSERT INTO staLizenzenNews (IDLizenzenNews, Bezeichnung, Von, Bis) VALUES ('N1', 'laufend', @p1, @p2)", datHeute.AddDays(-3), datHeute.AddDays(3))
            Ausfuehren(strDatei, "INSERT INTO staLizenzenNews (IDLizenzenNews, Bezeichnung, Von, Bis) VALUES ('N2', 'abgelaufen', @p1, @p2)", datHeute.AddDays(-9), datHeute.AddDays(-1))
            Ausfuehren(strDatei, "INSERT INTO staLizenzenNews (IDLizenzenNews, Bezeichnung, Von, Bis) VALUES ('N3', 'endet heute', @p1, @p2)", datHeute.AddDays(-1), datHeute)
            Ausfuehren(strDatei, "INSERT INTO staLizenzenNews (IDLizenzenNews, Bezeichnung, Von, Bis) VALUES ('N4', 'kommt', @p1, @p2)", datHeute.AddDays(1), datHeute.AddDays(5))
            Ausfuehren(strDatei, "INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer) VALUES ('A1', 1)")
            Ausfuehren(strDatei, "INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer) VALUES ('A2', 2)")

            ' The connection string is built the way the service builds it, with the folder and
            ' file name joined by a backslash, and it opens the RENBEDOR3.fgd that Ausfuehren has
            ' just filled.
            Using myConn As New OleDbConnection("Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strReaderOrdner & "\RENBEDOR3.fgd';")
                myConn.Open()

                Dim strSQL As String
                strSQL = "SELECT IDLizenzenNews, Bezeichnung, Inhalt, Bild, Von, Bis, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM staLizenzenNews"
                ' A new DateTimeFormatInfo is culture-independent, so the #MM/dd/yyyy# literal
                ' keeps its slashes under any current culture; because the literal has no time,
                ' N3, whose Bis is today at midnight, still matches.
                strSQL = strSQL & " WHERE Von <= #" & Now.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "# AND Bis >= #" & Now.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#"
                strSQL = strSQL & " ORDER BY Von"
                Dim dtNews As New DataTable
                Using cmdRox As New OleDbCommand(strSQL, myConn), datRox As New OleDbDataAdapter(cmdRox)
                    datRox.Fill(dtNews)
                End Using
                ' ORDER BY Von puts N1 (3 days back) before N3 (1 day back).
                Assert.Equal({"N1", "N3"}, dtNews.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("IDLizenzenNews"))).ToArray())
                ' Von has to come back typed as Date and not as text, because the service's code
                ' works with it as a date.
                Assert.Equal(GetType(Date), dtNews.Columns("Von").DataType)

                ' This is the Jet form DELETE * FROM, and the 2 affected rows are the seeded A1
                ' and A2.
                strSQL = "DELETE * FROM staAppLizenzen"
                Using cmd As New OleDbCommand(strSQL, myConn)
                    Assert.Equal(2, cmd.ExecuteNonQuery())
                End Using
            End Using

            ' A direct SQLite read confirms that the delete really emptied the table.
            Assert.Equal(0, Lesen(strDatei, "SELECT IDAppLizenzen FROM staAppLizenzen").Rows.Count)
        Finally
            ' The extra folder is removed in Finally, so it is also deleted when an assertion
            ' fails.
            OrdnerLoeschen(strReaderOrdner)
        End Try
    End Sub

End Class
