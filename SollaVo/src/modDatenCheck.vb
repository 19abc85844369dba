' Vets the licence records stored in the RENBEDOR2.fgd Jet database inside a given folder,
' covering both the staLizenzen and the staAppLizenzen table. CheckDBLizenzen opens the file
' writable and runs every row through GetLizenzGesamtDetail or GetAppLizenzGesamtDetail. It then
' deletes rows that fail or belong to another machine and writes the deletions back.
' CheckDBServerLizenzen opens the file read-only and grades the whole set as a status word without
' changing it, while CompareDBServerLizenzen opens two such files and checks that every licence
' key of the first also exists in the second.
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports System.data.oledb

Module modDatenCheck

    ''' <summary>
    ''' Returns "Gueltig" when at least one row in either table survives the cleanup and "Leer" when
    ''' none does. If the database can't be opened it returns an empty string, because the jump to
    ''' Ende skips every assignment. Note the ASCII spelling, which differs from the "Gültig"
    ''' returned by CheckDBServerLizenzen.
    ''' </summary>
    Function CheckDBLizenzen(ByVal strPath As String) As String
        Dim strSQL As String
        Dim intLoop As Long
        Dim objAdapter As OleDbDataAdapter
        Dim objCommand As OleDbCommand
        Dim objRow As DataRow
        Dim objTable As DataTable
        Dim objTableApp As DataTable
        Dim objConnection As OleDbConnection
        Dim strConnection As String
        Dim objCommandBuilder As OleDbCommandBuilder
        Dim strMeldung As String = ""
        Dim bolGueltig As Boolean

        ' The file name is fixed and strPath is only the folder; a backslash is appended, so the
        ' folder should be passed without a trailing separator. Locking Mode 0 selects page-level
        ' locking in Jet.
        strConnection = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                             "Jet OLEDB:Database Password='DATABASE_PASSWORD_PLACEHOLDER';" & _
                             "Jet OLEDB:Database Locking Mode=0;" & _
                             "Data Source='" & strPath & "\RENBEDOR2.fgd';"

        objConnection = New OleDbConnection(strConnection)
        Try
            objConnection.Open()
        Catch exc As Exception
            GoTo Ende
        End Try

        objTable = New DataTable()
        objTableApp = New DataTable()
        ' Starts false and only turns true when a table still holds rows after the cleanup below
        ' has run.
        bolGueltig = False

        strSQL = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe"
        strSQL &= " FROM staLizenzen"

        objCommand = New OleDbCommand(strSQL, objConnection)

        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTable)
            objAdapter.Dispose()
            objCommand.Dispose()

        Catch exc As Exception
            ' A failed read jumps past the loop with objTable still empty, so the licence table is
            ' then treated as having no rows.
            GoTo cmdAbbruch
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try

cmdAbbruch:
        If objTable.Rows.Count > 0 Then
            ' Rows filled from the database are in Unchanged state, so Delete only marks them and
            ' the For Each over the collection stays valid.
            For Each objRow In objTable.Rows
                ' alle Lizenzen prüfen
                Dim objLizenzdetailAlt As LizenzDetail

                objLizenzdetailAlt = GetLizenzGesamtDetail(objRow("Name"), objRow("Ort"), objRow("Lizenzkey"), objRow("Registrierung"), objRow("Freischaltung"), objRow("LizenzkeyZusatz"))

                If objLizenzdetailAlt.strMeldung = "" Then
                    If objLizenzdetailAlt.bolGueltig = True Then
                        ' A row is kept only if the detail has no message, is flagged valid, has
                        ' intHDNrGesamt as text equal to GetMachineID() and has licence type 3 or
                        ' 4; any other outcome deletes it. Example: a valid type-4 licence whose
                        ' number differs from this machine's ID is deleted.
                        If objLizenzdetailAlt.intHDNrGesamt.ToString = GetMachineID() Then
                            'Lizenzart checken ist ausschlaggebend für Gültigkeit
                            If objLizenzdetailAlt.intLizenzart = 3 Or objLizenzdetailAlt.intLizenzart = 4 Then
                                'gültige AboLizenz!!
                                Dim bolISZweitSaver As Boolean
                                ' A kept row is simply left Unchanged, so the later Update writes
                                ' nothing for it.
                                bolISZweitSaver = True
                            Else
                                objRow.Delete()
                            End If
                        Else
                            objRow.Delete()
                        End If
                    Else
                        objRow.Delete()
                    End If
                Else
                    objRow.Delete()
                End If
            Next

            'lizenzen in die Datenbank updaten
            Try
                strSQL = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe"
                strSQL &= " FROM staLizenzen"

                ' A fresh adapter with the same column list is needed because the command builder
                ' derives its statements from this SELECT. The builder also supplies the delete
                ' statement during Update, so the rows marked in the loop are removed from
                ' staLizenzen.
                objAdapter = New OleDbDataAdapter(strSQL, objConnection)
                objCommandBuilder = New OleDbCommandBuilder(objAdapter)
                objAdapter.InsertCommand = objCommandBuilder.GetInsertCommand()
                objAdapter.UpdateCommand = objCommandBuilder.GetUpdateCommand()

                ' Update accepts each row it writes, so deleted rows leave the collection and the
                ' count below sees only kept licences. Any failure is caught by the empty Catch
                ' and the function carries on.
                objAdapter.Update(objTable)
                objTable.AcceptChanges()
                objCommandBuilder.Dispose()
                objAdapter.Dispose()

            Catch ex As Exception

            End Try

            ' One kept row from either table is enough to report the database as valid.
            If objTable.Rows.Count > 0 Then
                bolGueltig = True
            End If
        End If

        objTable.Dispose()

        'Appstabelle abarbeiten
        strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication"
        strSQL &= " FROM staAppLizenzen"

        objCommand = New OleDbCommand(strSQL, objConnection)
        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTableApp)
            objAdapter.Dispose()
            objCommand.Dispose()

        Catch exc As Exception
            GoTo cmdAbbruchApp
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try


