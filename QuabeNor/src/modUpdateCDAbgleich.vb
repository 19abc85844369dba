' Reads a fixed set of tables from the Jet database file RENBEDOR.fgd in a given folder into a
' caller-supplied DataSet, optionally keeping only the productions of one product group.
' GetUpdateCDDaten opens the connection into the module field myConnData and points dsUpdate at
' the caller's DataSet, then runs each Write helper in turn. Each helper builds a SELECT, adds an
' empty table with the source table's name and fills it through an OleDbDataAdapter. The helpers
' depend on both fields, so they only work after GetUpdateCDDaten has set them. A failing table
' load shows a message box and loading carries on with the next table.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb

Module modUpdateCDAbgleich

    ''' <summary>
    ''' Connection shared by every helper's commands; it is opened in GetUpdateCDDaten and closed
    ''' there once all tables are loaded.
    ''' </summary>
    Private myConnData As OleDbConnection
    ''' <summary>
    ''' Refers to the caller's DataSet object itself, so each helper's Fill lands directly in the
    ''' DataSet the caller passed in.
    ''' </summary>
    Private dsUpdate As DataSet

    ''' <summary>
    ''' Returns False only when the connection cannot be opened; every later load error is shown but
    ''' still ends in True. Passing a DataSet that already holds one of these table names makes
    ''' Tables.Add throw, so that table is skipped with a message and keeps its old rows.
    ''' </summary>
    Public Function GetUpdateCDDaten(ByRef dsCDDaten As DataSet, ByVal strCDPfad As String, Optional ByVal strIDProduktgruppe As String = "") As Boolean
        Dim strCon As String

        Try
            ' The file name is appended after a backslash, so strCDPfad is a folder path. Mode
            ' Read opens the file read-only, so nothing here can write back to it.
            strCon = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
            "Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';" & _
            "Jet OLEDB:Database Locking Mode=0;" & _
            "Mode=Read|Share Exclusive;" & _
            "Data Source='" & strCDPfad & "\RENBEDOR.fgd';"
            myConnData = New OleDbConnection(strCon)
            myConnData.Open()
        Catch ex As Exception
            ' On failure no table has been added yet and the caller's DataSet is left as it was.
            MsgBox(ex.Message)
            GetUpdateCDDaten = False
            Exit Function
        End Try

        dsUpdate = dsCDDaten
        ' WriteInhalt must run before the product group filter below, because that filter reads
        ' staCDProduktion.
        WriteProduktgruppe()
        WriteInhalt()
        WriteStruktur()
        WriteArtikelgruppe()
        WriteAktuellStrasse()
        WriteAktuellSchiene()
        ' With a product group ID only that group's productions stay in staCDProduktion.
        If strIDProduktgruppe <> "" Then
            ' Doubling single quotes keeps the ID inside the filter literal; for example, A'B
            ' becomes 'A''B'. Rows whose IDProduktgruppe differs from the given ID are marked
            ' deleted.
            For Each rowCD As DataRow In dsUpdate.Tables("staCDProduktion").Select("IDProduktgruppe <> '" & strIDProduktgruppe.Replace("'", "''") & "'")
                rowCD.Delete()
            Next
            ' AcceptChanges drops the deleted rows for good and marks the rest unchanged. For
            ' example, with ID 7 and rows in groups 7, 7 and 9, two rows remain and no pending
            ' deletion is left for the caller.
            dsUpdate.Tables("staCDProduktion").AcceptChanges()
        End If
        myConnData.Close()
        myConnData.Dispose()

        Return True

    End Function
    ''' <summary>
    ''' Loads vgProduktgruppe sorted by Bezeichnung; GetUpdateCDDaten ignores the return value, as
    ''' it does for every Write helper.
    ''' </summary>
    Private Function WriteProduktgruppe() As String

        Dim strSQL As String
        Dim cmdData As OleDbCommand
        Dim daData As OleDbDataAdapter

        ' Produktgruppen
        strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
        strSQL = strSQL & " FROM vgProduktgruppe"
        strSQL = strSQL & " ORDER BY Bezeichnung"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            ' Adding the named table first gives Fill an existing empty table, and Fill creates
            ' its columns from the query. If the name already exists, Add throws and both the
            ' adapter creation and the Fill are skipped.
            dsUpdate.Tables.Add("vgProduktgruppe")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "vgProduktgruppe")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' daData is still Nothing when Add threw before the adapter was created, hence the
            ' check; cmdData is always created before the Try.
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads staCDProduktion, the table that GetUpdateCDDaten later filters by IDProduktgruppe.
    ''' </summary>
    Private Function WriteInhalt() As String

        Dim strSQL As String
        Dim cmdData As OleDbCommand
        Dim daData As OleDbDataAdapter

        ' Inhalt
        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
        strSQL = strSQL & " FROM staCDProduktion"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staCDProduktion")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staCDProduktion")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads four tables one after another: structure, structure exceptions, versions and version
    ''' articles. Each block has its own Try, so one failed table does not stop the others.
    ''' </summary>
    Private Function WriteStruktur() As String

        Dim strSQL As String
        Dim cmdData As OleDbCommand
        Dim daData As OleDbDataAdapter

        ' Struktur
        strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenstruktur"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstruktur")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staProduktgruppenstruktur")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

        ' Struktur Ausnahmen
        strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenstrukturAusnahmen")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staProduktgruppenstrukturAusnahmen")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

        ' Versionen
        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, DateiDatum, vorhanden, gechecked, nAktiv"
        strSQL = strSQL & " FROM staProduktVersionen"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionen")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staProduktVersionen")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

        ' Version Artikel
        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum"
        strSQL = strSQL & " FROM staProduktVersionenArtikel"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktVersionenArtikel")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staProduktVersionenArtikel")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads the article groups and then the articles of those groups, each in its own Try block.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String

        Dim strSQL As String
        Dim cmdData As OleDbCommand
        Dim daData As OleDbDataAdapter

        ' Artikelgruppen
        strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppen")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staProduktgruppenArtikelgruppen")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

        ' Artikelgruppen Artikel 
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Erstelldatum, Ausgabedatum, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppenArtikel")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "staProduktgruppenArtikelgruppenArtikel")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads the current road articles; the column list is the same as in WriteAktuellSchiene.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String

        Dim strSQL As String
        Dim cmdData As OleDbCommand
        Dim daData As OleDbDataAdapter

        ' StraßeAktuell
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"
        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellStrasse")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "pubRENBEDORAktuellStrasse")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads the current rail articles in the same way as WriteAktuellStrasse; only
    ''' pubRENBEDORAktuellSchiene is filled into dsUpdate.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String

        Dim strSQL As String
        Dim cmdData As OleDbCommand
        Dim daData As OleDbDataAdapter
        Dim dtAktuellAlt As New DataTable
        Dim dtAktuellNeu As New DataTable
        Dim dtAktuellGeloescht As New DataTable

        ' SchieneAktuell
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"
        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
        cmdData = New OleDbCommand(strSQL, myConnData)

        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellSchiene")
            daData = New OleDbDataAdapter(cmdData)
            daData.Fill(dsUpdate, "pubRENBEDORAktuellSchiene")

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not daData Is Nothing Then daData.Dispose()
            cmdData.Dispose()
        End Try

    End Function

End Module
