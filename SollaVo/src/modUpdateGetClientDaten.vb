' Builds a client-side snapshot of update data by copying product-group, content, structure,
' version and article rows from an OLE DB source into the caller's DataSet. For each table that
' lists a local file, it then records the MD5 hash of that file next to the row.
' GetUpdateClientDaten is the only public entry point and drives a fixed sequence. It opens the
' shared connection, runs the Write* loaders, each of which adds one or more named DataTables,
' closes the connection, and finally calls MakeLocalMD5. The module-level connection, the target
' DataSet and the error flag are shared state, so the loaders and MakeLocalMD5 work only inside
' that sequence.
Imports System.Data.OleDb
Imports System.IO
Imports System.Management
Imports System.ServiceProcess

Module modUpdateGetClientDaten

    ''' <summary>
    ''' Shared connection used by every Write* loader; only GetUpdateClientDaten opens it, and it
    ''' closes and disposes it once all loaders have run.
    ''' </summary>
    Dim myConnData As OleDb.OleDbConnection
    ''' <summary>
    ''' Points at the caller's DataSet object rather than a copy, so every table the loaders add
    ''' appears in the DataSet the caller passed in.
    ''' </summary>
    Dim dsUpdate As System.Data.DataSet
    ''' <summary>
    ''' Hashing error flag: cleared just before MakeLocalMD5, set only in its Catch block, and
    ''' inverted to form the public result.
    ''' </summary>
    Dim bolMD5Fehler As Boolean

    ''' <summary>
    ''' Returns True when loading and hashing finished without an exception reaching MakeLocalMD5's
    ''' handler; loader exceptions caught inside the Write* functions are swallowed and do not
    ''' affect the result.
    ''' </summary>
    Public Function GetUpdateClientDaten(ByRef dsClientDaten As System.Data.DataSet, ByVal strIDProduktgruppe As String, ByVal bolNurInhalt As Boolean) As Boolean


        Try
            ' strConnectionRead comes from outside this module; if opening fails, the function
            ' exits with the Boolean default False before any table is added.
            myConnData = New OleDb.OleDbConnection(strConnectionRead)
            myConnData.Open()
        Catch ex As Exception
            Exit Function
        End Try


        '
        ' übergebenes Dataset mit DataTables füllen
        ' alle DT in Dataset einfügen
        '

        dsUpdate = dsClientDaten

        ' Order matters: dsUpdate must already reference the caller's DataSet, and every table
        ' plus its md5FGDCheck column must exist before MakeLocalMD5 runs, because the hashing
        ' step looks them up by name.
        Call WriteProduktgruppe()
        Call WriteInhalt(strIDProduktgruppe)
        Call WriteStruktur(strIDProduktgruppe)
        Call WriteArtikelgruppe(strIDProduktgruppe)
        Call WriteAktuellStrasse()
        Call WriteAktuellSchiene()
        '


        '
        ' DB Connection schliessen
        '

        myConnData.Close()
        ' The connection can be released before hashing, because MakeLocalMD5 reads only the
        ' in-memory tables and local files.
        myConnData.Dispose()

        '
        ' md5 der lokalen Dateien berechnen
        ' und ins Dataset DT schreiben (md5FGDCheck)

        bolMD5Fehler = False
        ' Any exception inside MakeLocalMD5 sets bolMD5Fehler, so a single unreadable file or
        ' missing table makes the whole call return False.
        Call MakeLocalMD5()
        GetUpdateClientDaten = Not bolMD5Fehler

    End Function

    ''' <summary>
    ''' Loads every product group with no filter, ordered by Bezeichnung, so the client receives the
    ''' complete group list whichever group was requested.
    ''' </summary>
    Private Function WriteProduktgruppe() As String

        Dim myCmd As System.Data.OleDb.OleDbCommand
        Dim strSQL As String
        Dim myDA As System.Data.OleDb.OleDbDataAdapter

        strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
        strSQL = strSQL & " FROM vgProduktgruppe"
        strSQL = strSQL & " ORDER BY Bezeichnung"

        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)

        ' The empty table is added first and then filled by name; Tables.Add raises on a name that
        ' already exists, so the DataSet passed in is expected not to hold these tables yet.
        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("vgProduktgruppe")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            ' Fill creates the columns from the SELECT list inside the pre-added table and appends
            ' the rows.
            myDA.Fill(dsUpdate, "vgProduktgruppe")

        Catch ex As Exception

        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Filters by group only when an ID is given; Nothing compares equal to "" in VB, so both
    ''' Nothing and "" load every staCDProduktion row, while for example "7" adds WHERE
    ''' IDProduktgruppe = ? with "7" bound.
    ''' </summary>
    Private Function WriteInhalt(ByVal strIDProduktgruppe As String) As String

        Dim myCmd As System.Data.OleDb.OleDbCommand
        Dim strSQL As String
        Dim myDA As System.Data.OleDb.OleDbDataAdapter

        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
        strSQL = strSQL & " FROM staCDProduktion"
        If strIDProduktgruppe <> "" Then
            strSQL = strSQL & " WHERE IDProduktgruppe = ?"
        End If

        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        If strIDProduktgruppe <> "" Then
            ' OLE DB binds ? placeholders by position, not by name, so the parameter name is only
            ' a label and the order of AddWithValue calls must match the order of the ? marks.
            myCmd.Parameters.AddWithValue("@IDProduktgruppe", strIDProduktgruppe)
        End If

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staCDProduktion")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            ' The extra md5FGDCheck column is added after Fill so it is not part of the query; it
            ' starts as DBNull in every row.
            myDA.Fill(dsUpdate, "staCDProduktion")

            'für md5FGD 'md5FGDcheck zur Verfügung
            dsUpdate.Tables("staCDProduktion").Columns.Add("md5FGDCheck", Type.GetType("System.String"))

        Catch ex As Exception

        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Loads four related tables that are always restricted to one product group; unlike
    ''' WriteInhalt there is no unfiltered branch, so an empty ID binds "" and returns only rows
    ''' whose IDProduktgruppe equals "".
    ''' </summary>
    Private Function WriteStruktur(ByVal strIDProduktgruppe As String) As String


        Dim myCmd As System.Data.OleDb.OleDbCommand
        Dim strSQL As String
        Dim myDA As System.Data.OleDb.OleDbDataAdapter

        '
        ' STRUKTUR
        '
        strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenstruktur"
        strSQL = strSQL & " WHERE IDProduktgruppe = ?"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        ' If(x, "") passes "" instead of Nothing, so the positional parameter always carries a
        ' value.
        myCmd.Parameters.AddWithValue("@IDProduktgruppe", If(strIDProduktgruppe, ""))

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staProduktgruppenstruktur")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "staProduktgruppenstruktur")

        Catch ex As Exception

        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

        '
        ' STRUKTUR Ausnahmen
        '
        strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
        strSQL = strSQL & " WHERE IDProduktgruppe = ?"


        ' A fresh command is needed for each query because the previous one was disposed in its
        ' Finally block.
        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        myCmd.Parameters.AddWithValue("@IDProduktgruppe", If(strIDProduktgruppe, ""))

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staProduktgruppenstrukturAusnahmen")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "staProduktgruppenstrukturAusnahmen")

        Catch ex As Exception

        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try


        '
        ' staProduktVersionen, Struktur und Artikel
        '
        strSQL = "SELECT staProduktVersionen.IDProduktVersion, staProduktVersionen.IDProduktgruppenStruktur, staProduktVersionen.Titel, staProduktVersionen.GBTitel, staProduktVersionen.Versionsnummer, staProduktVersionen.NummerAlt, staProduktVersionen.Ausgabedatum, staProduktVersionen.Aenderungsdatum, staProduktVersionen.AenderungsdatumIntern, staProduktVersionen.ErsetztAm, staProduktVersionen.IDErsetztDurch, staProduktVersionen.Ausserkraftdatum, staProduktVersionen.Ausserkraftzahl, staProduktVersionen.Notifikationsnummer, staProduktVersionen.Verbindlich, staProduktVersionen.Verbindlichzahl, staProduktVersionen.DateiLink, staProduktVersionen.DateiDatei, staProduktVersionen.DateiExt, staProduktVersionen.md5FGD, staProduktVersionen.PDFSeiten, staProduktVersionen.StartSeite, staProduktVersionen.DateiDatum, staProduktVersionen.vorhanden, staProduktVersionen.gechecked, staProduktVersionen.nAktiv"
        ' The versions table has no group column of its own, so the join through
        ' staProduktgruppenstruktur limits versions to the structures of the requested group.
        strSQL = strSQL & " FROM staProduktVersionen INNER JOIN staProduktgruppenstruktur ON staProduktVersionen.IDProduktgruppenStruktur = staProduktgruppenstruktur.IDProduktgruppenStruktur"
        strSQL = strSQL & " WHERE staProduktgruppenstruktur.IDProduktgruppe = ?"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        myCmd.Parameters.AddWithValue("@IDProduktgruppe", If(strIDProduktgruppe, ""))

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staProduktVersionen")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            ' After filling, md5FGDCheck is appended so that MakeLocalMD5 can store the hash of
            ' the file named in DateiLink beside the server's md5FGD value.
            myDA.Fill(dsUpdate, "staProduktVersionen")

            'für md5FGD 'md5FGDcheck zur Verfügung
            dsUpdate.Tables("staProduktVersionen").Columns.Add("md5FGDCheck", Type.GetType("System.String"))


        Catch ex As Exception

        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try
        '
        ' staProduktVersionenArtikel
        '
        strSQL = "SELECT staProduktVersionenArtikel.IDProduktArtikel, staProduktVersionenArtikel.IDProduktVersion, staProduktVersionenArtikel.IDArtikel, staProduktVersionenArtikel.Sortierung, staProduktVersionenArtikel.ArtikelLink, staProduktVersionenArtikel.ArtikelDatei, staProduktVersionenArtikel.ArtikelExt, staProduktVersionenArtikel.md5FGD, staProduktVersionenArtikel.PDFSeiten, staProduktVersionenArtikel.StartSeite, staProduktVersionenArtikel.Ausgabedatum, staProduktVersionenArtikel.AenderungsdatumIntern, staProduktVersionenArtikel.Ausserkraftdatum"
        ' The two joins chain article to version to structure, so an article row is returned only
        ' if its version belongs to a structure of the requested group.
        strSQL = strSQL & " FROM (staProduktVersionenArtikel INNER JOIN staProduktVersionen ON staProduktVersionenArtikel.IDProduktVersion = staProduktVersionen.IDProduktVersion) INNER JOIN staProduktgruppenstruktur ON staProduktVersionen.IDProduktgruppenStruktur = staProduktgruppenstruktur.IDProduktgruppenStruktur"
        strSQL = strSQL & " WHERE staProduktgruppenstruktur.IDProduktgruppe = ?"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        myCmd.Parameters.AddWithValue("@IDProduktgruppe", If(strIDProduktgruppe, ""))

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staProduktVersionenArtikel")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "staProduktVersionenArtikel")

            'für md5FGD 'md5FGDcheck zur Verfügung
            dsUpdate.Tables("staProduktVersionenArtikel").Columns.Add("md5FGDCheck", Type.GetType("System.String"))

        Catch ex As Exception

        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' The product group ID is bound to IDArtikelgruppeParent, so only article groups whose parent
    ''' is that ID are loaded, together with their articles; deeper levels are not followed.
    ''' </summary>
    Private Function WriteArtikelgruppe(ByVal strIDProduktgruppe As String) As String

        Dim myCmd As System.Data.OleDb.OleDbCommand
        Dim strSQL As String
        Dim myDA As System.Data.OleDb.OleDbDataAdapter

        '
        ' Artikelgruppen
        '
        strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
        strSQL = strSQL & " WHERE IDArtikelgruppeParent = ?"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        myCmd.Parameters.AddWithValue("@IDArtikelgruppeParent", If(strIDProduktgruppe, ""))

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppen")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "staProduktgruppenArtikelgruppen")

        Catch ex As Exception
        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

        strSQL = "SELECT staProduktgruppenArtikelgruppenArtikel.IDArtikel, staProduktgruppenArtikelgruppenArtikel.IDArtikelgruppe, staProduktgruppenArtikelgruppenArtikel.Sortierung, staProduktgruppenArtikelgruppenArtikel.Bezeichnung, staProduktgruppenArtikelgruppenArtikel.BezeichnungGB, staProduktgruppenArtikelgruppenArtikel.ArtikelLink, staProduktgruppenArtikelgruppenArtikel.ArtikelDatei, staProduktgruppenArtikelgruppenArtikel.ArtikelExt, staProduktgruppenArtikelgruppenArtikel.md5FGD, staProduktgruppenArtikelgruppenArtikel.PDFSeiten, staProduktgruppenArtikelgruppenArtikel.StartSeite, staProduktgruppenArtikelgruppenArtikel.Erstelldatum, staProduktgruppenArtikelgruppenArtikel.Ausgabedatum, staProduktgruppenArtikelgruppenArtikel.AenderungsdatumIntern, staProduktgruppenArtikelgruppenArtikel.Ausserkraftdatum, staProduktgruppenArtikelgruppenArtikel.Ausserkraftzahl, staProduktgruppenArtikelgruppenArtikel.Notifikationsnummer, staProduktgruppenArtikelgruppenArtikel.Verbindlich, staProduktgruppenArtikelgruppenArtikel.Verbindlichzahl, staProduktgruppenArtikelgruppenArtikel.Vergriffen, staProduktgruppenArtikelgruppenArtikel.Ersetzt, staProduktgruppenArtikelgruppenArtikel.ErsetztDurch, staProduktgruppenArtikelgruppenArtikel.nAktiv"
        ' Articles are selected through the same parent filter via a join, so this table holds
        ' exactly the articles of the groups loaded just before.
        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel INNER JOIN staProduktgruppenArtikelgruppen ON staProduktgruppenArtikelgruppenArtikel.IDArtikelgruppe = staProduktgruppenArtikelgruppen.IDArtikelgruppe"
        strSQL = strSQL & " WHERE staProduktgruppenArtikelgruppen.IDArtikelgruppeParent = ?"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)
        myCmd.Parameters.AddWithValue("@IDArtikelgruppeParent", If(strIDProduktgruppe, ""))

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("staProduktgruppenArtikelgruppenArtikel")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "staProduktgruppenArtikelgruppenArtikel")

            'für md5FGD 'md5FGDcheck zur Verfügung
            dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("md5FGDCheck", Type.GetType("System.String"))

        Catch ex As Exception
        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole pubRENBEDORAktuellStrasse table without a group filter, with the same column
    ''' layout as the Schiene table, and adds md5FGDCheck for hashing.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String

        Dim myCmd As System.Data.OleDb.OleDbCommand
        Dim strSQL As String
        Dim myDA As System.Data.OleDb.OleDbDataAdapter


        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("pubRENBEDORAktuellStrasse")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "pubRENBEDORAktuellStrasse")

            'für md5FGD 'md5FGDcheck zur Verfügung
            dsUpdate.Tables("pubRENBEDORAktuellStrasse").Columns.Add("md5FGDCheck", Type.GetType("System.String"))


        Catch ex As Exception
        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Same shape and handling as WriteAktuellStrasse, applied to pubRENBEDORAktuellSchiene.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String

        Dim myCmd As System.Data.OleDb.OleDbCommand
        Dim strSQL As String
        Dim myDA As System.Data.OleDb.OleDbDataAdapter


        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"


        myCmd = New OleDb.OleDbCommand(strSQL, myConnData)

        Try

            'DT Table in DataSet anlegen
            dsUpdate.Tables.Add("pubRENBEDORAktuellSchiene")

            'DT mit Daten füllen
            myDA = New OleDb.OleDbDataAdapter(myCmd)
            myDA.Fill(dsUpdate, "pubRENBEDORAktuellSchiene")

            'für md5FGD 'md5FGDcheck zur Verfügung
            dsUpdate.Tables("pubRENBEDORAktuellSchiene").Columns.Add("md5FGDCheck", Type.GetType("System.String"))


        Catch ex As Exception
        Finally
            myDA.Dispose()
            myCmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Walks five tables in a fixed order and writes the local file hash, or "", into md5FGDCheck.
    ''' One Try covers all five tables, so the first exception, such as a missing table or an
    ''' unreadable file, stops the remaining tables and sets bolMD5Fehler. After each table,
    ''' AcceptChanges marks its rows Unchanged, so the written check values do not count as pending
    ''' modifications.
    ''' </summary>
    Private Sub MakeLocalMD5()

        Dim indexSA As System.Data.DataRow
        Dim intACounterAll As Long = 0
        Dim intSCounterAll As Long = 0

        Dim strFGDLink As String
        Dim strFGDDatei As String

        '
        ' loop über alle Artikel im DT staProduktVersionen
        ' md5 der lokalen Datei in md5FGDCheck schreiben
        ' wenn FGD Dateiname leer oder Datei nicht vorhanden, md5FGDCheck leeren

        Try

            ' Rows.Count and the running index are kept per table; nothing in this method uses
            ' them for control flow.
            intSCounterAll = dsUpdate.Tables("staProduktVersionen").Rows.Count
            intACounterAll = 0

            For Each indexSA In dsUpdate.Tables("staProduktVersionen").Rows
                intACounterAll += 1


                strFGDLink = ""
                strFGDDatei = ""

                'DateiLink und Datei setzen
                If Not IsDBNull(indexSA("DateiLink")) Then
                    ' For versions, the file name is read from DateiLink; a DBNull value leaves
                    ' the name empty.
                    strFGDDatei = indexSA("DateiLink")
                End If


                ' BeginEdit and EndEdit group the md5FGDCheck write into a single row edit.
                indexSA.BeginEdit()

                If strFGDDatei <> "" Then
                    ' The path is strSYSDBPfad plus a backslash plus the stored name, for example
                    ' "C:\Daten" and "a\b.pdf" give "C:\Daten\a\b.pdf"; the hash comes from
                    ' MD5FileHash on that path.
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFGDDatei) Then
                        strFGDLink = MD5FileHash(strSYSDBPfad & "\" & strFGDDatei)
                        indexSA("md5FGDCheck") = strFGDLink
                    Else
                        ' A named but absent file gets "", the same as a row with no file name, so
                        ' a caller cannot tell these two cases apart from md5FGDCheck alone.
                        indexSA("md5FGDCheck") = ""
                    End If
                Else
                    indexSA("md5FGDCheck") = ""
                End If


                indexSA.EndEdit()


            Next
            ' Änderungen akzeptieren
            dsUpdate.Tables("staProduktVersionen").AcceptChanges()

            intSCounterAll = dsUpdate.Tables("staProduktVersionenArtikel").Rows.Count
            intACounterAll = 0

            For Each indexSA In dsUpdate.Tables("staProduktVersionenArtikel").Rows
                intACounterAll += 1


                strFGDLink = ""
                strFGDDatei = ""

                'DateiLink und Datei setzen
                If Not IsDBNull(indexSA("ArtikelDatei")) Then
                    strFGDDatei = indexSA("ArtikelDatei")
                End If

                ' Only rows whose ArtikelExt is exactly "pdf" or "fgp" are hashed; ToString turns
                ' DBNull into "", so for example a "doc" row or a row with no extension keeps
                ' DBNull in md5FGDCheck.
                If indexSA("ArtikelExt").ToString() = "pdf" Or indexSA("ArtikelExt").ToString() = "fgp" Then

                    indexSA.BeginEdit()

                    If strFGDDatei <> "" Then
                        If System.IO.File.Exists(strSYSDBPfad & "\" & strFGDDatei) Then
                            strFGDLink = MD5FileHash(strSYSDBPfad & "\" & strFGDDatei)
                            indexSA("md5FGDCheck") = strFGDLink
                        Else
                            indexSA("md5FGDCheck") = ""
                        End If
                    Else
                        indexSA("md5FGDCheck") = ""
                    End If


                    indexSA.EndEdit()

                End If
            Next
            ' Änderungen akzeptieren
            dsUpdate.Tables("staProduktVersionenArtikel").AcceptChanges()

            intSCounterAll = dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Rows.Count
            intACounterAll = 0

            For Each indexSA In dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Rows
                intACounterAll += 1


                strFGDLink = ""
                strFGDDatei = ""

                'DateiLink und Datei setzen
                If Not IsDBNull(indexSA("ArtikelDatei")) Then
                    strFGDDatei = indexSA("ArtikelDatei")
                End If

                ' Same extension filter as for version articles: only "pdf" and "fgp" rows receive
                ' a hash or "", and every other row is left untouched.
                If indexSA("ArtikelExt").ToString() = "pdf" Or indexSA("ArtikelExt").ToString() = "fgp" Then

                    indexSA.BeginEdit()

                    If strFGDDatei <> "" Then
                        If System.IO.File.Exists(strSYSDBPfad & "\" & strFGDDatei) Then
                            strFGDLink = MD5FileHash(strSYSDBPfad & "\" & strFGDDatei)
                            indexSA("md5FGDCheck") = strFGDLink
                        Else
                            indexSA("md5FGDCheck") = ""
                        End If
                    Else
                        indexSA("md5FGDCheck") = ""
                    End If


                    indexSA.EndEdit()

                End If
            Next
            ' Änderungen akzeptieren
            dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").AcceptChanges()

            intSCounterAll = dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows.Count
            intACounterAll = 0

            ' The Strasse rows have no extension filter, so every row gets either the hash of its
            ' ArtikelDatei file or "".
            For Each indexSA In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
                intACounterAll += 1


                strFGDLink = ""
                strFGDDatei = ""

                'DateiLink und Datei setzen
                If Not IsDBNull(indexSA("ArtikelDatei")) Then
                    strFGDDatei = indexSA("ArtikelDatei")
                End If

                indexSA.BeginEdit()

                If strFGDDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFGDDatei) Then
                        strFGDLink = MD5FileHash(strSYSDBPfad & "\" & strFGDDatei)
                        indexSA("md5FGDCheck") = strFGDLink
                    Else
                        indexSA("md5FGDCheck") = ""
                    End If
                Else
                    indexSA("md5FGDCheck") = ""
                End If


                indexSA.EndEdit()

            Next
            ' Änderungen akzeptieren
            dsUpdate.Tables("pubRENBEDORAktuellStrasse").AcceptChanges()

            intSCounterAll = dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows.Count
            intACounterAll = 0

            ' The Schiene rows are handled exactly like the Strasse rows, and every row is
            ' written.
            For Each indexSA In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
                intACounterAll += 1


                strFGDLink = ""
                strFGDDatei = ""

                'DateiLink und Datei setzen
                If Not IsDBNull(indexSA("ArtikelDatei")) Then
                    strFGDDatei = indexSA("ArtikelDatei")
                End If

                indexSA.BeginEdit()

                If strFGDDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFGDDatei) Then
                        strFGDLink = MD5FileHash(strSYSDBPfad & "\" & strFGDDatei)
                        indexSA("md5FGDCheck") = strFGDLink
                    Else
                        indexSA("md5FGDCheck") = ""
                    End If
                Else
                    indexSA("md5FGDCheck") = ""
                End If

                indexSA.EndEdit()

            Next
            ' Änderungen akzeptieren
            dsUpdate.Tables("pubRENBEDORAktuellSchiene").AcceptChanges()


        Catch ex As Exception
            ' Only this handler sets the flag; GetUpdateClientDaten turns it into a False result,
            ' and rows of tables not yet processed keep DBNull in md5FGDCheck.
            bolMD5Fehler = True


        End Try
    End Sub

End Module
