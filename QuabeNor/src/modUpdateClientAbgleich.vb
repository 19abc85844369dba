' Loads a fixed set of tables from the read database into a DataSet supplied by the caller, for a
' client update. GetUpdateClientDaten opens one OleDb connection into a module field and points
' the module-level DataSet at the caller's object. It then runs the Write routines in a fixed
' order. Each routine adds an empty table named after its source and fills it through an adapter
' on that shared connection. The connection is closed and disposed only after the last routine, so
' the routines rely on being called from within GetUpdateClientDaten while it is open.
Imports QuabeNor.modGlobals
Imports System.Data
Imports Infragistics.Win.UltraWinGrid
Imports System.data.OleDb

Module modUpdateClientAbgleich

    ''' <summary>
    ''' Shared by every Write routine; only GetUpdateClientDaten opens and closes it, so the
    ''' routines expect it to be open when they run.
    ''' </summary>
    Private myConnData As OleDbConnection
    ''' <summary>
    ''' Holds the same DataSet object the caller passed in, so every table added here ends up in the
    ''' caller's DataSet.
    ''' </summary>
    Private dsUpdate As DataSet

    ''' <summary>
    ''' Returns True once all tables have been attempted, even if some failed, because each routine
    ''' shows its own error in a message box and carries on. It returns False only when the
    ''' connection cannot be opened, because Exit Function leaves the default Boolean value.
    ''' </summary>
    Function GetUpdateClientDaten(ByRef dsClientDaten As DataSet) As Boolean

        Try
            myConnData = New OleDbConnection(strConnectionRead)
            myConnData.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Nothing has been added to the DataSet at this point, so the caller's DataSet comes
            ' back unchanged.
            Exit Function
        End Try

        ' Assigning the reference rather than a copy lets the private routines write into the
        ' caller's DataSet without taking parameters.
        dsUpdate = dsClientDaten

        '**************
        '***
        '*** Produktgruppe
        '***
        '**************
        WriteProduktgruppe()

        '**************
        '***
        '*** Inhalt
        '***
        '**************
        WriteInhalt()

        '**************
        '***
        '*** Strukur und Ausnahmen
        '***
        '**************
        WriteStruktur()

        '**************
        '***
        '*** Artikelgruppen
        '***
        '**************
        WriteArtikelgruppe()

        '**************
        '***
        '*** aktuelle Felder
        '***
        '**************
        WriteAktuellStrasse()
        ' Close and Dispose must follow the last routine, since every routine runs its query on
        ' this open connection.
        WriteAktuellSchiene()

        myConnData.Close()
        myConnData.Dispose()
        GetUpdateClientDaten = True

    End Function


    ''' <summary>
    ''' Of all the queries in this module, only this one uses ORDER BY, so product group rows arrive
    ''' sorted by Bezeichnung; the other tables keep whatever order the provider returns.
    ''' </summary>
    Private Function WriteProduktgruppe() As String

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim strSQL As String

        '*** Produktgruppen
        strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
        strSQL &= " FROM vgProduktgruppe"
        strSQL &= " ORDER BY Bezeichnung"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            ' *** Schema für die Tabelle aufbauen
            dsUpdate.Tables.Add("vgProduktgruppe")
            myAdapter = New OleDbDataAdapter(myCmd)
            ' Fill finds the table by name and, because it has no columns yet, creates them from
            ' the query result. The connection was already open before Fill, so the adapter leaves
            ' it open afterwards.
            myAdapter.Fill(dsUpdate, "vgProduktgruppe")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Only the command and adapter are disposed here; the connection stays open for the
            ' next query.
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' The IDProduktgruppe column ties each production row to a product group row, but no
    ''' DataRelation is created here.
    ''' </summary>
    Private Function WriteInhalt() As String

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim strSQL As String

        '*** Inhalt
        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
        strSQL &= " FROM staCDProduktion"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staCDProduktion")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staCDProduktion")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Loads four tables in sequence, reusing myCmd and myAdapter for each. Each block disposes its
    ''' pair in Finally before the variables are reassigned, and a failure in one block shows its
    ''' message without stopping the blocks that follow.
    ''' </summary>
    Private Function WriteStruktur() As String

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim strSQL As String

        '*** Strukturen
        strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQL &= " FROM staProduktgruppenstruktur"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstruktur")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staProduktgruppenstruktur")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        '*** Ausnahmen
        strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
        ' Exception rows carry both IDProduktgruppenStruktur and IDProduktgruppe, so they can be
        ' matched either to a structure row or to a product group.
        strSQL &= " FROM staProduktgruppenstrukturAusnahmen"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstrukturAusnahmen")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staProduktgruppenstrukturAusnahmen")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        '*** Versionen
        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, DateiDatum, vorhanden, gechecked, nAktiv"
        ' Versions refer back to structure rows through IDProduktgruppenStruktur.
        strSQL &= " FROM staProduktVersionen"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionen")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staProduktVersionen")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        '*** Versionen Artikel
        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum"
        ' Version articles refer to their version through IDProduktVersion.
        strSQL &= " FROM staProduktVersionenArtikel"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionenArtikel")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staProduktVersionenArtikel")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' The group table includes IDArtikelgruppeParent as a plain column; no hierarchy or relation
    ''' is built here.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim strSQL As String

        '*** Artikelgruppe
        strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
        strSQL &= " FROM staProduktgruppenArtikelgruppen"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppen")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staProduktgruppenArtikelgruppen")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        '*** Artikelgruppenartikel
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Erstelldatum, Ausgabedatum, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
        ' Articles refer to their group through IDArtikelgruppe, loaded by the previous block.
        strSQL &= " FROM staProduktgruppenArtikelgruppenArtikel"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppenArtikel")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "staProduktgruppenArtikelgruppenArtikel")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Uses the same column list as WriteAktuellSchiene, so both tables end up with identical
    ''' columns under different names.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim strSQL As String

        '*** Artikelgruppe
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"
        strSQL &= " FROM pubRENBEDORAktuellStrasse"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellStrasse")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "pubRENBEDORAktuellStrasse")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' This is the last routine GetUpdateClientDaten calls; after it returns, the shared connection
    ''' is closed.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim dtGruppe As New DataTable
        Dim dtProdukt As New DataTable
        Dim dtTemp As New DataTable
        Dim strSQL As String

        '*** Artikelgruppe
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"
        strSQL &= " FROM pubRENBEDORAktuellSchiene"
        myCmd = New OleDbCommand(strSQL, myConnData)

        Try
            ' The name passed here must match the one given to Fill; with a different name, Fill
            ' would create a second table and leave this one empty.
            dsUpdate.Tables.Add("pubRENBEDORAktuellSchiene")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dsUpdate, "pubRENBEDORAktuellSchiene")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try
    End Function

End Module
