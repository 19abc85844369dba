' Brings a client's offline databases in line with the rows and files that an update run on the
' server has marked, taking the data from a DataSet the caller fills. WriteUpdateLSClient opens
' the three Jet databases in the offline folder and stores the DataSet, the progress form and both
' folder paths in module fields. It then runs the table writers in a fixed order over those shared
' connections. Each writer walks its DataSet tables: rows flagged upNeu are appended, other rows
' overwrite the client row with the same key, and rows flagged upDownload first have their file
' copied by WriteFile and their text index rebuilt by WriteIndex. Every stage reports to the form
' through subMeldung.
Imports System.Data.OleDb
Imports System.IO
Module modUpdateLSClientSchreiben

    ''' <summary>
    ''' Connection to RENBEDOR3.fgd, which receives every table row the writers insert, change or
    ''' delete. Only WriteUpdateLSClient opens and closes it, so each writer assumes it is already
    ''' open and leaves it open.
    ''' </summary>
    Private myConnData As OleDbConnection
    ''' <summary>
    ''' Connections to FSVIG.fgd and FSVIS.fgd. Only WriteIndex uses them: the first for
    ''' staArtikelInhalt rows and the second for staArtikelInhaltSeiten rows, which also carry a
    ''' Seite value. They share the open and close cycle of myConnData.
    ''' </summary>
    Private myConnIndex, myConnSeitenIndex As OleDbConnection
    ''' <summary>
    ''' Server-side DataSet passed in by the caller. The writers look up its tables by fixed names,
    ''' so a table they name but the DataSet lacks makes that writer throw when it reads Rows. The
    ''' MD5 step writes new md5FGD values back into this same object, so the caller's DataSet sees
    ''' them after the call.
    ''' </summary>
    Private dsUpdate As DataSet
    ''' <summary>
    ''' Form whose txtLog box subMeldung writes to. It has to be set before the first log line, and
    ''' WriteUpdateLSClient assigns it before any writer runs.
    ''' </summary>
    Private frmAktLokalServerUpdate As frmLokalServerUpdate
    ''' <summary>
    ''' Server folder that files are copied from. It is also the folder handed to
    ''' GetUpdateServerFileIndex and the base that IstImOrdner checks file names against.
    ''' </summary>
    Private strAktServerPfad As String
    ''' <summary>
    ''' Client folder that holds the three databases and receives the copied files. Both path fields
    ''' are used without a trailing backslash, because a backslash is added before every file name.
    ''' </summary>
    Private strAktOfflinePfad As String

    ''' <summary>
    ''' Returns True only when all three connections opened and all six writers ran without
    ''' throwing. If any connection fails to open, a message box shows the error and the result
    ''' stays at its default, False. An exception from a writer is not caught here. It passes
    ''' through the Finally block, which closes the connections, and reaches the caller in place of
    ''' a return value.
    ''' </summary>
    Public Function WriteUpdateLSClient(ByRef dsClientUPDaten As DataSet, ByRef aktfrmLokalServerUpdate As frmLokalServerUpdate, strServerPfad As String, strOfflinePfad As String) As Boolean

        Dim strDataConnection As String
        Dim strIndexConnection As String
        Dim strSeitenIndexConnection As String

        Try
            ' The three connection strings differ only in the file name. The offline path is
            ' placed inside single quotes, and a backslash is added before the file name, so
            ' strOfflinePfad is expected without a trailing separator.
            strDataConnection = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" _
                                & strOfflinePfad & "\RENBEDOR3.fgd';"
            strIndexConnection = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" _
                                & strOfflinePfad & "\FSVIG.fgd';"
            strSeitenIndexConnection = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" _
                                & strOfflinePfad & "\FSVIS.fgd';"

            ' Each connection is opened right after it is created. If a later one fails, the
            ' earlier ones are already open, and the Catch below disposes every connection field
            ' that is set, which also closes it.
            myConnData = New OleDbConnection(strDataConnection)
            myConnData.Open()
            myConnIndex = New OleDbConnection(strIndexConnection)
            myConnIndex.Open()
            myConnSeitenIndex = New OleDbConnection(strSeitenIndexConnection)
            myConnSeitenIndex.Open()

        Catch ex As Exception
            MsgBox(ex.Message)
            If myConnData IsNot Nothing Then myConnData.Dispose()
            If myConnIndex IsNot Nothing Then myConnIndex.Dispose()
            If myConnSeitenIndex IsNot Nothing Then myConnSeitenIndex.Dispose()
            ' Leaving here skips the second Try. Its Finally therefore never runs against
            ' connections that were not opened, and the function returns False.
            Exit Function
        End Try

        Try
        ' The fields are set before any writer runs. The writers take no parameters and read the
        ' DataSet, the form and both paths only from these module fields.
        dsUpdate = dsClientUPDaten
        frmAktLokalServerUpdate = aktfrmLokalServerUpdate

        strAktServerPfad = strServerPfad
        strAktOfflinePfad = strOfflinePfad

        ' With "inkl. Überprüfung" (bolMakeMD5Lokal) each document to be copied takes its md5FGD
        ' from its file in the server folder, as in the CD update: RENBEDOR.fgd there holds none.
        If bolMakeMD5Lokal Then
            ' arrAboUpdateTabellen is read as a two-dimensional table. Column 0 holds a DataSet
            ' table name and column 2 holds the name of that table's file-name column. An entry is
            ' skipped when its file column is empty or its table has no md5FGD column. Example: an
            ' entry naming a table and DateiDatei causes the file named in DateiDatei to be hashed
            ' for each of that table's rows with upDownload set to True.
            For intTabelle As Integer = 0 To arrAboUpdateTabellen.GetLength(0) - 1
                Dim strDateiSpalte As String = arrAboUpdateTabellen(intTabelle, 2)
                If strDateiSpalte = "" OrElse Not dsUpdate.Tables(arrAboUpdateTabellen(intTabelle, 0)).Columns.Contains("md5FGD") Then Continue For
                ' The filter string "upDownload = True" limits the hashing to rows whose file the
                ' writers will copy. A row whose file is missing in the server folder keeps its
                ' existing md5FGD value.
                For Each rowServer As DataRow In dsUpdate.Tables(arrAboUpdateTabellen(intTabelle, 0)).Select("upDownload = True")
                    ' The hash goes into the DataSet row before any writer runs. The writers copy
                    ' md5FGD column by column along with the rest of the row, so the client row
                    ' receives this value rather than the server database's value.
                    If File.Exists(strServerPfad & "\" & rowServer(strDateiSpalte).ToString) Then rowServer("md5FGD") = MD5FileHash(strServerPfad & "\" & rowServer(strDateiSpalte).ToString)
                Next
            Next
        End If

            ' The writers run in this order over the shared connections. vgProduktgruppe rows are
            ' written before the tables that carry IDProduktgruppe columns, and inside
            ' WriteStruktur the structures come before the versions and version articles. An
            ' exception in any writer skips all the writers after it.
            Call WriteProduktgruppe()
            Call WriteInhalt()
            Call WriteStruktur()
            Call WriteArtikelgruppe()
            Call WriteAktuellStrasse()
            Call WriteAktuellSchiene()
            ' Reached only if none of the six calls threw.
            WriteUpdateLSClient = True
        Finally
            ' Closed only after the last step has run or a step has thrown, because every helper
            ' uses the open connections.
            myConnData.Close()
            myConnIndex.Close()
            myConnSeitenIndex.Close()
            myConnData.Dispose()
            myConnIndex.Dispose()
            myConnSeitenIndex.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Adds the current time, a space and the message as a new first line of txtLog, so the newest
    ''' entry is always on top. The whole text box content is rebuilt on each call.
    ''' </summary>
    Private Sub subMeldung(strMeldung As String)

        frmAktLokalServerUpdate.txtLog.Text = Now & " " & strMeldung & vbNewLine & frmAktLokalServerUpdate.txtLog.Text
        ' DoEvents processes pending window messages, so the form repaints while the update keeps
        ' the UI thread busy. Event handlers of the form can also run at this point, in the middle
        ' of a writer.
        Application.DoEvents()
        frmAktLokalServerUpdate.Refresh()

    End Sub
    ''' <summary>
    ''' Result of WriteFile. strMeldung is empty on success and holds the reason on failure.
    ''' strIDIndex carries the ID passed in back to the caller, which hands it on to WriteIndex.
    ''' </summary>
    Private Structure WriteClient
        Dim strIDIndex As String
        Dim strMeldung As String
    End Structure

    ''' <summary>
    ''' Copies one file, by name, from the server folder to the offline folder and logs each stage
    ''' under the display title strTitel. The name is first checked against both folders with
    ''' IstImOrdner and then for presence on the server. Either failure is reported without touching
    ''' the client folder. Exceptions during the copy are caught and returned in strMeldung, so
    ''' callers only need to test that field.
    ''' </summary>
    Private Function WriteFile(strFilename As String, strTitel As String, strIDIndex As String) As WriteClient
        WriteFile.strMeldung = ""
        WriteFile.strIDIndex = ""

        ' Logged before any check. Every call therefore leaves two log lines: this one and exactly
        ' one outcome line.
        Call subMeldung("Datei " & strTitel & " wird kopiert")

        ' Both folders are checked because the same relative name is used to read from the server
        ' and to write to the client. A name such as ..\x.pdf resolves outside both folders and is
        ' refused here, before any stream is opened.
        If Not IstImOrdner(strAktServerPfad, strFilename) OrElse Not IstImOrdner(strAktOfflinePfad, strFilename) Then
            Call subMeldung("Dateiname " & strTitel & " ist ungültig")
            WriteFile.strMeldung = "Dateiname " & strTitel & " ist ungültig"
        ElseIf Not System.IO.File.Exists(strAktServerPfad & "\" & strFilename) Then
            Call subMeldung("Datei " & strTitel & " ist nicht vorhanden")
            WriteFile.strMeldung = "Datei " & strTitel & " ist nicht vorhanden"
        Else
            Dim strTmpFilename As String = strFilename & ".tmp"
            Dim fromStream As Stream = Nothing
            Dim toStream As Stream = Nothing
            Try
                ' The source is opened read-only. If opening the target then fails, the Finally
                ' disposes the source stream that is already open.
                fromStream = System.IO.File.Open(strAktServerPfad & "\" & strFilename, FileMode.Open, FileAccess.Read)
                toStream = System.IO.File.Open(strAktOfflinePfad & "\" & strFilename, FileMode.Create, FileAccess.Write)
                ' The buffer holds 1024 bytes. Each pass writes exactly the number of bytes that
                ' Read returned, and the loop ends when Read returns 0 at the end of the source.
                ' An empty server file therefore produces an empty client file.
                Dim bytes = New Byte(1023) {}
                Dim count As Int32 = bytes.Length
                Do
                    count = fromStream.Read(bytes, 0, count)
                    If count = 0 Then
                        Exit Do
                    End If
                    toStream.Write(bytes, 0, count)
                Loop
                ' Closed here, not only in Finally, so the client file is released before its
                ' attributes are set and success is logged. The repeated Dispose in Finally has no
                ' further effect on a stream that is already disposed.
                fromStream.Close()
                toStream.Close()
                fromStream.Dispose()
                toStream.Dispose()

                ' Replaces every attribute of the client copy, such as read-only or hidden, with
                ' Normal alone.
                System.IO.File.SetAttributes(strAktOfflinePfad & "\" & strFilename, FileAttribute.Normal)
                Call subMeldung("Datei " & strTitel & " korrekt übertragen")

                ' Set only on this path. On the failure paths strIDIndex stays empty and strMeldung
                ' holds the reason.
                WriteFile.strIDIndex = strIDIndex
                WriteFile.strMeldung = ""
            Catch ex As Exception
                ' Any I/O error, such as a locked client file or a failed read, is logged and
                ' returned as the message. strIDIndex stays empty, and the caller then marks the
                ' row as not taken over and does not rebuild the index.
                Call subMeldung(ex.Message)
                WriteFile.strMeldung = ex.Message
            Finally
                If fromStream IsNot Nothing Then fromStream.Dispose()
                If toStream IsNot Nothing Then toStream.Dispose()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns True only when strDateiname, appended to strBasis, resolves to a path strictly
    ''' inside that folder. GetFullPath makes both paths absolute and resolves . and .. parts. The
    ''' target must then be longer than the folder path and start with it, ignoring case. Example
    ''' with base C:\Srv: a.pdf gives C:\Srv\a.pdf, which is longer and has the prefix, so True.
    ''' ..\a.pdf gives C:\a.pdf, so False. An empty name gives C:\Srv\ itself, which has equal
    ''' length, so False.
    ''' </summary>
    Private Function IstImOrdner(strBasis As String, strDateiname As String) As Boolean
        Try
            ' Adding the backslash before resolving makes the prefix end in a separator. A sibling
            ' such as C:\Srv2\a.pdf then does not start with C:\Srv\ and counts as outside.
            Dim strBasisVoll As String = Path.GetFullPath(strBasis & "\")
            Dim strZielVoll As String = Path.GetFullPath(strBasis & "\" & strDateiname)
            Return strZielVoll.Length > strBasisVoll.Length AndAlso strZielVoll.StartsWith(strBasisVoll, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Any exception from GetFullPath, for example for characters that are not allowed in a
            ' path, makes the name count as outside the folder.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the index rows for one ID in both index databases with the rows
    ''' GetUpdateServerFileIndex returns for it. The ID is used as the IDArtikel value in both
    ''' tables, whatever kind of record it comes from. Old rows are deleted first and new ones are
    ''' then inserted through command-builder adapters. Each statement takes effect as it runs, so
    ''' an exception after the deletes leaves that ID with no index rows until a later run succeeds.
    ''' Returns an empty string on success, otherwise the lookup message or the exception message.
    ''' </summary>
    Private Function WriteIndex(strIDArtikel As String) As String
        Dim strMeldung As String = ""
        Dim UpdateCDFileIndexDetail As modUpdateCDGetIndex.UpdateCDFileIndexDetail
        ' Object Data-Access
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable
        Dim tblMainSeite As DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim dsIndex As DataSet

        ' indexdateien lesen
        UpdateCDFileIndexDetail = modUpdateCDGetIndex.GetUpdateServerFileIndex(strIDArtikel, strAktServerPfad)
        ' A non-empty message from the lookup means no index data is available. It is logged and
        ' returned, and neither index database is changed.
        If UpdateCDFileIndexDetail.strMeldung <> "" Then
            Call subMeldung(UpdateCDFileIndexDetail.strMeldung)
            strMeldung = UpdateCDFileIndexDetail.strMeldung
        Else
            Try
                tblMain = New DataTable
                tblMainSeite = New DataTable

                '-----------------vorhandene Indextabelle löschen-------------
                strQuery = "DELETE " _
                        & "FROM staArtikelInhalt " _
                        & "WHERE IDArtikel = ?"

                ' MyCommand setzen
                MyCommand = New OleDbCommand(strQuery, myConnIndex)
                ' If(strIDArtikel, "") passes an empty string when the ID is Nothing, so the ?
                ' placeholder always receives a value. OleDb binds parameters by position, so the
                ' name given here has no effect on the match.
                MyCommand.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))

                ' Ausführen
                MyCommand.ExecuteNonQuery()

                ' Objekte freigeben
                MyCommand.Dispose()

                '-----------------vorhandene Indextabelle löschen-------------
                strQuery = "DELETE " _
                        & "FROM staArtikelInhaltSeiten " _
                        & "WHERE IDArtikel = ?"

                ' MyCommand setzen
                MyCommand = New OleDbCommand(strQuery, myConnSeitenIndex)
                ' The same delete runs on the page database, so both tables have dropped this ID's
                ' rows before any insert starts.
                MyCommand.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))

                ' Ausführen
                MyCommand.ExecuteNonQuery()

                ' Objekte freigeben
                MyCommand.Dispose()


                '-----------------Struktur lesen-----------------------------
                strQuery = "SELECT ID, IDArtikel, Inhalt"
                strQuery = strQuery & " FROM staArtikelInhalt"

                ' WHERE ID=0 is used to obtain the table's column layout for the new rows. Any
                ' rows that do match are loaded as unchanged, and the Update below does not send
                ' them, because Update writes only added, changed or deleted rows.
                strQuery = strQuery & " WHERE ID=0"

                ' MyCommand setzen
                MyCommand = New OleDbCommand(strQuery, myConnIndex)
                tblMain = New DataTable

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(MyCommand)

                ' tblMain auffüllen
                MyDataAdapter.Fill(tblMain)

                ' Objekte freigeben
                MyDataAdapter.Dispose()
                MyCommand.Dispose()

                '-----------------Struktur lesen-----------------------------
                strQuery = "SELECT ID, IDArtikel, Seite, Inhalt"
                strQuery = strQuery & " FROM staArtikelInhaltSeiten"

                ' The same layout read runs for staArtikelInhaltSeiten, whose layout adds the
                ' Seite column.
                strQuery = strQuery & " WHERE ID=0"

                ' MyCommand setzen
                MyCommand = New OleDbCommand(strQuery, myConnSeitenIndex)
                tblMainSeite = New DataTable

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(MyCommand)

                ' tblMainSeite auffüllen
                MyDataAdapter.Fill(tblMainSeite)

                ' Objekte freigeben
                MyDataAdapter.Dispose()
                MyCommand.Dispose()

                '-----------------------Indexdaten schreiben----------------------
                dsIndex = UpdateCDFileIndexDetail.dsIndex

                ' One new client row is built per server row. ID is not copied, and IDArtikel
                ' comes from the server row rather than from strIDArtikel. dsIndex must contain
                ' tables named staArtikelInhalt and staArtikelInhaltSeiten, otherwise this loop
                ' throws and the message is returned.
                For Each rowServer In dsIndex.Tables("staArtikelInhalt").Rows
                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    rowNew("IDArtikel") = rowServer("IDArtikel")
                    rowNew("Inhalt") = rowServer("Inhalt")
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)
                Next

                ' The page rows also carry Seite. Their number and order follow the server table,
                ' because each server row adds exactly one client row.
                For Each rowServer In dsIndex.Tables("staArtikelInhaltSeiten").Rows
                    rowNew = tblMainSeite.NewRow
                    rowNew.BeginEdit()
                    rowNew("IDArtikel") = rowServer("IDArtikel")
                    rowNew("Seite") = rowServer("Seite")
                    rowNew("Inhalt") = rowServer("Inhalt")
                    rowNew.EndEdit()
                    tblMainSeite.Rows.Add(rowNew)
                Next

                '-----------------Struktur für Insert/Update lesen-----------------------------
                strQuery = "SELECT ID, IDArtikel, Inhalt"
                ' This adapter's SELECT is never filled. The command builder reads its column and
                ' key information to generate the INSERT and UPDATE statements. GetUpdateCommand
                ' throws when that SELECT returns no key column information, so the index tables
                ' need a primary key or unique column.
                strQuery = strQuery & " FROM staArtikelInhalt"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnIndex)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMain)

                ' Dataset akzeptieren
                tblMain.AcceptChanges()

                ' Objekte freigeben
                tblMain.Dispose()
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()

                '-----------------Struktur für Insert/Update lesen-----------------------------
                strQuery = "SELECT ID, IDArtikel, Seite, Inhalt"
                ' The same write runs for the page rows, through the connection to FSVIS.fgd.
                strQuery = strQuery & " FROM staArtikelInhaltSeiten"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnSeitenIndex)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMainSeite)

                ' Dataset akzeptieren
                tblMainSeite.AcceptChanges()

                ' Objekte freigeben
                tblMainSeite.Dispose()
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()


                strMeldung = ""

            Catch ex As Exception
                ' An exception from any delete, layout read or insert ends up here. Its message
                ' becomes the result without being logged here, and the callers then log their own
                ' "wurde nicht übernommen" line.
                strMeldung = ex.Message

            Finally

            End Try
        End If

        Return strMeldung
    End Function

    ''' <summary>
    ''' Writes the vgProduktgruppe rows of the DataSet into the client database. Rows flagged upNeu
    ''' are appended as new client rows. All other rows overwrite the client row with the same
    ''' IDProduktgruppe if one exists and are skipped silently if not. This table has no file step
    ''' and no delete. All fifteen listed columns are copied from the server row by name, so the
    ''' server table must contain each of them.
    ''' </summary>
    Private Function WriteProduktgruppe() As String
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable = New DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim column As DataColumn

        Call subMeldung("Produktgruppen werden überprüft")

        For Each rowServer In dsUpdate.Tables("vgProduktgruppe").Rows
            ' The insert path loads the whole client table and adds one row to it. The loaded rows
            ' stay unchanged, so Update sends only the single INSERT for the added row.
            If rowServer("upNeu") = True Then
                Try
                    strQuery = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                    strQuery = strQuery & " FROM vgProduktgruppe"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    ' A read error on the insert path is rethrown. It ends this writer and,
                    ' through WriteUpdateLSClient, the whole run. The overwrite path below only
                    ' shows such errors in a message box and carries on.
                    Throw

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()
                End Try

                ' NewRow takes its columns from the filled client table, so the copy loop follows
                ' the client's column list. A client column that is missing from the server row
                ' makes the indexer throw ArgumentException.
                rowNew = tblMain.NewRow
                rowNew.BeginEdit()
                For Each column In tblMain.Columns
                    rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                Next
                rowNew.EndEdit()
                tblMain.Rows.Add(rowNew)

                '-----------------Struktur für Insert lesen-----------------------------
                strQuery = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                ' A second adapter with the same column list does the write. Its command builder
                ' turns the added row into one INSERT over these columns, and its update command
                ' is generated as well because GetUpdateCommand is called.
                strQuery = strQuery & " FROM vgProduktgruppe"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMain)

                ' Dataset akzeptieren
                tblMain.AcceptChanges()

                ' Objekte freigeben
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()

                ' Logged only after Update has returned. A failed insert throws before this line,
                ' so the log never reports a row that was not written.
                Call subMeldung("Produktgruppe " & rowServer("Bezeichnung") & " hinzugefügt")
            Else
                Try
                    strQuery = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                    strQuery = strQuery & " FROM vgProduktgruppe"
                    ' The client row is matched on IDProduktgruppe, whose value is bound
                    ' positionally to the ? placeholder.
                    strQuery = strQuery & " WHERE vgProduktgruppe.IDProduktgruppe = ?"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    MyCommand.Parameters.AddWithValue("@IDProduktgruppe", rowServer("IDProduktgruppe"))
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    ' A read error here is only shown to the user, and the loop goes on with the
                    ' next server row. The Rows.Count check below then decides whether anything is
                    ' written for this one.
                    MsgBox(ex.Message)

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()

                End Try

                ' If the client has no row with this ID, nothing is written and nothing is logged.
                ' Only upNeu leads to an insert, so a server row that is missing on the client
                ' stays missing.
                If tblMain.Rows.Count > 0 Then
                    ' Rows(0) is overwritten in place, so Update sees it as Modified and sends one
                    ' UPDATE keyed on the table's key columns. The generated UPDATE also compares
                    ' the row's original values. Since those were read just before, they match,
                    ' unless the row changed in between, in which case the adapter throws a
                    ' concurrency exception.
                    rowNew = tblMain.Rows(0)
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()

                    '-----------------Struktur für Update lesen-----------------------------
                    strQuery = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                    strQuery = strQuery & " FROM vgProduktgruppe"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Produktgruppe " & rowServer("Bezeichnung") & " geändert")
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Writes the staCDProduktion rows and, where needed, their content file and index. For each
    ''' row, when upDownload is True and InhaltLink is set, the file named in InhaltDatei is copied
    ''' and the index for IDCDProduktion is rebuilt. A failure in either step leaves the database
    ''' row unwritten for this run. Rows without a download, or with a null InhaltLink, are written
    ''' with no file step. The insert and overwrite paths match those of WriteProduktgruppe, keyed
    ''' on IDCDProduktion.
    ''' </summary>
    Private Function WriteInhalt() As String
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable = New DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim column As DataColumn
        Dim WriteFileDetail As WriteClient
        Dim strMeldung As String
        Dim bolAlleDateienKopiert As Boolean

        bolAlleDateienKopiert = True

        Call subMeldung("Inhaltsverzeichnisse werden überprüft")

        For Each rowServer In dsUpdate.Tables("staCDProduktion").Rows
            ' The flag is reset for every row, so a failed file affects only its own row and not
            ' the ones after it.
            bolAlleDateienKopiert = True
            If rowServer("upDownload") = True Then
                If Not IsDBNull(rowServer("InhaltLink")) Then
                    ' CStr throws on DBNull. A row whose InhaltLink is set but whose InhaltDatei,
                    ' Bezeichnung or IDCDProduktion is null therefore stops this writer, and the
                    ' run, with an exception.
                    WriteFileDetail = WriteFile(CStr(rowServer("InhaltDatei")), CStr(rowServer("Bezeichnung")), CStr(rowServer("IDCDProduktion")))
                    If WriteFileDetail.strMeldung <> "" Then
                        bolAlleDateienKopiert = False
                        Call subMeldung("Inhaltsverzeichnis " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        ' The index is rebuilt only after the file has arrived. WriteIndex uses
                        ' the ID as the IDArtikel key in both index tables. Example: a row with
                        ' IDCDProduktion 17 replaces every index row whose IDArtikel is 17.
                        strMeldung = WriteIndex(WriteFileDetail.strIDIndex)
                        If strMeldung <> "" Then
                            bolAlleDateienKopiert = False
                            Call subMeldung("Inhaltsverzeichnis " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            ' A row whose file copy or index rebuild failed in this run is not written, so the
            ' client database does not record it as updated.
            If bolAlleDateienKopiert Then
                If rowServer("upNeu") = True Then
                    Try
                        ' Ten columns, from IDCDProduktion to nAktiv, are copied from the server
                        ' row. InhaltDatei is among them, so the client row names the file that
                        ' WriteFile just copied.
                        strQuery = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strQuery = strQuery & " FROM staCDProduktion"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        Throw

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()
                    End Try

                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)

                    '-----------------Struktur für Insert lesen-----------------------------
                    strQuery = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                    strQuery = strQuery & " FROM staCDProduktion"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Inhaltsverzeichnis " & rowServer("Bezeichnung") & " hinzugefügt")
                Else
                    Try
                        strQuery = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strQuery = strQuery & " FROM staCDProduktion"
                        strQuery = strQuery & " WHERE IDCDProduktion = ?"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        MyCommand.Parameters.AddWithValue("@IDCDProduktion", rowServer("IDCDProduktion"))
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()

                    End Try

                    ' As with product groups, an ID that is not present in the client is skipped
                    ' without a log line. This holds even if its file was copied and its index
                    ' rebuilt above.
                    If tblMain.Rows.Count > 0 Then
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strQuery = strQuery & " FROM staCDProduktion"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Inhaltsverzeichnis " & rowServer("Bezeichnung") & " geändert")
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Writes five DataSet tables in turn: staLizenzen, staProduktgruppenstruktur,
    ''' staProduktgruppenstrukturAusnahmen, staProduktVersionen and staProduktVersionenArtikel.
    ''' Licences are the only rows here that can also be deleted, through upDelete. The two
    ''' structure tables are only inserted or overwritten. Versions and version articles add the
    ''' copy-and-index step described for WriteInhalt. bolAlleDateienKopiert is reset per row only
    ''' in the last two loops, because the first three have no file step.
    ''' </summary>
    Private Function WriteStruktur() As String
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable = New DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim column As DataColumn
        Dim WriteFileDetail As WriteClient
        Dim strMeldung As String
        Dim bolAlleDateienKopiert As Boolean

        bolAlleDateienKopiert = True

        Call subMeldung("Lizenzen werden überprüft")

        For Each rowServer In dsUpdate.Tables("staLizenzen").Rows
            ' An upNeu licence is always appended. Its ID is taken from the server row, so an ID
            ' that already exists in the client leaves the INSERT to the database's key rules.
            If rowServer("upNeu") = True Then
                Try
                    strQuery = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
                    strQuery = strQuery & " FROM staLizenzen"
                    ' IS NULL on the ID column reads the column layout and, as long as IDLizenzen
                    ' is always set, no rows. The row added below is then the only row in tblMain.
                    ' The other insert paths load the whole client table instead.
                    strQuery = strQuery & " WHERE IDLizenzen IS NULL"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    Throw

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()
                End Try

                ' All eighteen licence columns, IDLizenzen included, are copied from the server
                ' row, so the new client row matches the server row field for field.
                rowNew = tblMain.NewRow
                rowNew.BeginEdit()
                For Each column In tblMain.Columns
                    rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                Next
                rowNew.EndEdit()
                tblMain.Rows.Add(rowNew)

                '-----------------Struktur für Insert lesen-----------------------------
                strQuery = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
                strQuery = strQuery & " FROM staLizenzen"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMain)

                ' Dataset akzeptieren
                tblMain.AcceptChanges()

                ' Objekte freigeben
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()

                Call subMeldung("Lizenz " & rowServer("Lizenznummer") & " hinzugefügt")
            Else
                Try
                    strQuery = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
                    strQuery = strQuery & " FROM staLizenzen"
                    strQuery = strQuery & " WHERE IDLizenzen = ?"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    MyCommand.Parameters.AddWithValue("@IDLizenzen", rowServer("IDLizenzen"))
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    MsgBox(ex.Message)

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()

                End Try

                If tblMain.Rows.Count > 0 Then
                    ' upDelete is checked only after a client row was found. A deletion for a
                    ' licence the client does not have does nothing. For a matched row the
                    ' deletion takes precedence, and the row's other server values are not
                    ' applied.
                    If rowServer("upDelete") = True Then
                        rowNew = tblMain.Rows(0)
                        ' Delete only marks the row. Update below sends the DELETE. Only the
                        ' insert and update commands are assigned, but the command builder stays
                        ' attached to the adapter and supplies the DELETE statement when Update
                        ' meets the deleted row.
                        rowNew.Delete()
                        '-----------------Struktur für Update löschen-----------------------------
                        strQuery = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
                        strQuery = strQuery & " FROM staLizenzen"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Lizenz " & rowServer("Lizenznummer") & " gelöscht")
                    Else
                        ' Without upDelete, the matched licence is overwritten column by column
                        ' and written back as one UPDATE, as in the other overwrite paths.
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
                        strQuery = strQuery & " FROM staLizenzen"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Lizenz " & rowServer("Lizenznummer") & " geändert")
                    End If
                End If
            End If
        Next

        Call subMeldung("Produktstrukturen werden überprüft")

        ' Structure rows have no file step and no delete flag. IDProduktgruppenStrukturParent is
        ' copied as given, and rows are written in the DataSet's row order.
        For Each rowServer In dsUpdate.Tables("staProduktgruppenstruktur").Rows
            If rowServer("upNeu") = True Then
                Try
                    ' Seventeen columns are copied per structure row. On the insert path the whole
                    ' client staProduktgruppenstruktur table is loaded before the single row is
                    ' added.
                    strQuery = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                    strQuery = strQuery & " FROM staProduktgruppenstruktur"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    Throw

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()
                End Try

                rowNew = tblMain.NewRow
                rowNew.BeginEdit()
                For Each column In tblMain.Columns
                    rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                Next
                rowNew.EndEdit()
                tblMain.Rows.Add(rowNew)

                '-----------------Struktur für Insert lesen-----------------------------
                strQuery = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                strQuery = strQuery & " FROM staProduktgruppenstruktur"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMain)

                ' Dataset akzeptieren
                tblMain.AcceptChanges()

                ' Objekte freigeben
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()

                Call subMeldung("Produktgruppenstruktur " & rowServer("NUMMER") & " " & rowServer("Titel") & " hinzugefügt")
            Else
                Try
                    strQuery = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                    strQuery = strQuery & " FROM staProduktgruppenstruktur"
                    strQuery = strQuery & " WHERE IDProduktgruppenStruktur = ?"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    MyCommand.Parameters.AddWithValue("@IDProduktgruppenStruktur", rowServer("IDProduktgruppenStruktur"))
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    MsgBox(ex.Message)

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()

                End Try

                If tblMain.Rows.Count > 0 Then
                    rowNew = tblMain.Rows(0)
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()

                    '-----------------Struktur für Update lesen-----------------------------
                    strQuery = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                    strQuery = strQuery & " FROM staProduktgruppenstruktur"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Produktgruppenstruktur " & rowServer("NUMMER") & " " & rowServer("Titel") & " geändert")
                End If
            End If
        Next

        ' Exception rows follow the same pattern and are keyed on
        ' IDProduktgruppenStrukturAusnahmen. This loop writes no start message of its own, so its
        ' log lines appear under the product-structure section.
        For Each rowServer In dsUpdate.Tables("staProduktgruppenstrukturAusnahmen").Rows
            If rowServer("upNeu") = True Then
                Try
                    ' All sixteen listed columns, including BeschreibungRTF, are copied unchanged
                    ' from the server row, so the server table must contain each of them.
                    strQuery = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenstrukturAusnahmen"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    Throw

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()
                End Try

                rowNew = tblMain.NewRow
                rowNew.BeginEdit()
                For Each column In tblMain.Columns
                    rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                Next
                rowNew.EndEdit()
                tblMain.Rows.Add(rowNew)

                '-----------------Struktur für Insert lesen-----------------------------
                strQuery = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                strQuery = strQuery & " FROM staProduktgruppenstrukturAusnahmen"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMain)

                ' Dataset akzeptieren
                tblMain.AcceptChanges()

                ' Objekte freigeben
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()

                Call subMeldung("Produktgruppenstruktur Ausnahmen " & rowServer("NUMMER") & " " & rowServer("Titel") & " hinzugefügt")
            Else
                Try
                    strQuery = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenstrukturAusnahmen"
                    strQuery = strQuery & " WHERE IDProduktgruppenStrukturAusnahmen = ?"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    MyCommand.Parameters.AddWithValue("@IDProduktgruppenStrukturAusnahmen", rowServer("IDProduktgruppenStrukturAusnahmen"))
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    MsgBox(ex.Message)

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()

                End Try

                If tblMain.Rows.Count > 0 Then
                    rowNew = tblMain.Rows(0)
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()

                    '-----------------Struktur für Update lesen-----------------------------
                    strQuery = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenstrukturAusnahmen"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Produktgruppenstruktur Ausnahmen " & rowServer("NUMMER") & " " & rowServer("Titel") & " geändert")
                End If
            End If
        Next

        Call subMeldung("Produktversionen werden überprüft")

        ' Versions take their file from DateiDatei, gated by DateiLink, and are indexed under
        ' IDProduktVersion. As in WriteInhalt, a failed copy or index rebuild keeps the version
        ' row out of the client for this run.
        For Each rowServer In dsUpdate.Tables("staProduktVersionen").Rows
            bolAlleDateienKopiert = True
            If rowServer("upDownload") = True Then
                If Not IsDBNull(rowServer("DateiLink")) Then
                    ' Titel serves as the display title in the log. CStr throws if DateiDatei,
                    ' Titel or IDProduktVersion is null while DateiLink is set.
                    WriteFileDetail = WriteFile(CStr(rowServer("DateiDatei")), CStr(rowServer("Titel")), CStr(rowServer("IDProduktVersion")))
                    If WriteFileDetail.strMeldung <> "" Then
                        bolAlleDateienKopiert = False
                        Call subMeldung("Produktversion " & rowServer("Titel") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(WriteFileDetail.strIDIndex)
                        If strMeldung <> "" Then
                            bolAlleDateienKopiert = False
                            Call subMeldung("Produktversion " & rowServer("Titel") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            ' When the MD5 step ran, md5FGD in rowServer already holds the hash of the server
            ' file, so the copy loop writes that value into the client row.
            If bolAlleDateienKopiert Then
                If rowServer("upNeu") = True Then
                    Try
                        ' Twenty-eight columns are copied, vorhanden and gechecked among them.
                        ' Whatever the server DataSet holds in those fields therefore replaces the
                        ' client's values, on insert and on overwrite alike.
                        strQuery = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM staProduktVersionen"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        Throw

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()
                    End Try

                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)

                    '-----------------Struktur für Insert lesen-----------------------------
                    strQuery = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                    strQuery = strQuery & " FROM staProduktVersionen"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Produktversion " & rowServer("Titel") & " hinzugefügt")
                Else
                    Try
                        strQuery = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM staProduktVersionen"
                        strQuery = strQuery & " WHERE IDProduktVersion = ?"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        MyCommand.Parameters.AddWithValue("@IDProduktVersion", rowServer("IDProduktVersion"))
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()

                    End Try

                    If tblMain.Rows.Count > 0 Then
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM staProduktVersionen"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Produktversion " & rowServer("Titel") & " geändert")
                    End If
                End If
            End If
        Next

        Call subMeldung("Produktversionen Artikel werden überprüft")

        ' Version articles use ArtikelLink to gate the copy and ArtikelDatei as both file name and
        ' log title. The index is rebuilt under IDArtikel, while the database row is matched on
        ' IDProduktArtikel.
        For Each rowServer In dsUpdate.Tables("staProduktVersionenArtikel").Rows
            bolAlleDateienKopiert = True
            If rowServer("upDownload") = True Then
                If Not IsDBNull(rowServer("ArtikelLink")) Then
                    ' ArtikelDatei is passed twice, so the copy log lines show the file name where
                    ' other tables show a title.
                    WriteFileDetail = WriteFile(CStr(rowServer("ArtikelDatei")), CStr(rowServer("ArtikelDatei")), CStr(rowServer("IDArtikel")))
                    If WriteFileDetail.strMeldung <> "" Then
                        bolAlleDateienKopiert = False
                        Call subMeldung("Produktversion Artikel " & rowServer("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(WriteFileDetail.strIDIndex)
                        If strMeldung <> "" Then
                            bolAlleDateienKopiert = False
                            Call subMeldung("Produktversion Artikel " & rowServer("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolAlleDateienKopiert Then
                If rowServer("upNeu") = True Then
                    Try
                        ' Fourteen columns are copied, including md5FGD and the page columns
                        ' StartSeite, NullSeite and PDFSeiten.
                        strQuery = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strQuery = strQuery & " FROM staProduktVersionenArtikel"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        Throw

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()
                    End Try

                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)

                    '-----------------Struktur für Insert lesen-----------------------------
                    strQuery = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                    strQuery = strQuery & " FROM staProduktVersionenArtikel"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Produktversion Artikel " & rowServer("ArtikelDatei") & " hinzugefügt")
                Else
                    Try
                        strQuery = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strQuery = strQuery & " FROM staProduktVersionenArtikel"
                        strQuery = strQuery & " WHERE IDProduktArtikel = ?"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        ' The match uses IDProduktArtikel, not the IDArtikel used for the index,
                        ' so the index and the row are keyed by different columns of the same
                        ' server row.
                        MyCommand.Parameters.AddWithValue("@IDProduktArtikel", rowServer("IDProduktArtikel"))
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()

                    End Try

                    If tblMain.Rows.Count > 0 Then
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strQuery = strQuery & " FROM staProduktVersionenArtikel"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Produktversion Artikel " & rowServer("ArtikelDatei") & " geändert")
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Writes article groups from staProduktgruppenArtikelgruppen and then their articles from
    ''' staProduktgruppenArtikelgruppenArtikel. Groups have no file step and are matched on
    ''' IDArtikelgruppe. For articles the copy-and-index step is gated by a non-null IDArtikel
    ''' rather than by a link column. In the overwrite path article rows are matched on IDArtikel,
    ''' although their column list also holds IDArtikelArtikelgruppen.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable = New DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim column As DataColumn
        Dim WriteFileDetail As WriteClient
        Dim strMeldung As String
        Dim bolAlleDateienKopiert As Boolean

        bolAlleDateienKopiert = True

        Call subMeldung("Produktgruppen Artikelgruppen werden überprüft")

        For Each rowServer In dsUpdate.Tables("staProduktgruppenArtikelgruppen").Rows
            If rowServer("upNeu") = True Then
                Try
                    ' Nine columns are copied per group. IDArtikelgruppeParent is taken as given,
                    ' in the same way as the structure parents in WriteStruktur.
                    strQuery = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenArtikelgruppen"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    Throw

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()
                End Try

                rowNew = tblMain.NewRow
                rowNew.BeginEdit()
                For Each column In tblMain.Columns
                    rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                Next
                rowNew.EndEdit()
                tblMain.Rows.Add(rowNew)

                '-----------------Struktur für Insert lesen-----------------------------
                strQuery = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                strQuery = strQuery & " FROM staProduktgruppenArtikelgruppen"

                ' MyDataAdapter setzen
                MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                ' MyCommandBuilder setzen
                MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                ' Alle Abfragenberechnungen manuell
                MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                ' Anpassungen speichern
                MyDataAdapter.Update(tblMain)

                ' Dataset akzeptieren
                tblMain.AcceptChanges()

                ' Objekte freigeben
                MyCommandBuilder.Dispose()
                MyDataAdapter.Dispose()

                Call subMeldung("Artikelgruppe " & rowServer("Bezeichnung") & " hinzugefügt")
            Else
                Try
                    strQuery = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenArtikelgruppen"
                    strQuery = strQuery & " WHERE IDArtikelgruppe = ?"

                    ' MyCommand setzen
                    MyCommand = New OleDbCommand(strQuery, myConnData)
                    MyCommand.Parameters.AddWithValue("@IDArtikelgruppe", rowServer("IDArtikelgruppe"))
                    tblMain.Dispose()
                    tblMain = New DataTable

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(MyCommand)

                    ' tblMain auffüllen
                    MyDataAdapter.Fill(tblMain)

                Catch ex As Exception
                    MsgBox(ex.Message)

                Finally
                    ' Objekte freigeben
                    MyDataAdapter.Dispose()
                    MyCommand.Dispose()

                End Try

                If tblMain.Rows.Count > 0 Then
                    rowNew = tblMain.Rows(0)
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()

                    '-----------------Struktur für Update lesen-----------------------------
                    strQuery = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenArtikelgruppen"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Artikelgruppe " & rowServer("Bezeichnung") & " geändert")
                End If
            End If
        Next

        Call subMeldung("Produktgruppen Artikelgruppen Artikel werden überprüft")

        ' The group loop has finished before any article is handled, so groups that arrive in this
        ' run are already in the client when their articles are written. The flag is reset for
        ' each article row.
        For Each rowServer In dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Rows
            bolAlleDateienKopiert = True
            If rowServer("upDownload") = True Then
                ' The copy depends on IDArtikel being set rather than on ArtikelLink. CStr then
                ' throws if ArtikelDatei or Bezeichnung is null.
                If Not IsDBNull(rowServer("IDArtikel")) Then
                    WriteFileDetail = WriteFile(CStr(rowServer("ArtikelDatei")), CStr(rowServer("Bezeichnung")), CStr(rowServer("IDArtikel")))
                    If WriteFileDetail.strMeldung <> "" Then
                        bolAlleDateienKopiert = False
                        Call subMeldung("Artikelgruppen Artikel " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(WriteFileDetail.strIDIndex)
                        If strMeldung <> "" Then
                            bolAlleDateienKopiert = False
                            Call subMeldung("Artikelgruppen Artikel " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolAlleDateienKopiert Then
                If rowServer("upNeu") = True Then
                    Try
                        ' Twenty-seven columns are copied, IDArtikelArtikelgruppen included, so on
                        ' the overwrite path that column is also set from the server row.
                        strQuery = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM staProduktgruppenArtikelgruppenArtikel"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        Throw

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()
                    End Try

                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)

                    '-----------------Struktur für Insert lesen-----------------------------
                    strQuery = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                    strQuery = strQuery & " FROM staProduktgruppenArtikelgruppenArtikel"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Artikelgruppen Artikel " & rowServer("Bezeichnung") & " hinzugefügt")
                Else
                    Try
                        strQuery = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM staProduktgruppenArtikelgruppenArtikel"
                        ' Rows are looked up by IDArtikel. If the client holds several rows with
                        ' that IDArtikel, only Rows(0) is overwritten and the others stay as they
                        ' are.
                        strQuery = strQuery & " WHERE IDArtikel = ?"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        MyCommand.Parameters.AddWithValue("@IDArtikel", rowServer("IDArtikel"))
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()

                    End Try

                    If tblMain.Rows.Count > 0 Then
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM staProduktgruppenArtikelgruppenArtikel"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Artikelgruppen Artikel " & rowServer("Bezeichnung") & " geändert")
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Same flow as the article-group articles, for pubRENBEDORAktuellStrasse, with rows matched on
    ''' IDArtikel and the file step depending on IDArtikel being set.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable = New DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim column As DataColumn
        Dim WriteFileDetail As WriteClient
        Dim strMeldung As String
        Dim bolAlleDateienKopiert As Boolean

        Call subMeldung("RENBEDOR-aktuell Straße wird überprüft")

        ' A null IDArtikel skips the file step. On the overwrite path it is bound as DBNull, and
        ' "= ?" with NULL matches no row, so such a server row is neither written nor logged.
        For Each rowServer In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
            bolAlleDateienKopiert = True
            If rowServer("upDownload") = True Then
                If Not IsDBNull(rowServer("IDArtikel")) Then
                    WriteFileDetail = WriteFile(CStr(rowServer("ArtikelDatei")), CStr(rowServer("Bezeichnung")), CStr(rowServer("IDArtikel")))
                    If WriteFileDetail.strMeldung <> "" Then
                        bolAlleDateienKopiert = False
                        Call subMeldung("Artikel " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(WriteFileDetail.strIDIndex)
                        If strMeldung <> "" Then
                            bolAlleDateienKopiert = False
                            Call subMeldung("Artikel " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolAlleDateienKopiert Then
                If rowServer("upNeu") = True Then
                    Try
                        ' Eighteen columns are copied. The column list has no separate key beside
                        ' IDArtikel, which serves both as the index key and as the row match.
                        strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM pubRENBEDORAktuellStrasse"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        Throw

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()
                    End Try

                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)

                    '-----------------Struktur für Insert lesen-----------------------------
                    strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                    strQuery = strQuery & " FROM pubRENBEDORAktuellStrasse"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    ' Entries are logged as "Artikel", the same as in the Schiene writer. The two
                    ' tables can be told apart in the log only by the section line written at the
                    ' start of each method.
                    Call subMeldung("Artikel " & rowServer("Bezeichnung") & " hinzugefügt")
                Else
                    Try
                        strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM pubRENBEDORAktuellStrasse"
                        strQuery = strQuery & " WHERE IDArtikel = ?"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        MyCommand.Parameters.AddWithValue("@IDArtikel", rowServer("IDArtikel"))
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()

                    End Try

                    If tblMain.Rows.Count > 0 Then
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM pubRENBEDORAktuellStrasse"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Artikel " & rowServer("Bezeichnung") & " geändert")
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Same as WriteAktuellStrasse, but for pubRENBEDORAktuellSchiene. The two methods differ only
    ''' in the table name and the opening log line.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String
        Dim MyDataAdapter As OleDbDataAdapter
        Dim MyCommandBuilder As OleDbCommandBuilder
        Dim MyCommand As OleDbCommand
        Dim tblMain As DataTable = New DataTable
        Dim strQuery As String
        Dim rowServer As DataRow
        Dim rowNew As DataRow
        Dim column As DataColumn
        Dim WriteFileDetail As WriteClient
        Dim strMeldung As String
        Dim bolAlleDateienKopiert As Boolean

        Call subMeldung("RENBEDOR-aktuell Schiene wird überprüft")

        ' Last writer of the run. An exception here still passes through the Finally in
        ' WriteUpdateLSClient, which closes all three connections before the exception reaches the
        ' caller.
        For Each rowServer In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
            bolAlleDateienKopiert = True
            If rowServer("upDownload") = True Then
                If Not IsDBNull(rowServer("IDArtikel")) Then
                    WriteFileDetail = WriteFile(CStr(rowServer("ArtikelDatei")), CStr(rowServer("Bezeichnung")), CStr(rowServer("IDArtikel")))
                    If WriteFileDetail.strMeldung <> "" Then
                        bolAlleDateienKopiert = False
                        Call subMeldung("Artikel " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(WriteFileDetail.strIDIndex)
                        If strMeldung <> "" Then
                            bolAlleDateienKopiert = False
                            Call subMeldung("Artikel " & rowServer("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If

            If bolAlleDateienKopiert Then
                If rowServer("upNeu") = True Then
                    Try
                        strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM pubRENBEDORAktuellSchiene"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        Throw

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()
                    End Try

                    rowNew = tblMain.NewRow
                    rowNew.BeginEdit()
                    For Each column In tblMain.Columns
                        rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                    Next
                    rowNew.EndEdit()
                    tblMain.Rows.Add(rowNew)

                    '-----------------Struktur für Insert lesen-----------------------------
                    strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                    strQuery = strQuery & " FROM pubRENBEDORAktuellSchiene"

                    ' MyDataAdapter setzen
                    MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                    ' MyCommandBuilder setzen
                    MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                    ' Alle Abfragenberechnungen manuell
                    MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                    MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                    ' Anpassungen speichern
                    MyDataAdapter.Update(tblMain)

                    ' Dataset akzeptieren
                    tblMain.AcceptChanges()

                    ' Objekte freigeben
                    MyCommandBuilder.Dispose()
                    MyDataAdapter.Dispose()

                    Call subMeldung("Artikel " & rowServer("Bezeichnung") & " hinzugefügt")
                Else
                    Try
                        strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM pubRENBEDORAktuellSchiene"
                        strQuery = strQuery & " WHERE IDArtikel = ?"

                        ' MyCommand setzen
                        MyCommand = New OleDbCommand(strQuery, myConnData)
                        MyCommand.Parameters.AddWithValue("@IDArtikel", rowServer("IDArtikel"))
                        tblMain.Dispose()
                        tblMain = New DataTable

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(MyCommand)

                        ' tblMain auffüllen
                        MyDataAdapter.Fill(tblMain)

                    Catch ex As Exception
                        MsgBox(ex.Message)

                    Finally
                        ' Objekte freigeben
                        MyDataAdapter.Dispose()
                        MyCommand.Dispose()

                    End Try

                    ' A matched row gets every listed column from the server row, md5FGD,
                    ' vorhanden and gechecked included, and is written back as one UPDATE.
                    If tblMain.Rows.Count > 0 Then
                        rowNew = tblMain.Rows(0)
                        rowNew.BeginEdit()
                        For Each column In tblMain.Columns
                            rowNew.Item(column.ColumnName) = rowServer.Item(column.ColumnName)
                        Next
                        rowNew.EndEdit()

                        '-----------------Struktur für Update lesen-----------------------------
                        strQuery = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strQuery = strQuery & " FROM pubRENBEDORAktuellSchiene"

                        ' MyDataAdapter setzen
                        MyDataAdapter = New OleDbDataAdapter(strQuery, myConnData)

                        ' MyCommandBuilder setzen
                        MyCommandBuilder = New OleDbCommandBuilder(MyDataAdapter)

                        ' Alle Abfragenberechnungen manuell
                        MyDataAdapter.InsertCommand = MyCommandBuilder.GetInsertCommand
                        MyDataAdapter.UpdateCommand = MyCommandBuilder.GetUpdateCommand

                        ' Anpassungen speichern
                        MyDataAdapter.Update(tblMain)

                        ' Dataset akzeptieren
                        tblMain.AcceptChanges()

                        ' Objekte freigeben
                        MyCommandBuilder.Dispose()
                        MyDataAdapter.Dispose()

                        Call subMeldung("Artikel " & rowServer("Bezeichnung") & " geändert")
                    End If
                End If
            End If
        Next

    End Function

End Module
