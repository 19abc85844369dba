''' <summary>
''' Copies a fixed set of tables from a read-only Jet database file in a given folder into a DataSet
''' supplied by the caller. GetUpdateLSClientDaten opens the shared connection and stores the
''' caller's DataSet in a module field. It then calls the private Write routines in a fixed order.
''' Each routine builds a SELECT, adds an empty table named after its source, and fills it through a
''' data adapter. Both module fields are shared state, so the Write routines only work between the
''' open and the close in that entry function. Several tables get an extra, empty md5FGDCheck text
''' column, and an error on a single table is shown in a message box while the run continues.
''' </summary>
Module modUpdateLSGetClientDaten
    ''' <summary>
    ''' Replaced on every call of GetUpdateLSClientDaten and used by every Write routine until it is
    ''' closed after the last fill.
    ''' </summary>
    Private myConnData As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds a reference to the caller's DataSet object, so every table added through it appears
    ''' directly in what the caller passed in.
    ''' </summary>
    Private dsUpdate As DataSet


    ''' <summary>
    ''' Returns False only when the connection cannot be opened, after the error has been shown.
    ''' Failures while reading single tables are only reported as messages, and the function still
    ''' returns True. strOfflinePfad is expected without a trailing backslash; with one, the path
    ''' would contain a doubled separator.
    ''' </summary>
    Public Function GetUpdateLSClientDaten(ByRef dsCDDaten As System.Data.DataSet, ByVal strOfflinePfad As String) As Boolean
        Try
            ' Mode=Read opens the file read-only, so nothing in this module can change the offline
            ' database. The folder is joined with a backslash, so "C:\Daten" gives
            ' "C:\Daten\RENBEDOR3.fgd".
            Dim strConn As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                                    "Jet OLEDB:Database Password='<DATABASE_PASSWORD>';" & _
                                    "Jet OLEDB:Database Locking Mode=0;" & _
                                    "Mode=Read;" & _
                                    "Data Source='" & strOfflinePfad & "\RENBEDOR3.fgd';"
            myConnData = New OleDb.OleDbConnection(strConn)
            ' If Open throws, the catch returns before dsUpdate is set, and none of the Write
            ' routines run.
            myConnData.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        ' Must be assigned before the Write calls, since they all add their tables through
        ' dsUpdate.
        dsUpdate = dsCDDaten

        ' Each routine adds tables under fixed names. Passing in a DataSet that already holds any
        ' of these names makes Tables.Add reject the duplicate for that table.
        WriteLizenzen()
        WriteProduktgruppe()
        WriteNews()
        WriteLink()
        WriteInhalt()
        WriteStruktur()
        WriteArtikelgruppe()
        WriteAktuellStrasse()
        WriteAktuellSchiene()

        ' Closed only after the last fill, because every Write routine depends on the connection
        ' being open.
        myConnData.Close()
        myConnData.Dispose()

        Return True
    End Function

#Region "Datentabelle mit Daten füllen"
    ''' <summary>
    ''' Reads every row of staLizenzen with no WHERE clause, so the whole source table is copied
    ''' into a table of the same name.
    ''' </summary>
    Private Function WriteLizenzen() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
        strSQL &= " FROM staLizenzen"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            ' Adding the empty table first lets Fill find it by name and create its columns from
            ' the query result.
            dsUpdate.Tables.Add("staLizenzen")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            ' Because the connection is already open, Fill leaves it open for the following
            ' routines instead of opening and closing it itself.
            daSelect.Fill(dsUpdate, "staLizenzen")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' The only query here with an ORDER BY, so these rows arrive sorted by Bezeichnung; the other
    ''' tables keep the order the provider returns.
    ''' </summary>
    Private Function WriteProduktgruppe() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
        strSQL &= " FROM vgProduktgruppe"
        strSQL &= " ORDER BY Bezeichnung"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("vgProduktgruppe")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "vgProduktgruppe")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Copies the news rows, including their Von and Bis values, without filtering on them.
    ''' </summary>
    Private Function WriteNews() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDLizenzenNews, Bezeichnung, Inhalt, Bild, Von, Bis, Aenderung, AenderungVon"
        strSQL &= " FROM staLizenzenNews"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staLizenzenNews")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staLizenzenNews")

        Catch ex As Exception
            ' Unlike most routines in this module, errors here are shown with the critical icon
            ' and a fixed title.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "KV Reader")
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Copies all link rows; each row carries IDArtikel, which ties it to an article without any
    ''' join being done here.
    ''' </summary>
    Private Function WriteLink() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDLink, Link, IDArtikel, Ausgabedatum, Aenderungsdatum, Ausserkraftdatum"
        strSQL &= " FROM vgArtikelLink"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("vgArtikelLink")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "vgArtikelLink")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "KV Reader")
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads staCDProduktion and then extends it with an md5FGDCheck column.
    ''' </summary>
    Private Function WriteInhalt() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
        strSQL &= " FROM staCDProduktion"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staCDProduktion")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staCDProduktion")
            ' Added after Fill, so the column is not part of the query; it holds DBNull in every
            ' row, and nothing in this module writes to it.
            dsUpdate.Tables("staCDProduktion").Columns.Add("md5FGDCheck", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads four tables in sequence, each in its own Try block, so a failure on one table still
    ''' lets the next ones load. The same command and adapter variables are reused for each step
    ''' after being disposed.
    ''' </summary>
    Private Function WriteStruktur() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
        strSQL &= " FROM staProduktgruppenstruktur"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstruktur")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staProduktgruppenstruktur")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

        '****************************************************
        strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQL &= " FROM staProduktgruppenstrukturAusnahmen"
        ' Copies the exception rows, which refer back to the structure through
        ' IDProduktgruppenStruktur.
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstrukturAusnahmen")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staProduktgruppenstrukturAusnahmen")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try
        '****************************************************
        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
        strSQL &= " FROM staProduktVersionen"
        ' Copies the version rows; their DateiDatei and md5FGD values come straight from the file,
        ' and no check is made here.
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionen")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staProduktVersionen")
            ' Sits beside the md5FGD column read from the file, giving each version row a second,
            ' initially empty text value.
            dsUpdate.Tables("staProduktVersionen").Columns.Add("md5FGDCheck", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try
        '****************************************************
        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
        strSQL &= " FROM staProduktVersionenArtikel"
        ' Copies the article rows per version, linked through IDProduktVersion, and adds the same
        ' empty md5FGDCheck column afterwards.
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionenArtikel")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staProduktVersionenArtikel")
            dsUpdate.Tables("staProduktVersionenArtikel").Columns.Add("md5FGDCheck", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads the article groups and then their articles, each step in its own Try block so that one
    ''' failing does not stop the other.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
        strSQL &= " FROM staProduktgruppenArtikelgruppen"
        ' IDArtikelgruppeParent is copied as stored; no tree is built here.
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppen")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staProduktgruppenArtikelgruppen")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try

        '****************************************************
        strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
        strSQL &= " FROM staProduktgruppenArtikelgruppenArtikel"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppenArtikel")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "staProduktgruppenArtikelgruppenArtikel")
            ' As for the versions, this column starts as DBNull in every row.
            dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("md5FGDCheck", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Uses the same column list as WriteAktuellSchiene, so both tables end up with the same schema
    ''' and differ only in their source.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
        strSQL &= " FROM pubRENBEDORAktuellStrasse"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellStrasse")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "pubRENBEDORAktuellStrasse")
            ' Added after Fill, so it is the last column of the table and is empty in every row.
            dsUpdate.Tables("pubRENBEDORAktuellStrasse").Columns.Add("md5FGDCheck", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Loads pubRENBEDORAktuellSchiene into a table of the same name; as the last routine called,
    ''' it runs just before the connection is closed.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String
        Dim cmdSelect As OleDb.OleDbCommand
        Dim daSelect As OleDb.OleDbDataAdapter

        Dim strSQL As String
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
        strSQL &= " FROM pubRENBEDORAktuellSchiene"
        cmdSelect = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellSchiene")
            daSelect = New OleDb.OleDbDataAdapter(cmdSelect)
            daSelect.Fill(dsUpdate, "pubRENBEDORAktuellSchiene")
            ' Gets the same empty md5FGDCheck column as the other article tables, so code reading
            ' these tables finds that column in each of them.
            dsUpdate.Tables("pubRENBEDORAktuellSchiene").Columns.Add("md5FGDCheck", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            daSelect.Dispose()
            cmdSelect.Dispose()
        End Try
    End Function

#End Region

End Module
