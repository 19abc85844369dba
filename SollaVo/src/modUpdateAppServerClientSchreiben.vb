' Applies an update DataSet from the server to the local OleDb databases. Rows of a licence table
' and six structure tables are inserted, updated or deleted one at a time. The two Aktuell tables
' are handled the same way, but only when bolSYSGueltigeAboLizenzVorhanden is True. Where a row
' references a document, the document is downloaded to disk first and the article's search index
' rows are replaced. WriteUpdateAppServerClient is the only public entry: it opens three
' connections, stores the dataset, the service object, the credentials and two cut-off dates in
' module fields, and then calls the parameterless Write* steps in a fixed order that all read
' those fields. An exception that escapes any step ends the run with False, and changes already
' written by earlier steps stay in the databases.
Imports System.IO

Module modUpdateAppServerClientSchreiben

    ''' <summary>
    ''' Connection to the main data database. All row writers use it for every sta* and pub* table,
    ''' and they assume WriteUpdateAppServerClient has already opened it.
    ''' </summary>
    Private myConnData As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Connection used only by WriteIndex, for the staArtikelInhalt rows.
    ''' </summary>
    Private myConnIndex As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Connection used only by WriteIndex, for the staArtikelInhaltSeiten rows. The page rows
    ''' therefore live in a different database than the article rows.
    ''' </summary>
    Private myConnSeitenIndex As System.Data.OleDb.OleDbConnection

    ''' <summary>
    ''' The server's dataset for the current run. Each table carries the flag columns upNeu,
    ''' upDelete, upDownload and upAenderung next to the data columns. Row copies read values by the
    ''' local table's column names, so every local column must also exist here, or the copy throws.
    ''' </summary>
    Private dsUpdate As System.Data.DataSet
    ''' <summary>
    ''' Service object for the current run. WriteFile uses it to fetch file metadata and content,
    ''' and WriteIndex uses it to fetch index rows.
    ''' </summary>
    Private aktRENBEDORService As RENBEDORService

    ''' <summary>
    ''' Both dates are fixed once per run in WriteUpdateAppServerClient. Every UpdateGetFile call in
    ''' that run sends the same pair.
    ''' </summary>
    Private datLokalStichdatum As Date
    Private datLokalLetztesStichdatum As Date

    ''' <summary>
    ''' Caller-supplied credentials and identity values. WriteFile passes them unchanged with every
    ''' file request.
    ''' </summary>
    Private strLokalName As String
    Private strLokalOrt As String
    Private strLokalLizenzkey As String
    Private strLokalRegistrierkey As String
    Private strLokalFreischaltkey As String
    Private strLokalMachineID As String

    ''' <summary>
    ''' Log text for the current run, cleared at its start. subMeldung puts each new line in front,
    ''' so the newest entry comes first.
    ''' </summary>
    Private strAktMeldung As String


    ''' <summary>
    ''' Result of WriteFile. An empty strMeldung means the file was written in place. strIDIndex is
    ''' filled only in that case, with the id the service returned, and the callers pass it on to
    ''' WriteIndex.
    ''' </summary>
    Private Structure WriteClient
        Dim strIDIndex As String
        Dim strMeldung As String
    End Structure

    ''' <summary>
    ''' Returns True only when all steps run without an escaping exception. Many per-row problems
    ''' (failed loads, failed downloads, failed file deletes) are only logged and skipped, so True
    ''' does not mean every row was applied. strLocalMeldung is an in/out log: this run's lines are
    ''' put in front of its existing text.
    ''' </summary>
    Public Function WriteUpdateAppServerClient(ByRef dsClientUPDaten As DataSet, ByRef strLocalMeldung As String, ByRef aktRENBEDORLokalService As RENBEDORService _
                                               , strName As String, strOrt As String, strMachineID As String, strLizenzkey As String, strRegistrierkey As String, strFreischaltkey As String) As Boolean


        ' The connections open in a fixed order: data, then index, then page index. If a later one
        ' fails, the earlier ones are already open, which is why the Catch disposes each field
        ' that holds an object.
        Try
            myConnData = New OleDb.OleDbConnection(strConnectionWrite)
            myConnData.Open()

            myConnIndex = New OleDb.OleDbConnection(strConnectionIndexWrite)
            myConnIndex.Open()

            myConnSeitenIndex = New OleDb.OleDbConnection(strConnectionSeitenIndexWrite)
            myConnSeitenIndex.Open()

        Catch ex As Exception

            ' Disposes whichever connection fields hold an object, because the failure may come
            ' after one or two connections were already opened.
            If myConnData IsNot Nothing Then myConnData.Dispose()
            If myConnIndex IsNot Nothing Then myConnIndex.Dispose()
            If myConnSeitenIndex IsNot Nothing Then myConnSeitenIndex.Dispose()

            ' Puts a timestamped line in front of the caller's log. Exit Function leaves the
            ' Boolean result at its default, False. No module field has been set for this run yet,
            ' so no Write* step runs.
            strLocalMeldung = Now & " " & ex.Message & vbNewLine & strLocalMeldung
            Exit Function
        End Try

        ' The module fields are set only after all three connections are open. The Write*
        ' functions take no parameters and read everything from these fields, so they must not be
        ' called before this block.
        dsUpdate = dsClientUPDaten
        strAktMeldung = ""
        aktRENBEDORService = aktRENBEDORLokalService

        ' The cut-off time is the moment the run starts. The previous cut-off is whatever
        ' GetLetzterStichtag returns for that same moment, and both are held constant for every
        ' download in the run.
        datLokalStichdatum = Now
        datLokalLetztesStichdatum = GetLetzterStichtag(Now)

        strLokalName = strName
        strLokalOrt = strOrt
        strLokalLizenzkey = strLizenzkey
        strLokalRegistrierkey = strRegistrierkey
        strLokalFreischaltkey = strFreischaltkey
        strLokalMachineID = strMachineID

        ' The order matters for readers of the log and for partial runs. Licence rows come first,
        ' then structure with documents and index, then the Aktuell tables. An exception stops the
        ' sequence where it happens.
        Try

            WriteAppLizenzenArtikel()

            WriteStruktur()

            ' When this flag is False, the two Aktuell tables in dsUpdate are not read at all, and
            ' their local tables stay unchanged.
            If bolSYSGueltigeAboLizenzVorhanden = True Then
                WriteAktuellStrasse()
                WriteAktuellSchiene()
            End If

            ' Closes the connections on the success path. The Close calls after the Try run again
            ' on both paths, and closing an OleDbConnection that is already closed does nothing.
            myConnData.Close()
            myConnIndex.Close()
            myConnSeitenIndex.Close()

            WriteUpdateAppServerClient = True

        Catch ex As Exception
            ' A fixed text is logged here together with the exception message, and the function
            ' then returns False.
            Call subMeldung("Fehler Datenschreiben: " & ex.Message)
        End Try

        ' Runs after success and after a caught exception alike, so the connections are released
        ' in both cases before the log is handed back.
        myConnData.Close()
        myConnIndex.Close()
        myConnSeitenIndex.Close()
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()

        ' Puts the whole log of this run, itself newest-first, in front of the caller's earlier
        ' text. This keeps the caller's string ordered newest-first across runs.
        strLocalMeldung = strAktMeldung & strLocalMeldung

    End Function

    ''' <summary>
    ''' Every log line of the module goes through here. Example: subMeldung("A") followed by
    ''' subMeldung("B") gives "&lt;time2&gt; B" + newline + "&lt;time1&gt; A" + newline in
    ''' strAktMeldung. The timestamp text comes from converting Now with the current culture.
    ''' </summary>
    Private Sub subMeldung(ByVal strMeldung As String)

        strAktMeldung = Now & " " & strMeldung & vbNewLine & strAktMeldung

    End Sub

    ''' <summary>
    ''' Checks that a path resolves to a location inside the folder strSYSDBPfad. File downloads and
    ''' deletes use it to keep writes within the database folder.
    ''' </summary>
    Private Function IstImBasisordner(ByVal strPfad As String) As Boolean

        Try
            ' A separator is appended before normalising, so the base is treated as a folder.
            ' Example: strSYSDBPfad "C:\Daten" becomes "C:\Daten\". "C:\Daten2\a.pdf" then does
            ' not match, and "C:\Daten\..\x.pdf" normalises to "C:\x.pdf", which does not match
            ' either.
            Dim strBasis As String = Path.GetFullPath(strSYSDBPfad & Path.DirectorySeparatorChar)
            ' Makes sure the base ends with exactly one separator. Without it, a sibling folder
            ' whose name starts with the same text would pass the prefix test.
            If Not strBasis.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                strBasis = strBasis & Path.DirectorySeparatorChar
            End If
            ' GetFullPath resolves relative parts and ".." segments, so the comparison is made on
            ' the real target location rather than on the raw text.
            Dim strVoll As String = Path.GetFullPath(strPfad)
            ' Ordinal, case-insensitive prefix test, matching how Windows compares path names. A
            ' path equal to the base folder without a trailing separator does not count as inside.
            Return strVoll.StartsWith(strBasis, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Any exception while resolving either path, for example illegal characters, counts as
            ' outside. The path is then rejected rather than used.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads one file through the service and writes it to strFilenameNew. The data goes to a
    ''' temporary file first, and the target is overwritten only when the size reported by the
    ''' service matches. Exceptions from the service or the file system are not caught here. They
    ''' reach WriteUpdateAppServerClient and end the whole run.
    ''' </summary>
    Private Function WriteFile(ByVal strDatatableName As String _
                               , ByVal strIDFilename As String _
                               , ByVal strFilenameNew As String _
                               , ByVal strTitel As String _
                               ) As WriteClient

        ' The function name serves as the result variable. Clearing both fields first means every
        ' Exit Function returns an empty strIDIndex unless the success path ran.
        WriteFile.strMeldung = ""
        WriteFile.strIDIndex = ""

        ' The path is checked before the service is contacted, so a rejected row costs no
        ' download. The temporary file is the same path plus ".tmp", so it falls under the same
        ' check.
        If Not IstImBasisordner(strFilenameNew) Then
            Call subMeldung("Ungültiger Dateipfad für " & strTitel)
            WriteFile.strMeldung = "Ungültiger Dateipfad"
            Exit Function
        End If

        ' Metadata request. Only bolInOrdnung, strName and dblFileSize from this answer are used,
        ' and the size only appears in the log.
        Dim MyData As UpdateWebFileDaten = aktRENBEDORService.UpdateGetFileDaten(strDatatableName, strIDFilename, strLokalName, strLokalOrt, strLokalMachineID, strLokalLizenzkey, strLokalRegistrierkey, strLokalFreischaltkey)

        ' When the service reports bolInOrdnung False, nothing is downloaded or written, strMeldung
        ' is set and strIDIndex stays empty.
        If MyData.bolInOrdnung = True Then
            Call subMeldung("Download von " & GetFileSizeKB(MyData.dblFileSize) & " für der Datei " & MyData.strName)

            ' Content request. The dblFileSize and strIDIndex of this answer, not of the metadata
            ' above, drive the size check and the result.
            Dim myFile As UpdateWebFileDetail = aktRENBEDORService.UpdateGetFile(strDatatableName, strIDFilename, datLokalStichdatum, datLokalLetztesStichdatum, strLokalName, strLokalOrt, strLokalMachineID, strLokalLizenzkey, strLokalRegistrierkey, strLokalFreischaltkey)

            ' A non-empty message from the service means no content is used. Neither the temporary
            ' file nor the target is touched.
            If myFile.strMeldung <> "" Then

                Call subMeldung(myFile.strMeldung)
                WriteFile.strMeldung = myFile.strMeldung

            Else

                ' FileMode.Create truncates any temporary file left from an earlier attempt, so
                ' stale bytes cannot remain after the new content.
                Using fsNeuer As FileStream = New FileStream(strFilenameNew & ".tmp", System.IO.FileMode.Create)
                    fsNeuer.Write(myFile.bytFile, 0, myFile.bytFile.Length)
                    fsNeuer.Close()
                End Using

                Dim fiUpdate As New System.IO.FileInfo(strFilenameNew & ".tmp")
                ' The byte count on disk must equal the size the service sent with the content.
                ' Example: 2048 bytes written with dblFileSize 2048 moves on to the copy. 2000
                ' bytes written leads to the Else branch, which leaves the existing target file as
                ' it was.
                If fiUpdate.Length = myFile.dblFileSize Then

                    ' Copies the verified temporary file onto the target. FileMode.Create
                    ' truncates an existing target, so a longer old version cannot leave a tail
                    ' behind.
                    Using readStream As IO.Stream = IO.File.Open(strFilenameNew & ".tmp", IO.FileMode.Open, IO.FileAccess.Read)
                    Using writeStream As IO.Stream = IO.File.Open(strFilenameNew, IO.FileMode.Create, IO.FileAccess.Write)

                    ' Flushen Sie nicht benötigte Byte und schreiben Sie dann die Datei, 
                    ' um eine schnellstmögliche Freigabe der Daten im RAM zu erreichen
                    Dim bytByteArray(1023) As Byte
                    ' The first Read asks for up to 1024 bytes. Each later Read asks for at most
                    ' as many bytes as the previous Read returned.
                    Dim intBytesRead As Integer = bytByteArray.Length

                    ' Bytes vom Dateistream zum Dateistream kopieren
                    Do
                        ' The loop ends when Read returns 0, which happens only at the end of the
                        ' temporary file.
                        intBytesRead = readStream.Read(bytByteArray, 0, intBytesRead)
                        If intBytesRead = 0 Then Exit Do
                        writeStream.Write(bytByteArray, 0, intBytesRead)
                    Loop

                    ' Dateistreams schliessen
                    readStream.Close()
                    writeStream.Close()

                    ' Dispose
                    readStream.Dispose()
                    writeStream.Dispose()
                    End Using
                    End Using

                    ' Gives the copied target normal file attributes.
                    System.IO.File.SetAttributes(strFilenameNew, FileAttribute.Normal)
                    ' The temporary file is removed only after the copy and the attribute change
                    ' have both finished.
                    If System.IO.File.Exists(strFilenameNew & ".tmp") = True Then
                        System.IO.File.Delete(strFilenameNew & ".tmp")
                    End If

                    Call subMeldung("Datei " & MyData.strName & " korrekt übertragen")
                    ' Success result. The index id comes from the content answer of the service,
                    ' and the callers pass it straight to WriteIndex.
                    WriteFile.strIDIndex = myFile.strIDIndex
                    WriteFile.strMeldung = ""

                Else

                    ' On a size mismatch, the partial download is discarded and strIDIndex stays
                    ' empty.
                    If System.IO.File.Exists(strFilenameNew & ".tmp") = True Then
                        System.IO.File.Delete(strFilenameNew & ".tmp")
                    End If

                    Call subMeldung("Fehlerhafte Übertragung der Datei " & MyData.strName)
                    WriteFile.strMeldung = "Fehlerhafte Übertragung"

                End If


            End If

        Else
            Call subMeldung("Datei für " & strTitel & " nicht in Ordnung")
            WriteFile.strMeldung = "Datei nicht in Ordnung"
        End If

    End Function

    ''' <summary>
    ''' Replaces the search index rows of one article with the rows the service returns for
    ''' strIDArtikel. It returns an empty string on success. Otherwise it returns the service
    ''' message or the exception text, and the callers then skip writing their own table row.
    ''' </summary>
    Private Function WriteIndex(ByVal strIDArtikel As String) As String

        WriteIndex = ""

        Dim myFileIndex As UpdateWebFileIndexDetail = aktRENBEDORService.UpdateGetFileIndex(strIDArtikel)

        ' A service message means nothing is deleted or inserted, and the existing index rows stay
        ' as they are.
        If myFileIndex.strMeldung <> "" Then

            Call subMeldung(myFileIndex.strMeldung)
            WriteIndex = myFileIndex.strMeldung

        Else

            Dim myCommand As OleDb.OleDbCommand
            Dim myDataAdapter As OleDb.OleDbDataAdapter
            Dim myCommandBuilder As OleDb.OleDbCommandBuilder
            Dim strSQLCmd As String

            Dim rowData As DataRow
            Dim rowIndex As DataRow
            Dim dsIndex As DataSet

            Try

                Dim dstaArtikelInhalt As DataTable = New DataTable
                Dim dstaArtikelInhaltSeiten As DataTable = New DataTable

                ' Both tables are emptied for this article before any insert, so a repeated
                ' download replaces rows instead of adding duplicates. Each DELETE runs on its own
                ' connection, and nothing ties the two databases together. If an exception happens
                ' later in this Try, the deleted rows stay deleted.
                strSQLCmd = "DELETE FROM staArtikelInhalt WHERE IDArtikel = ?"
                myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnIndex)
                ' OleDb binds the "?" placeholders by position. The parameter name is only a
                ' label. A Nothing id is sent as an empty string.
                myCommand.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
                myCommand.ExecuteNonQuery()
                myCommand.Dispose()

                strSQLCmd = "DELETE FROM staArtikelInhaltSeiten WHERE IDArtikel = ?"
                myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnSeitenIndex)
                myCommand.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
                myCommand.ExecuteNonQuery()
                myCommand.Dispose()

                'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                strSQLCmd = "SELECT ID, IDArtikel, Inhalt"
                strSQLCmd = strSQLCmd & " FROM staArtikelInhalt"
                strSQLCmd = strSQLCmd & " WHERE ID=0"
                ' This query is filled only to give dstaArtikelInhalt the column layout of
                ' staArtikelInhalt. The new rows are then added to whatever the ID=0 filter
                ' returns.
                myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnIndex)
                dstaArtikelInhalt = New DataTable
                myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                myDataAdapter.Fill(dstaArtikelInhalt)
                myDataAdapter.Dispose()
                myCommand.Dispose()

                'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                strSQLCmd = "SELECT ID, IDArtikel, Seite, Inhalt"
                strSQLCmd = strSQLCmd & " FROM staArtikelInhaltSeiten"
                strSQLCmd = strSQLCmd & " WHERE ID=0"
                ' Same layout load for the page table, which has the extra Seite column. It runs
                ' on the page index connection.
                myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnSeitenIndex)
                dstaArtikelInhaltSeiten = New DataTable
                myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                myDataAdapter.Fill(dstaArtikelInhaltSeiten)
                myDataAdapter.Dispose()
                myCommand.Dispose()

                ' The service dataset must contain tables named staArtikelInhalt and
                ' staArtikelInhaltSeiten. If either is missing, the loop throws, and the Catch
                ' returns the exception text.
                dsIndex = myFileIndex.dsIndex

                ' ID is not copied, so the added rows carry no ID value from the service. Only
                ' IDArtikel and Inhalt are taken over.
                For Each rowIndex In dsIndex.Tables("staArtikelInhalt").Rows
                    rowData = dstaArtikelInhalt.NewRow()
                    rowData.BeginEdit()

                    rowData("IDArtikel") = rowIndex("IDArtikel")
                    rowData("Inhalt") = rowIndex("Inhalt")

                    rowData.EndEdit()
                    dstaArtikelInhalt.Rows.Add(rowData)
                Next

                ' Page rows also copy Seite. Again the ID column is left out.
                For Each rowIndex In dsIndex.Tables("staArtikelInhaltSeiten").Rows
                    rowData = dstaArtikelInhaltSeiten.NewRow()
                    rowData.BeginEdit()

                    rowData("IDArtikel") = rowIndex("IDArtikel")
                    rowData("Seite") = rowIndex("Seite")
                    rowData("Inhalt") = rowIndex("Inhalt")

                    rowData.EndEdit()
                    dstaArtikelInhaltSeiten.Rows.Add(rowData)
                Next

                'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                strSQLCmd = "SELECT ID, IDArtikel, Inhalt"
                strSQLCmd = strSQLCmd & " FROM staArtikelInhalt"
                ' The command builder derives its INSERT and UPDATE statements from this
                ' unfiltered SELECT. Update then sends one INSERT per row in the Added state,
                ' which here means every copied row.
                myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnIndex)
                myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                myDataAdapter.Update(dstaArtikelInhalt)
                ' Marks the inserted rows as unchanged. The table is disposed right after, so this
                ' only matters if the code is moved.
                dstaArtikelInhalt.AcceptChanges()

                dstaArtikelInhalt.Dispose()
                myCommandBuilder.Dispose()
                myDataAdapter.Dispose()


                'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                strSQLCmd = "SELECT ID, IDArtikel, Seite, Inhalt"
                strSQLCmd = strSQLCmd & " FROM staArtikelInhaltSeiten"
                ' The page rows are written through the page index connection, so they land in a
                ' different database than the article rows above.
                myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnSeitenIndex)
                myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                myDataAdapter.Update(dstaArtikelInhaltSeiten)
                dstaArtikelInhaltSeiten.AcceptChanges()

                dstaArtikelInhaltSeiten.Dispose()
                myCommandBuilder.Dispose()
                myDataAdapter.Dispose()

                WriteIndex = ""

            Catch ex As Exception
                ' The exception text becomes the return value. The caller treats any non-empty
                ' result as a failure for the row that triggered the download.
                WriteIndex = ex.Message
            Finally
                ' Disposes the last adapter, command and builder again, in case an exception
                ' skipped the explicit Dispose calls. Disposing an object twice is harmless.
                If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
                If myCommand IsNot Nothing Then myCommand.Dispose()
                If myCommandBuilder IsNot Nothing Then myCommandBuilder.Dispose() 'deallocated memory
            End Try

        End If


    End Function

#Region "Writeliste"

    ''' <summary>
    ''' Applies the staAppLizenzenArtikel rows of dsUpdate to the local table of the same name on
    ''' the data connection. Each row is handled by its flags: upNeu inserts it. Otherwise, if a
    ''' local row with the same IDAppLizenzenArtikel exists, upDelete deletes it and a False
    ''' upDelete overwrites it. With no matching local row nothing happens.
    ''' </summary>
    Private Function WriteAppLizenzenArtikel() As String

        Dim myCommand As OleDb.OleDbCommand
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilder As OleDb.OleDbCommandBuilder
        Dim strSQLCmd As String

        Dim dtaAktuell As DataTable = New DataTable
        Dim datColumn As DataColumn
        Dim datRowAktuell As DataRow
        Dim datRowAktuellWrite As DataRow
        Dim datMyRows() As DataRow

        Dim bolRowFit As Boolean = True
        Dim lngRecordsSum As Long = 0

        'Einzelbezug 
        datMyRows = dsUpdate.Tables("staAppLizenzenArtikel").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Artikelbrechtigungen werden überprüft")
        ' Every row of the dataset table is processed, whatever its upAenderung value.
        For Each datRowAktuell In dsUpdate.Tables("staAppLizenzenArtikel").Rows

            bolRowFit = True

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        ' For a new row, the whole local table is loaded. Only the row added below
                        ' is in the Added state, so Update sends a single INSERT, and the loaded
                        ' rows are not written back.
                        strSQLCmd = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppLizenzenArtikel"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    ' Copies each local column by name from the incoming row, including the key. A
                    ' local column that is missing in the dataset table makes this line throw.
                    ' That exception is not caught here and ends the run.
                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM staAppLizenzenArtikel"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    ' The builder derives INSERT and UPDATE from the SELECT. It also supplies the
                    ' DELETE used by the delete branch without it being assigned. UPDATE and
                    ' DELETE need a key column among the selected ones.
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    ' Each Update call writes right away, so rows already processed stay written
                    ' even if a later row fails.
                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Einzelbezug Artikelbrechtigung " & datRowAktuell("IDAppLizenzenArtikel") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppLizenzenArtikel"
                        strSQLCmd = strSQLCmd & " WHERE IDAppLizenzenArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        ' The id is sent as text. A DBNull id becomes an empty string through
                        ' ToString and then finds no local row.
                        myCommand.Parameters.AddWithValue("@IDAppLizenzenArtikel", datRowAktuell("IDAppLizenzenArtikel").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    ' An existing id is updated or deleted only when a local row matches. An
                    ' unknown id with upNeu False is skipped without any log line.
                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            ' Delete only marks the row. The DELETE statement runs in the Update
                            ' call below, which also removes the row from dtaAktuell when
                            ' AcceptChanges follows.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppLizenzenArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Artikelbrechtigung " & datRowAktuell("IDAppLizenzenArtikel") & " gelöscht")

                        Else

                            ' Overwrites every column of the local row, the key included, with the
                            ' incoming values. Update then sends one UPDATE for this row.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppLizenzenArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Artikelbrechtigung " & datRowAktuell("IDAppLizenzenArtikel") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell

    End Function
    ''' <summary>
    ''' Applies six tables in this order: staAppArtikel, staAppArtikelArtikelgruppen, staAppProdukt,
    ''' staAppProduktArtikel, staAppProduktVersionen and staAppProduktVersionenArtikel. Every table
    ''' except the group links first downloads its document and index when upDownload is set. A
    ''' failure there keeps that row from being written. The row handling is the same as in
    ''' WriteAppLizenzenArtikel, except that new rows load only the column layout, and deletes also
    ''' remove the local document file.
    ''' </summary>
    Private Function WriteStruktur() As String

        Dim writResult As WriteClient

        Dim myCommand As OleDb.OleDbCommand
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilder As OleDb.OleDbCommandBuilder
        Dim strSQLCmd As String

        Dim strMeldungIndex As String

        Dim bolRowFit As Boolean = True
        Dim lngRecordsSum As Long = 0

        Dim dtaAktuell As DataTable = New DataTable
        Dim datColumn As DataColumn
        Dim datRowAktuell As DataRow
        Dim datRowAktuellWrite As DataRow
        Dim datMyRows() As DataRow

        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("staAppArtikel").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Artikel werden überprüft")
        ' Articles first. bolRowFit is reset for each row, so a failed download only blocks its
        ' own row.
        For Each datRowAktuell In dsUpdate.Tables("staAppArtikel").Rows

            bolRowFit = True

            ' A download is attempted only when upDownload is True and ArtikelLink has a value.
            ' With a null link, the row is written without any file or index work.
            If datRowAktuell("upDownload") = True Then
                If Not IsDBNull(datRowAktuell("ArtikelLink")) Then
                    ' The target is strSYSDBPfad with ArtikelLink appended as it stands, with no
                    ' separator added. The service identifies the file by table name and
                    ' IDArtikel, and ArtikelDatei appears only as the title in log lines.
                    writResult = WriteFile("staAppArtikel", datRowAktuell("IDArtikel"), strSYSDBPfad & datRowAktuell("ArtikelLink"), datRowAktuell("ArtikelDatei"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Einzelbezug Artikel " & datRowAktuell("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        ' The index is rebuilt with the id returned by the download, not with the
                        ' row's own key.
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Einzelbezug Artikel " & datRowAktuell("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            ' With bolRowFit False, the local row stays as it was before this run, even when the
            ' document on disk has already been replaced.
            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppArtikel"
                        ' The key IS NULL filter loads the column layout while matching only rows
                        ' whose key is null. WriteAppLizenzenArtikel and the group-link section
                        ' load the whole table instead.
                        strSQLCmd = strSQLCmd & " WHERE IDArtikel IS NULL"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM staAppArtikel"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Einzelbezug Artikel " & datRowAktuell("Bezeichnung") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppArtikel"
                        strSQLCmd = strSQLCmd & " WHERE IDArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        ' Looks up the local article by its key, passed as text. Exactly the first
                        ' matching row is updated or deleted below.
                        myCommand.Parameters.AddWithValue("@IDArtikel", datRowAktuell("IDArtikel").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            ' The file name is read before Delete, because a DataRow marked as
                            ' deleted throws when its current values are read.
                            Dim strFilename As String = ""
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            If Not IsDBNull(datRowAktuellWrite("ArtikelDatei")) Then
                                strFilename = datRowAktuellWrite("ArtikelDatei")
                            End If

                            ' After the row is deleted, the document named by the local
                            ' ArtikelDatei value is removed from disk as well.
                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                ' The delete path is strSYSDBPfad plus a backslash plus
                                ' ArtikelDatei, a different column than the ArtikelLink used for
                                ' the download. It must pass IstImBasisordner. A missing file is
                                ' skipped, and any exception here is swallowed, so the row
                                ' deletion stands even if the file stays.
                                If strFilename <> "" AndAlso IstImBasisordner(strSYSDBPfad & "\" & strFilename) Then
                                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFilename) = True Then
                                        System.IO.File.Delete(strSYSDBPfad & "\" & strFilename)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Artikel " & datRowAktuell("Bezeichnung") & " gelöscht")

                        Else

                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Artikel " & datRowAktuell("Bezeichnung") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell


        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("staAppArtikelArtikelgruppen").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Artikelgruppen werden überprüft")
        ' Links between articles and article groups have no document. There is no download step
        ' and no bolRowFit check, so every row goes straight to the insert, update or delete
        ' decision.
        For Each datRowAktuell In dsUpdate.Tables("staAppArtikelArtikelgruppen").Rows

            ' A new link row loads the whole local link table, like the licence table, and Update
            ' inserts only the added row.
            If datRowAktuell("upNeu") = True Then

                Try
                    strSQLCmd = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                    strSQLCmd = strSQLCmd & " FROM staAppArtikelArtikelgruppen"
                    myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                    dtaAktuell.Dispose()
                    dtaAktuell = New DataTable
                    myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myDataAdapter.Fill(dtaAktuell)
                Catch ex As Exception
                Finally
                    myDataAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                datRowAktuellWrite = dtaAktuell.NewRow()
                datRowAktuellWrite.BeginEdit()
                For Each datColumn In dtaAktuell.Columns
                    datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                Next
                datRowAktuellWrite.EndEdit()
                dtaAktuell.Rows.Add(datRowAktuellWrite)

                'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                strSQLCmd = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                strSQLCmd = strSQLCmd & " FROM staAppArtikelArtikelgruppen"
                myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                myDataAdapter.Update(dtaAktuell)
                dtaAktuell.AcceptChanges()

                myCommandBuilder.Dispose()
                myDataAdapter.Dispose()

                lngRecordsSum = lngRecordsSum + 1
                Call subMeldung("Einzelbezug Artikelgruppen " & datRowAktuell("IDArtikelArtikelgruppen") & " hinzugefügt")

            Else

                Try
                    strSQLCmd = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                    strSQLCmd = strSQLCmd & " FROM staAppArtikelArtikelgruppen"
                    strSQLCmd = strSQLCmd & " WHERE IDArtikelArtikelgruppen = ?"
                    myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                    ' A link is identified by IDArtikelArtikelgruppen, which is also the id
                    ' printed in the log lines of this section.
                    myCommand.Parameters.AddWithValue("@IDArtikelArtikelgruppen", datRowAktuell("IDArtikelArtikelgruppen").ToString())
                    dtaAktuell.Dispose()
                    dtaAktuell = New DataTable
                    myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myDataAdapter.Fill(dtaAktuell)
                Catch ex As Exception
                    Call subMeldung(ex.Message)
                Finally
                    myDataAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                ' Deleting a link removes only the table row. No file is involved.
                If dtaAktuell.Rows.Count > 0 Then
                    If datRowAktuell("upDelete") = True Then

                        datRowAktuellWrite = dtaAktuell.Rows(0)
                        datRowAktuellWrite.Delete()

                        'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                        strSQLCmd = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                        strSQLCmd = strSQLCmd & " FROM staAppArtikelArtikelgruppen"
                        myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                        myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                        myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                        myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                        myDataAdapter.Update(dtaAktuell)
                        dtaAktuell.AcceptChanges()

                        myCommandBuilder.Dispose()
                        myDataAdapter.Dispose()

                        lngRecordsSum = lngRecordsSum + 1
                        Call subMeldung("Einzelbezug Artikelgruppen " & datRowAktuell("IDArtikelArtikelgruppen") & " gelöscht")

                    Else

                        datRowAktuellWrite = dtaAktuell.Rows(0)
                        datRowAktuellWrite.BeginEdit()
                        For Each datColumn In dtaAktuell.Columns
                            datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                        Next
                        datRowAktuellWrite.EndEdit()

                        'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                        strSQLCmd = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                        strSQLCmd = strSQLCmd & " FROM staAppArtikelArtikelgruppen"
                        myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                        myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                        myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                        myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                        myDataAdapter.Update(dtaAktuell)
                        dtaAktuell.AcceptChanges()

                        myCommandBuilder.Dispose()
                        myDataAdapter.Dispose()

                        lngRecordsSum = lngRecordsSum + 1
                        Call subMeldung("Einzelbezug Artikelgruppen " & datRowAktuell("IDArtikelArtikelgruppen") & " geändert")
                    End If
                End If
            End If

        Next datRowAktuell

        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("staAppProdukt").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Produkte werden überprüft")
        ' Products: the document columns are KomplettLink and KomplettDatei, and the service key
        ' is IDAppProdukt. They play the same roles as ArtikelLink, ArtikelDatei and IDArtikel in
        ' the article section.
        For Each datRowAktuell In dsUpdate.Tables("staAppProdukt").Rows

            bolRowFit = True

            If datRowAktuell("upDownload") = True Then
                If Not IsDBNull(datRowAktuell("KomplettLink")) Then
                    ' The download goes to strSYSDBPfad & KomplettLink, and KomplettDatei serves
                    ' as the log title.
                    writResult = WriteFile("staAppProdukt", datRowAktuell("IDAppProdukt"), strSYSDBPfad & datRowAktuell("KomplettLink"), datRowAktuell("KomplettDatei"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Einzelbezug Produkt " & datRowAktuell("KomplettDatei") & " wurde nicht übernommen")
                    Else
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Einzelbezug Produkt " & datRowAktuell("KomplettDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        strSQLCmd = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProdukt"
                        ' Only rows with a null IDAppProdukt match, so the table mainly carries
                        ' the column layout for the single new row.
                        strSQLCmd = strSQLCmd & " WHERE IDAppProdukt IS NULL"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM staAppProdukt"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Einzelbezug Produkt " & datRowAktuell("Bezeichnung") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProdukt"
                        strSQLCmd = strSQLCmd & " WHERE IDAppProdukt = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProdukt", datRowAktuell("IDAppProdukt").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            ' The product file name comes from the local KomplettDatei value and
                            ' is read before the row is marked deleted.
                            Dim strFilename As String = ""
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            If Not IsDBNull(datRowAktuellWrite("KomplettDatei")) Then
                                strFilename = datRowAktuellWrite("KomplettDatei")
                            End If

                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProdukt"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                ' Same rules as for articles: only non-empty names inside
                                ' strSYSDBPfad are deleted, and errors are ignored.
                                If strFilename <> "" AndAlso IstImBasisordner(strSYSDBPfad & "\" & strFilename) Then
                                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFilename) = True Then
                                        System.IO.File.Delete(strSYSDBPfad & "\" & strFilename)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produkt " & datRowAktuell("Bezeichnung") & " gelöscht")

                        Else

                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProdukt"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produkt " & datRowAktuell("Bezeichnung") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell


        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("staAppProduktArtikel").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Produkte Artikel werden überprüft")
        ' Articles of a product: the key is IDAppProduktArtikel. Log lines of this section name
        ' the row by ArtikelDatei rather than Bezeichnung.
        For Each datRowAktuell In dsUpdate.Tables("staAppProduktArtikel").Rows

            bolRowFit = True

            If datRowAktuell("upDownload") = True Then
                If Not IsDBNull(datRowAktuell("ArtikelLink")) Then
                    ' The file request names the table staAppProduktArtikel, so the service looks
                    ' up IDAppProduktArtikel there and not in staAppArtikel.
                    writResult = WriteFile("staAppProduktArtikel", datRowAktuell("IDAppProduktArtikel"), strSYSDBPfad & datRowAktuell("ArtikelLink"), datRowAktuell("ArtikelDatei"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Einzelbezug Produkt Artikel " & datRowAktuell("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Einzelbezug Produkt Artikel " & datRowAktuell("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        strSQLCmd = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProduktArtikel"
                        ' Layout-only load filtered on a null IDAppProduktArtikel, followed by a
                        ' single-row insert.
                        strSQLCmd = strSQLCmd & " WHERE IDAppProduktArtikel IS NULL"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM staAppProduktArtikel"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Einzelbezug Produkt Artikel " & datRowAktuell("ArtikelDatei") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProduktArtikel"
                        strSQLCmd = strSQLCmd & " WHERE IDAppProduktArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProduktArtikel", datRowAktuell("IDAppProduktArtikel").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            Dim strFilename As String = ""
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            ' On delete, the local ArtikelDatei of the product article is the file
                            ' removed, subject to the base-folder check.
                            If Not IsDBNull(datRowAktuellWrite("ArtikelDatei")) Then
                                strFilename = datRowAktuellWrite("ArtikelDatei")
                            End If

                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProduktArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                If strFilename <> "" AndAlso IstImBasisordner(strSYSDBPfad & "\" & strFilename) Then
                                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFilename) = True Then
                                        System.IO.File.Delete(strSYSDBPfad & "\" & strFilename)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produkt Artikel " & datRowAktuell("ArtikelDatei") & " gelöscht")

                        Else

                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProduktArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produkt Artikel " & datRowAktuell("ArtikelDatei") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell

        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("staAppProduktVersionen").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Produktversionen werden überprüft")
        ' Product versions: the document columns are DateiLink and DateiDatei, the key is
        ' IDAppProduktVersion, and Titel names the row in the log.
        For Each datRowAktuell In dsUpdate.Tables("staAppProduktVersionen").Rows

            bolRowFit = True

            If datRowAktuell("upDownload") = True Then
                If Not IsDBNull(datRowAktuell("DateiLink")) Then
                    ' Downloads to strSYSDBPfad & DateiLink, with DateiDatei as the title when the
                    ' service rejects the file.
                    writResult = WriteFile("staAppProduktVersionen", datRowAktuell("IDAppProduktVersion"), strSYSDBPfad & datRowAktuell("DateiLink"), datRowAktuell("DateiDatei"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Einzelbezug Produktversion " & datRowAktuell("DateiDatei") & " wurde nicht übernommen")
                    Else
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Einzelbezug Produktversion " & datRowAktuell("DateiDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        strSQLCmd = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProduktVersionen"
                        ' The layout load is filtered on a null IDAppProduktVersion. The copy loop
                        ' below then fills all the listed version columns from the incoming row.
                        strSQLCmd = strSQLCmd & " WHERE IDAppProduktVersion IS NULL"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM staAppProduktVersionen"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Einzelbezug Produktversion " & datRowAktuell("Titel") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProduktVersionen"
                        strSQLCmd = strSQLCmd & " WHERE IDAppProduktVersion = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProduktVersion", datRowAktuell("IDAppProduktVersion").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            ' DateiDatei of the local version row is kept before the delete, so
                            ' the file can still be removed once the row is gone.
                            Dim strFilename As String = ""
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            If Not IsDBNull(datRowAktuellWrite("DateiDatei")) Then
                                strFilename = datRowAktuellWrite("DateiDatei")
                            End If

                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProduktVersionen"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                ' File removal follows the same base-folder and ignore-errors
                                ' rules as the other sections.
                                If strFilename <> "" AndAlso IstImBasisordner(strSYSDBPfad & "\" & strFilename) Then
                                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFilename) = True Then
                                        System.IO.File.Delete(strSYSDBPfad & "\" & strFilename)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produktversion " & datRowAktuell("Titel") & " gelöscht")

                        Else

                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProduktVersionen"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produktversion " & datRowAktuell("Titel") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell

        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("staAppProduktVersionenArtikel").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("Einzelbezug Produktversionen Artikel werden überprüft")
        ' Articles of a product version: the key is IDAppProduktVersionArtikel, the document
        ' columns are ArtikelLink and ArtikelDatei, and the log uses Bezeichnung.
        For Each datRowAktuell In dsUpdate.Tables("staAppProduktVersionenArtikel").Rows

            bolRowFit = True

            If datRowAktuell("upDownload") = True Then
                If Not IsDBNull(datRowAktuell("ArtikelLink")) Then
                    ' The service is asked for the staAppProduktVersionenArtikel entry with this
                    ' key. The resulting index id is then passed to WriteIndex.
                    writResult = WriteFile("staAppProduktVersionenArtikel", datRowAktuell("IDAppProduktVersionArtikel"), strSYSDBPfad & datRowAktuell("ArtikelLink"), datRowAktuell("ArtikelDatei"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Einzelbezug Produktversion Artikel " & datRowAktuell("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Einzelbezug Produktversion Artikel " & datRowAktuell("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        strSQLCmd = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProduktVersionenArtikel"
                        ' The layout load is filtered on a null IDAppProduktVersionArtikel, so
                        ' only the new row is inserted by Update.
                        strSQLCmd = strSQLCmd & " WHERE IDAppProduktVersionArtikel IS NULL"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM staAppProduktVersionenArtikel"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Einzelbezug Produktversion Artikel " & datRowAktuell("Bezeichnung") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM staAppProduktVersionenArtikel"
                        strSQLCmd = strSQLCmd & " WHERE IDAppProduktVersionArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProduktVersionArtikel", datRowAktuell("IDAppProduktVersionArtikel").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            Dim strFilename As String = ""
                            ' The local ArtikelDatei value is kept for the file delete that
                            ' follows the row delete.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            If Not IsDBNull(datRowAktuellWrite("ArtikelDatei")) Then
                                strFilename = datRowAktuellWrite("ArtikelDatei")
                            End If

                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProduktVersionenArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                If strFilename <> "" AndAlso IstImBasisordner(strSYSDBPfad & "\" & strFilename) Then
                                    If System.IO.File.Exists(strSYSDBPfad & "\" & strFilename) = True Then
                                        System.IO.File.Delete(strSYSDBPfad & "\" & strFilename)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produktversion Artikel " & datRowAktuell("Bezeichnung") & " gelöscht")

                        Else

                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM staAppProduktVersionenArtikel"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Einzelbezug Produktversion Artikel " & datRowAktuell("Bezeichnung") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell


    End Function

    ''' <summary>
    ''' Follows the same pattern as the article section of WriteStruktur, for
    ''' pubRENBEDORAktuellStrasse. The download runs only for rows with an IDArtikel, and Bezeichnung
    ''' serves as the title. A delete removes only the table row; no file is deleted.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String

        Dim writResult As WriteClient

        Dim myCommand As OleDb.OleDbCommand
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilder As OleDb.OleDbCommandBuilder
        Dim strSQLCmd As String

        Dim strMeldungIndex As String

        Dim bolRowFit As Boolean
        Dim lngRecordsSum As Long = 0

        Dim dtaAktuell As DataTable = New DataTable
        Dim datColumn As DataColumn
        Dim datRowAktuell As DataRow
        Dim datRowAktuellWrite As DataRow
        Dim datMyRows() As DataRow

        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("pubRENBEDORAktuellStrasse").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("RENBEDOR-aktuell Straße wird überprüft")
        ' Every row of pubRENBEDORAktuellStrasse in dsUpdate is processed. bolRowFit has no
        ' initial value here, so the reset inside the loop is what enables each row.
        For Each datRowAktuell In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows

            bolRowFit = True

            If datRowAktuell("upDownload") = True Then
                ' Unlike WriteStruktur, the download depends on IDArtikel having a value, not on
                ' the link column. The target is still strSYSDBPfad & ArtikelLink.
                If Not IsDBNull(datRowAktuell("IDArtikel")) Then
                    writResult = WriteFile("pubRENBEDORAktuellStrasse", datRowAktuell("IDArtikel"), strSYSDBPfad & datRowAktuell("ArtikelLink"), datRowAktuell("Bezeichnung"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        ' A failed index rebuild counts like a failed download, and the row is not
                        ' written.
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        ' A new row loads the whole local table (no WHERE), and Update inserts
                        ' just the one added row.
                        strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellStrasse"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellStrasse"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellStrasse"
                        strSQLCmd = strSQLCmd & " WHERE IDArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        ' A DBNull IDArtikel becomes an empty string through ToString. Such a row
                        ' usually finds no local match and is then skipped.
                        myCommand.Parameters.AddWithValue("@IDArtikel", datRowAktuell("IDArtikel").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            ' Only the table row is marked deleted here. The DELETE is sent by the
                            ' following Update, which relies on the DELETE command supplied by the
                            ' command builder.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellStrasse"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " gelöscht")

                        Else

                            ' Overwrites all local columns with the incoming values, then Update
                            ' sends one UPDATE keyed on the table's key column.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellStrasse"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell


    End Function

    ''' <summary>
    ''' Follows the same pattern as WriteAktuellStrasse, for pubRENBEDORAktuellSchiene. A delete
    ''' removes only the table row; no file is deleted.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String

        Dim writResult As WriteClient

        Dim myCommand As OleDb.OleDbCommand
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilder As OleDb.OleDbCommandBuilder
        Dim strSQLCmd As String

        Dim strMeldungIndex As String

        Dim bolRowFit As Boolean
        Dim lngRecordsSum As Long = 0

        Dim dtaAktuell As DataTable = New DataTable
        Dim datColumn As DataColumn
        Dim datRowAktuell As DataRow
        Dim datRowAktuellWrite As DataRow
        Dim datMyRows() As DataRow

        'Datensätze, die nichtmehr passen könnten oder neu dazugekommen sind
        datMyRows = dsUpdate.Tables("pubRENBEDORAktuellSchiene").Select("upAenderung = True")
        lngRecordsSum = 0

        Call subMeldung("RENBEDOR-aktuell Schiene wird überprüft")
        ' Same processing for pubRENBEDORAktuellSchiene. Each row resets bolRowFit before its
        ' download check.
        For Each datRowAktuell In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows

            bolRowFit = True

            If datRowAktuell("upDownload") = True Then
                If Not IsDBNull(datRowAktuell("IDArtikel")) Then
                    ' The service is asked with the table name pubRENBEDORAktuellSchiene, so the
                    ' same IDArtikel value can refer to a different file than in the Strasse
                    ' table.
                    writResult = WriteFile("pubRENBEDORAktuellSchiene", datRowAktuell("IDArtikel"), strSYSDBPfad & datRowAktuell("ArtikelLink"), datRowAktuell("Bezeichnung"))
                    If writResult.strMeldung <> "" Then
                        bolRowFit = False
                        Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strMeldungIndex = WriteIndex(writResult.strIDIndex)

                        If strMeldungIndex <> "" Then
                            bolRowFit = False
                            Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolRowFit = True Then

                If datRowAktuell("upNeu") = True Then

                    Try
                        ' The whole local Schiene table is loaded for a new row. Only the added
                        ' row is sent as an INSERT.
                        strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellSchiene"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    datRowAktuellWrite = dtaAktuell.NewRow()
                    datRowAktuellWrite.BeginEdit()
                    For Each datColumn In dtaAktuell.Columns
                        datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                    Next
                    datRowAktuellWrite.EndEdit()
                    dtaAktuell.Rows.Add(datRowAktuellWrite)

                    'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                    strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellSchiene"
                    myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                    myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                    myDataAdapter.Update(dtaAktuell)
                    dtaAktuell.AcceptChanges()

                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    lngRecordsSum = lngRecordsSum + 1
                    Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " hinzugefügt")

                Else

                    Try
                        strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellSchiene"
                        strSQLCmd = strSQLCmd & " WHERE IDArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSQLCmd, myConnData)
                        ' Local rows are matched by IDArtikel sent as text, the same as in the
                        ' Strasse table.
                        myCommand.Parameters.AddWithValue("@IDArtikel", datRowAktuell("IDArtikel").ToString())
                        dtaAktuell.Dispose()
                        dtaAktuell = New DataTable
                        myDataAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(dtaAktuell)
                    Catch ex As Exception
                        Call subMeldung(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If dtaAktuell.Rows.Count > 0 Then
                        If datRowAktuell("upDelete") = True Then

                            ' Marks the first matching local row as deleted. The Update below
                            ' removes it from the database, and no document file is touched.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.Delete()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellSchiene"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " gelöscht")

                        Else

                            ' Copies all incoming column values onto the local row before Update
                            ' writes it back as an UPDATE.
                            datRowAktuellWrite = dtaAktuell.Rows(0)
                            datRowAktuellWrite.BeginEdit()
                            For Each datColumn In dtaAktuell.Columns
                                datRowAktuellWrite(datColumn.ColumnName) = datRowAktuell(datColumn.ColumnName)
                            Next
                            datRowAktuellWrite.EndEdit()

                            'Definition des DataAdapters - SELECT und UPDATE-Kommandos 
                            strSQLCmd = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSQLCmd = strSQLCmd & " FROM pubRENBEDORAktuellSchiene"
                            myDataAdapter = New OleDb.OleDbDataAdapter(strSQLCmd, myConnData)
                            myCommandBuilder = New OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()

                            myDataAdapter.Update(dtaAktuell)
                            dtaAktuell.AcceptChanges()

                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            lngRecordsSum = lngRecordsSum + 1
                            Call subMeldung("Artikel " & datRowAktuell("Bezeichnung") & " geändert")
                        End If
                    End If
                End If
            End If

        Next datRowAktuell


    End Function

#End Region

End Module
