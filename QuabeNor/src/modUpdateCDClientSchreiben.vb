''' <summary>
''' Applies a client update from a CD to the local databases and file store. WriteUpdateCDClient
''' opens three write connections (data, index, page index) and stores the update DataSet, the log
''' form and the CD path in module fields. It then runs six write steps in a fixed order, each
''' walking one or more tables of the update DataSet. A row with upNeu True is inserted; any other
''' row is looked up by its key and overwritten if found. Rows flagged upDownload that name a file
''' first get it copied from the CD by WriteFile and their search index rebuilt by WriteIndex, and
''' are written only when both succeed. All helpers log through subMeldung and depend on the fields
''' and open connections that WriteUpdateCDClient sets up.
''' </summary>
Module modUpdateCDClientSchreiben
    ''' <summary>
    ''' Result of WriteFile. strMeldung is empty on success and holds the log text on failure.
    ''' strIDIndex carries the ID to pass to WriteIndex and is filled only when the copy succeeded,
    ''' so a failed copy returns it empty.
    ''' </summary>
    Private Structure WriteClient
        Public strIDIndex As String
        Public strMeldung As String
    End Structure

    ''' <summary>
    ''' Write connection to the main data database. Every SELECT, adapter and command builder in the
    ''' Write* steps uses it, while WriteIndex uses the two index connections below.
    ''' </summary>
    Private myConnData As OleDb.OleDbConnection
    ''' <summary>
    ''' Connection to the database holding staArtikelInhalt. WriteIndex deletes an ID's rows and
    ''' inserts the new ones through it.
    ''' </summary>
    Private myConnIndex As OleDb.OleDbConnection
    ''' <summary>
    ''' Connection to the database holding staArtikelInhaltSeiten, the per-page index. WriteIndex
    ''' uses it the same way as the content index connection.
    ''' </summary>
    Private myConnSeitenIndex As OleDb.OleDbConnection

    ''' <summary>
    ''' Update DataSet handed in by the caller. The Write* steps read their source rows from its
    ''' named tables and test the upNeu flag on each row, plus upDownload on the tables that can
    ''' bring a file.
    ''' </summary>
    Private dsUpdate As DataSet
    ''' <summary>
    ''' Log form whose txtLog text box subMeldung writes into.
    ''' </summary>
    Private frmAktLokalCDUpdate As frmLokalCDUpdate
    ''' <summary>
    ''' Root folder of the CD. WriteFile copies files from it and checks names against it, and
    ''' WriteIndex passes it to GetUpdateServerFileIndex.
    ''' </summary>
    Private strAktCDPfad As String

    ''' <summary>
    ''' Runs the whole client update and returns True only when all six steps have returned without
    ''' an exception. If a connection cannot be opened, the error is shown, the connection objects
    ''' are disposed and the function returns False. An exception raised inside a step is not caught
    ''' here. The Finally block closes and disposes the connections, and the exception then reaches
    ''' the caller. The ByRef parameters are only read and are never reassigned.
    ''' </summary>
    Public Function WriteUpdateCDClient(ByRef dsClientUPDaten As DataSet, ByRef aktfrmLokalCDUpdate As Form, ByVal strCDPfad As String) As Boolean
        Try
            ' All three connections are opened before any step runs and stay open for the whole
            ' update. The steps and WriteIndex therefore use the shared fields and never open
            ' connections of their own.
            myConnData = New OleDb.OleDbConnection(strConnectionWrite)
            myConnData.Open()
            myConnIndex = New OleDb.OleDbConnection(strConnectionIndexWrite)
            myConnIndex.Open()
            myConnSeitenIndex = New OleDb.OleDbConnection(strConnectionSeitenIndexWrite)
            myConnSeitenIndex.Open()
        Catch ex As Exception
            ' The error text is shown in a message box, and the update stops before any table or
            ' file has been touched.
            MsgBox(ex.Message)
            If myConnData IsNot Nothing Then myConnData.Dispose()
            If myConnIndex IsNot Nothing Then myConnIndex.Dispose()
            If myConnSeitenIndex IsNot Nothing Then myConnSeitenIndex.Dispose()
            ' Exit Function without assigning a result returns False, the Boolean default, to the
            ' caller.
            Exit Function
        End Try
        ' The helpers read these module fields rather than parameters, so all three must be set
        ' before the first step runs.
        dsUpdate = dsClientUPDaten
        ' With implicit conversion, the Form is cast to frmLokalCDUpdate at this assignment. A
        ' form of any other type raises InvalidCastException here, outside both Try blocks.
        frmAktLokalCDUpdate = aktfrmLokalCDUpdate
        strAktCDPfad = strCDPfad
        ' Order matters for references between tables. staProduktgruppenstruktur and the article
        ' group rows carry IDProduktgruppe, and the RENBEDOR rows carry IDArtikelgruppe, so their
        ' parent tables are written in earlier steps of this sequence.
        Try
            WriteProduktgruppe()
            WriteInhalt()
            WriteStruktur()
            WriteArtikelgruppe()
            WriteAktuellStrasse()
            WriteAktuellSchiene()
            ' Reached only after the last call returns. The String values the steps return are not
            ' looked at, so True means only that none of them threw.
            WriteUpdateCDClient = True
        Finally
            ' The connections are closed here, after all six steps have returned or one has failed.
            myConnData.Close()
            myConnIndex.Close()
            myConnSeitenIndex.Close()
            ' Dispose follows Close on each connection. The fields keep referring to the disposed
            ' objects until the next call assigns new ones.
            myConnData.Dispose()
            myConnIndex.Dispose()
            myConnSeitenIndex.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Adds one timestamped line at the top of the log, so the newest message is shown first. It
    ''' then lets the form repaint while the update keeps the UI thread busy.
    ''' </summary>
    Private Sub subMeldung(ByVal strMeldung As String)
        ' Example: with the log holding "A" and strMeldung "B", the new text is the current date
        ' and time (CStr(Now), in the current culture's format), a space, "B", a line break and
        ' then "A". The whole text is rebuilt on each call, so the cost grows with the length of
        ' the log.
        frmAktLokalCDUpdate.txtLog.Text = CStr(Now) & " " & strMeldung & vbNewLine & frmAktLokalCDUpdate.txtLog.Text
        ' DoEvents processes pending window messages. This lets each log line appear during the
        ' long synchronous run, and it also lets other UI events of the application run in
        ' between.
        Application.DoEvents()
        frmAktLokalCDUpdate.Refresh()
    End Sub

    ''' <summary>
    ''' Copies one file from the CD folder into strSYSDBPfad under the same relative name, through a
    ''' .tmp file that replaces the existing file only once the copy is complete. It returns a
    ''' not-found message when the name resolves outside either folder or the source does not exist.
    ''' Exceptions while opening, reading, writing, deleting or moving are not caught and propagate
    ''' to the Write* step. On success strMeldung is empty and strIDIndex echoes the strIDIndex
    ''' argument for the caller to index.
    ''' </summary>
    Private Function WriteFile(ByVal strFilename As String, ByVal strTitel As String, ByVal strIDIndex As String) As WriteClient
        ' Both fields start empty. The early exit below therefore returns an empty strIDIndex
        ' together with its message.
        WriteFile.strMeldung = ""
        WriteFile.strIDIndex = ""
        subMeldung("Datei " & strTitel & " wird kopiert")
        Dim myFileSourceStream As IO.Stream
        Dim myFileDestStream As IO.Stream

        ' Dim buffer(1023) declares indexes 0 to 1023, so the buffer holds 1024 bytes. bufferlen
        ' starts at that full length for the first Read.
        Dim buffer(1023) As Byte 'Länge für den Puffer im Speicher
        Dim bufferlen As Integer = buffer.Length 'Anzahl der gelesenen Bytes festlegen

        ' The name is appended to both roots, so it is checked against each. A relative name such
        ' as "..\x.pdf" would resolve outside the CD or target folder and is rejected with the
        ' same message as a missing source. OrElse stops at the first failing test. Existence is
        ' tested only for the source file.
        If Not IsInsideFolder(strAktCDPfad, strFilename) OrElse Not IsInsideFolder(strSYSDBPfad, strFilename) OrElse Not IO.File.Exists(strAktCDPfad & "\" & strFilename) Then
            subMeldung("Datei " & strTitel & " ist nicht vorhanden")
            WriteFile.strMeldung = "Datei " & strTitel & " ist nicht vorhanden"
            Exit Function
        End If

        ' The temporary file gets the target's name plus ".tmp" and therefore lies in the same
        ' folder as the target. The later Move is then a rename within that folder.
        Dim strFileNameDest As String = strFilename & ".tmp"

        ' The source is opened before the outer Try, so there is nothing to close if this throws.
        ' A locked or unreadable source file therefore propagates straight out of WriteFile.
        myFileSourceStream = IO.File.Open(strAktCDPfad & "\" & strFilename, IO.FileMode.Open, IO.FileAccess.Read)
        Try
            ' FileMode.Create truncates an existing temporary file, so a leftover from an earlier
            ' update is replaced, not extended.
            myFileDestStream = IO.File.Open(strSYSDBPfad & "\" & strFileNameDest, IO.FileMode.Create, IO.FileAccess.Write)
            Try
                Do
                    ' Read returns how many bytes it actually filled, and that count becomes the
                    ' size of the next request. Example: a 2500-byte file is read as 1024, 1024
                    ' and 452 bytes; the following request for 452 bytes returns 0.
                    bufferlen = myFileSourceStream.Read(buffer, 0, bufferlen) 'in den Puffer einlesen
                    ' Zero is the end-of-stream result, and it is the only way out of the loop.
                    If bufferlen = 0 Then Exit Do 'Schleife verlassen, falls kein Byte gelesen werden konnten
                    ' Only the bytes actually read are written, so the last, partly filled buffer
                    ' adds no leftover data from the previous pass.
                    myFileDestStream.Write(buffer, 0, bufferlen) 'Puffer ausgeben
                Loop
            Finally
                myFileDestStream.Close()
                myFileDestStream.Dispose()
            End Try
        Finally
            myFileSourceStream.Close()
            myFileSourceStream.Dispose()
        End Try

        ' The existing file is replaced only after the copy has completed.
        If IO.File.Exists(strSYSDBPfad & "\" & strFilename) Then IO.File.Delete(strSYSDBPfad & "\" & strFilename)
        ' File.Move throws when the destination already exists, which is why the old file is
        ' deleted on the line before. Between the delete and the move, no file exists under the
        ' final name.
        IO.File.Move(strSYSDBPfad & "\" & strFileNameDest, strSYSDBPfad & "\" & strFilename)
        ' Setting Normal clears attribute flags such as ReadOnly, Hidden or Archive on the final
        ' file.
        IO.File.SetAttributes(strSYSDBPfad & "\" & strFilename, FileAttribute.Normal)
        subMeldung("Datei " & strTitel & " korrekt übertragen")
        ' strIDIndex is filled only on this success path. The callers therefore reach WriteIndex
        ' only for files that were actually copied.
        WriteFile.strIDIndex = strIDIndex
        WriteFile.strMeldung = ""
    End Function

    ''' <summary>
    ''' Returns True when strBasis combined with strFilename resolves to a path inside strBasis.
    ''' Both paths go through GetFullPath, which resolves "." and ".." segments. Any exception from
    ''' it, for example for invalid path characters, yields False, so a bad name counts as outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal strBasis As String, ByVal strFilename As String) As Boolean
        Try
            ' The trailing backslash makes the prefix end at a folder boundary. With base C:\CD
            ' the prefix is C:\CD\, so C:\CDX\a.pdf does not match it.
            Dim strBasisVoll As String = IO.Path.GetFullPath(strBasis & "\")
            ' Example: base C:\CD and name ..\Windows\a.dll resolve to C:\Windows\a.dll, which
            ' does not start with C:\CD\, so the result is False. The name sub\a.pdf gives
            ' C:\CD\sub\a.pdf and True.
            Dim strDateiVoll As String = IO.Path.GetFullPath(strBasis & "\" & strFilename)
            ' Ordinal comparison that ignores case, in line with the case-insensitive Windows file
            ' system.
            Return strDateiVoll.StartsWith(strBasisVoll, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the search index entries for one ID in both index databases.
    ''' GetUpdateServerFileIndex supplies, for the ID and the CD path, a result whose non-empty
    ''' strMeldung is logged and returned. Otherwise it supplies a DataSet with staArtikelInhalt and
    ''' staArtikelInhaltSeiten rows. All stored rows with this IDArtikel are deleted and the
    ''' supplied rows inserted. Returns an empty string on success and the exception message on
    ''' failure; callers treat any non-empty result as failure.
    ''' </summary>
    Private Function WriteIndex(ByVal strIDArtikel As String) As String
        Dim dsIndex As DataSet
        Dim strSQL As String = ""
        Dim datIndex As UpdateCDFileIndexDetail

        ' The CD path comes from the module field, so this works only after WriteUpdateCDClient
        ' has set it.
        datIndex = GetUpdateServerFileIndex(strIDArtikel, strAktCDPfad)

        If datIndex.strMeldung <> "" Then
            subMeldung(datIndex.strMeldung)
            ' The message is both logged here and returned. The calling step then logs its own
            ' "not taken over" line for the row.
            WriteIndex = datIndex.strMeldung
            Exit Function
        End If
        'dsindex
        dsIndex = datIndex.dsIndex
        ' One Try spans the deletes, the schema loads, the row copies and both inserts. Any
        ' exception here becomes the returned message, including a missing table in dsIndex, for
        ' which Tables returns Nothing.
        Try
            Dim dt As DataTable = New DataTable
            Dim dta As OleDb.OleDbDataAdapter
            Dim cmd As OleDb.OleDbCommand

            Dim dtSeiten As DataTable = New DataTable
            Dim dtaSeiten As OleDb.OleDbDataAdapter
            Dim cmdSeiten As OleDb.OleDbCommand

            '****************************************************************************************************
            'Lösche Dataset

            'myConnIndex
            'Alle Daten aus dem Index löschen
            strSQL = "DELETE FROM staArtikelInhalt WHERE IDArtikel = ?"
            ' Each delete takes effect as soon as ExecuteNonQuery returns. If a later step in this
            ' block fails, the error is returned with this ID's previous entries already removed
            ' from the index.
            cmd = New OleDb.OleDbCommand(strSQL, myConnIndex)
            ' If(strIDArtikel, "") turns Nothing into an empty string before binding. OleDb binds
            ' "?" placeholders by position, so the parameter name is only a label and the order of
            ' AddWithValue calls decides the binding.
            cmd.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            'myConnSeitenIndex
            'Alle Daten aus dem SeitenIndex löschen
            strSQL = "DELETE FROM staArtikelInhaltSeiten WHERE IDArtikel = ?"
            cmd = New OleDb.OleDbCommand(strSQL, myConnSeitenIndex)
            cmd.Parameters.AddWithValue("@IDArtikel", If(strIDArtikel, ""))
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            '*********************************************************************************************************
            'SeitenIndex

            strSQL = "SELECT ID, IDArtikel, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhalt"
            ' WHERE ID=0 loads the table's column layout, giving dt the ID, IDArtikel and Inhalt
            ' columns for NewRow. Any row that does match ID 0 is loaded as Unchanged and is
            ' therefore not written back by the later Update.
            strSQL = strSQL & " WHERE ID=0"
            cmd = New OleDb.OleDbCommand(strSQL, myConnIndex)
            dt = New DataTable
            dta = New OleDb.OleDbDataAdapter(cmd)
            dta.Fill(dt)
            dta.Dispose()
            cmd.Dispose()

            strSQL = "SELECT ID, IDArtikel, Seite, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhaltSeiten"
            ' Same column-layout load for the page index, which has the extra Seite column.
            strSQL = strSQL & " WHERE ID=0"
            cmdSeiten = New OleDb.OleDbCommand(strSQL, myConnSeitenIndex)
            dtSeiten = New DataTable
            dtaSeiten = New OleDb.OleDbDataAdapter(cmdSeiten)
            dtaSeiten.Fill(dtSeiten)
            dtaSeiten.Dispose()
            cmdSeiten.Dispose()

            '***********************************************************************************
            'Index parsen
            Dim dr As DataRow
            Dim drupdate As DataRow

            'Neue Records an DataTable
            For Each dr In dsIndex.Tables("staArtikelInhalt").Rows
                ' New rows get only IDArtikel and Inhalt; ID is not assigned. Rows added this way
                ' are in the Added state, which Update turns into INSERT statements.
                drupdate = dt.NewRow
                drupdate.BeginEdit()
                drupdate("IDArtikel") = dr("IDArtikel")
                drupdate("Inhalt") = dr("Inhalt")
                drupdate.EndEdit()
                dt.Rows.Add(drupdate)
            Next

            ' One page row per source row, with its Seite value. A source without page rows leaves
            ' dtSeiten empty, and its Update then inserts nothing.
            For Each dr In dsIndex.Tables("staArtikelInhaltSeiten").Rows
                drupdate = dtSeiten.NewRow
                drupdate.BeginEdit()
                drupdate("IDArtikel") = dr("IDArtikel")
                drupdate("Seite") = dr("Seite")
                drupdate("Inhalt") = dr("Inhalt")
                drupdate.EndEdit()
                dtSeiten.Rows.Add(drupdate)
            Next
            'Index schreiben
            '*********************************************************************************
            'Schreibe Dateien
            Dim cmbBuilder As OleDb.OleDbCommandBuilder

            ' This new adapter is never filled. It only gives the command builder a SelectCommand
            ' from which it derives INSERT and UPDATE statements, using the column and key
            ' information of this SELECT.
            strSQL = "SELECT ID, IDArtikel, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhalt"
            dta = New OleDb.OleDbDataAdapter(strSQL, myConnIndex)
            cmbBuilder = New OleDb.OleDbCommandBuilder(dta)
            ' GetUpdateCommand needs key column information in the SELECT and throws without it.
            ' That exception is caught below and returned like any other failure.
            dta.InsertCommand = cmbBuilder.GetInsertCommand()
            dta.UpdateCommand = cmbBuilder.GetUpdateCommand()
            ' Update sends one INSERT per Added row and skips the Unchanged rows from the schema
            ' load. Example: 40 content rows in dsIndex produce 40 INSERTs on myConnIndex.
            dta.Update(dt)
            ' AcceptChanges marks the inserted rows Unchanged before the table is disposed.
            dt.AcceptChanges()
            dt.Dispose()
            cmbBuilder.Dispose()
            dta.Dispose()
            '****************************************************************************************
            'SEITENINDEX
            strSQL = "SELECT ID, IDArtikel, Seite, Inhalt"
            strSQL = strSQL & " FROM staArtikelInhaltSeiten"
            ' The page index is written with the same builder pattern on its own connection, after
            ' the content index has been written.
            dtaSeiten = New OleDb.OleDbDataAdapter(strSQL, myConnSeitenIndex)
            cmbBuilder = New OleDb.OleDbCommandBuilder(dtaSeiten)
            dtaSeiten.InsertCommand = cmbBuilder.GetInsertCommand()
            dtaSeiten.UpdateCommand = cmbBuilder.GetUpdateCommand()
            dtaSeiten.Update(dtSeiten)
            dtSeiten.AcceptChanges()
            dtSeiten.Dispose()
            cmbBuilder.Dispose()
            dtaSeiten.Dispose()
            '*****************************************************************************************
            'Fertig
        Catch ex As Exception
            ' The message is returned without being logged here. The callers only test whether it
            ' is non-empty and then log their own line.
            WriteIndex = ex.Message
            Exit Function
        Finally

        End Try
        ' The empty string is the success value the callers test for.
        WriteIndex = ""
    End Function

    ''' <summary>
    ''' Applies the vgProduktgruppe rows of the update DataSet to the data database. Rows with upNeu
    ''' True are inserted, and the others overwrite the stored row with the same IDProduktgruppe.
    ''' Values are copied column by column by name, so the source table must contain every column of
    ''' the SELECT list. Product groups bring no files.
    ''' </summary>
    Private Function WriteProduktgruppe() As String
        Dim strSQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim dta As OleDb.OleDbDataAdapter
        Dim cmb As OleDb.OleDbCommandBuilder
        Dim dr As DataRow
        Dim dt As New DataTable
        Dim drUpdate As DataRow
        Dim dc As DataColumn

        subMeldung("Produktgruppen werden überprüft")
        ' Rows are handled one at a time, each with its own fetch and Update. A failure partway
        ' through therefore leaves the earlier rows already written. A missing table in dsUpdate
        ' gives Nothing here, and the resulting exception propagates out of the step.
        For Each dr In dsUpdate.Tables("vgProduktgruppe").Rows
            ' With implicit conversion, the field value is compared to True. Any row whose upNeu
            ' is not True takes the change path.
            If dr("upNeu") = True Then
                'Neu
                Try
                    ' The insert path loads the whole table with this unfiltered SELECT, which
                    ' gives dt the column layout for NewRow; the loaded rows stay Unchanged.
                    ' Example: with 500 stored groups, dt holds 500 Unchanged rows plus the new
                    ' one, and Update sends a single INSERT.
                    strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM vgProduktgruppe"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    ' The previous row's table is disposed and a new one created. Added or
                    ' Modified rows from an earlier iteration are therefore never sent again.
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    ' Fill has already copied the data into dt, so the command and adapter can be
                    ' disposed before the new row is built.
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                drUpdate = dt.NewRow
                drUpdate.BeginEdit()
                ' Every column of the target table is filled from the source row by name. A column
                ' missing in the update DataSet raises an exception outside any Try, and it
                ' propagates out of the step.
                For Each dc In dt.Columns
                    drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                Next
                drUpdate.EndEdit()
                dt.Rows.Add(drUpdate)
                strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM vgProduktgruppe"
                ' A second adapter over the same SELECT text is never filled. It gives the command
                ' builder a SelectCommand to derive INSERT and UPDATE from.
                dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cmb = New OleDb.OleDbCommandBuilder(dta)
                dta.InsertCommand = cmb.GetInsertCommand()
                dta.UpdateCommand = cmb.GetUpdateCommand()
                dta.Update(dt)
                dt.AcceptChanges()
                cmb.Dispose()
                dta.Dispose()
                ' The log line follows the Update, so an insert that throws leaves no "added"
                ' message.
                subMeldung("Produktgruppe " & dr("Bezeichnung") & " hinzugefügt")
            Else
                'Geändert
                Try
                    strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM vgProduktgruppe"
                    strSQL = strSQL & " WHERE vgProduktgruppe.IDProduktgruppe = ?"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    ' The key is passed as text to the positional "?" placeholder.
                    cmd.Parameters.AddWithValue("@IDProduktgruppe", dr("IDProduktgruppe").ToString())
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                ' When no stored row has this key, the source row is skipped without a log line.
                ' This path only updates and never inserts.
                If dt.Rows.Count > 0 Then
                    ' Rows(0) is the first row returned for the key. Editing it in place marks it
                    ' Modified, which Update turns into an UPDATE.
                    drUpdate = dt.Rows(0)
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        ' The key column is copied too, with the same value it was looked up by.
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM vgProduktgruppe"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    ' The generated UPDATE compares the original values in its WHERE clause. A row
                    ' changed in the database between Fill and Update makes it throw
                    ' DBConcurrencyException, which propagates out of the step.
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Produktgruppe " & dr("Bezeichnung") & " geändert")
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Applies staCDProduktion rows. A row with upDownload True and a non-null InhaltLink first has
    ''' its InhaltDatei copied and then indexed under IDCDProduktion. The row is written only if
    ''' both succeed; otherwise the failure is logged and the row skipped. Rows without upDownload
    ''' True or with a null link are written directly. Insert and update follow WriteProduktgruppe,
    ''' keyed by IDCDProduktion.
    ''' </summary>
    Private Function WriteInhalt() As String
        Dim dt As New DataTable
        Dim strSQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim dta As OleDb.OleDbDataAdapter
        Dim cmb As OleDb.OleDbCommandBuilder
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim drUpdate As DataRow
        Dim WriteFileResult As WriteClient
        Dim strIndex As String
        Dim blnOK As Boolean = True

        subMeldung("Inhaltsverzeichnisse werden überprüft")

        For Each dr In dsUpdate.Tables("staCDProduktion").Rows
            ' blnOK is reset for each row, so one failed file does not block the rows after it.
            blnOK = True
            If dr("upDownload") = True Then
                If Not IsDBNull(dr("InhaltLink")) Then
                    ' Bezeichnung is the title shown in the log. The third argument comes back as
                    ' strIDIndex and becomes the key under which WriteIndex replaces the index
                    ' entries.
                    WriteFileResult = WriteFile(dr("InhaltDatei"), dr("Bezeichnung"), dr("IDCDProduktion")) 'dateiname, bezeichnung
                    If WriteFileResult.strMeldung <> "" Then
                        blnOK = False
                        subMeldung("Inhaltsverzeichnis " & dr("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        ' Indexing runs only after a successful copy. strIDIndex holds the
                        ' IDCDProduktion passed to WriteFile, converted to String.
                        strIndex = WriteIndex(WriteFileResult.strIDIndex) 'ID
                        If strIndex <> "" Then
                            blnOK = False
                            subMeldung("Inhaltsverzeichnis " & dr("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If
            ' A row whose file or index failed is not written, so the stored row keeps its
            ' previous values or stays absent.
            If blnOK Then
                If dr("upNeu") = True Then
                    'Neu
                    Try
                        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strSQL = strSQL & " FROM staCDProduktion"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    drUpdate = dt.NewRow
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    dt.Rows.Add(drUpdate)
                    strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                    strSQL = strSQL & " FROM staCDProduktion"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Inhaltsverzeichnis " & dr("Bezeichnung") & " hinzugefügt")
                Else
                    Try
                        'Geändert
                        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strSQL = strSQL & " FROM staCDProduktion"
                        strSQL = strSQL & " WHERE IDCDProduktion = ?"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        ' Lookup of the stored row by IDCDProduktion, passed as text.
                        cmd.Parameters.AddWithValue("@IDCDProduktion", dr("IDCDProduktion").ToString())
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    ' An unknown key leaves the row unwritten, even when its file was copied and
                    ' indexed above.
                    If dt.Rows.Count > 0 Then
                        drUpdate = dt.Rows(0)
                        drUpdate.BeginEdit()
                        For Each dc In dt.Columns
                            drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                        Next
                        drUpdate.EndEdit()
                        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
                        strSQL = strSQL & " FROM staCDProduktion"
                        dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                        cmb = New OleDb.OleDbCommandBuilder(dta)
                        dta.InsertCommand = cmb.GetInsertCommand()
                        dta.UpdateCommand = cmb.GetUpdateCommand()
                        dta.Update(dt)
                        dt.AcceptChanges()
                        cmb.Dispose()
                        dta.Dispose()
                        subMeldung("Inhaltsverzeichnis " & dr("Bezeichnung") & " geändert")
                    Else
                        'Nicht geändert oder nicht gefunden
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Applies four tables in turn. staProduktgruppenstruktur and
    ''' staProduktgruppenstrukturAusnahmen bring no files. staProduktVersionen and
    ''' staProduktVersionenArtikel may bring a file, which is copied and indexed before the row is
    ''' written. Each loop uses the insert-or-update pattern of WriteProduktgruppe, keyed by the
    ''' table's own ID column. The DataTable dt is shared by all loops and replaced before each
    ''' fetch.
    ''' </summary>
    Private Function WriteStruktur() As String
        Dim dt As New DataTable
        Dim strSQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim dta As OleDb.OleDbDataAdapter
        Dim cmb As OleDb.OleDbCommandBuilder
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim drUpdate As DataRow
        Dim WriteFileResult As WriteClient
        Dim strIndex As String
        Dim blnOK As Boolean = True

        subMeldung("Produktstrukturen werden überprüft")

        ' Structure rows have no file branch. The log lines name them by NUMMER and Titel.
        For Each dr In dsUpdate.Tables("staProduktgruppenstruktur").Rows
            ' Rows with upNeu True are inserted after a full-table load; all others update the row
            ' with the same IDProduktgruppenStruktur, if one exists.
            If dr("upNeu") = True Then
                'Neu
                Try
                    strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                    strSQL = strSQL & " FROM staProduktgruppenstruktur"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                drUpdate = dt.NewRow
                drUpdate.BeginEdit()
                For Each dc In dt.Columns
                    drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                Next
                drUpdate.EndEdit()
                dt.Rows.Add(drUpdate)
                strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                strSQL = strSQL & " FROM staProduktgruppenstruktur"
                dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cmb = New OleDb.OleDbCommandBuilder(dta)
                dta.InsertCommand = cmb.GetInsertCommand()
                dta.UpdateCommand = cmb.GetUpdateCommand()
                dta.Update(dt)
                dt.AcceptChanges()
                cmb.Dispose()
                dta.Dispose()
                subMeldung("Produktgruppenstruktur " & dr("NUMMER") & " " & dr("Titel") & " hinzugefügt")
            Else
                'Geändert
                Try
                    strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                    strSQL = strSQL & " FROM staProduktgruppenstruktur"
                    strSQL = strSQL & " WHERE IDProduktgruppenStruktur = ?"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    cmd.Parameters.AddWithValue("@IDProduktgruppenStruktur", dr("IDProduktgruppenStruktur").ToString())
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                If dt.Rows.Count > 0 Then
                    drUpdate = dt.Rows(0)
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    strSQL = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
                    strSQL = strSQL & " FROM staProduktgruppenstruktur"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Produktgruppenstruktur " & dr("NUMMER") & " " & dr("Titel") & " geändert")
                Else
                    'Nicht geändert oder nicht gefunden
                End If
            End If
        Next

        ' Exception rows are keyed by IDProduktgruppenStrukturAusnahmen. They are written after
        ' the structure rows, whose IDProduktgruppenStruktur they carry.
        For Each dr In dsUpdate.Tables("staProduktgruppenstrukturAusnahmen").Rows
            If dr("upNeu") = True Then
                'Neu
                Try
                    strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                drUpdate = dt.NewRow
                drUpdate.BeginEdit()
                For Each dc In dt.Columns
                    drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                Next
                drUpdate.EndEdit()
                dt.Rows.Add(drUpdate)
                strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
                dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cmb = New OleDb.OleDbCommandBuilder(dta)
                dta.InsertCommand = cmb.GetInsertCommand()
                dta.UpdateCommand = cmb.GetUpdateCommand()
                dta.Update(dt)
                dt.AcceptChanges()
                cmb.Dispose()
                dta.Dispose()
                subMeldung("Produktgruppenstruktur Ausnahmen " & dr("NUMMER") & " " & dr("Titel") & " hinzugefügt")
            Else
                'Geändert
                Try
                    strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
                    strSQL = strSQL & " WHERE IDProduktgruppenStrukturAusnahmen = ?"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    cmd.Parameters.AddWithValue("@IDProduktgruppenStrukturAusnahmen", dr("IDProduktgruppenStrukturAusnahmen").ToString())
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                If dt.Rows.Count > 0 Then
                    drUpdate = dt.Rows(0)
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Produktgruppenstruktur Ausnahmen " & dr("NUMMER") & " " & dr("Titel") & " geändert")
                Else
                    'Nicht geändert oder nicht gefunden
                End If
            End If
        Next

        subMeldung("Produktversionen werden überprüft")

        ' Product versions: the file test looks at DateiLink, and the file name comes from
        ' DateiDatei.
        For Each dr In dsUpdate.Tables("staProduktVersionen").Rows
            ' blnOK is reset per row, so rows without a file, or whose file succeeded, are written
            ' even after an earlier row failed.
            blnOK = True
            If dr("upDownload") = True Then
                If Not IsDBNull(dr("DateiLink")) Then
                    ' The index key is IDProduktVersion, so this version's index entries are
                    ' replaced under that ID.
                    WriteFileResult = WriteFile(dr("DateiDatei"), dr("Titel"), dr("IDProduktVersion"))
                    If WriteFileResult.strMeldung <> "" Then
                        blnOK = False
                        subMeldung("Produktversion " & dr("Titel") & " wurde nicht übernommen")
                    Else
                        strIndex = WriteIndex(WriteFileResult.strIDIndex) 'ID
                        If strIndex <> "" Then
                            blnOK = False
                            subMeldung("Produktversion " & dr("Titel") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If
            ' As in WriteInhalt, a failed copy or index keeps this row from being written.
            If blnOK Then
                If dr("upNeu") = True Then
                    'Neu
                    Try
                        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM staProduktVersionen"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    drUpdate = dt.NewRow
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    dt.Rows.Add(drUpdate)
                    strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                    strSQL = strSQL & " FROM staProduktVersionen"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Produktversion " & dr("Titel") & " hinzugefügt")
                Else
                    'Geändert
                    Try
                        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM staProduktVersionen"
                        strSQL = strSQL & " WHERE IDProduktVersion = ?"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        cmd.Parameters.AddWithValue("@IDProduktVersion", dr("IDProduktVersion").ToString())
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    If dt.Rows.Count > 0 Then
                        drUpdate = dt.Rows(0)
                        drUpdate.BeginEdit()
                        For Each dc In dt.Columns
                            drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                        Next
                        drUpdate.EndEdit()
                        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM staProduktVersionen"
                        dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                        cmb = New OleDb.OleDbCommandBuilder(dta)
                        dta.InsertCommand = cmb.GetInsertCommand()
                        dta.UpdateCommand = cmb.GetUpdateCommand()
                        dta.Update(dt)
                        dt.AcceptChanges()
                        cmb.Dispose()
                        dta.Dispose()
                        subMeldung("Produktversion " & dr("Titel") & " geändert")
                    Else
                        'Nicht geändert oder nicht gefunden
                    End If
                End If
            End If
        Next

        subMeldung("Produktversionen Artikel werden überprüft")
        ' Article rows of product versions, written after the versions, whose IDProduktVersion
        ' they carry.
        For Each dr In dsUpdate.Tables("staProduktVersionenArtikel").Rows
            blnOK = True
            If dr("upDownload") = True Then
                If Not IsDBNull(dr("ArtikelLink")) Then
                    ' ArtikelDatei is passed both as the file name and as the title shown in the
                    ' log. The index key is IDArtikel.
                    WriteFileResult = WriteFile(dr("ArtikelDatei"), dr("ArtikelDatei"), dr("IDArtikel"))
                    If WriteFileResult.strMeldung <> "" Then
                        blnOK = False
                        subMeldung("Produktversion Artikel " & dr("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        strIndex = WriteIndex(WriteFileResult.strIDIndex) 'ID
                        If strIndex <> "" Then
                            blnOK = False
                            subMeldung("Produktversion Artikel " & dr("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If
            If blnOK Then
                If dr("upNeu") = True Then
                    'Neu
                    Try
                        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strSQL = strSQL & " FROM staProduktVersionenArtikel"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    drUpdate = dt.NewRow
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    dt.Rows.Add(drUpdate)
                    strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                    strSQL = strSQL & " FROM staProduktVersionenArtikel"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Produktversion Artikel " & dr("ArtikelDatei") & " hinzugefügt")
                Else
                    'Geändert
                    Try
                        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strSQL = strSQL & " FROM staProduktVersionenArtikel"
                        ' Updates look up by IDProduktArtikel, while the index above is keyed by
                        ' IDArtikel.
                        strSQL = strSQL & " WHERE IDProduktArtikel = ?"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        cmd.Parameters.AddWithValue("@IDProduktArtikel", dr("IDProduktArtikel").ToString())
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    If dt.Rows.Count > 0 Then
                        drUpdate = dt.Rows(0)
                        drUpdate.BeginEdit()
                        For Each dc In dt.Columns
                            drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                        Next
                        drUpdate.EndEdit()
                        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
                        strSQL = strSQL & " FROM staProduktVersionenArtikel"
                        dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                        cmb = New OleDb.OleDbCommandBuilder(dta)
                        dta.InsertCommand = cmb.GetInsertCommand()
                        dta.UpdateCommand = cmb.GetUpdateCommand()
                        dta.Update(dt)
                        dt.AcceptChanges()
                        cmb.Dispose()
                        dta.Dispose()
                        subMeldung("Produktversion Artikel " & dr("ArtikelDatei") & " geändert")
                    Else
                        'Nicht geändert oder nicht gefunden
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Applies staProduktgruppenArtikelgruppen, which brings no files, and then
    ''' staProduktgruppenArtikelgruppenArtikel. Rows of the second table may bring a file that is
    ''' copied and indexed under IDArtikel before the row is written. Insert and update follow the
    ''' pattern of WriteProduktgruppe.
    ''' </summary>
    Private Function WriteArtikelgruppe() As String
        Dim dt As New DataTable
        Dim strSQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim dta As OleDb.OleDbDataAdapter
        Dim cmb As OleDb.OleDbCommandBuilder
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim drUpdate As DataRow
        Dim WriteFileResult As WriteClient
        Dim strIndex As String
        Dim blnOK As Boolean = True

        subMeldung("Produktgruppen Artikelgruppen werden überprüft")

        ' Article groups are keyed by IDArtikelgruppe and written in the DataSet's order, with one
        ' fetch and one Update per row.
        For Each dr In dsUpdate.Tables("staProduktgruppenArtikelgruppen").Rows
            If dr("upNeu") = True Then
                'Neu
                Try
                    strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                drUpdate = dt.NewRow
                drUpdate.BeginEdit()
                For Each dc In dt.Columns
                    drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                Next
                drUpdate.EndEdit()
                dt.Rows.Add(drUpdate)
                strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
                dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                cmb = New OleDb.OleDbCommandBuilder(dta)
                dta.InsertCommand = cmb.GetInsertCommand()
                dta.UpdateCommand = cmb.GetUpdateCommand()
                dta.Update(dt)
                dt.AcceptChanges()
                cmb.Dispose()
                dta.Dispose()
                subMeldung("Artikelgruppe " & dr("Bezeichnung") & " hinzugefügt")
            Else
                'Geändert
                Try
                    strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
                    strSQL = strSQL & " WHERE IDArtikelgruppe = ?"
                    cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                    cmd.Parameters.AddWithValue("@IDArtikelgruppe", dr("IDArtikelgruppe").ToString())
                    dt.Dispose()
                    dt = New DataTable
                    dta = New OleDb.OleDbDataAdapter(cmd)
                    dta.Fill(dt)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    dta.Dispose()
                    cmd.Dispose()
                End Try
                If dt.Rows.Count > 0 Then
                    drUpdate = dt.Rows(0)
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Artikelgruppe " & dr("Bezeichnung") & " geändert")
                Else
                    'Nicht geändert oder nicht gefunden
                End If
            End If
        Next

        subMeldung("Produktgruppen Artikelgruppen Artikel werden überprüft")
        ' Article rows of the groups. blnOK is reset per row before the file branch.
        For Each dr In dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Rows
            blnOK = True
            If dr("upDownload") = True Then
                ' Unlike most other file tables, this test looks at IDArtikel rather than a link
                ' column. A row with an ID goes to WriteFile even when ArtikelLink is null.
                If Not IsDBNull(dr("IDArtikel")) Then
                    ' ArtikelDatei is the file name, Bezeichnung the log title, and IDArtikel the
                    ' index key.
                    WriteFileResult = WriteFile(dr("ArtikelDatei"), dr("Bezeichnung"), dr("IDArtikel"))
                    If WriteFileResult.strMeldung <> "" Then
                        blnOK = False
                        subMeldung("Artikelgruppen Artikel " & dr("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strIndex = WriteIndex(WriteFileResult.strIDIndex) 'ID
                        If strIndex <> "" Then
                            blnOK = False
                            subMeldung("Artikelgruppen Artikel " & dr("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If
            If blnOK Then
                If dr("upNeu") = True Then
                    'Neu
                    Try
                        strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    drUpdate = dt.NewRow
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    dt.Rows.Add(drUpdate)
                    strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                    strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Artikelgruppen Artikel " & dr("Bezeichnung") & " hinzugefügt")
                Else
                    'Geändert
                    Try
                        strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel"
                        ' The lookup uses IDArtikel, not IDArtikelArtikelgruppen. When several
                        ' stored rows share an IDArtikel, Rows(0) below takes the first one
                        ' returned and the others keep their values.
                        strSQL = strSQL & " WHERE IDArtikel = ?"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        cmd.Parameters.AddWithValue("@IDArtikel", dr("IDArtikel").ToString())
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    If dt.Rows.Count > 0 Then
                        drUpdate = dt.Rows(0)
                        drUpdate.BeginEdit()
                        For Each dc In dt.Columns
                            drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                        Next
                        drUpdate.EndEdit()
                        strSQL = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppenArtikel"
                        dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                        cmb = New OleDb.OleDbCommandBuilder(dta)
                        dta.InsertCommand = cmb.GetInsertCommand()
                        dta.UpdateCommand = cmb.GetUpdateCommand()
                        dta.Update(dt)
                        dt.AcceptChanges()
                        cmb.Dispose()
                        dta.Dispose()
                        subMeldung("Artikelgruppen Artikel " & dr("Bezeichnung") & " geändert")
                    Else
                        'Nicht geändert oder nicht gefunden
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Same flow for pubRENBEDORAktuellStrasse, keyed by IDArtikel. It runs after the article groups
    ''' because its rows carry IDArtikelgruppe.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String
        Dim dt As New DataTable
        Dim strSQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim dta As OleDb.OleDbDataAdapter
        Dim cmb As OleDb.OleDbCommandBuilder
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim drUpdate As DataRow
        Dim WriteFileResult As WriteClient
        Dim strIndex As String
        ' blnOK has no initial value here. It is set to True at the top of each row.
        Dim blnOK As Boolean

        subMeldung("RENBEDOR-aktuell Straße wird überprüft")
        ' Rows are processed in the DataSet's order, with one fetch and one Update per row.
        For Each dr In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
            blnOK = True
            If dr("upDownload") = True Then
                ' The file branch needs upDownload True and a non-null IDArtikel, as in
                ' WriteArtikelgruppe.
                If Not IsDBNull(dr("IDArtikel")) Then
                    ' ArtikelDatei is the file name, Bezeichnung the log title, and IDArtikel the
                    ' key under which the index is rebuilt.
                    WriteFileResult = WriteFile(dr("ArtikelDatei"), dr("Bezeichnung"), dr("IDArtikel"))
                    If WriteFileResult.strMeldung <> "" Then
                        blnOK = False
                        subMeldung("Artikel " & dr("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strIndex = WriteIndex(WriteFileResult.strIDIndex) 'ID
                        If strIndex <> "" Then
                            blnOK = False
                            subMeldung("Artikel " & dr("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If
            If blnOK Then
                ' New rows go through a full-table load of pubRENBEDORAktuellStrasse before the
                ' single INSERT.
                If dr("upNeu") = True Then
                    'Neu
                    Try
                        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    drUpdate = dt.NewRow
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    dt.Rows.Add(drUpdate)
                    strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                    strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Artikel " & dr("Bezeichnung") & " hinzugefügt")
                Else
                    'Geändert
                    Try
                        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
                        strSQL = strSQL & " WHERE IDArtikel = ?"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        ' The lookup uses IDArtikel, the same column the index is keyed by.
                        cmd.Parameters.AddWithValue("@IDArtikel", dr("IDArtikel").ToString())
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    ' An unknown IDArtikel leaves the row unwritten, although its file and index
                    ' may already have been replaced above.
                    If dt.Rows.Count > 0 Then
                        drUpdate = dt.Rows(0)
                        drUpdate.BeginEdit()
                        For Each dc In dt.Columns
                            drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                        Next
                        drUpdate.EndEdit()
                        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
                        dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                        cmb = New OleDb.OleDbCommandBuilder(dta)
                        dta.InsertCommand = cmb.GetInsertCommand()
                        dta.UpdateCommand = cmb.GetUpdateCommand()
                        dta.Update(dt)
                        dt.AcceptChanges()
                        cmb.Dispose()
                        dta.Dispose()
                        subMeldung("Artikel " & dr("Bezeichnung") & " geändert")
                    Else
                        'Nicht geändert oder nicht gefunden
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Same flow as the road table, for pubRENBEDORAktuellSchiene. The two tables are handled
    ''' independently: an article listed in both is copied and indexed twice, and the second run
    ''' replaces the first run's index entries.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String
        Dim dt As New DataTable
        Dim strSQL As String
        Dim cmd As OleDb.OleDbCommand
        Dim dta As OleDb.OleDbDataAdapter
        Dim cmb As OleDb.OleDbCommandBuilder
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim drUpdate As DataRow
        Dim WriteFileResult As WriteClient
        Dim strIndex As String
        ' blnOK is set per row at the top of the loop.
        Dim blnOK As Boolean

        subMeldung("RENBEDOR-aktuell Schiene wird überprüft")
        ' Reads the pubRENBEDORAktuellSchiene table of the update DataSet. A missing table gives
        ' Nothing here, and the exception propagates out of WriteUpdateCDClient after the
        ' connections are closed.
        For Each dr In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
            blnOK = True
            If dr("upDownload") = True Then
                ' Same file condition as the road table: upDownload True and a non-null IDArtikel.
                If Not IsDBNull(dr("IDArtikel")) Then
                    WriteFileResult = WriteFile(dr("ArtikelDatei"), dr("Bezeichnung"), dr("IDArtikel"))
                    If WriteFileResult.strMeldung <> "" Then
                        blnOK = False
                        subMeldung("Artikel " & dr("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strIndex = WriteIndex(WriteFileResult.strIDIndex) 'ID
                        If strIndex <> "" Then
                            blnOK = False
                            subMeldung("Artikel " & dr("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If
            If blnOK Then
                If dr("upNeu") = True Then
                    'Neu
                    Try
                        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    drUpdate = dt.NewRow
                    drUpdate.BeginEdit()
                    For Each dc In dt.Columns
                        drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                    Next
                    drUpdate.EndEdit()
                    dt.Rows.Add(drUpdate)
                    strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                    strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
                    dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                    cmb = New OleDb.OleDbCommandBuilder(dta)
                    dta.InsertCommand = cmb.GetInsertCommand()
                    dta.UpdateCommand = cmb.GetUpdateCommand()
                    dta.Update(dt)
                    dt.AcceptChanges()
                    cmb.Dispose()
                    dta.Dispose()
                    subMeldung("Artikel " & dr("Bezeichnung") & " hinzugefügt")
                Else
                    'Geändert
                    Try
                        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
                        strSQL = strSQL & " WHERE IDArtikel = ?"
                        cmd = New OleDb.OleDbCommand(strSQL, myConnData)
                        ' Lookup by IDArtikel, passed as text to the positional placeholder.
                        cmd.Parameters.AddWithValue("@IDArtikel", dr("IDArtikel").ToString())
                        dt.Dispose()
                        dt = New DataTable
                        dta = New OleDb.OleDbDataAdapter(cmd)
                        dta.Fill(dt)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        dta.Dispose()
                        cmd.Dispose()
                    End Try
                    ' An unknown IDArtikel skips the row without a log line.
                    If dt.Rows.Count > 0 Then
                        drUpdate = dt.Rows(0)
                        drUpdate.BeginEdit()
                        For Each dc In dt.Columns
                            drUpdate(dc.ColumnName) = dr(dc.ColumnName)
                        Next
                        drUpdate.EndEdit()
                        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
                        dta = New OleDb.OleDbDataAdapter(strSQL, myConnData)
                        cmb = New OleDb.OleDbCommandBuilder(dta)
                        dta.InsertCommand = cmb.GetInsertCommand()
                        dta.UpdateCommand = cmb.GetUpdateCommand()
                        dta.Update(dt)
                        dt.AcceptChanges()
                        cmb.Dispose()
                        dta.Dispose()
                        ' This is the last database write of the run. WriteUpdateCDClient sets its
                        ' result to True once this step returns.
                        subMeldung("Artikel " & dr("Bezeichnung") & " geändert")
                    Else
                        'Nicht geändert oder nicht gefunden
                    End If
                End If
            End If
        Next
    End Function


End Module
