''' <summary>
''' Writes an update received as a DataSet into three OLE DB databases and the local document
''' folder: each target table is emptied and then refilled with the received rows, one insert at a
''' time. WriteUpdateAppDateiImport opens the data, index and page-index connections and stores the
''' DataSet and the progress form in module fields. It then runs WriteAppLizenzen,
''' WriteAppLizenzenArtikel and WriteStruktur in that order, and the helpers read those fields. For
''' a row that links a document, WriteFile first decodes the file from the received staFiles table
''' and WriteIndex then replaces that document's index rows; the record row is inserted only if both
''' succeed. No transaction spans the steps, so an exception leaves all earlier deletes and inserts
''' in place.
''' </summary>
Module modUpdateAppDateiImportSchreiben
    ''' <summary>
    ''' Connection to the main data database; every DELETE and record insert in this module goes
    ''' through it.
    ''' </summary>
    Private myConnData As OleDb.OleDbConnection
    ''' <summary>
    ''' Connection for staArtikelInhalt. In the shown code only WriteIndex uses it.
    ''' </summary>
    Private myConnIndex As OleDb.OleDbConnection
    ''' <summary>
    ''' Connection for staArtikelInhaltSeiten. In the shown code only WriteIndex uses it.
    ''' </summary>
    Private myConnSeitenIndex As OleDb.OleDbConnection
    ''' <summary>
    ''' The received DataSet, set by WriteUpdateAppDateiImport before any write step runs. The
    ''' helpers look up its tables by name, and Tables(name) gives Nothing for a missing table, so
    ''' the For Each over its Rows then throws.
    ''' </summary>
    Private dsUpdate As DataSet
    ''' <summary>
    ''' The form whose txtLog text box receives every subMeldung line. It must be set before
    ''' subMeldung is first called.
    ''' </summary>
    Private frmAktLokalAppDatenimport As frmLokalAppDatenimport


    ''' <summary>
    ''' Returns True only if all three connections open and all three write steps finish without an
    ''' exception. If a connection cannot be opened, a message box is shown and False is returned
    ''' before any data is touched.
    ''' </summary>
    Public Function WriteUpdateAppDateiImport(ByRef dsClientUPDaten As DataSet, ByRef aktfrmLokalAppDatenimport As System.Windows.Forms.Form) As Boolean
        WriteUpdateAppDateiImport = False

        Try
            ' The connections are opened one after another. If a later one fails, the Catch
            ' disposes those already created.
            myConnData = New OleDb.OleDbConnection(strConnectionWrite)
            myConnData.Open()
            myConnIndex = New OleDb.OleDbConnection(strConnectionIndexWrite)
            myConnIndex.Open()
            myConnSeitenIndex = New OleDb.OleDbConnection(strConnectionSeitenIndexWrite)
            myConnSeitenIndex.Open()
        Catch ex As Exception
            ' The fields can still hold connections from an earlier call. Dispose on an already
            ' disposed connection has no effect, so these checks only guard against Nothing.
            If myConnData IsNot Nothing Then myConnData.Dispose()
            If myConnIndex IsNot Nothing Then myConnIndex.Dispose()
            If myConnSeitenIndex IsNot Nothing Then myConnSeitenIndex.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
            Exit Function
        End Try

        ' Both fields must be set before the write steps, because subMeldung and every reader of
        ' dsUpdate depend on them. The form argument is converted to frmLokalAppDatenimport here,
        ' so a form of another type throws at this assignment.
        dsUpdate = dsClientUPDaten
        frmAktLokalAppDatenimport = aktfrmLokalAppDatenimport
        Try
            ' Each step empties its own tables before inserting. An exception in WriteStruktur
            ' therefore leaves the license tables already replaced and the article tables partly
            ' rebuilt.
            WriteAppLizenzen()
            WriteAppLizenzenArtikel()
            WriteStruktur()

            ' The same connections are closed again after the Try. Close on an already closed
            ' OleDbConnection does nothing.
            myConnData.Close()
            myConnIndex.Close()
            myConnSeitenIndex.Close()

            WriteUpdateAppDateiImport = True

        Catch ex As Exception
            ' Any exception from the three steps ends the whole import here and the result stays
            ' False. This includes invalid Base64 content and a column missing from the received
            ' data.
            subMeldung("Fehler Datenschreiben")
            MsgBox(ex.Message)
        End Try
        ' Runs on both the success and the failure path, so the connections are closed and
        ' disposed either way.
        myConnData.Close()
        myConnIndex.Close()
        myConnSeitenIndex.Close()
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()
    End Function

    ''' <summary>
    ''' Puts a timestamped line at the top of the log, so the newest message is always first.
    ''' DoEvents and Refresh let the form repaint while the import runs on the calling thread.
    ''' </summary>
    Private Sub subMeldung(ByVal strMeldung As String)

        frmAktLokalAppDatenimport.txtLog.Text = Now & " " & strMeldung & vbNewLine & frmAktLokalAppDatenimport.txtLog.Text
        Application.DoEvents()
        frmAktLokalAppDatenimport.Refresh()
    End Sub
    ''' <summary>
    ''' Result of WriteFile. strIDIndex is the staFiles key of the written file, and it stays empty
    ''' on failure; strMeldung is empty on success and holds the failure text otherwise.
    ''' </summary>
    Private Structure WriteClient
        Dim strIDIndex As String
        Dim strMeldung As String
    End Structure
    ''' <summary>
    ''' Writes one received file to strFilenameNew and reports the expected failures through
    ''' WriteClient instead of throwing. Callers test strMeldung and pass strIDIndex on to
    ''' WriteIndex. strIDFilename selects the staFiles row, and strTitel only appears in log lines.
    ''' </summary>
    Private Function WriteFile(ByVal strDatatableName As String, ByVal strIDFilename As String, ByVal strFilenameNew As String, ByVal strTitel As String) As WriteClient
        WriteFile.strMeldung = ""
        WriteFile.strIDIndex = ""

        ' The target is checked before anything is written, so a link whose path resolves outside
        ' strSYSDBPfad creates no file.
        If Not IstImBasisordner(strFilenameNew) Then
            subMeldung("Fehlerhafte Übertragung der Datei " & strTitel)
            WriteFile.strMeldung = "Fehlerhafte Übertragung"
            Exit Function
        End If

        Dim rowDataFile As DataRow
        ' Doubling single quotes keeps the DataTable.Select filter valid; for example, the key O'1
        ' becomes the literal 'O''1'. If several rows match, only the first is used.
        Dim rowDataFiles() As DataRow = dsUpdate.Tables("staFiles").Select("strIDIndex='" & Replace(strIDFilename, "'", "''") & "'", _
            "")

        If rowDataFiles.Length > 0 Then
            rowDataFile = rowDataFiles(0)

            ' A staFiles row without file content counts as a failed transfer, the same as a
            ' missing row.
            If Not IsDBNull(rowDataFile("bytFileBase64")) Then
                'Als Base64-String einlesen
                Dim b64Str As String = rowDataFile("bytFileBase64")

                'Base64 umwandeln in Byte()
                Dim bytStream() As Byte = Convert.FromBase64String(b64Str)

                ' The decoded bytes go to a .tmp file first, so the real file is only replaced
                ' after the size check below has passed.
                Dim tmpFilename As String = strFilenameNew & ".tmp"
                Dim tmpFile As New IO.FileStream(tmpFilename, IO.FileMode.Create)
                tmpFile.Write(bytStream, 0, bytStream.Length)
                tmpFile.Close()

                Dim tmpFileInfo As New IO.FileInfo(tmpFilename)
                ' Compares the decoded size with the size sent along with the file. For example,
                ' 4,000 Base64 characters without padding decode to 3,000 bytes, so dblFileSize
                ' must be 3000. On a mismatch the target file is left as it was.
                If tmpFileInfo.Length = rowDataFile("dblFileSize") Then
                    'In File umwandeln
                    Dim inputStream As IO.Stream = _
                        IO.File.Open(tmpFilename, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim outputStream As IO.Stream = Nothing
                    Try
                        ' FileMode.Create overwrites an existing file at the target path.
                        outputStream = _
                            IO.File.Open(strFilenameNew, IO.FileMode.Create, IO.FileAccess.Write)

                        ' Copies the temp file in blocks of at most 1024 bytes until Read returns
                        ' 0 at the end of the file.
                        Dim buffer(1023) As Byte
                        Dim bytesRead As Integer = buffer.Length
                        While True
                            bytesRead = inputStream.Read(buffer, 0, bytesRead)
                            If bytesRead = 0 Then Exit While
                            outputStream.Write(buffer, 0, bytesRead)
                        End While
                    Finally
                        ' The temp file is removed even when the copy throws. The exception itself
                        ' still leaves WriteFile and reaches the import's outer Catch.
                        inputStream.Close()
                        If outputStream IsNot Nothing Then outputStream.Close()
                        If IO.File.Exists(tmpFilename) Then IO.File.Delete(tmpFilename)
                    End Try

                    ' Passes no attribute flags, so flags such as read-only are removed from the
                    ' written file.
                    IO.File.SetAttributes(strFilenameNew, CType(0, IO.FileAttributes))

                    subMeldung("Datei " & strTitel & " korrekt übertragen")

                    ' The key comes from the matched staFiles row. WriteIndex gets this key to
                    ' replace the document's index rows.
                    WriteFile.strIDIndex = rowDataFile("strIDIndex")
                    WriteFile.strMeldung = ""
                Else
                    'File löschen
                    If IO.File.Exists(tmpFilename) Then IO.File.Delete(tmpFilename)

                    subMeldung("Fehlerhafte Übertragung der Datei " & strTitel)
                    WriteFile.strMeldung = "Fehlerhafte Übertragung"

                End If

            Else
                ' The row exists, but its bytFileBase64 column is NULL.
                subMeldung("Fehlerhafte Übertragung der Datei " & strTitel)
                WriteFile.strMeldung = "Fehlerhafte Übertragung"
            End If
        Else
            ' No staFiles row carries this key.
            subMeldung("Fehlerhafte Übertragung der Datei " & strTitel)
            WriteFile.strMeldung = "Fehlerhafte Übertragung"

        End If
    End Function

    ''' <summary>
    ''' True when strPfad resolves to a location inside strSYSDBPfad, or inside the current
    ''' directory when strSYSDBPfad is empty. Both paths go through GetFullPath, so .. segments are
    ''' resolved before the prefix test. For example, with base C:\Daten the path C:\Daten\..\x.pdf
    ''' becomes C:\x.pdf and fails. The comparison ignores case.
    ''' </summary>
    Private Function IstImBasisordner(ByVal strPfad As String) As Boolean
        Try
            Dim strBasis As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(strSYSDBPfad), ".", strSYSDBPfad))
            ' The trailing separator stops a sibling folder from passing: C:\DatenAlt\x.pdf starts
            ' with C:\Daten but not with C:\Daten\.
            If Not strBasis.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then strBasis &= IO.Path.DirectorySeparatorChar
            Dim strVoll As String = IO.Path.GetFullPath(strPfad)
            Return strVoll.StartsWith(strBasis, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' GetFullPath throws on an invalid path. Such a path counts as outside the base
            ' folder.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the index rows of one document in both index databases. It deletes every row with
    ''' this IDArtikel, then inserts the matching rows of the received staArtikelInhalt and
    ''' staArtikelInhaltSeiten tables, with Inhalt passed through FromBase64. Returns an empty
    ''' string on success or the exception message on failure, and callers treat any non-empty text
    ''' as failure. If an error follows the deletes, the deletes are not undone.
    ''' </summary>
    Private Function WriteIndex(ByVal strIDArtikel As String) As String
        Dim cb As OleDb.OleDbCommandBuilder = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim rowData As DataRow
        Dim rowNew As DataRow
        Dim strSQL As String
        WriteIndex = ""

        Try
            Dim mydatatable As New DataTable
            Dim mydatatableSeiten As New DataTable

            ' OLE DB binds parameters by their position at each ?. The name given to AddWithValue
            ' is not used for matching.
            strSQL = "DELETE FROM staArtikelInhalt WHERE IDArtikel = ?"
            cmd = New OleDb.OleDbCommand(strSQL, myConnIndex)
            cmd.Parameters.AddWithValue("@IDArtikel", strIDArtikel)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            strSQL = "DELETE FROM staArtikelInhaltSeiten WHERE IDArtikel = ?"
            cmd = New OleDb.OleDbCommand(strSQL, myConnSeitenIndex)
            cmd.Parameters.AddWithValue("@IDArtikel", strIDArtikel)
            cmd.ExecuteNonQuery()
            cmd.Dispose()


            ' Fill with this filter produces a DataTable with the table's columns. Any rows it
            ' loads are marked Unchanged, so the later Update only sends the rows added below.
            strSQL = "SELECT ID, IDArtikel, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhalt"
            strSQL = strSQL & " WHERE ID=0"
            cmd = New OleDb.OleDbCommand(strSQL, myConnIndex)
            mydatatable = New DataTable
            da = New OleDb.OleDbDataAdapter(cmd)
            da.Fill(mydatatable)
            da.Dispose()
            cmd.Dispose()

            strSQL = "SELECT ID, IDArtikel, Seite, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhaltSeiten"
            strSQL = strSQL & " WHERE ID=0"
            cmd = New OleDb.OleDbCommand(strSQL, myConnSeitenIndex)
            mydatatableSeiten = New DataTable
            da = New OleDb.OleDbDataAdapter(cmd)
            da.Fill(mydatatableSeiten)
            da.Dispose()
            cmd.Dispose()

            ' If no received rows match this IDArtikel, the document has no index rows after the
            ' deletes above.
            For Each rowData In dsUpdate.Tables("staArtikelInhalt").Select("IDArtikel='" & Replace(strIDArtikel, "'", "''") & "'", _
                "")

                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                rowNew("IDArtikel") = rowData("IDArtikel")
                rowNew("Inhalt") = FromBase64(rowData("Inhalt"))
                rowNew.EndEdit()

                mydatatable.Rows.Add(rowNew)
            Next

            For Each rowData In dsUpdate.Tables("staArtikelInhaltSeiten").Select("IDArtikel='" & Replace(strIDArtikel, "'", "''") & "'", _
                "")

                rowNew = mydatatableSeiten.NewRow
                rowNew.BeginEdit()
                rowNew("IDArtikel") = rowData("IDArtikel")
                ' Each page row keeps the Seite number from the received data.
                rowNew("Seite") = rowData("Seite")
                rowNew("Inhalt") = FromBase64(rowData("Inhalt"))
                rowNew.EndEdit()

                mydatatableSeiten.Rows.Add(rowNew)
            Next

            ' This unfiltered SELECT only feeds the command builder, which derives the INSERT and
            ' UPDATE statements from it. GetUpdateCommand throws if the SELECT returns no key
            ' column, and that exception lands in the Catch below.
            strSQL = "SELECT ID, IDArtikel, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhalt"
            da = New OleDb.OleDbDataAdapter(strSQL, myConnIndex)
            cb = New OleDb.OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand()
            da.UpdateCommand = cb.GetUpdateCommand()
            ' Update sends one INSERT for each row in the Added state.
            da.Update(mydatatable)
            mydatatable.AcceptChanges()
            mydatatable.Dispose()
            cb.Dispose()
            da.Dispose()


            strSQL = "SELECT ID, IDArtikel, Seite, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhaltSeiten"
            da = New OleDb.OleDbDataAdapter(strSQL, myConnSeitenIndex)
            cb = New OleDb.OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand()
            da.UpdateCommand = cb.GetUpdateCommand()
            da.Update(mydatatableSeiten)
            mydatatableSeiten.AcceptChanges()
            mydatatableSeiten.Dispose()
            cb.Dispose()
            da.Dispose()
            WriteIndex = ""


        Catch ex As Exception
            ' The caller receives the message but only logs that the document was not taken over.
            WriteIndex = ex.Message

        Finally
            ' On the success path these objects are already disposed; disposing them again has no
            ' effect.
            If da IsNot Nothing Then da.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            If cb IsNot Nothing Then cb.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Replaces the contents of staAppLizenzen with the received rows: the table is emptied, then
    ''' each received row is inserted on its own. The activation date and the change date are set to
    ''' the import time.
    ''' </summary>
    Private Function WriteAppLizenzen() As String
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim cb As OleDb.OleDbCommandBuilder
        Dim cmd As OleDb.OleDbCommand
        Dim mydatatable As New DataTable
        Dim rowData As DataRow
        Dim rowNew As DataRow

        subMeldung("Einzelbezug Lizenzen werden überprüft")

        Dim strSQL As String
        ' The table is emptied before any received row is read. If the loop then throws, the table
        ' is left partly filled.
        strSQL = "DELETE * FROM staAppLizenzen"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        For Each rowData In dsUpdate.Tables("staAppLizenzen").Rows
            Try
                ' The key column is filtered on IS NULL, so when no row has a NULL key, Fill
                ' returns no rows, only the column layout that the new row is built on.
                strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung"
                strSQL = strSQL & " FROM staAppLizenzen"
                strSQL = strSQL & " WHERE IDAppLizenzen IS NULL"

                cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                mydatatable.Dispose()
                mydatatable = New DataTable

                da = New OleDb.OleDbDataAdapter(cmd)
                da.Fill(mydatatable)

            Catch ex As Exception
                ' The error is only shown; the code then goes on with the newly created table.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
            Finally
                da.Dispose()
                cmd.Dispose()
            End Try


            rowNew = mydatatable.NewRow
            rowNew.BeginEdit()
            ' Columns are copied by name from the received row, so the received table must contain
            ' every column in the SELECT list except the two date columns. A missing column makes
            ' the row indexer throw an ArgumentException, which ends the import.
            For Each col As DataColumn In mydatatable.Columns
                Select Case col.ColumnName
                    ' A column named LizenzkeyZusatz would be left unset.
                    Case "LizenzkeyZusatz"
                    ' These two columns get the local import time instead of the received values.
                    Case "FreischaltungAm", "Aenderung"
                        rowNew(col.ColumnName) = Now
                    Case Else
                        rowNew(col.ColumnName) = rowData(col.ColumnName)
                End Select
            Next
            rowNew.EndEdit()
            mydatatable.Rows.Add(rowNew)

            ' A new adapter and command builder are created for every row, so each row is written
            ' by its own Update call.
            strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung"
            strSQL = strSQL & " FROM staAppLizenzen"
            da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
            cb = New OleDb.OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand()
            da.UpdateCommand = cb.GetUpdateCommand()
            da.Update(mydatatable)
            mydatatable.AcceptChanges()
            cb.Dispose()
            da.Dispose()

            ' Only reached after the insert succeeded. An insert error skips this log line and
            ' propagates to the import's outer Catch.
            subMeldung("Einzelbezug Lizenz " & rowData("Lizenzkey") & " hinzugefügt")
        Next

    End Function

    ''' <summary>
    ''' Uses the same delete-then-insert steps as WriteAppLizenzen for staAppLizenzenArtikel. Every
    ''' column in the SELECT list, including the key, is copied unchanged from the received row.
    ''' </summary>
    Private Function WriteAppLizenzenArtikel() As String
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim cb As OleDb.OleDbCommandBuilder
        Dim cmd As OleDb.OleDbCommand
        Dim mydatatable As New DataTable
        Dim rowData As DataRow
        Dim rowNew As DataRow

        subMeldung("Einzelbezug Artikelbrechtigungen werden überprüft")

        Dim strSQL As String
        ' Emptied once before the loop, so afterwards the table holds exactly the rows inserted
        ' below.
        strSQL = "DELETE * FROM staAppLizenzenArtikel"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        For Each rowData In dsUpdate.Tables("staAppLizenzenArtikel").Rows
            Try
                ' Uses the same empty-result query on the key as in WriteAppLizenzen, which only
                ' supplies the column layout.
                strSQL = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
                strSQL = strSQL & " FROM staAppLizenzenArtikel"
                strSQL = strSQL & " WHERE IDAppLizenzenArtikel IS NULL"

                cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                mydatatable.Dispose()
                mydatatable = New DataTable

                da = New OleDb.OleDbDataAdapter(cmd)
                da.Fill(mydatatable)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
            Finally
                da.Dispose()
                cmd.Dispose()
            End Try


            rowNew = mydatatable.NewRow
            rowNew.BeginEdit()
            For Each col As DataColumn In mydatatable.Columns
                rowNew(col.ColumnName) = rowData(col.ColumnName)
            Next

            rowNew.EndEdit()
            mydatatable.Rows.Add(rowNew)

            strSQL = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, nAktiv"
            strSQL = strSQL & " FROM staAppLizenzenArtikel"
            da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
            cb = New OleDb.OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand()
            da.UpdateCommand = cb.GetUpdateCommand()
            da.Update(mydatatable)
            mydatatable.AcceptChanges()
            cb.Dispose()
            da.Dispose()

            ' The log shows the received key of the row that was just inserted.
            subMeldung("Einzelbezug Artikelbrechtigung " & rowData("IDAppLizenzenArtikel") & " hinzugefügt")
        Next

    End Function

    ''' <summary>
    ''' Rebuilds six tables in a fixed order: staAppArtikel, staAppArtikelArtikelgruppen,
    ''' staAppProdukt, staAppProduktArtikel, staAppProduktVersionen and
    ''' staAppProduktVersionenArtikel. Each table is emptied, then the received rows are inserted
    ''' one at a time. For the five tables with a link column, the file and the index are written
    ''' before the row, and a row whose file or index fails is left out of the rebuilt table.
    ''' </summary>
    Private Function WriteStruktur() As String
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim cb As OleDb.OleDbCommandBuilder
        Dim cmd As OleDb.OleDbCommand
        Dim mydatatable As New DataTable
        Dim rowData As DataRow
        Dim rowNew As DataRow
        Dim Erfolgreich As Boolean = True 'nur wenn erfolgreich übertragen dann auch eintragen

        subMeldung("Einzelbezug Artikel werden überprüft")

        Dim strSQL As String
        ' The table is emptied before the loop, so a row left out below also has no old local copy
        ' remaining.
        strSQL = "DELETE * FROM staAppArtikel"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        For Each rowData In dsUpdate.Tables("staAppArtikel").Rows
            ' Reset for each row, so a failed file only affects its own row.
            Erfolgreich = True 'nur wenn erfolgreich übertragen dann auch eintragen
            ' A row without ArtikelLink has no file. It is inserted directly, without any file or
            ' index work.
            If Not IsDBNull(rowData("ArtikelLink")) Then
                ' The path joins strSYSDBPfad and ArtikelLink with no separator added, so one of
                ' the two must supply it; for example, C:\Daten plus \A\1.pdf gives
                ' C:\Daten\A\1.pdf. The row's IDArtikel selects the staFiles row.
                With WriteFile("staAppArtikel", rowData("IDArtikel"), strSYSDBPfad & rowData("ArtikelLink"), rowData("Bezeichnung"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Einzelbezug Artikel " & rowData("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        ' Only reached when the file was written. It uses the staFiles key
                        ' returned by WriteFile.
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Einzelbezug Artikel " & rowData("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then

                Try
                    ' Uses the same empty-result key query as the license tables. All 15 listed
                    ' columns are then copied from the received row by name.
                    strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQL = strSQL & " FROM staAppArtikel"
                    strSQL = strSQL & " WHERE IDArtikel IS NULL"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()
                    mydatatable = New DataTable

                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                strSQL = strSQL & " FROM staAppArtikel"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()

                subMeldung("Einzelbezug Artikel " & rowData("Bezeichnung") & " hinzugefügt")

            End If
        Next

        ' These rows link articles to groups and have no file, so each received row is inserted
        ' without a success check.
        subMeldung("Einzelbezug Artikelgruppen werden überprüft")
        strSQL = "DELETE * FROM staAppArtikelArtikelgruppen"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        ' An article whose file failed above is still referenced by the link rows inserted here.
        For Each rowData In dsUpdate.Tables("staAppArtikelArtikelgruppen").Rows
            Try

                strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                strSQL = strSQL & " FROM staAppArtikelArtikelgruppen"
                strSQL = strSQL & " WHERE IDArtikelArtikelgruppen IS NULL"

                cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                mydatatable.Dispose()

                mydatatable = New DataTable

                da = New OleDb.OleDbDataAdapter(cmd)
                da.Fill(mydatatable)

            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                da.Dispose()
                cmd.Dispose()
            End Try


            rowNew = mydatatable.NewRow
            rowNew.BeginEdit()
            For Each col As DataColumn In mydatatable.Columns
                rowNew(col.ColumnName) = rowData(col.ColumnName)
            Next

            rowNew.EndEdit()
            mydatatable.Rows.Add(rowNew)

            strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
            strSQL = strSQL & " FROM staAppArtikelArtikelgruppen"
            da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
            cb = New OleDb.OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand()
            da.UpdateCommand = cb.GetUpdateCommand()
            da.Update(mydatatable)
            mydatatable.AcceptChanges()
            cb.Dispose()
            da.Dispose()

            subMeldung("Einzelbezug Artikelgruppen " & rowData("IDArtikelArtikelgruppen") & " hinzugefügt")
        Next

        subMeldung("Einzelbezug Produkte werden überprüft")
        ' Products are handled like articles, with KomplettLink as the path suffix and
        ' IDAppProdukt as the staFiles key.
        strSQL = "DELETE * FROM staAppProdukt"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        For Each rowData In dsUpdate.Tables("staAppProdukt").Rows
            Erfolgreich = True
            ' Rows whose KomplettLink is NULL are inserted without a file.
            If Not IsDBNull(rowData("KomplettLink")) Then
                With WriteFile("staAppProdukt", rowData("IDAppProdukt"), strSYSDBPfad & rowData("KomplettLink"), rowData("Bezeichnung"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Einzelbezug Produkt " & rowData("KomplettDatei") & " wurde nicht übernommen")
                    Else
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Einzelbezug Produkt " & rowData("KomplettDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then

                Try

                    ' Sixteen columns are copied by name, so the received staAppProdukt table must
                    ' provide each one.
                    strSQL = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                    strSQL = strSQL & " FROM staAppProdukt"
                    strSQL = strSQL & " WHERE IDAppProdukt IS NULL"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()
                    mydatatable = New DataTable

                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
                strSQL = strSQL & " FROM staAppProdukt"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()


                subMeldung("Einzelbezug Produkt " & rowData("Bezeichnung") & " hinzugefügt")
            End If
        Next


        subMeldung("Einzelbezug Produkte Artikel werden überprüft")
        ' Product articles are handled like articles, but the file path is built differently, as
        ' described below.
        strSQL = "DELETE * FROM staAppProduktArtikel"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        For Each rowData In dsUpdate.Tables("staAppProduktArtikel").Rows
            Erfolgreich = True
            If Not IsDBNull(rowData("ArtikelLink")) Then
                ' The NULL check is on ArtikelLink, but the path is built from ArtikelDatei with a
                ' backslash inserted; for example, C:\Daten, a backslash and 1.pdf give
                ' C:\Daten\1.pdf. ArtikelDatei also serves as the log title.
                With WriteFile("staAppProduktArtikel", rowData("IDArtikel"), strSYSDBPfad & "\" & rowData("ArtikelDatei"), rowData("ArtikelDatei"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Einzelbezug Produkt Artikel " & rowData("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Einzelbezug Produkt Artikel " & rowData("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then
                Try

                    strSQL = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQL = strSQL & " FROM staAppProduktArtikel"
                    strSQL = strSQL & " WHERE IDAppProduktArtikel IS NULL"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()
                    mydatatable = New DataTable

                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                strSQL = strSQL & " FROM staAppProduktArtikel"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()

                ' The log names the row by its ArtikelDatei.
                subMeldung("Einzelbezug Produkt Artikel " & rowData("ArtikelDatei") & " hinzugefügt")

            End If
        Next

        subMeldung("Einzelbezug Produktversionen werden überprüft")
        ' Versions are handled like articles, with DateiLink as the path suffix.
        strSQL = "DELETE * FROM staAppProduktVersionen"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        For Each rowData In dsUpdate.Tables("staAppProduktVersionen").Rows
            Erfolgreich = True
            If Not IsDBNull(rowData("DateiLink")) Then
                ' IDAppProduktVersion selects the staFiles row, and Titel is used in the log.
                With WriteFile("staAppProduktVersionen", rowData("IDAppProduktVersion"), strSYSDBPfad & rowData("DateiLink"), rowData("Titel"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Einzelbezug Produktversion " & rowData("DateiDatei") & " wurde nicht übernommen")
                    Else
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Einzelbezug Produktversion " & rowData("DateiDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then

                Try

                    ' Twenty-five columns are copied by name, so the received
                    ' staAppProduktVersionen table must provide each one.
                    strSQL = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, nAktiv"
                    strSQL = strSQL & " FROM staAppProduktVersionen"
                    strSQL = strSQL & " WHERE IDAppProduktVersion IS NULL"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()
                    mydatatable = New DataTable

                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, nAktiv"
                strSQL = strSQL & " FROM staAppProduktVersionen"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()

                subMeldung("Einzelbezug Produktversion " & rowData("Titel") & " hinzugefügt")
            End If

        Next

        subMeldung("Einzelbezug Produktversionen Artikel werden überprüft")
        ' Version articles use the same path rule as product articles: base folder, backslash,
        ' then ArtikelDatei.
        strSQL = "DELETE * FROM staAppProduktVersionenArtikel"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        For Each rowData In dsUpdate.Tables("staAppProduktVersionenArtikel").Rows
            Erfolgreich = True
            If Not IsDBNull(rowData("ArtikelLink")) Then
                ' The NULL check is on ArtikelLink, while the path and the title both come from
                ' ArtikelDatei.
                With WriteFile("staAppProduktVersionenArtikel", rowData("IDArtikel"), strSYSDBPfad & "\" & rowData("ArtikelDatei"), rowData("ArtikelDatei"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Einzelbezug Produktversion Artikel " & rowData("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Einzelbezug Produktversion Artikel " & rowData("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then
                Try

                    ' The key IDAppProduktVersionArtikel is filtered on IS NULL to get only the
                    ' column layout, as in the other tables.
                    strSQL = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQL = strSQL & " FROM staAppProduktVersionenArtikel"
                    strSQL = strSQL & " WHERE IDAppProduktVersionArtikel IS NULL"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()
                    mydatatable = New DataTable

                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                strSQL = strSQL & " FROM staAppProduktVersionenArtikel"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()

                ' Builds the success log line from the row's Bezeichnung column.
                subMeldung("Einzelbezug Produktversion Artikel " & rowData("Bezeichnung") & " hinzugefügt")
            End If
        Next


    End Function

    ''' <summary>
    ''' Replaces pubRENBEDORAktuellStrasse with the received rows. Each row's file and index are
    ''' written first.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String
        ' Returns no value that any caller can test; progress and failures only appear in the log.
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim cb As OleDb.OleDbCommandBuilder
        Dim cmd As OleDb.OleDbCommand
        Dim mydatatable As New DataTable
        Dim rowData As DataRow
        Dim rowNew As DataRow
        Dim Erfolgreich As Boolean

        subMeldung("RENBEDOR-aktuell Straße wird überprüft")

        Dim strSQL As String
        ' The table is emptied before the loop, so the rows that Fill loads below are only those
        ' inserted by earlier iterations.
        strSQL = "DELETE * FROM pubRENBEDORAktuellStrasse"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        For Each rowData In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
            Erfolgreich = True 'nur wenn erfolgreich übertragen dann auch eintragen
            ' Here the file step depends on IDArtikel being present, not on the link column.
            If Not IsDBNull(rowData("IDArtikel")) Then
                ' The path joins strSYSDBPfad and ArtikelLink with no separator added, as for
                ' staAppArtikel.
                With WriteFile("pubRENBEDORAktuellStrasse", rowData("IDArtikel"), strSYSDBPfad & rowData("ArtikelLink"), rowData("Bezeichnung"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Artikel " & rowData("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Artikel " & rowData("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then

                Try

                    ' This query has no filter, so Fill loads every row currently in the table:
                    ' none right after the DELETE, and later the rows added by earlier iterations.
                    ' Those rows come back Unchanged, so Update inserts only the new row and each
                    ' received row is written once.
                    strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()

                    mydatatable = New DataTable
                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    ' Columns are copied by name from the received row, so the received table must
                    ' provide all 15 columns.
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()

                ' Only reached after Update succeeded; an insert error propagates without this log
                ' line.
                subMeldung("Artikel " & rowData("Bezeichnung") & " hinzugefügt")
            End If
        Next

    End Function
    ''' <summary>
    ''' Same steps as WriteAktuellStrasse for pubRENBEDORAktuellSchiene.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String
        Dim da As OleDb.OleDbDataAdapter = Nothing
        Dim cb As OleDb.OleDbCommandBuilder
        Dim cmd As OleDb.OleDbCommand
        Dim mydatatable As New DataTable
        Dim rowData As DataRow
        Dim rowNew As DataRow
        Dim Erfolgreich As Boolean
        subMeldung("RENBEDOR-aktuell Schiene wird überprüft")

        Dim strSQL As String
        ' Emptied before the loop; the unfiltered Fill below therefore only sees rows inserted
        ' during this run.
        strSQL = "DELETE * FROM pubRENBEDORAktuellSchiene"
        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        For Each rowData In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
            Erfolgreich = True 'nur wenn erfolgreich übertragen dann auch eintragen
            ' As for Strasse, a row with an IDArtikel goes through WriteFile and WriteIndex before
            ' it is inserted.
            If Not IsDBNull(rowData("IDArtikel")) Then
                With WriteFile("pubRENBEDORAktuellSchiene", rowData("IDArtikel"), strSYSDBPfad & rowData("ArtikelLink"), rowData("Bezeichnung"))
                    If .strMeldung <> "" Then
                        Erfolgreich = False
                        subMeldung("Artikel " & rowData("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        Dim msg As String = WriteIndex(.strIDIndex)
                        If msg <> "" Then
                            Erfolgreich = False
                            subMeldung("Artikel " & rowData("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End With
            End If

            If Erfolgreich Then
                Try

                    ' Uses the same unfiltered query as WriteAktuellStrasse. Rows already inserted
                    ' load as Unchanged and are not inserted again.
                    strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"

                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)

                    mydatatable.Dispose()
                    mydatatable = New DataTable
                    da = New OleDb.OleDbDataAdapter(cmd)
                    da.Fill(mydatatable)

                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    da.Dispose()
                    cmd.Dispose()
                End Try


                rowNew = mydatatable.NewRow
                rowNew.BeginEdit()
                For Each col As DataColumn In mydatatable.Columns
                    rowNew(col.ColumnName) = rowData(col.ColumnName)
                Next

                rowNew.EndEdit()
                mydatatable.Rows.Add(rowNew)

                strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
                da = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cb = New OleDb.OleDbCommandBuilder(da)
                da.InsertCommand = cb.GetInsertCommand()
                da.UpdateCommand = cb.GetUpdateCommand()
                ' Each call inserts only the one Added row built for the current received row.
                da.Update(mydatatable)
                mydatatable.AcceptChanges()
                cb.Dispose()
                da.Dispose()

                subMeldung("Artikel " & rowData("Bezeichnung") & " hinzugefügt")
            End If
        Next

    End Function


End Module
