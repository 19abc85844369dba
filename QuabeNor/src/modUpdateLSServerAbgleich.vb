''' <summary>
''' Copies a fixed set of tables from a Jet database file in a server folder into a DataSet supplied
''' by the caller. GetUpdateLSServerDaten opens the connection and stores it and the DataSet in
''' module fields. It clears the error flag, then calls the Write routines in a fixed order. Each
''' routine adds one or more tables by name and fills them with a SELECT over the shared connection.
''' A failing step shows its message and sets the flag instead of stopping, so later tables are
''' still read, and the flag decides the Boolean result.
''' </summary>
Module modUpdateLSServerAbgleich

    ''' <summary>
    ''' Opened and closed by GetUpdateLSServerDaten; every Write routine builds its commands on it
    ''' and relies on it being open.
    ''' </summary>
    Private myConnData As OleDb.OleDbConnection
    ''' <summary>
    ''' Refers to the caller's DataSet object itself, so tables added through it appear in dsCDDaten
    ''' after the call.
    ''' </summary>
    Private dsUpdate As DataSet
    ''' <summary>
    ''' Set by any failed table add or fill and reset at the start of each run; it is the only error
    ''' signal returned.
    ''' </summary>
    Private blnQueryFehler As Boolean

    ''' <summary>
    ''' Returns False when the file cannot be opened (then no tables are added) or when any step
    ''' failed; True only when every add and fill succeeded.
    ''' </summary>
    Public Function GetUpdateLSServerDaten(ByRef dsCDDaten As DataSet, ByVal strServerPfad As String) As Boolean
        Dim strConnectionCDData As String


        'Verbindung zur Datenbank
        Try
            ' Mode=Read opens the file read-only; a backslash is inserted before the fixed file
            ' name, so a path such as C:\Daten becomes C:\Daten\RENBEDOR.fgd.
            strConnectionCDData = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read;Data Source='" & strServerPfad & "\RENBEDOR.fgd';"
            myConnData = New OleDb.OleDbConnection(strConnectionCDData)
            myConnData.Open()
        Catch exc As Exception
            MsgBox(exc.Message)
            GetUpdateLSServerDaten = False
            Exit Function
        End Try

        ' Must be assigned before the Write routines run, because each of them adds its tables to
        ' dsUpdate.
        dsUpdate = dsCDDaten
        blnQueryFehler = False

        'In der Tabelle staLizenzen werden alle Kunden des Rapports verwaltet
        WriteLizenzen()

        WriteProduktgruppe()

        WriteInhalt()

        WriteStruktur()

        WriteArtikelgruppe()

        WriteAktuellStrasse()

        WriteAktuellSchiene()

        myConnData.Close()
        myConnData.Dispose()

        ' Close is reached even after query errors, because each Write routine catches its own
        ' exceptions.
        GetUpdateLSServerDaten = Not blnQueryFehler
    End Function

    ''' <summary>
    ''' Unlike the read in modDatenGet, this query also selects the Aenderung column.
    ''' </summary>
    Private Function WriteLizenzen() As String
        'Lesen aller Lizenzen
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter

        strSQL = "SELECT staLizenzen.IDLizenzen, staLizenzen.Lizenznummer, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.FreischaltungAm, staLizenzen.IDLizenztyp, staLizenzen.IDLizenzart, staLizenzen.IDINTProduktgruppe, staLizenzen.Aenderung"

        strSQL = strSQL & " FROM staLizenzen"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            ' Tables.Add throws when the DataSet already holds a table of this name; the Catch
            ' then sets the flag, so a DataSet that already contains these tables makes the run
            ' report False.
            dsUpdate.Tables.Add("staLizenzen")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            ' Fill with this table name loads into the table just added, taking its columns from
            ' the SELECT list.
            dAdapter.Fill(dsUpdate, "staLizenzen")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function


    Private Function WriteProduktgruppe() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter

        strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"

        strSQL = strSQL & " FROM vgProduktgruppe"

        ' Only this table is sorted; the other tables keep the order the database returns.
        strSQL = strSQL & " ORDER BY Bezeichnung"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("vgProduktgruppe")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "vgProduktgruppe")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Adds the staCDProduktion rows, which carry IDProduktgruppe as the link to the groups read
    ''' just before.
    ''' </summary>
    Private Function WriteInhalt() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter

        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"

        strSQL = strSQL & " FROM staCDProduktion"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staCDProduktion")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staCDProduktion")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Fills four tables in sequence, each in its own Try, so a failure in one still lets the
    ''' following ones be read; myCommand and dAdapter are reassigned for each query.
    ''' </summary>
    Private Function WriteStruktur() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter

        strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"

        strSQL = strSQL & " FROM staProduktgruppenstruktur"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstruktur")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staProduktgruppenstruktur")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try


        ' Rows here carry IDProduktgruppenStruktur from the table above, but no DataRelation is
        ' created; the tables are tied only by matching column values.
        strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"

        strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstrukturAusnahmen")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staProduktgruppenstrukturAusnahmen")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try



        ' Read after the structure tables and before staProduktVersionenArtikel, whose rows point
        ' back here through IDProduktVersion.
        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, DateiDatum, vorhanden, gechecked, nAktiv"

        strSQL = strSQL & " FROM staProduktVersionen"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionen")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staProduktVersionen")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try

        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum"

        strSQL = strSQL & " FROM staProduktVersionenArtikel"
        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionenArtikel")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staProduktVersionenArtikel")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Adds two tables, the groups first and then the articles, which carry IDArtikelgruppe as
    ''' their link to a group.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter

        strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"

        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppen")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staProduktgruppenArtikelgruppen")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try


        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Erstelldatum, Ausgabedatum, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"

        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppenArtikel")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "staProduktgruppenArtikelgruppenArtikel")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Same column list as WriteAktuellSchiene; only the source and target table name differ.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter

        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"

        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellStrasse")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "pubRENBEDORAktuellStrasse")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try
    End Function

    Private Function WriteAktuellSchiene() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter
        Dim dtTitel As New DataTable
        Dim dtTitelGB As New DataTable
        Dim dtBeschreibung As New DataTable

        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"

        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            ' Last table of the run; when every step succeeds the DataSet has gained eleven tables
            ' in total.
            dsUpdate.Tables.Add("pubRENBEDORAktuellSchiene")
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dsUpdate, "pubRENBEDORAktuellSchiene")
        Catch ex As Exception
            MsgBox(ex.Message)
            blnQueryFehler = True
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function
End Module