cmdAbbruchApp:
        If objTableApp.Rows.Count > 0 Then
            For Each objRow In objTableApp.Rows
                ' alle Lizenzen prüfen
                Dim objAppLizenzdetailAlt As AppLizenzDetail

                ' Same keep-or-delete rules as the staLizenzen loop, but the app detail is built
                ' from five columns without LizenzkeyZusatz.
                objAppLizenzdetailAlt = GetAppLizenzGesamtDetail(objRow("Name"), objRow("Ort"), objRow("Lizenzkey"), objRow("Registrierung"), objRow("Freischaltung"))

                If objAppLizenzdetailAlt.strMeldung = "" Then
                    If objAppLizenzdetailAlt.bolGueltig = True Then
                        If objAppLizenzdetailAlt.intHDNrGesamt.ToString = GetMachineID() Then
                            'Lizenzart checken ist ausschlaggebend für Gültigkeit
                            If objAppLizenzdetailAlt.intLizenzart = 3 Or objAppLizenzdetailAlt.intLizenzart = 4 Then
                                'gültige AboLizenz!!
                                Dim bolISZweitSaver As Boolean
                                bolISZweitSaver = True
                            Else
                                objRow.Delete()
                            End If
                        Else
                            objRow.Delete()
                        End If
                    Else
                        objRow.Delete()
                    End If
                Else
                    objRow.Delete()
                End If
            Next

            'lizenzen in die Datenbank updaten
            Try
                strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication"
                strSQL &= " FROM staAppLizenzen"

                objAdapter = New OleDbDataAdapter(strSQL, objConnection)
                objCommandBuilder = New OleDbCommandBuilder(objAdapter)
                objAdapter.InsertCommand = objCommandBuilder.GetInsertCommand()
                objAdapter.UpdateCommand = objCommandBuilder.GetUpdateCommand()

                ' As above, a successful Update removes the deleted app rows from objTableApp,
                ' which is what the count below relies on.
                objAdapter.Update(objTableApp)
                objTable.AcceptChanges()
                objCommandBuilder.Dispose()
                objAdapter.Dispose()

            Catch ex As Exception

            End Try

            If objTableApp.Rows.Count > 0 Then
                bolGueltig = True
            End If
        End If

        objTableApp.Dispose()


        If bolGueltig = True Then
            strMeldung = "Gueltig"
        Else
            strMeldung = "Leer"
        End If

        ' Only reached when the connection opened; the open-failure jump to Ende skips it.
        objConnection.Close()
        objConnection.Dispose()

