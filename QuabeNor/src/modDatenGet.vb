''' <summary>
''' Reads every licence row from staLizenzen over the shared read connection and reports whether any
''' licences exist. GetDBLizenzen loads the rows into a DataTable. It passes each row's name, place,
''' key, registration and activation values to modLizenz.GetLizenzGesamtDetail and compares the
''' resulting hardware number with modLizenz.GetMachineID. It returns the text "Leer" or "Gueltig".
''' </summary>
Module modDatenGet

    Public Function GetDBLizenzen() As String
        Dim strSQL As String
        Dim myCommand As OleDb.OleDbCommand
        Dim dAdapter As OleDb.OleDbDataAdapter
        Dim myConnData As OleDb.OleDbConnection

        myConnData = New OleDb.OleDbConnection(strConnectionRead)

        Try
            myConnData.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' If the connection cannot be opened, the message is shown and the function returns
            ' Nothing, which is neither "Leer" nor "Gueltig", so callers see a third result.
            Exit Function
        End Try

        Dim dtgkd As New DataTable

        strSQL = "SELECT staLizenzen.IDLizenzen, staLizenzen.Lizenznummer, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.FreischaltungAm, staLizenzen.IDLizenztyp, staLizenzen.IDLizenzart, staLizenzen.IDINTProduktgruppe"

        strSQL = strSQL & " FROM staLizenzen"

        myCommand = New OleDb.OleDbCommand(strSQL, myConnData)

        Try
            dAdapter = New OleDb.OleDbDataAdapter(myCommand)
            dAdapter.Fill(dtgkd)
            dAdapter.Dispose()
            myCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dAdapter.Dispose()
            myCommand.Dispose()
        End Try

        Dim dtlizrow As DataRow
        Dim bolGlobalOK As Boolean

        If dtgkd.Rows.Count = 0 Then
            GetDBLizenzen = "Leer"
        Else
            For Each dtlizrow In dtgkd.Rows

                Dim derLizenzDetail As QuabeNor.modLizenz.LizenzDetail
                ' CStr cannot convert DBNull, so these five columns must hold a value in every
                ' row, or the loop throws outside any Try.
                derLizenzDetail = modLizenz.GetLizenzGesamtDetail(CStr(dtlizrow.Item("Name")), _
                                CStr(dtlizrow.Item("Ort")), CStr(dtlizrow.Item("Lizenzkey")), CStr(dtlizrow.Item("Registrierung")), _
                                CStr(dtlizrow.Item("Freischaltung")))

                If derLizenzDetail.strMeldung = "" Then
                    If derLizenzDetail.bolGueltig Then
                        ' A row only passes when the hardware number from the key, as text, equals
                        ' the current machine ID; Lizenzart 1 or 2 then marks it as global.
                        If derLizenzDetail.intHDNrGesamt.ToString = modLizenz.GetMachineID Then
                            If derLizenzDetail.intLizenzart = 1 Or derLizenzDetail.intLizenzart = 2 Then
                                'global offen
                                bolGlobalOK = True
                            Else
                                'single
                            End If
                        Else
                            'HDNr falsch
                        End If
                    Else
                        'Lizenzkey falsch
                    End If
                Else
                    'irgendein Fehler


                End If

            Next dtlizrow

            If dtgkd.Rows.Count = 0 Then
                GetDBLizenzen = "Leer"

            Else
                ' The returned text depends only on the row count: one or more rows give "Gueltig"
                ' whatever the per-row checks above found.
                GetDBLizenzen = "Gueltig"
            End If
        End If

        dtgkd.Dispose()
        myConnData.Close()
        myConnData.Dispose()
    End Function


End Module
