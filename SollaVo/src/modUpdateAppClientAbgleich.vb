''' <summary>
''' Loads a fixed set of database tables into a DataSet supplied by the caller, and can optionally
''' add a locally computed MD5 hash for each file the rows name. GetUpdateAppClientDaten opens one
''' OleDb connection, keeps the caller's DataSet in dsUpdate, and calls the four Write functions in
''' turn. Each Write function adds a named table, fills it through the shared connection, and
''' returns exception text or Nothing; the collected text decides the Boolean result. When
''' bolMakeMD5Lokal is set, MakeLocalMD5 runs after the connection is closed and fills the
''' md5FGDCheck column that the Write functions add to seven of the nine tables.
''' </summary>
Module modUpdateAppClientAbgleich
    ''' <summary>
    ''' Opened in GetUpdateAppClientDaten and used by every Write function, so those functions work
    ''' only between its Open and Close there.
    ''' </summary>
    Dim myConnData As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Holds a reference to the caller's DataSet, so the added tables appear in the caller's
    ''' object; MakeLocalMD5 also reads the tables through this field.
    ''' </summary>
    Dim dsUpdate As DataSet

    ''' <summary>
    ''' Returns True only when every Write function returned no error text. If the connection cannot
    ''' open, it returns False without adding anything. Error texts are only tested for emptiness
    ''' and then dropped, and on False the DataSet may keep the tables that did load.
    ''' </summary>
    Public Function GetUpdateAppClientDaten(ByRef dsClientDaten As System.Data.DataSet) As Boolean
        Dim strFehler As String = ""

        Try
            myConnData = New System.Data.OleDb.OleDbConnection(strConnectionRead)
            myConnData.Open()
        Catch ex As Exception
            ' Leaving here keeps the function's default result, False.
            Exit Function
        End Try

        dsUpdate = dsClientDaten

        ' A Write function that succeeds returns Nothing, and appending Nothing leaves strFehler
        ' as "", so only real exception texts make the result False.
        strFehler &= WriteAppLizenzenArtikel()
        strFehler &= WriteStruktur()

        strFehler &= WriteAktuellStrasse()
        strFehler &= WriteAktuellSchiene()

        ' The connection is closed before hashing because MakeLocalMD5 reads only the in-memory
        ' tables and local files.
        myConnData.Close()
        myConnData.Dispose()

        ' The hashing step has no effect on the returned value, because its exceptions are caught
        ' inside MakeLocalMD5.
        If bolMakeMD5Lokal Then
            Call MakeLocalMD5()
        End If

        GetUpdateAppClientDaten = (strFehler = "")

    End Function

    ''' <summary>
    ''' Loads staAppLizenzenArtikel without an md5FGDCheck column, so MakeLocalMD5 never hashes this
    ''' table.
    ''' </summary>
    Private Function WriteAppLizenzenArtikel() As String
        Dim strSQL As String
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As System.Data.OleDb.OleDbDataAdapter

        strSQL = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
        strSQL += " FROM staAppLizenzenArtikel"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            ' Adding the empty table before Fill lets Fill create its columns from the query
            ' result. If the caller's DataSet already holds a table of this name, Add throws and
            ' the text is returned, so a DataSet must not be passed in twice.
            dsUpdate.Tables.Add("staAppLizenzenArtikel")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppLizenzenArtikel")
        Catch ex As Exception
            ' Because the function result is left as Nothing when no exception occurs, the caller
            ' sees success.
            WriteAppLizenzenArtikel = ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Runs six independent queries, each in its own Try, so one failing table does not stop the
    ''' rest. Every exception text is appended to the result in query order.
    ''' </summary>
    Private Function WriteStruktur() As String
        Dim strSQL As String
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As System.Data.OleDb.OleDbDataAdapter

        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL += " FROM staAppArtikel"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("staAppArtikel")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppArtikel")
            ' The hash column is added after Fill, so it is not part of the SELECT, and it holds
            ' DBNull in every row until MakeLocalMD5 sets it.
            dsUpdate.Tables("staAppArtikel").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteStruktur &= ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

        strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
        strSQL += " FROM staAppArtikelArtikelgruppen"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            ' This link table gets no md5FGDCheck column and is not hashed.
            dsUpdate.Tables.Add("staAppArtikelArtikelgruppen")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppArtikelArtikelgruppen")
        Catch ex As Exception
            WriteStruktur &= ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

        strSQL = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
        strSQL += " FROM staAppProdukt"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("staAppProdukt")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppProdukt")
            ' For staAppProdukt, MakeLocalMD5 hashes the file named in KomplettDatei rather than
            ' ArtikelDatei.
            dsUpdate.Tables("staAppProdukt").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteStruktur &= ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

        strSQL = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL += " FROM staAppProduktArtikel"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("staAppProduktArtikel")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppProduktArtikel")
            dsUpdate.Tables("staAppProduktArtikel").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteStruktur &= ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

        strSQL = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
        strSQL += " FROM staAppProduktVersionen"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("staAppProduktVersionen")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppProduktVersionen")
            ' For this table, MakeLocalMD5 hashes the file named in DateiDatei.
            dsUpdate.Tables("staAppProduktVersionen").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteStruktur &= ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

        strSQL = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL += " FROM staAppProduktVersionenArtikel"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("staAppProduktVersionenArtikel")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "staAppProduktVersionenArtikel")
            dsUpdate.Tables("staAppProduktVersionenArtikel").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteStruktur &= ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Loads one table with the same column list as staAppArtikel and gives it an md5FGDCheck
    ''' column.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String
        Dim strSQL As String
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As System.Data.OleDb.OleDbDataAdapter

        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL += " FROM pubRENBEDORAktuellStrasse"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellStrasse")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "pubRENBEDORAktuellStrasse")
            dsUpdate.Tables("pubRENBEDORAktuellStrasse").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteAktuellStrasse = ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Works the same way as WriteAktuellStrasse, but for the rail table.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String
        Dim strSQL As String
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim dtAktuell As New System.Data.DataTable
        Dim dtStrasse As New System.Data.DataTable
        Dim dtArtikelgruppe As New System.Data.DataTable

        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        strSQL += " FROM pubRENBEDORAktuellSchiene"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnData)
        Try
            dsUpdate.Tables.Add("pubRENBEDORAktuellSchiene")
            myDataAdapter = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myDataAdapter.Fill(dsUpdate, "pubRENBEDORAktuellSchiene")
            dsUpdate.Tables("pubRENBEDORAktuellSchiene").Columns.Add("md5FGDCheck", System.Type.GetType("System.String"))
        Catch ex As Exception
            WriteAktuellSchiene = ex.ToString()
        Finally
            If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
            myCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' For each of the seven tables with an md5FGDCheck column, hashes the file that a row names
    ''' under strSYSDBPfad and stores the result in that row. Rows without a file name, or whose
    ''' file is missing, get "".
    ''' </summary>
    Private Sub MakeLocalMD5()
        Dim dr As System.Data.DataRow
        Dim lngVon As Long
        Dim lngTo As Long
        Dim strMD5 As String
        Dim strDatei As String

        ' One Catch covers all seven tables. Any exception, including a table missing because its
        ' Write step failed before Tables.Add, stops the remaining tables silently, and those rows
        ' keep DBNull in md5FGDCheck.
        Try

            '' staAppArtikel
            lngTo = dsUpdate.Tables("staAppArtikel").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("staAppArtikel").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                ' A DBNull file name is treated the same as an empty one.
                If IsDBNull(dr("ArtikelDatei")) = False Then
                    strDatei = dr("ArtikelDatei")
                End If

                ' BeginEdit and EndEdit group the single column change into one row edit.
                dr.BeginEdit()

                If strDatei <> "" Then
                    ' The path is built by plain concatenation; for example, strSYSDBPfad
                    ' "D:\Data" and ArtikelDatei "a.pdf" give "D:\Data\a.pdf".
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        ' The value returned by modMD5.MD5FileHash is stored as it is, for later
                        ' comparison with md5FGD.
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        ' A missing file and an empty file name both give "", while DBNull remains
                        ' only in rows that were never reached.
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            ' AcceptChanges marks the rows as unchanged, so the locally added hash does not appear
            ' as a pending modification in the caller's DataSet.
            dsUpdate.Tables("staAppArtikel").AcceptChanges()

            '' staAppProdukt
            lngTo = dsUpdate.Tables("staAppProdukt").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("staAppProdukt").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                ' staAppProdukt names its file in KomplettDatei, so this column is read here.
                If IsDBNull(dr("KomplettDatei")) = False Then
                    strDatei = dr("KomplettDatei")
                End If

                dr.BeginEdit()

                If strDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            ' After this point, the same per-row steps repeat for each remaining table; only the
            ' column holding the file name differs.
            dsUpdate.Tables("staAppProdukt").AcceptChanges()

            '' staAppProduktArtikel
            lngTo = dsUpdate.Tables("staAppProduktArtikel").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("staAppProduktArtikel").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                If IsDBNull(dr("ArtikelDatei")) = False Then
                    strDatei = dr("ArtikelDatei")
                End If

                dr.BeginEdit()

                If strDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            dsUpdate.Tables("staAppProduktArtikel").AcceptChanges()

            '' staAppProduktVersionen
            lngTo = dsUpdate.Tables("staAppProduktVersionen").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("staAppProduktVersionen").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                ' Product versions name their file in DateiDatei.
                If IsDBNull(dr("DateiDatei")) = False Then
                    strDatei = dr("DateiDatei")
                End If

                dr.BeginEdit()

                If strDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            dsUpdate.Tables("staAppProduktVersionen").AcceptChanges()

            '' staAppProduktVersionenArtikel
            lngTo = dsUpdate.Tables("staAppProduktVersionenArtikel").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("staAppProduktVersionenArtikel").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                If IsDBNull(dr("ArtikelDatei")) = False Then
                    strDatei = dr("ArtikelDatei")
                End If

                dr.BeginEdit()

                If strDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            ' Rows are accepted table by table, so an exception in a later table leaves the
            ' earlier tables already accepted.
            dsUpdate.Tables("staAppProduktVersionenArtikel").AcceptChanges()

            '' pubRENBEDORAktuellStrasse
            lngTo = dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                If IsDBNull(dr("ArtikelDatei")) = False Then
                    strDatei = dr("ArtikelDatei")
                End If

                dr.BeginEdit()

                If strDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            dsUpdate.Tables("pubRENBEDORAktuellStrasse").AcceptChanges()

            '' pubRENBEDORAktuellSchiene
            lngTo = dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows.Count
            lngVon = 0
            For Each dr In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
                lngVon += 1

                strMD5 = ""
                strDatei = ""
                If IsDBNull(dr("ArtikelDatei")) = False Then
                    strDatei = dr("ArtikelDatei")
                End If

                dr.BeginEdit()

                If strDatei <> "" Then
                    If System.IO.File.Exists(strSYSDBPfad & "\" & strDatei) Then
                        strMD5 = modMD5.MD5FileHash(strSYSDBPfad & "\" & strDatei)
                        dr("md5FGDCheck") = strMD5
                    Else
                        dr("md5FGDCheck") = ""
                    End If
                Else
                    dr("md5FGDCheck") = ""
                End If

                dr.EndEdit()
            Next
            ' The rail table is the last step; reaching it means all seven tables were hashed
            ' without an exception.
            dsUpdate.Tables("pubRENBEDORAktuellSchiene").AcceptChanges()
        Catch ex As Exception

        End Try
    End Sub

End Module