Ende:

        Return strMeldung
    End Function

    ''' <summary>
    ''' Grades the licences without modifying them or comparing machine IDs. It returns "Leer" when
    ''' both tables yield no rows, "Ungültig" when any row in either table fails, "Schule" when all
    ''' pass and at least one is type 4, and "Gültig" otherwise. If the file can't be opened,
    ''' strMeldung is never assigned and Nothing is returned.
    ''' </summary>
    Function CheckDBServerLizenzen(ByVal strPath As String) As String
        Dim strSQL As String
        Dim intLoop As Long
        Dim objAdapter As OleDbDataAdapter
        Dim objCommand As OleDbCommand
        Dim objRow As DataRow
        Dim objTable As DataTable
        Dim objTableApp As DataTable
        Dim objConnection As OleDbConnection
        Dim strConnection As String
        Dim strMeldung As String
        Dim bolGueltig As Boolean
        Dim bolAboLizenz As Boolean

        ' Mode=Read opens the file read-only, which suffices because this function never writes.
        strConnection = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                             "Jet OLEDB:Database Password='DATABASE_PASSWORD_PLACEHOLDER';" & _
                             "Jet OLEDB:Database Locking Mode=0;" & _
                             "Mode=Read;" & _
                             "Data Source='" & strPath & "\RENBEDOR2.fgd';"

        objConnection = New OleDbConnection(strConnection)
        Try
            objConnection.Open()
        Catch exc As Exception
            GoTo Ende
        End Try

        objTable = New DataTable()
        objTableApp = New DataTable()
        ' bolGueltig starts true and can only be cleared by a failing row; bolAboLizenz starts
        ' false and can only be set by a type-4 row.
        bolGueltig = True
        bolAboLizenz = False

        strSQL = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe"
        strSQL &= " FROM staLizenzen"

        objCommand = New OleDbCommand(strSQL, objConnection)

        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTable)
            objAdapter.Dispose()
            objCommand.Dispose()

        Catch exc As Exception
            GoTo cmdAbbruch
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try

cmdAbbruch:
        If objTable.Rows.Count > 0 Then
            Dim bolGueltigLizenz As Boolean
            Dim bolGueltigAboLizenz As Boolean
            bolGueltigLizenz = True
            bolGueltigAboLizenz = False

            ' For each row, a message, an invalid flag, type 1 or 2, or any type outside 1 to 4
            ' clears bolGueltigLizenz; type 3 leaves both flags untouched, and type 4 sets
            ' bolGueltigAboLizenz. Example: two valid rows of types 3 and 4 lead to "Schule", and
            ' adding one type-2 row turns the result into "Ungültig".
            For Each objRow In objTable.Rows
                ' alle Lizenzen prüfen
                Dim objLizenzdetailAlt As LizenzDetail

                objLizenzdetailAlt = GetLizenzGesamtDetail(objRow("Name"), objRow("Ort"), objRow("Lizenzkey"), objRow("Registrierung"), objRow("Freischaltung"), objRow("LizenzkeyZusatz"))

                If objLizenzdetailAlt.strMeldung = "" Then
                    If objLizenzdetailAlt.bolGueltig = True Then
                        Select Case objLizenzdetailAlt.intLizenzart
                            Case 1, 2
                                'ungültig
                                bolGueltigLizenz = False
                            Case 3
                                'egal
                            Case 4
                                'gültige AboLizenz!!
                                bolGueltigAboLizenz = True
                            Case Else
                                'ungültig
                                bolGueltigLizenz = False
                        End Select

                    Else
                        bolGueltigLizenz = False
                    End If
                Else
                    bolGueltigLizenz = False
                End If
            Next

            ' The per-table flags are folded into the function-wide ones, so a failure in either
            ' table makes the whole result invalid.
            If bolGueltigLizenz = False Then
                bolGueltig = False
            End If

            If bolGueltigAboLizenz = True Then
                bolAboLizenz = True
            End If
        End If


        'Appstabelle abarbeiten
        strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenzart, IDINTApplication"
        strSQL &= " FROM staAppLizenzen"

        objCommand = New OleDbCommand(strSQL, objConnection)
        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTableApp)
            objAdapter.Dispose()
            objCommand.Dispose()

        Catch exc As Exception
            GoTo cmdAbbruchApp
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try


