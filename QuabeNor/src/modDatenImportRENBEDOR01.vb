Imports System.Data.OleDb

Module modDatenImportRENBEDOR01

    ''' <summary>
    ''' Source connection. MakeDatenimportRENBEDOR01 opens it, and every Make routine below shares
    ''' it, so those routines may only run while it is open.
    ''' </summary>
    Private myConnRENBEDOR01 As OleDb.OleDbConnection
    ''' <summary>
    ''' Target connection. It has the same lifetime rule as the source connection and receives every
    ''' insert.
    ''' </summary>
    Private myConnRENBEDOR02 As OleDb.OleDbConnection

    ''' <summary>
    ''' Copies all reference tables from the source database at strRENBEDOR01Pfad into the target
    ''' database at strRENBEDOR02Pfad. It returns False only when a connection cannot be opened.
    ''' Every later failure is either shown in a message box or thrown to the caller.
    ''' </summary>
    Public Function MakeDatenimportRENBEDOR01(ByVal strRENBEDOR01Pfad As String, ByVal strRENBEDOR02Pfad As String) As Boolean

        Try
            Dim strCon As String
            ' The Jet 4.0 OLE DB provider exists only for 32-bit, so the process must run as
            ' 32-bit. Both paths are wrapped in single quotes, so a path containing a single quote
            ' breaks the connection string.
            strCon = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                    "Jet OLEDB:Database Password='<database-password>';" & _
                    "Jet OLEDB:Database Locking Mode=0;" & _
                    "Data Source='" & strRENBEDOR01Pfad & "';"
            myConnRENBEDOR01 = New OleDb.OleDbConnection(strCon)
            myConnRENBEDOR01.Open()
            strCon = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                    "Jet OLEDB:Database Password='<database-password>';" & _
                    "Jet OLEDB:Database Locking Mode=0;" & _
                    "Data Source='" & strRENBEDOR02Pfad & "';"
            myConnRENBEDOR02 = New OleDb.OleDbConnection(strCon)
            myConnRENBEDOR02.Open()

        Catch ex As Exception
            If myConnRENBEDOR01 IsNot Nothing Then myConnRENBEDOR01.Dispose()
            If myConnRENBEDOR02 IsNot Nothing Then myConnRENBEDOR02.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
            Return False
        End Try

        ' Each routine inserts its rows on its own. If one routine throws, the tables copied
        ' before it are already filled in the target. The source path is passed on so that
        ' referenced files can be found next to the source database.
        Try
        MakeRENBEDORAktuellSchiene(strRENBEDOR01Pfad)

        MakeRENBEDORAktuellStrasse(strRENBEDOR01Pfad)

        MakeCDProduktion()

        MakeLizenzen()

        MakeProduktgruppenArtikelgruppen()

        MakeProduktgruppenArtikelgruppenArtikel(strRENBEDOR01Pfad)

        MakeProduktgruppenstruktur()

        MakeProduktgruppenstrukturAusnahmen()

        MakeProduktVersionen(strRENBEDOR01Pfad)

        MakeProduktVersionenArtikel(strRENBEDOR01Pfad)

        MakeProduktgruppe()

        MakeSoftwareClient()
        MakeSoftwareServer()

        Finally
        ' The connections are closed here whether or not a routine above threw.
        myConnRENBEDOR01.Close()
        myConnRENBEDOR01.Dispose()
        myConnRENBEDOR02.Close()
        myConnRENBEDOR02.Dispose()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copies pubRENBEDORAktuellSchiene and stores an MD5 checksum of each row's ArtikelDatei file
    ''' in md5FGD. PDFSeiten, StartSeite and AenderungsdatumIntern exist only in the target and are
    ''' not set here.
    ''' </summary>
    Private Sub MakeRENBEDORAktuellSchiene(ByVal strRENBEDOR01Pfad As String)
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySchienenSource As New DataTable
        Dim mySchienen As New DataTable

        Dim strDatFGD As String
        Dim strTempFGD As String

        ' Referenced files are resolved against the source database's folder. For example, source
        ' "D:\Import\quelle.mdb" and ArtikelDatei "a.pdf" give "D:\Import\a.pdf".
        Dim myPfad As String = IO.Path.GetDirectoryName(strRENBEDOR01Pfad)

        ' A read failure is only shown in a message box. The routine then continues with whatever
        ' was loaded before the failure.
        Try
            'Lesen
            sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"
            sqlString &= " FROM pubRENBEDORAktuellSchiene"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            ' The connection is already open, so Fill leaves it open for the next query and for
            ' the later routines.
            mySUDA.Fill(mySchienenSource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
            sqlString &= " FROM pubRENBEDORAktuellSchiene"
            ' This condition matches no row as long as IDArtikel is never NULL. It therefore loads
            ' only the target's columns and types, including the target-only columns.
            sqlString &= " WHERE  IDArtikel IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienen)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySchienenSource.Rows
            ' Both values are reset for each row so that a file name or checksum cannot carry over
            ' from the previous row.
            strTempFGD = ""
            strDatFGD = ""
            myRow = mySchienen.NewRow
            myRow.BeginEdit()
            ' Values are copied by column name over the source columns. Every source column must
            ' therefore also appear in the target query, or the assignment throws.
            For Each myCol In mySchienenSource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            ' CType throws on DBNull, so the null check comes first. A NULL file name and an empty
            ' one both lead to an empty checksum.
            If Not IsDBNull(myDr("ArtikelDatei")) Then strDatFGD = CType(myDr("ArtikelDatei"), String)
            If strDatFGD <> "" Then
                ' A missing file gives an empty md5FGD rather than an error. An empty value
                ' therefore means either no file name or no file found.
                If IO.File.Exists(myPfad & "\" & strDatFGD) Then
                    strTempFGD = MD5FileHash(myPfad & "\" & strDatFGD)
                    myRow("md5FGD") = strTempFGD
                Else
                    myRow("md5FGD") = ""
                End If
            Else
                myRow("md5FGD") = ""
            End If
            myRow.EndEdit()
            ' Every row is added as new, so the Update below issues only inserts and never uses
            ' the update command.
            mySchienen.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        sqlString &= " FROM pubRENBEDORAktuellSchiene"
        ' The command builder uses this query only to derive its statements. The query must keep
        ' the table's key column, or GetUpdateCommand throws.
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Rows are inserted one at a time without a transaction. A key that already exists in the
        ' target stops the update with an exception that is not caught here. Rows inserted before
        ' it remain.
        mySUDA.Update(mySchienen)
        mySchienen.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySchienenSource.Dispose()
        mySchienen.Dispose()

    End Sub

    ''' <summary>
    ''' Does the same copy as MakeRENBEDORAktuellSchiene for pubRENBEDORAktuellStrasse, including the
    ''' checksum of ArtikelDatei and the unset target-only columns.
    ''' </summary>
    Private Sub MakeRENBEDORAktuellStrasse(ByVal strRENBEDOR01Pfad As String)
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim myStrasseSource As New DataTable
        Dim myStrasse As New DataTable

        Dim strDatFGD As String
        Dim strTempFGD As String

        ' Files are looked up in the source database's folder, as in the rail routine.
        Dim myPfad As String = IO.Path.GetDirectoryName(strRENBEDOR01Pfad)

        Try
            'Lesen
            sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, nAktiv"
            sqlString &= " FROM pubRENBEDORAktuellStrasse"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(myStrasseSource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
            sqlString &= " FROM pubRENBEDORAktuellStrasse"
            ' This query loads no rows, only the target layout with its extra columns.
            sqlString &= " WHERE  IDArtikel IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(myStrasse)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In myStrasseSource.Rows
            ' Reset per row so that no value carries over from the previous row.
            strTempFGD = ""
            strDatFGD = ""
            myRow = myStrasse.NewRow
            myRow.BeginEdit()
            For Each myCol In myStrasseSource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            ' A NULL or empty file name, like a missing file, results in an empty md5FGD.
            If Not IsDBNull(myDr("ArtikelDatei")) Then strDatFGD = CType(myDr("ArtikelDatei"), String)
            If strDatFGD <> "" Then
                If IO.File.Exists(myPfad & "\" & strDatFGD) Then
                    strTempFGD = MD5FileHash(myPfad & "\" & strDatFGD)
                    myRow("md5FGD") = strTempFGD
                Else
                    myRow("md5FGD") = ""
                End If
            Else
                myRow("md5FGD") = ""
            End If
            myRow.EndEdit()
            myStrasse.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        sqlString &= " FROM pubRENBEDORAktuellStrasse"
        ' The query must contain the key column so that the command builder can generate its
        ' statements.
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A key already in the target aborts with an exception, and the
        ' rows inserted before it remain.
        mySUDA.Update(myStrasse)
        myStrasse.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        myStrasseSource.Dispose()
        myStrasse.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staCDProduktion column for column. No checksum is computed, and source and target
    ''' column lists are identical.
    ''' </summary>
    Private Sub MakeCDProduktion()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staCDProduktion"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staCDProduktion"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE IDCDProduktion IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            ' A read failure is only reported, and the routine goes on with what was loaded.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staCDProduktion"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staLizenzen. FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2 and
    ''' LizenzkeyZusatz3 exist only in the target query and are not set here.
    ''' </summary>
    Private Sub MakeLizenzen()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staLizenzen"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staLizenzen"
            ' This query loads no rows, only the target layout including the four target-only
            ' columns.
            sqlString &= " WHERE IDLizenzen IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            ' Only the source columns are copied, so the target-only columns keep no value from
            ' this import.
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungZusatz, LizenzkeyZusatz, LizenzkeyZusatz2, LizenzkeyZusatz3, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staLizenzen"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staProduktgruppenArtikelgruppen one to one. Source and target column lists are
    ''' identical.
    ''' </summary>
    Private Sub MakeProduktgruppenArtikelgruppen()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, Sortierung, CD, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenArtikelgruppen"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, Sortierung, CD, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenArtikelgruppen"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE IDArtikelgruppe IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, Bezeichnung, Langtext, Sortierung, CD, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staProduktgruppenArtikelgruppen"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staProduktgruppenArtikelgruppenArtikel with the ArtikelDatei checksum in md5FGD.
    ''' PDFSeiten, StartSeite and AenderungsdatumIntern exist only in the target and are not set
    ''' here.
    ''' </summary>
    Private Sub MakeProduktgruppenArtikelgruppenArtikel(ByVal strRENBEDOR01Pfad As String)
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySchienenSource As New DataTable
        Dim mySchienen As New DataTable

        Dim strDatFGD As String
        Dim strTempFGD As String

        ' Files are looked up in the source database's folder.
        Dim myPfad As String = IO.Path.GetDirectoryName(strRENBEDOR01Pfad)

        Try
            'Lesen
            sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, Erstelldatum, Ausgabedatum, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenArtikelgruppenArtikel"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienenSource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenArtikelgruppenArtikel"
            ' This query loads no rows, only the target layout with its extra columns.
            sqlString &= " WHERE IDArtikel IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienen)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySchienenSource.Rows
            ' Reset per row so that no value carries over from the previous row.
            strTempFGD = ""
            strDatFGD = ""
            myRow = mySchienen.NewRow
            myRow.BeginEdit()
            For Each myCol In mySchienenSource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            ' A NULL or empty file name, like a missing file, results in an empty md5FGD.
            If Not IsDBNull(myDr("ArtikelDatei")) Then strDatFGD = CType(myDr("ArtikelDatei"), String)
            If strDatFGD <> "" Then
                If IO.File.Exists(myPfad & "\" & strDatFGD) Then
                    strTempFGD = MD5FileHash(myPfad & "\" & strDatFGD)
                    myRow("md5FGD") = strTempFGD
                Else
                    myRow("md5FGD") = ""
                End If
            Else
                myRow("md5FGD") = ""
            End If
            myRow.EndEdit()
            mySchienen.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staProduktgruppenArtikelgruppenArtikel"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySchienen)
        mySchienen.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySchienenSource.Dispose()
        mySchienen.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staProduktgruppenstruktur one to one. Source and target column lists are identical.
    ''' </summary>
    Private Sub MakeProduktgruppenstruktur()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenstruktur"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenstruktur"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE  IDProduktgruppenStruktur IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, nAnzeigen, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staProduktgruppenstruktur"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staProduktgruppenstrukturAusnahmen one to one. Source and target column lists are
    ''' identical.
    ''' </summary>
    Private Sub MakeProduktgruppenstrukturAusnahmen()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, Beschreibung, BeschreibungRTF, BeschreibungHTML, Bemerkungen, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenstrukturAusnahmen"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, Beschreibung, BeschreibungRTF, BeschreibungHTML, Bemerkungen, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktgruppenstrukturAusnahmen"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE IDProduktgruppenStrukturAusnahmen IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, Beschreibung, BeschreibungRTF, BeschreibungHTML, Bemerkungen, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staProduktgruppenstrukturAusnahmen"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staProduktVersionen and computes the checksum from DateiDatei. AenderungsdatumIntern,
    ''' PDFSeiten and StartSeite exist only in the target and are not set here.
    ''' </summary>
    Private Sub MakeProduktVersionen(ByVal strRENBEDOR01Pfad As String)
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySchienenSource As New DataTable
        Dim mySchienen As New DataTable

        Dim strDatFGD As String
        Dim strTempFGD As String

        ' Files are looked up in the source database's folder.
        Dim myPfad As String = IO.Path.GetDirectoryName(strRENBEDOR01Pfad)

        Try
            'Lesen
            sqlString = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, DateiDatum, vorhanden, gechecked, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktVersionen"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienenSource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktVersionen"
            ' This query loads no rows, only the target layout with its extra columns.
            sqlString &= " WHERE IDProduktVersion IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienen)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySchienenSource.Rows
            ' Reset per row so that no value carries over from the previous row.
            strTempFGD = ""
            strDatFGD = ""
            myRow = mySchienen.NewRow
            myRow.BeginEdit()
            For Each myCol In mySchienenSource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            ' In this table the file name is in DateiDatei. The source query has no ArtikelDatei
            ' column, so reading that column here would throw.
            If Not IsDBNull(myDr("DateiDatei")) Then strDatFGD = CType(myDr("DateiDatei"), String)
            If strDatFGD <> "" Then
                If IO.File.Exists(myPfad & "\" & strDatFGD) Then
                    strTempFGD = MD5FileHash(myPfad & "\" & strDatFGD)
                    myRow("md5FGD") = strTempFGD
                Else
                    myRow("md5FGD") = ""
                End If
            Else
                myRow("md5FGD") = ""
            End If
            myRow.EndEdit()
            mySchienen.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, DateiDatum, vorhanden, gechecked, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staProduktVersionen"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySchienen)
        mySchienen.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySchienenSource.Dispose()
        mySchienen.Dispose()

    End Sub

    ''' <summary>
    ''' Copies staProduktVersionenArtikel with the ArtikelDatei checksum in md5FGD. PDFSeiten,
    ''' StartSeite and AenderungsdatumIntern exist only in the target and are not set here.
    ''' </summary>
    Private Sub MakeProduktVersionenArtikel(ByVal strRENBEDOR01Pfad As String)
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySchienenSource As New DataTable
        Dim mySchienen As New DataTable

        Dim strDatFGD As String
        Dim strTempFGD As String

        ' Files are looked up in the source database's folder.
        Dim myPfad As String = IO.Path.GetDirectoryName(strRENBEDOR01Pfad)

        Try
            'Lesen
            sqlString = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, Ausgabedatum, Ausserkraftdatum, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktVersionenArtikel"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienenSource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM staProduktVersionenArtikel"
            ' This query loads no rows, only the target layout with its extra columns.
            sqlString &= " WHERE IDProduktArtikel IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySchienen)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySchienenSource.Rows
            ' Reset per row so that no value carries over from the previous row.
            strTempFGD = ""
            strDatFGD = ""
            myRow = mySchienen.NewRow
            myRow.BeginEdit()
            For Each myCol In mySchienenSource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            ' A NULL or empty file name, like a missing file, results in an empty md5FGD.
            If Not IsDBNull(myDr("ArtikelDatei")) Then strDatFGD = CType(myDr("ArtikelDatei"), String)
            If strDatFGD <> "" Then
                If IO.File.Exists(myPfad & "\" & strDatFGD) Then
                    strTempFGD = MD5FileHash(myPfad & "\" & strDatFGD)
                    myRow("md5FGD") = strTempFGD
                Else
                    myRow("md5FGD") = ""
                End If
            Else
                myRow("md5FGD") = ""
            End If
            myRow.EndEdit()
            mySchienen.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM staProduktVersionenArtikel"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySchienen)
        mySchienen.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySchienenSource.Dispose()
        mySchienen.Dispose()

    End Sub

    ''' <summary>
    ''' Copies vgProduktgruppe one to one. Source and target column lists are identical.
    ''' </summary>
    Private Sub MakeProduktgruppe()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM vgProduktgruppe"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv, Locked, Aenderung, AenderungVon"
            sqlString &= " FROM vgProduktgruppe"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE  IDProduktgruppe IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv, Locked, Aenderung, AenderungVon"
        sqlString &= " FROM vgProduktgruppe"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies vgSoftwareClient, which has only an ID and a Version column.
    ''' </summary>
    Private Sub MakeSoftwareClient()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDSoftwareClient, Version"
            sqlString &= " FROM vgSoftwareClient"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDSoftwareClient, Version"
            sqlString &= " FROM vgSoftwareClient"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE  IDSoftwareClient IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDSoftwareClient, Version"
        sqlString &= " FROM vgSoftwareClient"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

    ''' <summary>
    ''' Copies vgSoftwareServer, which has only an ID and a Version column, in the same way as the
    ''' client table.
    ''' </summary>
    Private Sub MakeSoftwareServer()
        Dim sqlString As String
        Dim mySUCB As OleDb.OleDbCommandBuilder
        Dim mySUCmd As OleDb.OleDbCommand
        Dim mySUDA As OleDb.OleDbDataAdapter
        Dim myDr As DataRow, myCol As DataColumn
        Dim myRow As DataRow
        Dim mySource As New DataTable
        Dim mySink As New DataTable

        Try
            'Lesen
            sqlString = "SELECT IDSoftwareServer, Version"
            sqlString &= " FROM vgSoftwareServer"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR01)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySource)
            mySUDA.Dispose()
            mySUCmd.Dispose()

            'Leere Tabelle vorbereiten
            sqlString = "SELECT IDSoftwareServer, Version"
            sqlString &= " FROM vgSoftwareServer"
            ' This query loads no rows, only the target layout.
            sqlString &= " WHERE  IDSoftwareServer IS NULL"

            mySUCmd = New OleDb.OleDbCommand(sqlString, myConnRENBEDOR02)
            mySUDA = New OleDb.OleDbDataAdapter(mySUCmd)
            mySUDA.Fill(mySink)
            mySUDA.Dispose()
            mySUCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
        End Try

        'Daten bereitstellen
        For Each myDr In mySource.Rows
            myRow = mySink.NewRow
            myRow.BeginEdit()
            For Each myCol In mySource.Columns
                myRow(myCol.ColumnName) = myDr(myCol.ColumnName)
            Next
            myRow.EndEdit()
            mySink.Rows.Add(myRow)
        Next

        'Schreiben
        sqlString = "SELECT IDSoftwareServer, Version"
        sqlString &= " FROM vgSoftwareServer"
        mySUDA = New OleDb.OleDbDataAdapter(sqlString, myConnRENBEDOR02)
        mySUCB = New OleDb.OleDbCommandBuilder(mySUDA)
        mySUDA.InsertCommand = mySUCB.GetInsertCommand
        mySUDA.UpdateCommand = mySUCB.GetUpdateCommand
        ' Performs inserts only. A duplicate key throws to the caller and leaves earlier rows
        ' inserted.
        mySUDA.Update(mySink)
        mySink.AcceptChanges()
        mySUCB.Dispose()
        mySUDA.Dispose()
        mySource.Dispose()
        mySink.Dispose()

    End Sub

End Module
