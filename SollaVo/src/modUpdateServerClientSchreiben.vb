' Applies an update dataset to the local OleDb databases and downloads, through the service
' object, the files its rows point to. WriteUpdateServerClient opens a data connection and two
' index connections, copies its arguments into module fields, and calls the table writers in a
' fixed order, the last two only when bolSYSGueltigeAboLizenzVorhanden is True. Each writer walks
' all rows of its tables and, by their upNeu and upDelete flags, inserts, deletes or overwrites
' the local row. For download rows, WriteFile stores the file and WriteIndex rebuilds its index
' rows first; a failure in either holds that row back.
Imports System.IO

Module modUpdateServerClientSchreiben
    ''' <summary>
    ''' The three connections are opened at the start of WriteUpdateServerClient and disposed at its
    ''' end, and every writer uses them instead of opening its own. myConnData carries all table
    ''' rows, myConnIndex the staArtikelInhalt rows and myConnSeitenIndex the staArtikelInhaltSeiten
    ''' rows written by WriteIndex. All run state lives in these module fields, so two calls of
    ''' WriteUpdateServerClient must not overlap, or they would replace each other's connections,
    ''' dataset and message log.
    ''' </summary>
    Dim myConnData As OleDb.OleDbConnection
    Dim myConnIndex As OleDb.OleDbConnection
    Dim myConnSeitenIndex As OleDb.OleDbConnection
    ''' <summary>
    ''' The caller's update dataset, held by reference and only read. Each writer looks up its
    ''' tables by name. If a table is missing, Tables(...) returns Nothing and the first Select
    ''' throws, so WriteUpdateServerClient stops and skips the remaining writers. Rows need the
    ''' upNeu and upDelete flags, tables with files also upDownload, plus every column that the
    ''' matching local SELECT returns.
    ''' </summary>
    Dim dsUpdate As DataSet
    ''' <summary>
    ''' Service proxy supplied by the caller; WriteFile and WriteIndex make every remote request
    ''' through it, and nothing else in the module calls it.
    ''' </summary>
    Dim aktRENBEDORService As RENBEDORService
    ''' <summary>
    ''' Reference dates and client identity copied from the WriteUpdateServerClient arguments.
    ''' WriteFile forwards the identity fields with both of its requests, but only UpdateGetFile
    ''' receives the two dates. UpdateGetFileIndex in WriteIndex gets none of them, only the index
    ''' ID.
    ''' </summary>
    Dim datLokalStichdatum As Date
    Dim datLokalLetztesStichdatum As Date
    Dim strLokalName, strLokalOrt, strLokalLizenzkey, strLokalRegistrierkey, strLokalFreischaltkey, strLokalMachineID As String
    ''' <summary>
    ''' When True, every writer skips its download block, so rows are written from the dataset alone
    ''' and no file or index is fetched or rebuilt.
    ''' </summary>
    Dim bolAktNurInhalt As Boolean
    ''' <summary>
    ''' Message log of the current run, cleared at the start of each call. subMeldung prepends to
    ''' it, so the newest entry comes first when it is handed back.
    ''' </summary>
    Dim strAktMeldung As String

    ''' <summary>
    ''' Returns True only when every writer finished without an exception reaching this level. The
    ''' result is assigned on that path alone, so any other exit leaves the Boolean default False.
    ''' strLocalMeldung is updated in place in both cases. The arguments are stored in module fields
    ''' before any writer runs, because the writers read those fields and take no parameters.
    ''' </summary>
    Public Function WriteUpdateServerClient(ByRef dsClientUPDaten As DataSet, ByRef strLocalMeldung As String, ByRef aktRENBEDORLokalService As RENBEDORService, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal bolNurInhalt As Boolean) As Boolean
        Try
            ' All three connections must open before any table is touched. If any open fails, the
            ' Catch below returns before the first write, so a partial connection setup never
            ' leads to partial data.
            myConnData = New OleDb.OleDbConnection(strConnectionWrite)
            myConnData.Open()
            myConnIndex = New OleDb.OleDbConnection(strConnectionIndexWrite)
            myConnIndex.Open()
            myConnSeitenIndex = New OleDb.OleDbConnection(strConnectionSeitenIndexWrite)
            myConnSeitenIndex.Open()

        Catch ex As Exception
            ' Only connections already created are disposed. A field can still hold a connection
            ' from an earlier finished call, which was disposed at the end of that call and is
            ' disposed again here.
            If myConnData IsNot Nothing Then myConnData.Dispose()
            If myConnIndex IsNot Nothing Then myConnIndex.Dispose()
            If myConnSeitenIndex IsNot Nothing Then myConnSeitenIndex.Dispose()
            ' The failure is reported as one timestamped line with the exception text, placed in
            ' front of whatever the caller's string already held, the same newest-first order that
            ' subMeldung uses.
            strLocalMeldung = Now() & " " & ex.Message & vbCrLf & strLocalMeldung
            Return False

        End Try
        ' The writers read these fields instead of parameters, so they must be set before the
        ' first writer runs. strAktMeldung is cleared so that the text returned below covers only
        ' this run.
        dsUpdate = dsClientUPDaten
        strAktMeldung = ""
        aktRENBEDORService = aktRENBEDORLokalService
        datLokalStichdatum = datStichdatum
        datLokalLetztesStichdatum = datLetztesStichdatum
        strLokalName = strName
        strLokalOrt = strOrt
        strLokalLizenzkey = strLizenzkey
        strLokalRegistrierkey = strRegistrierkey
        strLokalFreischaltkey = strFreischaltkey
        strLokalMachineID = strMachineID
        bolAktNurInhalt = bolNurInhalt

        Try

            ' Fixed order: product groups, production contents, structures and versions, article
            ' groups, then the two tables under the license flag. All six calls share this one
            ' Try, so a throw from any writer skips every later one, while rows already written by
            ' earlier writers stay in the databases.
            WriteProduktgruppe()
            WriteInhalt()
            WriteStruktur()
            WriteArtikelgruppe()
            ' The last two writers run only when bolSYSGueltigeAboLizenzVorhanden is True;
            ' otherwise their dataset tables are never read and may be absent without causing an
            ' error.
            If bolSYSGueltigeAboLizenzVorhanden Then
                WriteAktuellStrasse()
                WriteAktuellSchiene()
            End If
            ' The connections are closed here only on the success path. The Dispose calls after
            ' the Try also close them when a writer threw.
            myConnData.Close()
            myConnIndex.Close()
            myConnSeitenIndex.Close()
            WriteUpdateServerClient = True

        Catch ex As Exception
            ' Any exception escaping a writer ends up here. The function result keeps its default
            ' False, and only a generic entry is logged; the exception's own text is not added to
            ' the messages.
            subMeldung("Fehler Datenschreiben")

        End Try

        ' Runs on both paths, success and failure, so the connections are released whenever the
        ' opening step succeeded.
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()
        ' This run's messages, newest first, go in front of the caller's existing text. Repeated
        ' calls with the same string therefore build one log with the latest run at the top.
        strLocalMeldung = strAktMeldung & strLocalMeldung
    End Function

    ''' <summary>
    ''' Prepends a timestamped line to the run log. Example: after subMeldung("A") and then
    ''' subMeldung("B"), the log starts with the line for B, followed by the line for A.
    ''' </summary>
    Private Sub subMeldung(ByVal strMeldung As String)
        strAktMeldung = Now() & " " & strMeldung & vbCrLf & strAktMeldung
    End Sub

    ''' <summary>
    ''' Decides whether strPfad resolves strictly inside strSYSDBPfad. Both paths go through
    ''' Path.GetFullPath, so "." and ".." segments are resolved before comparing. Example with
    ''' strSYSDBPfad "C:\DB": "C:\DB\a.pdf" passes; "C:\DB\..\x.pdf" becomes "C:\x.pdf" and fails;
    ''' "C:\DBX\a.pdf" fails the prefix test; the folder itself fails the length test. A null or
    ''' malformed path makes GetFullPath throw, and the Catch turns that into False.
    ''' </summary>
    Private Function PfadImDBPfad(ByVal strPfad As String) As Boolean
        Try
            ' The trailing separator on the base is what rejects sibling folders that share its
            ' prefix, such as "C:\DBX" next to "C:\DB".
            Dim strBasis As String = Path.GetFullPath(strSYSDBPfad & Path.DirectorySeparatorChar)
            Dim strVoll As String = Path.GetFullPath(strPfad)
            ' Requiring a longer path excludes the base folder itself. The prefix test ignores
            ' case, so "c:\db\A.PDF" counts as inside "C:\DB".
            Return strVoll.Length > strBasis.Length AndAlso strVoll.StartsWith(strBasis, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Result of WriteFile. An empty strMeldung means the file was stored, and only then does
    ''' strIDIndex hold the index ID from the content reply, which the callers pass on to
    ''' WriteIndex.
    ''' </summary>
    Structure WriteClient
        Dim strIDIndex As String
        Dim strMeldung As String
    End Structure
    ''' <summary>
    ''' Downloads one file through the service and stores it at strFilenameNew, reporting problems
    ''' in the result instead of throwing. The steps run in order: path check, metadata request,
    ''' content request, write to a temporary file, size check, copy to the target. Each failure
    ''' exits early with strMeldung set, and any exception is caught and reported as "Fehlerhafte
    ''' Übertragung". strTitel only labels the messages.
    ''' </summary>
    Private Function WriteFile(ByVal strDatatableName As String, ByVal strIDFilename As String, ByVal strFilenameNew As String, ByVal strTitel As String) As WriteClient
        WriteFile.strMeldung = ""
        WriteFile.strIDIndex = ""
        Try
            ' The target path is built from dataset values, so it is checked against the database
            ' folder before anything is requested or written. A path outside that folder fails
            ' without contacting the service.
            If Not PfadImDBPfad(strFilenameNew) Then
                subMeldung("Ungültiger Dateipfad für " & strTitel)
                WriteFile.strMeldung = "Fehlerhafte Übertragung"
                Exit Function
            End If
            'Informationen über Datei abholen
            Dim Dateidaten As UpdateWebFileDaten
            ' The metadata call confirms that the file is available and supplies the name and size
            ' shown in the log. The size checked further down comes from the content reply, not
            ' from this one.
            Dateidaten = aktRENBEDORService.UpdateGetFileDaten(strDatatableName, strIDFilename, strLokalName, strLokalOrt, strLokalMachineID, strLokalLizenzkey, strLokalRegistrierkey, strLokalFreischaltkey)
            If Dateidaten.bolInOrdnung Then
                subMeldung("Download von " & GetFileSizeKB(Dateidaten.dblFileSize) & " für die Datei " & Dateidaten.strName)
            Else
                ' A negative metadata answer returns the generic error without a log line of its
                ' own; the calling writer then logs that the row was not taken over.
                WriteFile.strMeldung = "Fehlerhafte Übertragung"
                Exit Function
            End If
            Dim Datei As UpdateWebFileDetail
            ' Unlike the metadata call, this request also sends the two reference dates.
            Datei = aktRENBEDORService.UpdateGetFile(strDatatableName, strIDFilename, datLokalStichdatum, datLokalLetztesStichdatum, strLokalName, strLokalOrt, strLokalMachineID, strLokalLizenzkey, strLokalRegistrierkey, strLokalFreischaltkey)

            ' A non-empty strMeldung in the reply is logged and returned as the error text itself,
            ' so callers test only for non-empty, whatever the wording is.
            If Not Datei.strMeldung = "" Then
                subMeldung(Datei.strMeldung)
                WriteFile.strMeldung = Datei.strMeldung
                Exit Function
            End If

            Dim objIN As FileStream
            Dim myFileTMP As String
            ' The download goes to a sibling ".tmp" file first, so an existing target stays intact
            ' when the size check fails. FileMode.Create overwrites a temporary file left over
            ' from an earlier attempt.
            myFileTMP = strFilenameNew & ".tmp"
            objIN = New FileStream(myFileTMP, FileMode.Create)
            Using objIN
                ' The whole reply is held in memory in bytFile and written in one call. If the
                ' array is Nothing, the Length access throws and control passes to the Catch at
                ' the end.
                objIN.Write(Datei.bytFile, 0, Datei.bytFile.Length)
                objIN.Close()
            End Using

            Dim info As New FileInfo(myFileTMP)
            ' Compares the length of the file on disk with the size the content reply reports.
            ' Example: 2048 bytes written with dblFileSize 2048 are copied to the target; if 2049
            ' were reported, the temporary file is deleted and the previous target, if any,
            ' remains.
            If info.Length = Datei.dblFileSize Then
                ' Copies the verified temporary file over the target in 1024-byte chunks, with
                ' FileMode.Create truncating any previous content. The loop ends when Read returns
                ' 0.
                Using inp As Stream = File.Open(myFileTMP, FileMode.Open, FileAccess.Read)
                Using outp As Stream = File.Open(strFilenameNew, FileMode.Create, FileAccess.Write)
                Dim buffer(1023) As Byte
                Dim bytcount As Integer = buffer.Length
                Do
                    bytcount = inp.Read(buffer, 0, bytcount)
                    If bytcount = 0 Then Exit Do
                    outp.Write(buffer, 0, bytcount)
                Loop
                inp.Close()
                outp.Close()
                inp.Dispose()
                outp.Dispose()
                End Using
                End Using
                ' Runs after both Using blocks have closed their streams, so the target file is no
                ' longer held open when its attributes are reset to the zero FileAttributes value.
                File.SetAttributes(strFilenameNew, CType(0, IO.FileAttributes))
                ' The temporary copy is removed only after the target was fully written.
                If File.Exists(myFileTMP) Then File.Delete(myFileTMP)
                subMeldung("Datei " & Dateidaten.strName & " korrekt übertragen")
                ' Success is signalled by an empty strMeldung together with the index ID taken
                ' from the content reply.
                WriteFile.strIDIndex = Datei.strIDIndex
                WriteFile.strMeldung = ""
            Else
                ' A size mismatch discards the download and keeps any existing target unchanged.
                If File.Exists(myFileTMP) Then File.Delete(myFileTMP)
                subMeldung("Fehlerhafte Übertragung der Datei " & Dateidaten.strName)
                WriteFile.strMeldung = "Fehlerhafte Übertragung"
            End If

        Catch ex As Exception
            ' Catches any I/O or service exception from the steps above. A ".tmp" file created
            ' before the exception is left in place on this path, and the next attempt for the
            ' same target overwrites it.
            subMeldung("Fehlerhafte Übertragung der Datei " & strTitel)
            WriteFile.strMeldung = "Fehlerhafte Übertragung"

        End Try

    End Function
    ''' <summary>
    ''' Replaces the local index of one article with the rows the service returns for strIDArtikel.
    ''' Old rows in both index tables are deleted, then the new ones are inserted. Returns "" on
    ''' success, otherwise the service or exception message. The deletes and inserts run as separate
    ''' statements without a transaction, so a failure partway through can leave the article with
    ''' fewer rows, or none, until a later run succeeds.
    ''' </summary>
    Private Function WriteIndex(ByVal strIDArtikel As String) As String
        WriteIndex = ""
        Dim myIndex As UpdateWebFileIndexDetail
        Try
            ' A failed service call returns the exception text without logging it; the calling
            ' writer adds its own "nicht übernommen" line.
            myIndex = aktRENBEDORService.UpdateGetFileIndex(strIDArtikel)
        Catch ex As Exception
            Return ex.Message
        End Try
        ' An error message from the service counts as failure too. It is both logged and returned,
        ' and the local index is left as it was because nothing has been deleted yet.
        If Not myIndex.strMeldung = "" Then
            subMeldung(myIndex.strMeldung)
            WriteIndex = myIndex.strMeldung
            Exit Function
        End If

        Dim myDatarow, myNewDatarow As DataRow
        Dim myCommandFeld As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder

        Try

            '******************************************************************************************************************
            'Table Inhalt
            '******************************************************************************************************************

            Dim myDtArtikelInhalt As New DataTable
            Dim myDtArtikelInhaltSeiten As New DataTable
            Dim strSql As String

            ' Deleting first means that running the same article again does not duplicate its
            ' rows. A null ID is sent as an empty string. The parameter name is only a label:
            ' OleDb binds parameters by position to the "?" marker.
            strSql = "DELETE FROM staArtikelInhalt WHERE IDArtikel = ?"
            myCommandFeld = New OleDb.OleDbCommand(strSql, myConnIndex)
            myCommandFeld.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
            myCommandFeld.ExecuteNonQuery()
            myCommandFeld.Dispose()
            ' Page rows live in the second index database, so they are deleted through
            ' myConnSeitenIndex, not through the connection used above.
            strSql = "DELETE FROM staArtikelInhaltSeiten WHERE IDArtikel = ?"
            myCommandFeld = New OleDb.OleDbCommand(strSql, myConnSeitenIndex)
            myCommandFeld.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
            myCommandFeld.ExecuteNonQuery()
            myCommandFeld.Dispose()

            ' The WHERE ID=0 query is used for its column layout. It yields a table with the right
            ' columns to which the new rows are added. Any row it does return stays Unchanged and
            ' is not written back by Update.
            strSql = "SELECT ID, IDArtikel, Inhalt"
            strSql &= " FROM staArtikelInhalt"
            strSql &= " WHERE ID=0"
            myCommandFeld = New OleDb.OleDbCommand(strSql, myConnIndex)
            myDtArtikelInhalt = New DataTable
            myAdapter = New OleDb.OleDbDataAdapter(myCommandFeld)
            myAdapter.Fill(myDtArtikelInhalt)
            myAdapter.Dispose()
            myCommandFeld.Dispose()

            strSql = "SELECT ID, IDArtikel, Seite, Inhalt"
            strSql &= " FROM staArtikelInhaltSeiten"
            strSql &= " WHERE ID=0"
            myCommandFeld = New OleDb.OleDbCommand(strSql, myConnSeitenIndex)
            myDtArtikelInhaltSeiten = New DataTable
            myAdapter = New OleDb.OleDbDataAdapter(myCommandFeld)
            myAdapter.Fill(myDtArtikelInhaltSeiten)
            myAdapter.Dispose()
            myCommandFeld.Dispose()

            Dim dsArtikelIndex As DataSet
            dsArtikelIndex = myIndex.dsIndex
            ' Only IDArtikel and Inhalt are copied, and ID is left unset on the new rows.
            ' IDArtikel comes from each service row, not from strIDArtikel, so rows that carry
            ' another ID are inserted without their old rows having been deleted above. If dsIndex
            ' lacks this table, the loop throws and the message is returned.
            For Each myDatarow In dsArtikelIndex.Tables("staArtikelInhalt").Rows
                myNewDatarow = myDtArtikelInhalt.NewRow
                myNewDatarow.BeginEdit()
                myNewDatarow("IDArtikel") = myDatarow("IDArtikel")
                myNewDatarow("Inhalt") = myDatarow("Inhalt")
                myNewDatarow.EndEdit()
                myDtArtikelInhalt.Rows.Add(myNewDatarow)
            Next
            ' Page rows also carry Seite, copied as delivered. They are added in the order the
            ' service returns them.
            For Each myDatarow In dsArtikelIndex.Tables("staArtikelInhaltSeiten").Rows
                myNewDatarow = myDtArtikelInhaltSeiten.NewRow
                myNewDatarow.BeginEdit()
                myNewDatarow("IDArtikel") = myDatarow("IDArtikel")
                myNewDatarow("Seite") = myDatarow("Seite")
                myNewDatarow("Inhalt") = myDatarow("Inhalt")
                myNewDatarow.EndEdit()
                myDtArtikelInhaltSeiten.Rows.Add(myNewDatarow)
            Next

            ' Update sends one INSERT per Added row. The command builder derives the statements
            ' from this full-table SELECT, so the columns filled above must be among those listed
            ' here.
            strSql = "SELECT ID, IDArtikel, Inhalt"
            strSql &= " FROM staArtikelInhalt"
            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnIndex)
            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
            ' GetUpdateCommand is requested even though only inserts occur here, so the command
            ' builder must be able to generate an UPDATE for the table, which requires a key or
            ' unique column among the selected ones; otherwise this throws and the message is
            ' returned.
            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
            myAdapter.Update(myDtArtikelInhalt)

            ' AcceptChanges marks the inserted rows as saved before the table is disposed; it
            ' writes nothing to the database.
            myDtArtikelInhalt.AcceptChanges()
            myDtArtikelInhalt.Dispose()
            myCommandBuilderUpdate.Dispose()
            myAdapter.Dispose()

            strSql = "SELECT ID, IDArtikel, Seite, Inhalt"
            strSql &= " FROM staArtikelInhaltSeiten"
            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnSeitenIndex)
            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
            ' The page rows are inserted only after the content rows were written, so a failure
            ' here leaves the new content rows in place without their pages.
            myAdapter.Update(myDtArtikelInhaltSeiten)

            myDtArtikelInhaltSeiten.AcceptChanges()
            myDtArtikelInhaltSeiten.Dispose()
            myCommandBuilderUpdate.Dispose()
            myAdapter.Dispose()

            WriteIndex = ""

        Catch ex As Exception
            ' The exception text is returned instead of being thrown, so the calling writer holds
            ' back only the affected row and continues with the next one.
            WriteIndex = ex.Message
        Finally
            ' Disposes whatever adapter, command and builder the last completed or failed step
            ' left in these variables, including ones already disposed above.
            If myAdapter IsNot Nothing Then myAdapter.Dispose()
            If myCommandFeld IsNot Nothing Then myCommandFeld.Dispose()
            If myCommandBuilderUpdate IsNot Nothing Then myCommandBuilderUpdate.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Mirrors every row of the vgProduktgruppe update table into the local table of the same name.
    ''' upNeu rows are inserted. Other rows are looked up by IDProduktgruppe and then deleted when
    ''' upDelete is set, or overwritten column by column otherwise; a row missing locally is skipped
    ''' without a message. Every row is processed, not only those with upAenderung set. A load
    ''' failure before an insert is rethrown here and ends the whole update run.
    ''' </summary>
    Private Function WriteProduktgruppe() As String

        Dim myDatarow, myNewDatarow As DataRow
        Dim myDatarows() As DataRow
        Dim strSql As String
        Dim myCommand As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder
        Dim myDtProduktgruppe As New DataTable

        Dim lngAktAenderung As Long = 0
        myDatarows = dsUpdate.Tables("vgProduktgruppe").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktgruppen werden überprüft")
        For Each myDatarow In dsUpdate.Tables("vgProduktgruppe").Rows
            If myDatarow("upNeu") = True Then
                Try

                    ' The whole local table is loaded only to obtain a DataTable with the local
                    ' column layout, to which the new row is added. The loaded rows stay Unchanged
                    ' and are not rewritten by the Update below.
                    strSql = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
                    strSql &= " FROM vgProduktgruppe"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    myDtProduktgruppe.Dispose()
                    myDtProduktgruppe = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtProduktgruppe)

                Catch ex As Exception
                    ' Rethrowing sends the error to WriteUpdateServerClient, which skips all later
                    ' writers. The Finally below still runs first.
                    Throw

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try
                myNewDatarow = myDtProduktgruppe.NewRow
                myNewDatarow.BeginEdit()
                Dim myCol As DataColumn
                ' The local table drives the copy: each local column must exist in the update row
                ' under the same name, or the indexer throws and the run stops. Extra columns in
                ' the update row are ignored.
                For Each myCol In myDtProduktgruppe.Columns
                    myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                Next
                myNewDatarow.EndEdit()
                myDtProduktgruppe.Rows.Add(myNewDatarow)

                strSql = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
                strSql &= " FROM vgProduktgruppe"
                myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                ' The adapter is new and has only its SELECT, so the builder-generated statements
                ' must be assigned before Update. Update then turns the single Added row into an
                ' INSERT.
                myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                ' Update is not wrapped in a Try, so a database error here, such as a duplicate
                ' key, propagates to WriteUpdateServerClient. Rows already handled earlier in this
                ' loop stay written.
                myAdapter.Update(myDtProduktgruppe)

                myDtProduktgruppe.AcceptChanges()
                myCommandBuilderUpdate.Dispose()
                myAdapter.Dispose()

                lngAktAenderung += 1
                subMeldung("Produktgruppe " & myDatarow("Bezeichnung") & " hinzugefügt")
            Else
                Try

                    strSql = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
                    strSql &= " FROM vgProduktgruppe"
                    strSql &= " WHERE vgProduktgruppe.IDProduktgruppe = ?"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    ' The ID is passed as text, and OleDb binds it by position to the single "?"
                    ' marker.
                    myCommand.Parameters.AddWithValue("@IDProduktgruppe", myDatarow("IDProduktgruppe").ToString())
                    myDtProduktgruppe.Dispose()
                    myDtProduktgruppe = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtProduktgruppe)

                Catch ex As Exception
                    ' Here a load error is only logged. Because the table was replaced by a new
                    ' empty one before Fill, it has no rows and the update row is skipped below.
                    Call subMeldung(ex.Message)

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                ' With no local match nothing happens for this row, even for a change: changes are
                ' never turned into inserts, and deletes of rows already gone pass silently.
                If myDtProduktgruppe.Rows.Count > 0 Then

                    If myDatarow("upDelete") = True Then
                        ' Marking the row Deleted makes Update issue a DELETE. DeleteCommand is
                        ' left unset, and the command builder supplies that statement when Update
                        ' runs.
                        myNewDatarow = myDtProduktgruppe.Rows(0)
                        myNewDatarow.Delete()

                        strSql = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
                        strSql &= " FROM vgProduktgruppe"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtProduktgruppe)

                        myDtProduktgruppe.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Produktgruppe " & myDatarow("Bezeichnung") & " gelöscht")

                    Else
                        ' Every local column, the key included, receives the update row's value.
                        ' The row becomes Modified, and Update sends it as an UPDATE built by the
                        ' command builder.
                        myNewDatarow = myDtProduktgruppe.Rows(0)
                        myNewDatarow.BeginEdit()
                        Dim myCol As DataColumn
                        For Each myCol In myDtProduktgruppe.Columns
                            myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                        Next
                        myNewDatarow.EndEdit()

                        strSql = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
                        strSql &= " FROM vgProduktgruppe"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtProduktgruppe)

                        myDtProduktgruppe.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Produktgruppe " & myDatarow("Bezeichnung") & " geändert")

                    End If

                End If

            End If

        Next


    End Function

    ''' <summary>
    ''' Applies staCDProduktion rows in the same way as WriteProduktgruppe, but first downloads the
    ''' contents file of rows flagged upDownload and rebuilds its index. A row is written only when
    ''' that download and indexing both succeeded, or when no download was requested. Deleting a row
    ''' also removes its InhaltDatei file from the database folder. Errors while loading before an
    ''' insert are caught and ignored here instead of ending the run.
    ''' </summary>
    Private Function WriteInhalt() As String

        Dim myDatarow, myNewDatarow As DataRow
        Dim myDatarows() As DataRow
        Dim strSql As String
        Dim myCommand As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder
        Dim myDtCDProduktion As New DataTable

        Dim bolEinlesen As Boolean = True
        Dim lngAktAenderung As Long = 0
        myDatarows = dsUpdate.Tables("staCDProduktion").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktionen werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staCDProduktion").Rows
            ' bolEinlesen is reset for each row, so a failed download holds back only that row.
            bolEinlesen = True
            ' A download happens only when bolAktNurInhalt is False, the row asks for it and
            ' InhaltLink is not DBNull; otherwise the row goes straight to the table write below.
            If (Not bolAktNurInhalt) AndAlso myDatarow("upDownload") = True AndAlso Not IsDBNull(myDatarow("InhaltLink")) Then
                Dim verzeichniszuschreiben As WriteClient
                ' The target path is strSYSDBPfad followed directly by InhaltLink with no
                ' separator added, so the link has to begin with one, unless the folder setting
                ' ends with one, for the path check in WriteFile to pass. Example: folder "C:\DB"
                ' and link "\cd\inhalt.pdf" give "C:\DB\cd\inhalt.pdf".
                verzeichniszuschreiben = WriteFile("staCDProduktion", myDatarow("IDCDProduktion"), strSYSDBPfad & myDatarow("InhaltLink"), myDatarow("Bezeichnung"))
                If Not verzeichniszuschreiben.strMeldung = "" Then
                    bolEinlesen = False
                    subMeldung("Inhaltsverzeichnis " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                Else
                    Dim strReturn As String
                    ' The index ID comes from the file reply, not from the dataset row. An index
                    ' failure after a successful download still holds the row back, while the
                    ' downloaded file stays on disk.
                    strReturn = WriteIndex(verzeichniszuschreiben.strIDIndex)
                    If Not strReturn = "" Then
                        bolEinlesen = False
                        subMeldung("Inhaltsverzeichnis " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                    End If


                End If

            End If
            If bolEinlesen Then
                If myDatarow("upNeu") = True Then


                    Try

                        strSql = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strSql &= " FROM staCDProduktion"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myDtCDProduktion.Dispose()
                        myDtCDProduktion = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtCDProduktion)

                    Catch ex As Exception

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    myNewDatarow = myDtCDProduktion.NewRow
                    myNewDatarow.BeginEdit()
                    Dim myCol As DataColumn
                    For Each myCol In myDtCDProduktion.Columns
                        myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                    Next
                    myNewDatarow.EndEdit()
                    myDtCDProduktion.Rows.Add(myNewDatarow)

                    strSql = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                    strSql &= " FROM staCDProduktion"
                    myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                    myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                    myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                    myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                    ' The INSERT goes out immediately for this one row. A database error here is
                    ' not caught in this writer and ends the whole update run through
                    ' WriteUpdateServerClient.
                    myAdapter.Update(myDtCDProduktion)

                    myDtCDProduktion.AcceptChanges()
                    myCommandBuilderUpdate.Dispose()
                    myAdapter.Dispose()

                    lngAktAenderung += 1

                    subMeldung("Inhaltsverzeichnis " & myDatarow("Bezeichnung") & " hinzugefügt")
                Else
                    Try

                        strSql = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strSql &= " FROM staCDProduktion"
                        strSql &= " WHERE IDCDProduktion = ?"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myCommand.Parameters.AddWithValue("@IDCDProduktion", myDatarow("IDCDProduktion").ToString())
                        myDtCDProduktion.Dispose()
                        myDtCDProduktion = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtCDProduktion)

                    Catch ex As Exception
                        Call subMeldung(ex.Message)

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myDtCDProduktion.Rows.Count > 0 Then

                        If myDatarow("upDelete") = True Then
                            ' The file name is read before Delete because a row marked Deleted no
                            ' longer allows access to its current values.
                            Dim strDateiToDelete As String = ""
                            myNewDatarow = myDtCDProduktion.Rows(0)
                            If Not IsDBNull(myNewDatarow("InhaltDatei")) Then
                                strDateiToDelete = myNewDatarow("InhaltDatei")
                            End If
                            myNewDatarow.Delete()

                            strSql = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                            strSql &= " FROM staCDProduktion"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtCDProduktion)

                            myDtCDProduktion.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            Try
                                ' The file is removed only after the table row is gone, only when
                                ' the joined path stays inside the database folder, and only when
                                ' it exists. Example: folder "C:\DB" with InhaltDatei "cd\a.pdf"
                                ' deletes "C:\DB\cd\a.pdf", while "..\x.pdf" resolves outside and
                                ' is kept. Any file-system error is ignored, so a locked file
                                ' remains on disk while the row deletion still stands.
                                If Not strDateiToDelete = "" AndAlso PfadImDBPfad(strSYSDBPfad & "\" & strDateiToDelete) AndAlso File.Exists(strSYSDBPfad & "\" & strDateiToDelete) Then
                                    File.Delete(strSYSDBPfad & "\" & strDateiToDelete)
                                End If
                            Catch ex As Exception
                            End Try
                            lngAktAenderung += 1

                            subMeldung("Inhaltsverzeichnis " & myDatarow("Bezeichnung") & " gelöscht")

                        Else
                            ' Overwriting also copies InhaltLink and InhaltDatei from the update.
                            ' A file named by the previous InhaltDatei is not removed on this
                            ' path.
                            myNewDatarow = myDtCDProduktion.Rows(0)
                            myNewDatarow.BeginEdit()
                            Dim myCol As DataColumn
                            For Each myCol In myDtCDProduktion.Columns
                                myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                            Next
                            myNewDatarow.EndEdit()

                            strSql = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                            strSql &= " FROM staCDProduktion"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtCDProduktion)

                            myDtCDProduktion.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            lngAktAenderung += 1

                            subMeldung("Inhaltsverzeichnis " & myDatarow("Bezeichnung") & " geändert")

                        End If

                    End If

                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Applies four update tables in order: staProduktgruppenstruktur,
    ''' staProduktgruppenstrukturAusnahmen, staProduktVersionen and staProduktVersionenArtikel. The
    ''' first two are plain row mirrors without files. The last two download a file and rebuild its
    ''' index before writing, and delete the local file together with the row. A missing table among
    ''' the four throws at its Select and ends the whole run, and the sections before it stay
    ''' written.
    ''' </summary>
    Private Function WriteStruktur() As String

        Dim myDatarow, myNewDatarow As DataRow
        Dim myDatarows() As DataRow
        Dim strSql As String
        Dim myCommand As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder
        Dim myDtStruktur As New DataTable

        Dim bolEinlesen As Boolean = True
        Dim lngAktAenderung As Long = 0
        myDatarows = dsUpdate.Tables("staProduktgruppenstruktur").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktstrukturen werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staProduktgruppenstruktur").Rows
            If myDatarow("upNeu") = True Then
                Try

                    ' Only the columns listed here are mirrored. A further column in the update
                    ' row is ignored, while a listed column that the update row lacks throws
                    ' during the copy.
                    strSql = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSql &= " FROM staProduktgruppenstruktur"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    myDtStruktur.Dispose()
                    myDtStruktur = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    ' A load error is caught and ignored, as in WriteInhalt, so the insert below
                    ' still runs.
                    myAdapter.Fill(myDtStruktur)

                Catch ex As Exception

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                myNewDatarow = myDtStruktur.NewRow
                myNewDatarow.BeginEdit()
                Dim myCol As DataColumn
                For Each myCol In myDtStruktur.Columns
                    myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                Next
                myNewDatarow.EndEdit()
                myDtStruktur.Rows.Add(myNewDatarow)

                strSql = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
                strSql &= " FROM staProduktgruppenstruktur"
                myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                myAdapter.Update(myDtStruktur)

                myDtStruktur.AcceptChanges()
                myCommandBuilderUpdate.Dispose()
                myAdapter.Dispose()

                lngAktAenderung += 1
                subMeldung("Produktgruppenstruktur " & myDatarow("NUMMER") & " " & myDatarow("Titel") & " hinzugefügt")
            Else
                Try

                    strSql = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSql &= " FROM staProduktgruppenstruktur"
                    strSql &= " WHERE IDProduktgruppenStruktur = ?"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    myCommand.Parameters.AddWithValue("@IDProduktgruppenStruktur", myDatarow("IDProduktgruppenStruktur").ToString())
                    myDtStruktur.Dispose()
                    myDtStruktur = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtStruktur)

                Catch ex As Exception
                    Call subMeldung(ex.Message)

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                ' Structure rows absent locally are skipped without a message, just like the other
                ' sections.
                If myDtStruktur.Rows.Count > 0 Then

                    If myDatarow("upDelete") = True Then
                        myNewDatarow = myDtStruktur.Rows(0)
                        myNewDatarow.Delete()

                        strSql = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
                        strSql &= " FROM staProduktgruppenstruktur"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtStruktur)

                        myDtStruktur.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Produktgruppenstruktur " & myDatarow("NUMMER") & " " & myDatarow("Titel") & " gelöscht")

                    Else
                        myNewDatarow = myDtStruktur.Rows(0)
                        myNewDatarow.BeginEdit()
                        Dim myCol As DataColumn
                        For Each myCol In myDtStruktur.Columns
                            myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                        Next
                        myNewDatarow.EndEdit()

                        strSql = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv"
                        strSql &= " FROM staProduktgruppenstruktur"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtStruktur)

                        myDtStruktur.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Produktgruppenstruktur " & myDatarow("NUMMER") & " " & myDatarow("Titel") & " geändert")

                    End If

                End If

            End If

        Next

        ' Second section. myDtStruktur is reused but replaced by a new DataTable before each load,
        ' so no rows carry over from the first section.
        myDatarows = dsUpdate.Tables("staProduktgruppenstrukturAusnahmen").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktgruppenstruktur Ausnahmen werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staProduktgruppenstrukturAusnahmen").Rows
            If myDatarow("upNeu") = True Then
                Try

                    ' Exception rows carry their own IDProduktgruppenStrukturAusnahmen key plus
                    ' IDProduktgruppenStruktur. Nothing in this section checks that the referenced
                    ' structure row exists locally.
                    strSql = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSql &= " FROM staProduktgruppenstrukturAusnahmen"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    myDtStruktur.Dispose()
                    myDtStruktur = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtStruktur)

                Catch ex As Exception

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                myNewDatarow = myDtStruktur.NewRow
                myNewDatarow.BeginEdit()
                Dim myCol As DataColumn
                For Each myCol In myDtStruktur.Columns
                    myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                Next
                myNewDatarow.EndEdit()
                myDtStruktur.Rows.Add(myNewDatarow)

                strSql = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                strSql &= " FROM staProduktgruppenstrukturAusnahmen"
                myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                myAdapter.Update(myDtStruktur)

                myDtStruktur.AcceptChanges()
                myCommandBuilderUpdate.Dispose()
                myAdapter.Dispose()

                lngAktAenderung += 1
                subMeldung("Produktgruppenstruktur Ausnahmen " & myDatarow("NUMMER") & " " & myDatarow("Titel") & " hinzugefügt")
            Else
                Try

                    strSql = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSql &= " FROM staProduktgruppenstrukturAusnahmen"
                    strSql &= " WHERE IDProduktgruppenStrukturAusnahmen = ?"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    ' Rows of this table are located by their own key, not by the structure ID
                    ' they refer to.
                    myCommand.Parameters.AddWithValue("@IDProduktgruppenStrukturAusnahmen", myDatarow("IDProduktgruppenStrukturAusnahmen").ToString())
                    myDtStruktur.Dispose()
                    myDtStruktur = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtStruktur)

                Catch ex As Exception
                    Call subMeldung(ex.Message)

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                If myDtStruktur.Rows.Count > 0 Then

                    If myDatarow("upDelete") = True Then
                        myNewDatarow = myDtStruktur.Rows(0)
                        myNewDatarow.Delete()

                        strSql = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                        strSql &= " FROM staProduktgruppenstrukturAusnahmen"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtStruktur)

                        myDtStruktur.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Produktgruppenstruktur Ausnahmen " & myDatarow("NUMMER") & " " & myDatarow("Titel") & " gelöscht")

                    Else
                        myNewDatarow = myDtStruktur.Rows(0)
                        myNewDatarow.BeginEdit()
                        Dim myCol As DataColumn
                        For Each myCol In myDtStruktur.Columns
                            myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                        Next
                        myNewDatarow.EndEdit()

                        strSql = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                        strSql &= " FROM staProduktgruppenstrukturAusnahmen"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtStruktur)

                        myDtStruktur.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Produktgruppenstruktur Ausnahmen " & myDatarow("NUMMER") & " " & myDatarow("Titel") & " geändert")

                    End If

                End If

            End If

        Next

        ' Third section. Versions name a file by DateiLink for the download and by DateiDatei for
        ' deletion.
        Dim myDtProduktVersionen As New DataTable
        myDatarows = dsUpdate.Tables("staProduktVersionen").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktversionen werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staProduktVersionen").Rows
            bolEinlesen = True
            ' Same download rule as in WriteInhalt, tested on DateiLink; the service is asked for
            ' the file by table name and IDProduktVersion.
            If (Not bolAktNurInhalt) AndAlso myDatarow("upDownload") = True AndAlso Not IsDBNull(myDatarow("DateiLink")) Then

                Dim verzeichniszuschreiben As WriteClient
                ' The version's Titel labels the log messages for both the download and the row
                ' write.
                verzeichniszuschreiben = WriteFile("staProduktVersionen", myDatarow("IDProduktVersion"), strSYSDBPfad & myDatarow("DateiLink"), myDatarow("Titel"))
                If Not verzeichniszuschreiben.strMeldung = "" Then
                    bolEinlesen = False
                    subMeldung("Produktversion " & myDatarow("Titel") & " wurde nicht übernommen")
                Else
                    Dim strReturn As String
                    strReturn = WriteIndex(verzeichniszuschreiben.strIDIndex)
                    If Not strReturn = "" Then
                        bolEinlesen = False
                        subMeldung("Produktversion " & myDatarow("Titel") & " wurde nicht übernommen")
                    End If

                End If
            End If

            If bolEinlesen Then
                If myDatarow("upNeu") = True Then

                    Try

                        strSql = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSql &= " FROM staProduktVersionen"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myDtProduktVersionen.Dispose()
                        myDtProduktVersionen = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtProduktVersionen)

                    Catch ex As Exception

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    myNewDatarow = myDtProduktVersionen.NewRow
                    myNewDatarow.BeginEdit()
                    Dim myCol As DataColumn
                    For Each myCol In myDtProduktVersionen.Columns
                        myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                    Next
                    myNewDatarow.EndEdit()
                    myDtProduktVersionen.Rows.Add(myNewDatarow)

                    strSql = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                    strSql &= " FROM staProduktVersionen"
                    myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                    myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                    myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                    myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                    myAdapter.Update(myDtProduktVersionen)

                    myDtProduktVersionen.AcceptChanges()
                    myCommandBuilderUpdate.Dispose()
                    myAdapter.Dispose()

                    lngAktAenderung += 1

                    subMeldung("Produktversion " & myDatarow("Titel") & " hinzugefügt")
                Else
                    Try

                        strSql = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSql &= " FROM staProduktVersionen"
                        strSql &= " WHERE IDProduktVersion = ?"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myCommand.Parameters.AddWithValue("@IDProduktVersion", myDatarow("IDProduktVersion").ToString())
                        myDtProduktVersionen.Dispose()
                        myDtProduktVersionen = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtProduktVersionen)

                    Catch ex As Exception
                        Call subMeldung(ex.Message)

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myDtProduktVersionen.Rows.Count > 0 Then

                        If myDatarow("upDelete") = True Then

                            ' DateiDatei is read before the row is marked Deleted; the file itself
                            ' is removed only after the DELETE has succeeded.
                            Dim strDateiToDelete As String = ""
                            myNewDatarow = myDtProduktVersionen.Rows(0)
                            If Not IsDBNull(myNewDatarow("DateiDatei")) Then
                                strDateiToDelete = myNewDatarow("DateiDatei")
                            End If

                            myNewDatarow.Delete()

                            strSql = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                            strSql &= " FROM staProduktVersionen"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtProduktVersionen)

                            myDtProduktVersionen.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            Try
                                ' Same folder rule as for contents files. The folder and file name
                                ' are joined with an explicit backslash here, unlike the download
                                ' path built from DateiLink.
                                If Not strDateiToDelete = "" AndAlso PfadImDBPfad(strSYSDBPfad & "\" & strDateiToDelete) AndAlso File.Exists(strSYSDBPfad & "\" & strDateiToDelete) Then
                                    File.Delete(strSYSDBPfad & "\" & strDateiToDelete)
                                End If
                            Catch ex As Exception
                            End Try
                            lngAktAenderung += 1

                            subMeldung("Produktversion " & myDatarow("Titel") & " gelöscht")

                        Else
                            myNewDatarow = myDtProduktVersionen.Rows(0)
                            myNewDatarow.BeginEdit()
                            Dim myCol As DataColumn
                            For Each myCol In myDtProduktVersionen.Columns
                                myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                            Next
                            myNewDatarow.EndEdit()

                            strSql = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv"
                            strSql &= " FROM staProduktVersionen"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtProduktVersionen)

                            myDtProduktVersionen.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            lngAktAenderung += 1

                            subMeldung("Produktversion " & myDatarow("Titel") & " geändert")

                        End If

                    End If

                End If

            End If

        Next

        ' Fourth section, the article files of a version. The file request uses IDArtikel, while
        ' the local row is looked up by IDProduktArtikel, so the update row needs both columns.
        Dim myDtProduktVersionenArtikel As New DataTable

        myDatarows = dsUpdate.Tables("staProduktVersionenArtikel").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktversionen Artikel werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staProduktVersionenArtikel").Rows
            bolEinlesen = True
            If (Not bolAktNurInhalt) AndAlso myDatarow("upDownload") = True AndAlso Not IsDBNull(myDatarow("ArtikelLink")) Then

                Dim verzeichniszuschreiben As WriteClient
                ' ArtikelDatei serves as the message label; the selected columns of this table
                ' include no Bezeichnung.
                verzeichniszuschreiben = WriteFile("staProduktVersionenArtikel", myDatarow("IDArtikel"), strSYSDBPfad & myDatarow("ArtikelLink"), myDatarow("ArtikelDatei"))
                If Not verzeichniszuschreiben.strMeldung = "" Then
                    bolEinlesen = False
                    subMeldung("Produktversion Artikel " & myDatarow("ArtikelDatei") & " wurde nicht übernommen")
                Else
                    Dim strReturn As String
                    strReturn = WriteIndex(verzeichniszuschreiben.strIDIndex)
                    If Not strReturn = "" Then
                        bolEinlesen = False
                        subMeldung("Produktversion Artikel " & myDatarow("ArtikelDatei") & " wurde nicht übernommen")
                    End If

                End If
            End If

            If bolEinlesen Then
                If myDatarow("upNeu") = True Then

                    Try

                        strSql = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strSql &= " FROM staProduktVersionenArtikel"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myDtProduktVersionenArtikel.Dispose()
                        myDtProduktVersionenArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtProduktVersionenArtikel)

                    Catch ex As Exception

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    myNewDatarow = myDtProduktVersionenArtikel.NewRow
                    myNewDatarow.BeginEdit()
                    Dim myCol As DataColumn
                    For Each myCol In myDtProduktVersionenArtikel.Columns
                        myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                    Next
                    myNewDatarow.EndEdit()
                    myDtProduktVersionenArtikel.Rows.Add(myNewDatarow)

                    strSql = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                    strSql &= " FROM staProduktVersionenArtikel"
                    myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                    myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                    myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                    myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                    myAdapter.Update(myDtProduktVersionenArtikel)

                    myDtProduktVersionenArtikel.AcceptChanges()
                    myCommandBuilderUpdate.Dispose()
                    myAdapter.Dispose()

                    lngAktAenderung += 1

                    subMeldung("Produktversion Artikel " & myDatarow("ArtikelDatei") & " hinzugefügt")
                Else
                    Try

                        strSql = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strSql &= " FROM staProduktVersionenArtikel"
                        strSql &= " WHERE IDProduktArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        ' The lookup is by IDProduktArtikel, so article rows that share one
                        ' IDArtikel are each matched through their own key.
                        myCommand.Parameters.AddWithValue("@IDProduktArtikel", myDatarow("IDProduktArtikel").ToString())
                        myDtProduktVersionenArtikel.Dispose()
                        myDtProduktVersionenArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtProduktVersionenArtikel)

                    Catch ex As Exception
                        Call subMeldung(ex.Message)

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myDtProduktVersionenArtikel.Rows.Count > 0 Then

                        If myDatarow("upDelete") = True Then

                            Dim strDateiToDelete As String = ""
                            myNewDatarow = myDtProduktVersionenArtikel.Rows(0)
                            If Not IsDBNull(myNewDatarow("ArtikelDatei")) Then
                                ' The local ArtikelDatei, not the one in the update row, decides
                                ' which file is removed.
                                strDateiToDelete = myNewDatarow("ArtikelDatei")
                            End If

                            myNewDatarow.Delete()

                            strSql = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                            strSql &= " FROM staProduktVersionenArtikel"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtProduktVersionenArtikel)

                            myDtProduktVersionenArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            Try
                                If Not strDateiToDelete = "" AndAlso PfadImDBPfad(strSYSDBPfad & "\" & strDateiToDelete) AndAlso File.Exists(strSYSDBPfad & "\" & strDateiToDelete) Then
                                    File.Delete(strSYSDBPfad & "\" & strDateiToDelete)
                                End If
                            Catch ex As Exception
                            End Try
                            lngAktAenderung += 1

                            subMeldung("Produktversion Artikel " & myDatarow("ArtikelDatei") & " gelöscht")

                        Else
                            myNewDatarow = myDtProduktVersionenArtikel.Rows(0)
                            myNewDatarow.BeginEdit()
                            Dim myCol As DataColumn
                            For Each myCol In myDtProduktVersionenArtikel.Columns
                                myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                            Next
                            myNewDatarow.EndEdit()

                            strSql = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                            strSql &= " FROM staProduktVersionenArtikel"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtProduktVersionenArtikel)

                            myDtProduktVersionenArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            lngAktAenderung += 1

                            subMeldung("Produktversion Artikel " & myDatarow("ArtikelDatei") & " geändert")

                        End If

                    End If

                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Applies article groups first, then the articles inside them. Groups are plain row mirrors
    ''' keyed by IDArtikelgruppe. Articles are keyed by IDArtikel, download their file before being
    ''' written, and have it deleted together with the row. Both sections process every row of their
    ''' table and skip changes to rows missing locally.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String

        Dim myDatarow, myNewDatarow As DataRow
        Dim myDatarows() As DataRow
        Dim strSql As String
        Dim myCommand As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder
        Dim myDtArtikelgruppe As New DataTable

        Dim bolEinlesen As Boolean = True
        Dim lngAktAenderung As Long = 0
        myDatarows = dsUpdate.Tables("staProduktgruppenArtikelgruppen").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktgruppen Artikelgruppen werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staProduktgruppenArtikelgruppen").Rows
            If myDatarow("upNeu") = True Then
                Try

                    ' Groups can point to a parent through IDArtikelgruppeParent. Rows are applied
                    ' in dataset order without sorting, so a child can be written before its
                    ' parent.
                    strSql = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
                    strSql &= " FROM staProduktgruppenArtikelgruppen"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    myDtArtikelgruppe.Dispose()
                    myDtArtikelgruppe = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtArtikelgruppe)

                Catch ex As Exception

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                myNewDatarow = myDtArtikelgruppe.NewRow
                myNewDatarow.BeginEdit()
                Dim myCol As DataColumn
                For Each myCol In myDtArtikelgruppe.Columns
                    myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                Next
                myNewDatarow.EndEdit()
                myDtArtikelgruppe.Rows.Add(myNewDatarow)

                strSql = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
                strSql &= " FROM staProduktgruppenArtikelgruppen"
                myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                myAdapter.Update(myDtArtikelgruppe)

                myDtArtikelgruppe.AcceptChanges()
                myCommandBuilderUpdate.Dispose()
                myAdapter.Dispose()

                lngAktAenderung += 1
                subMeldung("Artikelgruppe " & myDatarow("Bezeichnung") & " hinzugefügt")
            Else
                Try

                    strSql = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
                    strSql &= " FROM staProduktgruppenArtikelgruppen"
                    strSql &= " WHERE IDArtikelgruppe = ?"
                    myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                    myCommand.Parameters.AddWithValue("@IDArtikelgruppe", myDatarow("IDArtikelgruppe").ToString())
                    myDtArtikelgruppe.Dispose()
                    myDtArtikelgruppe = New DataTable
                    myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                    myAdapter.Fill(myDtArtikelgruppe)

                Catch ex As Exception
                    Call subMeldung(ex.Message)

                Finally
                    myAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                If myDtArtikelgruppe.Rows.Count > 0 Then

                    If myDatarow("upDelete") = True Then
                        myNewDatarow = myDtArtikelgruppe.Rows(0)
                        myNewDatarow.Delete()

                        strSql = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
                        strSql &= " FROM staProduktgruppenArtikelgruppen"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtArtikelgruppe)

                        myDtArtikelgruppe.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Artikelgruppe " & myDatarow("Bezeichnung") & " gelöscht")

                    Else
                        myNewDatarow = myDtArtikelgruppe.Rows(0)
                        myNewDatarow.BeginEdit()
                        Dim myCol As DataColumn
                        For Each myCol In myDtArtikelgruppe.Columns
                            myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                        Next
                        myNewDatarow.EndEdit()

                        strSql = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, CD, nAktiv"
                        strSql &= " FROM staProduktgruppenArtikelgruppen"
                        myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                        myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                        myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                        myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                        myAdapter.Update(myDtArtikelgruppe)

                        myDtArtikelgruppe.AcceptChanges()
                        myCommandBuilderUpdate.Dispose()
                        myAdapter.Dispose()

                        lngAktAenderung += 1

                        subMeldung("Artikelgruppe " & myDatarow("Bezeichnung") & " geändert")

                    End If

                End If

            End If

        Next

        Dim myDtArtikelgruppeArtikel As New DataTable

        myDatarows = dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("Produktgruppen Artikelgruppen Artikel werden überprüft")
        For Each myDatarow In dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Rows
            bolEinlesen = True
            ' Here the download rule tests IDArtikel for DBNull instead of the link column, so an
            ' upDownload row is sent to WriteFile even when ArtikelLink is empty.
            If (Not bolAktNurInhalt) AndAlso myDatarow("upDownload") = True AndAlso Not IsDBNull(myDatarow("IDArtikel")) Then
                Dim verzeichniszuschreiben As WriteClient
                ' The file is requested by IDArtikel, the same key that locates the local row
                ' below; the index still uses the ID from the file reply.
                verzeichniszuschreiben = WriteFile("staProduktgruppenArtikelgruppenArtikel", myDatarow("IDArtikel"), strSYSDBPfad & myDatarow("ArtikelLink"), myDatarow("Bezeichnung"))
                If Not verzeichniszuschreiben.strMeldung = "" Then
                    bolEinlesen = False
                    subMeldung("Artikelgruppen Artikel " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                Else
                    Dim strReturn As String
                    strReturn = WriteIndex(verzeichniszuschreiben.strIDIndex)
                    If Not strReturn = "" Then
                        bolEinlesen = False
                        subMeldung("Artikelgruppen Artikel " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                    End If

                End If
            End If
            If bolEinlesen Then
                If myDatarow("upNeu") = True Then
                    Try

                        strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
                        strSql &= " FROM staProduktgruppenArtikelgruppenArtikel"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myDtArtikelgruppeArtikel.Dispose()
                        myDtArtikelgruppeArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtArtikelgruppeArtikel)

                    Catch ex As Exception

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    myNewDatarow = myDtArtikelgruppeArtikel.NewRow
                    myNewDatarow.BeginEdit()
                    Dim myCol As DataColumn
                    For Each myCol In myDtArtikelgruppeArtikel.Columns
                        myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                    Next
                    myNewDatarow.EndEdit()
                    myDtArtikelgruppeArtikel.Rows.Add(myNewDatarow)

                    strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
                    strSql &= " FROM staProduktgruppenArtikelgruppenArtikel"
                    myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                    myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                    myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                    myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                    myAdapter.Update(myDtArtikelgruppeArtikel)

                    myDtArtikelgruppeArtikel.AcceptChanges()
                    myCommandBuilderUpdate.Dispose()
                    myAdapter.Dispose()

                    lngAktAenderung += 1

                    subMeldung("Artikelgruppen Artikel " & myDatarow("Bezeichnung") & " hinzugefügt")
                Else
                    Try

                        strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
                        strSql &= " FROM staProduktgruppenArtikelgruppenArtikel"
                        strSql &= " WHERE IDArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myCommand.Parameters.AddWithValue("@IDArtikel", myDatarow("IDArtikel").ToString())
                        myDtArtikelgruppeArtikel.Dispose()
                        myDtArtikelgruppeArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtArtikelgruppeArtikel)

                    Catch ex As Exception
                        Call subMeldung(ex.Message)

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myDtArtikelgruppeArtikel.Rows.Count > 0 Then

                        ' As with the other file tables, the file name is taken from the local row
                        ' before it is marked Deleted.
                        If myDatarow("upDelete") = True Then
                            Dim strDateiToDelete As String = ""
                            myNewDatarow = myDtArtikelgruppeArtikel.Rows(0)
                            If Not IsDBNull(myNewDatarow("ArtikelDatei")) Then
                                strDateiToDelete = myNewDatarow("ArtikelDatei")
                            End If
                            myNewDatarow.Delete()

                            strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
                            strSql &= " FROM staProduktgruppenArtikelgruppenArtikel"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtArtikelgruppeArtikel)

                            myDtArtikelgruppeArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            Try
                                ' Removal follows the same folder check as the other sections; a
                                ' file that cannot be deleted stays on disk without a message.
                                If Not strDateiToDelete = "" AndAlso PfadImDBPfad(strSYSDBPfad & "\" & strDateiToDelete) AndAlso File.Exists(strSYSDBPfad & "\" & strDateiToDelete) Then
                                    File.Delete(strSYSDBPfad & "\" & strDateiToDelete)
                                End If
                            Catch ex As Exception
                            End Try
                            lngAktAenderung += 1

                            subMeldung("Artikelgruppen Artikel " & myDatarow("Bezeichnung") & " gelöscht")

                        Else
                            myNewDatarow = myDtArtikelgruppeArtikel.Rows(0)
                            myNewDatarow.BeginEdit()
                            Dim myCol As DataColumn
                            For Each myCol In myDtArtikelgruppeArtikel.Columns
                                myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                            Next
                            myNewDatarow.EndEdit()

                            strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, nAktiv"
                            strSql &= " FROM staProduktgruppenArtikelgruppenArtikel"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtArtikelgruppeArtikel)

                            myDtArtikelgruppeArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            lngAktAenderung += 1

                            subMeldung("Artikelgruppen Artikel " & myDatarow("Bezeichnung") & " geändert")

                        End If

                    End If

                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Runs only when the license flag in WriteUpdateServerClient is True. Row handling matches the
    ''' article section of WriteArtikelgruppe: optional download and index rebuild keyed by
    ''' IDArtikel, then insert, delete with file removal, or overwrite. Only the columns in its
    ''' SELECT are mirrored.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String

        Dim myDatarow, myNewDatarow As DataRow
        Dim myDatarows() As DataRow
        Dim strSql As String
        Dim myCommand As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder
        Dim myDtArtikelgruppeArtikel As New DataTable

        ' bolEinlesen has no initial value here, but it is set to True at the top of each row
        ' before it is read.
        Dim bolEinlesen As Boolean
        Dim lngAktAenderung As Long = 0
        myDatarows = dsUpdate.Tables("pubRENBEDORAktuellStrasse").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("RENBEDOR-aktuell Straße wird überprüft")
        For Each myDatarow In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
            bolEinlesen = True
            If (Not bolAktNurInhalt) AndAlso myDatarow("upDownload") = True AndAlso Not IsDBNull(myDatarow("IDArtikel")) Then
                Dim verzeichniszuschreiben As WriteClient
                ' Messages use the plain "Artikel" label, the same as in WriteAktuellSchiene, so
                ' the log does not show which of the two tables a line belongs to.
                verzeichniszuschreiben = WriteFile("pubRENBEDORAktuellStrasse", myDatarow("IDArtikel"), strSYSDBPfad & myDatarow("ArtikelLink"), myDatarow("Bezeichnung"))
                If Not verzeichniszuschreiben.strMeldung = "" Then
                    bolEinlesen = False
                    subMeldung("Artikel " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                Else
                    Dim strReturn As String
                    strReturn = WriteIndex(verzeichniszuschreiben.strIDIndex)
                    If Not strReturn = "" Then
                        bolEinlesen = False
                        subMeldung("Artikel " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                    End If

                End If
            End If
            If bolEinlesen Then
                If myDatarow("upNeu") = True Then
                    Try

                        strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSql &= " FROM pubRENBEDORAktuellStrasse"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myDtArtikelgruppeArtikel.Dispose()
                        myDtArtikelgruppeArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtArtikelgruppeArtikel)

                    Catch ex As Exception

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    myNewDatarow = myDtArtikelgruppeArtikel.NewRow
                    myNewDatarow.BeginEdit()
                    Dim myCol As DataColumn
                    For Each myCol In myDtArtikelgruppeArtikel.Columns
                        myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                    Next
                    myNewDatarow.EndEdit()
                    myDtArtikelgruppeArtikel.Rows.Add(myNewDatarow)

                    strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSql &= " FROM pubRENBEDORAktuellStrasse"
                    myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                    myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                    myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                    myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                    myAdapter.Update(myDtArtikelgruppeArtikel)

                    myDtArtikelgruppeArtikel.AcceptChanges()
                    myCommandBuilderUpdate.Dispose()
                    myAdapter.Dispose()

                    lngAktAenderung += 1

                    subMeldung("Artikel " & myDatarow("Bezeichnung") & " hinzugefügt")
                Else
                    Try

                        strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSql &= " FROM pubRENBEDORAktuellStrasse"
                        strSql &= " WHERE IDArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myCommand.Parameters.AddWithValue("@IDArtikel", myDatarow("IDArtikel").ToString())
                        myDtArtikelgruppeArtikel.Dispose()
                        myDtArtikelgruppeArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtArtikelgruppeArtikel)

                    Catch ex As Exception
                        Call subMeldung(ex.Message)

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    ' Skipped without a message when the article is not present locally.
                    If myDtArtikelgruppeArtikel.Rows.Count > 0 Then

                        If myDatarow("upDelete") = True Then
                            Dim strDateiToDelete As String = ""
                            myNewDatarow = myDtArtikelgruppeArtikel.Rows(0)
                            If Not IsDBNull(myNewDatarow("ArtikelDatei")) Then
                                strDateiToDelete = myNewDatarow("ArtikelDatei")
                            End If
                            myNewDatarow.Delete()

                            strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSql &= " FROM pubRENBEDORAktuellStrasse"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtArtikelgruppeArtikel)

                            myDtArtikelgruppeArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            Try
                                ' Deletion joins the folder and ArtikelDatei with an explicit
                                ' backslash, while the download path was built from ArtikelLink
                                ' without one.
                                If Not strDateiToDelete = "" AndAlso PfadImDBPfad(strSYSDBPfad & "\" & strDateiToDelete) AndAlso File.Exists(strSYSDBPfad & "\" & strDateiToDelete) Then
                                    File.Delete(strSYSDBPfad & "\" & strDateiToDelete)
                                End If
                            Catch ex As Exception
                            End Try
                            lngAktAenderung += 1

                            subMeldung("Artikel " & myDatarow("Bezeichnung") & " gelöscht")

                        Else
                            myNewDatarow = myDtArtikelgruppeArtikel.Rows(0)
                            myNewDatarow.BeginEdit()
                            Dim myCol As DataColumn
                            For Each myCol In myDtArtikelgruppeArtikel.Columns
                                myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                            Next
                            myNewDatarow.EndEdit()

                            strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSql &= " FROM pubRENBEDORAktuellStrasse"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtArtikelgruppeArtikel)

                            myDtArtikelgruppeArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            lngAktAenderung += 1

                            subMeldung("Artikel " & myDatarow("Bezeichnung") & " geändert")

                        End If

                    End If
                End If

            End If
        Next

    End Function

    ''' <summary>
    ''' Same procedure as WriteAktuellStrasse on the second table under the license flag, and it
    ''' runs right after that one. Each of the two needs its own table in the dataset; a missing one
    ''' throws at the Select and is reported as a general write error.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String

        Dim myDatarow, myNewDatarow As DataRow
        Dim myDatarows() As DataRow
        Dim strSql As String
        Dim myCommand As OleDb.OleDbCommand
        Dim myAdapter As OleDb.OleDbDataAdapter
        Dim myCommandBuilderUpdate As OleDb.OleDbCommandBuilder
        Dim myDtArtikelgruppeArtikel As New DataTable

        Dim bolEinlesen As Boolean
        Dim lngAktAenderung As Long = 0
        myDatarows = dsUpdate.Tables("pubRENBEDORAktuellSchiene").Select("upAenderung = True")
        lngAktAenderung = 0
        subMeldung("RENBEDOR-aktuell Schiene wird überprüft")
        For Each myDatarow In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
            bolEinlesen = True
            ' Download rule as in WriteAktuellStrasse: only when bolAktNurInhalt is False,
            ' upDownload is set and IDArtikel is not DBNull.
            If (Not bolAktNurInhalt) AndAlso myDatarow("upDownload") = True AndAlso Not IsDBNull(myDatarow("IDArtikel")) Then
                Dim verzeichniszuschreiben As WriteClient
                verzeichniszuschreiben = WriteFile("pubRENBEDORAktuellSchiene", myDatarow("IDArtikel"), strSYSDBPfad & myDatarow("ArtikelLink"), myDatarow("Bezeichnung"))
                If Not verzeichniszuschreiben.strMeldung = "" Then
                    bolEinlesen = False
                    subMeldung("Artikel " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                Else
                    Dim strReturn As String
                    strReturn = WriteIndex(verzeichniszuschreiben.strIDIndex)
                    If Not strReturn = "" Then
                        bolEinlesen = False
                        subMeldung("Artikel " & myDatarow("Bezeichnung") & " wurde nicht übernommen")
                    End If

                End If
            End If
            If bolEinlesen Then
                If myDatarow("upNeu") = True Then
                    Try

                        strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSql &= " FROM pubRENBEDORAktuellSchiene"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myDtArtikelgruppeArtikel.Dispose()
                        myDtArtikelgruppeArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtArtikelgruppeArtikel)

                    Catch ex As Exception

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    myNewDatarow = myDtArtikelgruppeArtikel.NewRow
                    myNewDatarow.BeginEdit()
                    Dim myCol As DataColumn
                    For Each myCol In myDtArtikelgruppeArtikel.Columns
                        myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                    Next
                    myNewDatarow.EndEdit()
                    myDtArtikelgruppeArtikel.Rows.Add(myNewDatarow)

                    strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSql &= " FROM pubRENBEDORAktuellSchiene"
                    myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                    myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                    myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                    myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                    myAdapter.Update(myDtArtikelgruppeArtikel)

                    myDtArtikelgruppeArtikel.AcceptChanges()
                    myCommandBuilderUpdate.Dispose()
                    myAdapter.Dispose()

                    lngAktAenderung += 1

                    subMeldung("Artikel " & myDatarow("Bezeichnung") & " hinzugefügt")
                Else
                    Try

                        strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strSql &= " FROM pubRENBEDORAktuellSchiene"
                        strSql &= " WHERE IDArtikel = ?"
                        myCommand = New OleDb.OleDbCommand(strSql, myConnData)
                        myCommand.Parameters.AddWithValue("@IDArtikel", myDatarow("IDArtikel").ToString())
                        myDtArtikelgruppeArtikel.Dispose()
                        myDtArtikelgruppeArtikel = New DataTable
                        myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                        myAdapter.Fill(myDtArtikelgruppeArtikel)

                    Catch ex As Exception
                        Call subMeldung(ex.Message)

                    Finally
                        myAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    ' An article that is not present locally is skipped for both delete and
                    ' change.
                    If myDtArtikelgruppeArtikel.Rows.Count > 0 Then

                        If myDatarow("upDelete") = True Then
                            Dim strDateiToDelete As String = ""
                            myNewDatarow = myDtArtikelgruppeArtikel.Rows(0)
                            If Not IsDBNull(myNewDatarow("ArtikelDatei")) Then
                                strDateiToDelete = myNewDatarow("ArtikelDatei")
                            End If
                            myNewDatarow.Delete()

                            strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSql &= " FROM pubRENBEDORAktuellSchiene"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            myAdapter.Update(myDtArtikelgruppeArtikel)

                            myDtArtikelgruppeArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            Try
                                If Not strDateiToDelete = "" AndAlso PfadImDBPfad(strSYSDBPfad & "\" & strDateiToDelete) AndAlso File.Exists(strSYSDBPfad & "\" & strDateiToDelete) Then
                                    File.Delete(strSYSDBPfad & "\" & strDateiToDelete)
                                End If
                            Catch ex As Exception
                            End Try
                            lngAktAenderung += 1

                            subMeldung("Artikel " & myDatarow("Bezeichnung") & " gelöscht")

                        Else
                            myNewDatarow = myDtArtikelgruppeArtikel.Rows(0)
                            myNewDatarow.BeginEdit()
                            Dim myCol As DataColumn
                            For Each myCol In myDtArtikelgruppeArtikel.Columns
                                myNewDatarow(myCol.ColumnName) = myDatarow(myCol.ColumnName)
                            Next
                            myNewDatarow.EndEdit()

                            strSql = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strSql &= " FROM pubRENBEDORAktuellSchiene"
                            myAdapter = New OleDb.OleDbDataAdapter(strSql, myConnData)
                            myCommandBuilderUpdate = New OleDb.OleDbCommandBuilder(myAdapter)
                            myAdapter.InsertCommand = myCommandBuilderUpdate.GetInsertCommand
                            myAdapter.UpdateCommand = myCommandBuilderUpdate.GetUpdateCommand
                            ' Each row is saved with its own Update call, so the changes commit
                            ' one by one. An exception here ends the run, and the rows handled
                            ' before it remain written.
                            myAdapter.Update(myDtArtikelgruppeArtikel)

                            myDtArtikelgruppeArtikel.AcceptChanges()
                            myCommandBuilderUpdate.Dispose()
                            myAdapter.Dispose()

                            lngAktAenderung += 1

                            subMeldung("Artikel " & myDatarow("Bezeichnung") & " geändert")

                        End If

                    End If
                End If

            End If
        Next

    End Function

End Module