cmdAbbruchApp:
        If objTableApp.Rows.Count > 0 Then
            Dim bolGueltigLizenz As Boolean
            Dim bolGueltigAboLizenz As Boolean
            bolGueltigLizenz = True
            bolGueltigAboLizenz = False

            For Each objRow In objTableApp.Rows
                ' alle Lizenzen prüfen
                Dim objAppLizenzdetailAlt As AppLizenzDetail

                ' App rows follow exactly the same grading as the licence rows above.
                objAppLizenzdetailAlt = GetAppLizenzGesamtDetail(objRow("Name"), objRow("Ort"), objRow("Lizenzkey"), objRow("Registrierung"), objRow("Freischaltung"))

                If objAppLizenzdetailAlt.strMeldung = "" Then
                    If objAppLizenzdetailAlt.bolGueltig = True Then
                        Select Case objAppLizenzdetailAlt.intLizenzart
                            Case 1, 2
                                'ungültig
                                bolGueltigLizenz = False
                            Case 3
                                'egal
                            Case 4
                                'gültige AboLizenz!!
                                bolGueltigAboLizenz = True
                            Case Else
                                'ungültig
                                bolGueltigLizenz = False
                        End Select
                    Else
                        bolGueltigLizenz = False
                    End If
                Else
                    bolGueltigLizenz = False
                End If
            Next

            If bolGueltigLizenz = False Then
                bolGueltig = False
            End If

            If bolGueltigAboLizenz = True Then
                bolAboLizenz = True
            End If
        End If


        ' Emptiness is tested first, so two empty tables report "Leer" even though bolGueltig is
        ' still true; a failed Fill also counts as empty. Abo status only matters once validity
        ' holds.
        If objTable.Rows.Count = 0 And objTableApp.Rows.Count = 0 Then
            strMeldung = "Leer"
        Else
            If bolGueltig = True Then
                If bolAboLizenz = True Then
                    strMeldung = "Schule"
                Else
                    strMeldung = "Gültig"
                End If
            Else
                strMeldung = "Ungültig"
            End If
        End If

        objTable.Dispose()
        objTableApp.Dispose()

        objConnection.Close()
        objConnection.Dispose()

Ende:

        Return strMeldung
    End Function

    ''' <summary>
    ''' Returns True only if both databases open, the first has at least one row in staLizenzen and
    ''' one in staAppLizenzen, and every Lizenzkey of those rows is found in the matching table at
    ''' strPathOffline. Example: with keys A and B in the first file and only A in the second, the
    ''' query for B returns no rows and the result is False.
    ''' </summary>
    Function CompareDBServerLizenzen(ByVal strPath As String, ByVal strPathOffline As String) As Boolean
        Dim strSQL As String
        Dim objAdapter As OleDbDataAdapter
        Dim objCommand As OleDbCommand
        Dim objRow As DataRow
        Dim objTable As DataTable
        Dim objTableApp As DataTable
        Dim objTableOffline As DataTable
        Dim objTableAppOffline As DataTable
        Dim objConnection As OleDbConnection
        Dim objConnectionOffline As OleDbConnection
        Dim strConnection As String
        Dim strConnectionOffline As String
        Dim bolGueltig As Boolean

        Dim bolGueltigLizenz As Boolean
        Dim bolGueltigAboLizenz As Boolean
        Dim bolGueltigAppLizenz As Boolean
        Dim bolGueltigAppAboLizenz As Boolean


        strConnection = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                             "Jet OLEDB:Database Password='DATABASE_PASSWORD_PLACEHOLDER';" & _
                             "Jet OLEDB:Database Locking Mode=0;" & _
                             "Mode=Read;" & _
                             "Data Source='" & strPath & "\RENBEDOR2.fgd';"

        strConnectionOffline = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                              "Jet OLEDB:Database Password='DATABASE_PASSWORD_PLACEHOLDER';" & _
                              "Jet OLEDB:Database Locking Mode=0;" & _
                              "Mode=Read;" & _
                              "Data Source='" & strPathOffline & "\RENBEDOR2.fgd';"

        objConnection = New OleDbConnection(strConnection)
        objConnectionOffline = New OleDbConnection(strConnectionOffline)


        ' If either open fails, the jump to Ende2 returns the default False and skips all cleanup,
        ' since the tables don't exist yet.
        Try
            objConnection.Open()
            objConnectionOffline.Open()
        Catch exc As Exception
            GoTo Ende2
        End Try

        ' From here on bolGueltig is the single failure flag: each check clears it and jumps
        ' forward, and every later stage tests it first.
        bolGueltig = True

        objTable = New DataTable()
        objTableOffline = New DataTable()
        objTableApp = New DataTable()
        objTableAppOffline = New DataTable()
        strSQL = "SELECT IDLizenzen, Lizenznummer, Lizenzkey"
        strSQL &= " FROM staLizenzen"

        objCommand = New OleDbCommand(strSQL, objConnection)

        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTable)
            objAdapter.Dispose()
            objCommand.Dispose()

        Catch exc As Exception
            bolGueltig = False
            GoTo cmdAbbruch
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try

cmdAbbruch:
        If bolGueltig = False Then
            ' A failed licence read lands at AppsPruefen, which sees the cleared flag and goes
            ' straight to Ende, so the app table is never read.
            GoTo AppsPruefen
        End If

        'Wenn keine einzige Lizenz, dann gleich abbrechen
        If objTable.Rows.Count = 0 Then
            bolGueltig = False
            GoTo AppsPruefen
        End If

        If objTable.Rows.Count > 0 Then
            For Each objRow In objTable.Rows
                strSQL = "SELECT IDLizenzen, Lizenznummer, Lizenzkey"
                strSQL &= " FROM staLizenzen"
                ' The key is bound as a positional OleDb parameter, not joined into the SQL text,
                ' so its contents can't alter the statement.
                strSQL = strSQL & " WHERE Lizenzkey = ?"

                objCommand = New OleDbCommand(strSQL, objConnectionOffline)
                objCommand.Parameters.AddWithValue("?", objRow("Lizenzkey"))

                Try
                    ' The offline table is replaced on every pass, so its row count reflects only
                    ' the current key.
                    objTableOffline.Dispose()
                    objTableOffline = New DataTable()
                    objAdapter = New OleDbDataAdapter(objCommand)
                    objAdapter.Fill(objTableOffline)
                    objAdapter.Dispose()
                    objCommand.Dispose()

                Catch exc As Exception
                    bolGueltig = False
                    GoTo cmdAbbruchOffline
                Finally
                    objAdapter.Dispose()
                    objCommand.Dispose()
                End Try

cmdAbbruchOffline:
                If bolGueltig = False Then
                    GoTo AppsPruefen
                End If

                ' Zero matches means this key is absent from the offline database, which ends the
                ' whole comparison with False.
                If objTableOffline.Rows.Count = 0 Then
                    bolGueltig = False
                    GoTo AppsPruefen
                End If

            Next

        End If

AppsPruefen:

        'Appstabelle abarbeiten
        If bolGueltig = False Then
            GoTo Ende
        End If

        strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Lizenzkey"
        strSQL &= " FROM staAppLizenzen"

        objCommand = New OleDbCommand(strSQL, objConnection)

        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTableApp)
            objAdapter.Dispose()
            objCommand.Dispose()

        Catch exc As Exception
            bolGueltig = False
            GoTo cmdAbbruchApp
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try

cmdAbbruchApp:

        'Wenn keine einzige Lizenz, dann gleich abbrechen
        If bolGueltig = False Then
            GoTo Ende
        End If

        ' The app table is held to the same rule, so having no app licences at all counts as a
        ' mismatch.
        If objTableApp.Rows.Count = 0 Then
            bolGueltig = False
            GoTo Ende
        End If

        If objTableApp.Rows.Count > 0 Then
            For Each objRow In objTableApp.Rows
                strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Lizenzkey"
                strSQL &= " FROM staAppLizenzen"
                strSQL = strSQL & " WHERE Lizenzkey = ?"

                objCommand = New OleDbCommand(strSQL, objConnectionOffline)
                objCommand.Parameters.AddWithValue("?", objRow("Lizenzkey"))

                Try
                    objTableAppOffline.Dispose()
                    objTableAppOffline = New DataTable()
                    objAdapter = New OleDbDataAdapter(objCommand)
                    objAdapter.Fill(objTableAppOffline)
                    objAdapter.Dispose()
                    objCommand.Dispose()

                Catch exc As Exception
                    bolGueltig = False
                    GoTo cmdAbbruchAppOffline
                Finally
                    objAdapter.Dispose()
                    objCommand.Dispose()
                End Try

cmdAbbruchAppOffline:
                If bolGueltig = False Then
                    GoTo Ende
                End If

                If objTableAppOffline.Rows.Count = 0 Then
                    bolGueltig = False
                    GoTo Ende
                End If

            Next

        End If


' All four tables exist on every path that reaches this label, so they are disposed
' unconditionally.
Ende:

        objTable.Dispose()
        objTableOffline.Dispose()
        objTableApp.Dispose()
        objTableAppOffline.Dispose()


        objConnection.Close()
        objConnection.Dispose()

        objConnectionOffline.Close()
        objConnectionOffline.Dispose()

Ende2:

        Return bolGueltig
    End Function

End Module
