''' <summary>
''' Brings a client DataSet table in line with the server DataSet table of the same name, matching
''' rows by a caller-given ID column. Results are recorded in each client row's flag columns
''' upAenderung, upNeu, upDownload and upDelete, not in the DataRow state. Three comparison routines
''' walk the server rows: one for rows without a file hash, and two that also weigh md5FGD and use
''' upDownload to decide whether a file must be fetched; these two differ only in the column names
''' that protect client values and trigger downloads. A fourth routine walks the client rows and
''' flags those the server no longer has. Each routine sets the ByRef bolAenderungen to True on any
''' change and ends with AcceptChanges on the client table, so callers must read the flags rather
''' than RowState.
''' </summary>
Module modAbgleich
    ''' <summary>
    ''' Copies server rows into the client table when no file hash is involved. A matched client row
    ''' is overwritten with all server columns when any column differs, and an unmatched server row
    ''' becomes a new client row. Every row this method writes gets upDownload False. bolAenderungen
    ''' is only ever set to True here, never reset, so a caller can pass one flag through several
    ''' calls and read afterwards whether any of them changed something.
    ''' </summary>
    Public Sub MakeDetailVergleichOhneDatei(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As DateTime)
        Dim bolUpdate As Boolean = False
        Dim objColumn As DataColumn
        Dim objRowClient As DataRow
        Dim objRowClientArray As DataRow()
        Dim objRowServer As DataRow

        ' Server rows drive the loop, so client rows without a server counterpart are not touched
        ' here; MakeDetailVergleichDelete flags those.
        For Each objRowServer In dsServer.Tables(strTable).Rows

            ' The lookup builds a DataTable.Select filter with the ID value in single quotes;
            ' strID "Nr" and value 42 give Nr = '42'. New client rows are added to this same table
            ' further down. A second server row with a repeated ID therefore finds the row just
            ' added and is treated as an update of it.
            objRowClientArray = dsClient.Tables(strTable).Select(strID & " = '" & objRowServer(strID) & "'")
            If objRowClientArray.GetLength(0) > 0 Then

                ' Only the first match is compared and updated; any further client rows with the
                ' same ID stay as they are.
                objRowClient = objRowClientArray(0)

                ' bolUpdate is a per-row result: it starts False for each matched row, and one
                ' differing column is enough to set it.
                bolUpdate = False
                For Each objColumn In dsServer.Tables(strTable).Columns

                    'Für Boolean Dummy DBNull Werte nach "False abfüllen" 
                    If objColumn.DataType.ToString = "System.Boolean" Then
                        ' DBNull Booleans are replaced by False in both rows before comparing, so
                        ' a null on one side and False on the other count as equal instead of as a
                        ' change. These writes also alter the server DataSet the caller passed in.
                        If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                            objRowServer.BeginEdit()
                            objRowServer.Item(objColumn.ColumnName) = False
                            objRowServer.EndEdit()
                        End If
                        If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                            objRowClient.BeginEdit()
                            objRowClient.Item(objColumn.ColumnName) = False
                            objRowClient.EndEdit()
                        End If
                    End If

                    'Für String Dummy DBNull Werte nach "" abfüllen 
                    If objColumn.DataType.ToString = "System.String" Then
                        ' Strings get the same treatment with "". Client DBNull against server ""
                        ' becomes "" against "" and triggers nothing, while client DBNull against
                        ' server "abc" still triggers an update.
                        If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                            objRowClient.BeginEdit()
                            objRowClient.Item(objColumn.ColumnName) = ""
                            objRowClient.EndEdit()
                        End If
                        If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                            objRowServer.BeginEdit()
                            objRowServer.Item(objColumn.ColumnName) = ""
                            objRowServer.EndEdit()
                        End If
                    End If

                    ' After the normalisation, only columns of other types, such as dates or
                    ' numbers, can still be DBNull here. Both null means no change, and null on
                    ' exactly one side means a change. Otherwise the two values are compared.
                    If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then

                        If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                            If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                bolUpdate = True
                            End If
                        Else
                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                bolUpdate = True
                            Else
                                ' Reached only with two non-null values, so the late-bound <>
                                ' never sees DBNull. For example, client "A" against server "B"
                                ' sets bolUpdate.
                                If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                    bolUpdate = True
                                End If
                            End If
                        End If
                    End If

                Next
                ' The update copies every server column by name, so the client table must contain
                ' each column of the server table; columns only the client has keep their values.
                If bolUpdate = True Then
                    objRowClient.BeginEdit()
                    For Each objColumn In dsServer.Tables(strTable).Columns
                        objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                    Next
                    ' The flags are written after the copy loop, so they win over any same-named
                    ' column the server table might carry. upNeu False marks an existing row that
                    ' changed.
                    objRowClient.Item("upAenderung") = True
                    objRowClient.Item("upNeu") = False
                    objRowClient.Item("upDownload") = False
                    objRowClient.Item("upDelete") = False
                    objRowClient.EndEdit()

                    bolAenderungen = True
                End If
            Else
                ' No client row has this ID, so a new row is built from all server columns and
                ' flagged as new and changed.
                objRowClient = dsClient.Tables(strTable).NewRow()

                objRowClient.BeginEdit()
                For Each objColumn In dsServer.Tables(strTable).Columns
                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                Next
                objRowClient.Item("upAenderung") = True
                objRowClient.Item("upNeu") = True
                objRowClient.Item("upDownload") = False
                objRowClient.Item("upDelete") = False
                objRowClient.EndEdit()
                ' The row is added only after EndEdit, so it enters the table complete; from here
                ' on the Select above can find it for later server rows.
                dsClient.Tables(strTable).Rows.Add(objRowClient)

                bolAenderungen = True
            End If
        Next
        ' AcceptChanges turns every added and modified client row into Unchanged, so RowState no
        ' longer shows what happened and the up* flags are the only record of it. The server table
        ' is not accepted, so its rows keep whatever state the normalisation writes gave them.
        dsClient.Tables(strTable).AcceptChanges()
    End Sub

    ''' <summary>
    ''' Variant for rows that carry a file hash in md5FGD. Besides comparing columns, it decides
    ''' whether the file itself must be fetched and records that in upDownload. With bolNurInhalt
    ''' True, the hash is left out of the change test, so only the other columns decide whether the
    ''' row is updated; the hash still sets upDownload once an update happens. Empty server values
    ''' in ArtikelLink, ArtikelDatei and ArtikelExt do not overwrite filled client values.
    ''' </summary>
    Public Sub MakeDetailVergleichMitDatei(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As DateTime, ByVal bolNurInhalt As Boolean)
        Dim bolUpdate As Boolean = False
        Dim objColumn As DataColumn
        Dim objRowClient As DataRow
        Dim objRowClientArray As DataRow()
        Dim objRowServer As DataRow
        Dim strMD5ServerFGD As String
        Dim strMD5ClientCheckFGD As String
        Dim strMD5ClientFGD As String

        For Each objRowServer In dsServer.Tables(strTable).Rows

            ' Same quoted-ID lookup as in MakeDetailVergleichOhneDatei, with the same effect for
            ' repeated server IDs.
            objRowClientArray = dsClient.Tables(strTable).Select(strID & " = '" & objRowServer(strID) & "'")
            If objRowClientArray.GetLength(0) > 0 Then

                objRowClient = objRowClientArray(0)

                bolUpdate = False
                For Each objColumn In dsServer.Tables(strTable).Columns

                    ' md5FGD bypasses the generic null and compare logic and is judged by the hash
                    ' rules below. The client's md5FGDCheck is read from the client row only.
                    If objColumn.ColumnName = "md5FGD" Then
                        strMD5ServerFGD = ""
                        strMD5ClientCheckFGD = ""
                        strMD5ClientFGD = ""

                        'DBNull Werte nach "" abfüllen bzw. UCASE()
                        If Not IsDBNull(objRowClient.Item("md5FGD")) Then
                            ' strMD5ServerFGD takes the client row's md5FGD, strMD5ClientCheckFGD
                            ' the client's md5FGDCheck and strMD5ClientFGD the server's md5FGD.
                            ' Each local stays "" when its source is DBNull. The stored columns
                            ' are rewritten in uppercase or as "", so the UCase calls in the copy
                            ' pass below never meet DBNull.
                            strMD5ServerFGD = objRowClient.Item("md5FGD")
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGD") = UCase(objRowClient.Item("md5FGD"))
                            objRowClient.EndEdit()
                        Else
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGD") = ""
                            objRowClient.EndEdit()
                        End If
                        If Not IsDBNull(objRowClient.Item("md5FGDCheck")) Then
                            strMD5ClientCheckFGD = objRowClient.Item("md5FGDCheck")
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGDCheck") = UCase(objRowClient.Item("md5FGDCheck"))
                            objRowClient.EndEdit()
                        Else
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGDCheck") = ""
                            objRowClient.EndEdit()
                        End If
                        ' The server's md5FGD goes into strMD5ClientFGD and is stored back in
                        ' uppercase, or as "" when DBNull.
                        If Not IsDBNull(objRowServer.Item("md5FGD")) Then
                            strMD5ClientFGD = objRowServer.Item("md5FGD")
                            objRowServer.BeginEdit()
                            objRowServer.Item("md5FGD") = UCase(objRowServer.Item("md5FGD"))
                            objRowServer.EndEdit()
                        Else
                            objRowServer.BeginEdit()
                            objRowServer.Item("md5FGD") = ""
                            objRowServer.EndEdit()
                        End If

                        ' With bolNurInhalt True the hash never sets bolUpdate, so a changed file
                        ' alone does not update the row.
                        If bolNurInhalt = False Then
                            ' With bolMakeMD5Lokal True, the client's own check value decides. The
                            ' row is updated if md5FGDCheck differs from the server hash, or if it
                            ' matches but the client's md5FGD differs from md5FGDCheck. Example:
                            ' client md5FGD "abc", md5FGDCheck "ABC" and server "ABC" are equal
                            ' after UCase and trigger nothing, while md5FGDCheck "ABD" would
                            ' trigger.
                            If bolMakeMD5Lokal = True Then
                                'Sämtliche Abfragen werden hier explizit durchgeführt
                                If UCase(strMD5ClientCheckFGD) <> UCase(strMD5ClientFGD) Then
                                    bolUpdate = True
                                Else
                                    If UCase(strMD5ServerFGD) <> UCase(strMD5ClientCheckFGD) Then
                                        bolUpdate = True
                                    End If
                                End If
                            Else
                                ' Without bolMakeMD5Lokal, only the client's md5FGD is held
                                ' against the server's, case-insensitively through UCase.
                                If UCase(strMD5ServerFGD) <> UCase(strMD5ClientFGD) Then
                                    bolUpdate = True
                                End If
                            End If
                        End If
                    Else
                        'Für Boolean Dummy DBNull Werte nach "false abfüllen" 
                        If objColumn.DataType.ToString = "System.Boolean" Then
                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                objRowClient.BeginEdit()
                                objRowClient.Item(objColumn.ColumnName) = False
                                objRowClient.EndEdit()
                            End If
                            If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                objRowServer.BeginEdit()
                                objRowServer.Item(objColumn.ColumnName) = False
                                objRowServer.EndEdit()
                            End If
                        End If

                        'Für String Dummy DBNull Werte nach "" abfüllen 
                        If objColumn.DataType.ToString = "System.String" Then
                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                objRowClient.BeginEdit()
                                objRowClient.Item(objColumn.ColumnName) = ""
                                objRowClient.EndEdit()
                            End If
                            If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                objRowServer.BeginEdit()
                                objRowServer.Item(objColumn.ColumnName) = ""
                                objRowServer.EndEdit()
                            End If
                        End If

                        ' Other columns follow the same null rules as in
                        ' MakeDetailVergleichOhneDatei, applied after the Boolean and String
                        ' normalisation just above.
                        If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then

                            If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                    bolUpdate = True
                                End If
                            Else
                                If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                    bolUpdate = True
                                Else
                                    ' Any other difference sets bolUpdate at once. For the three
                                    ' file-reference columns, server "" against client "doc.pdf"
                                    ' is no trigger, while server "new.pdf" against client "" is.
                                    If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                        'Link, Datei oder Ext --- Falls auf der Serverseite nichts drin steht, soll es clientseits nicht gelöscht werden
                                        If objColumn.ColumnName = "ArtikelLink" Or objColumn.ColumnName = "ArtikelDatei" Or objColumn.ColumnName = "ArtikelExt" Then
                                            ' A server value of "" with a non-empty client value
                                            ' does not trigger an update by itself. If another
                                            ' column triggers one, the copy loop below keeps
                                            ' the client value.
                                            If Not (objRowServer.Item(objColumn.ColumnName) = "" And objRowClient.Item(objColumn.ColumnName) <> "") Then
                                                bolUpdate = True
                                            End If
                                        Else
                                            bolUpdate = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' Once the row is known to change, a second pass over the server columns copies
                ' the values and decides upDownload, column by column.
                If bolUpdate = True Then
                    objRowClient.BeginEdit()
                    ' upDownload starts False for every updated row and is only raised below. A
                    ' row that earlier had upDownload True loses it unless this pass finds a
                    ' reason again.
                    objRowClient.Item("upDownload") = False

                    For Each objColumn In dsServer.Tables(strTable).Columns
                        If objColumn.ColumnName = "md5FGD" Then
                            ' The download test mirrors the hash rule above: with bolMakeMD5Lokal,
                            ' the client's md5FGDCheck is held against the server hash; otherwise
                            ' the client's md5FGD is. Both sides were normalised in the first
                            ' pass.
                            If bolMakeMD5Lokal = True Then
                                If UCase(objRowClient.Item("md5FGDCheck")) <> UCase(objRowServer.Item("md5FGD")) Then
                                    objRowClient.Item("upDownload") = True
                                End If
                            Else
                                If UCase(objRowClient.Item("md5FGD")) <> UCase(objRowServer.Item("md5FGD")) Then
                                    objRowClient.Item("upDownload") = True
                                End If
                            End If
                            ' The client then stores the server hash in uppercase; md5FGDCheck is
                            ' not set from the server here.
                            objRowClient.Item("md5FGD") = UCase(objRowServer.Item("md5FGD"))
                        Else
                            ' From here on, bolUpdate is reused as a per-column difference flag.
                            ' The row-level decision was already taken, and the next matched
                            ' server row resets the flag before comparing.
                            If objColumn.DataType.ToString = "System.DateTime" Then
                                If IsDBNull(objRowServer.Item(objColumn.ColumnName)) = False Then
                                    bolUpdate = False
                                    If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then
                                        If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                            If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                                bolUpdate = True
                                            End If
                                        Else
                                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                                bolUpdate = True
                                            Else
                                                If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                                    bolUpdate = True
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' A changed date column raises upDownload only for the names
                                    ' listed; any other changed date is copied without asking for
                                    ' a download. For example, a new Ausgabedatum sets upDownload
                                    ' even when the hashes match.
                                    If bolUpdate = True Then
                                        Select Case objColumn.ColumnName
                                            Case "Ausgabedatum"
                                                objRowClient.Item("upDownload") = True
                                            Case "AenderungsdatumIntern"
                                                objRowClient.Item("upDownload") = True
                                            Case "ArtikelLink"
                                                objRowClient.Item("upDownload") = True
                                            Case "ArtikelDatei"
                                                objRowClient.Item("upDownload") = True
                                            Case "ArtikelExt"
                                                objRowClient.Item("upDownload") = True
                                        End Select
                                    End If
                                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                                Else
                                    ' A DBNull server date is copied as well, so it clears a date
                                    ' the client had.
                                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                                End If
                            Else
                                ' Non-date columns get the same per-column difference test.
                                ' Strings and Booleans were normalised in the first pass, so only
                                ' other types can still be null here.
                                bolUpdate = False
                                If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then
                                    If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                        If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                            bolUpdate = True
                                        End If
                                    Else
                                        If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                            bolUpdate = True
                                        Else
                                            If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                                bolUpdate = True
                                            End If
                                        End If
                                    End If
                                End If
                                ' bolBehalten is True only for ArtikelLink, ArtikelDatei or
                                ' ArtikelExt when the server holds "" and the client a non-empty
                                ' value. AndAlso skips the two string comparisons for every other
                                ' column, so they are not evaluated on columns of other types.
                                Dim bolBehalten As Boolean = (objColumn.ColumnName = "ArtikelLink" Or objColumn.ColumnName = "ArtikelDatei" Or objColumn.ColumnName = "ArtikelExt") AndAlso objRowServer.Item(objColumn.ColumnName) = "" AndAlso objRowClient.Item(objColumn.ColumnName) <> ""
                                If bolBehalten Then bolUpdate = False
                                If bolUpdate = True Then
                                    Select Case objColumn.ColumnName
                                        Case "Ausgabedatum"
                                            objRowClient.Item("upDownload") = True
                                        Case "AenderungsdatumIntern"
                                            objRowClient.Item("upDownload") = True
                                        Case "ArtikelLink"
                                            objRowClient.Item("upDownload") = True
                                        Case "ArtikelDatei"
                                            objRowClient.Item("upDownload") = True
                                        Case "ArtikelExt"
                                            objRowClient.Item("upDownload") = True
                                    End Select
                                End If
                                ' Every remaining server column is copied, except an empty Link,
                                ' Datei or Ext value where the client still holds one; such a
                                ' value does not mark the document for download either.
                                If Not bolBehalten Then
                                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                                End If
                            End If
                        End If
                    Next
                    ' upNeu and upDelete are cleared for any updated row, and upAenderung marks it
                    ' as changed.
                    objRowClient.Item("upAenderung") = True
                    objRowClient.Item("upNeu") = False
                    objRowClient.Item("upDelete") = False
                    objRowClient.EndEdit()

                    bolAenderungen = True
                End If
            Else
                objRowClient = dsClient.Tables(strTable).NewRow()

                objRowClient.BeginEdit()
                For Each objColumn In dsServer.Tables(strTable).Columns
                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                Next
                objRowClient.Item("upAenderung") = True
                objRowClient.Item("upNeu") = True
                ' A row that is new to the client always needs its file, so upDownload is True
                ' whatever the hash. Its md5FGD is copied exactly as the server holds it, without
                ' UCase, because the normalisation above runs only for matched rows.
                objRowClient.Item("upDownload") = True
                objRowClient.Item("upDelete") = False
                objRowClient.EndEdit()
                dsClient.Tables(strTable).Rows.Add(objRowClient)

                bolAenderungen = True
            End If
        Next
        ' As in the other routines, AcceptChanges leaves the up* flags as the only record of what
        ' changed.
        dsClient.Tables(strTable).AcceptChanges()

    End Sub

    ''' <summary>
    ''' Same procedure as MakeDetailVergleichMitDatei with a different column set. Empty server
    ''' values are kept off the client for DateiLink, DateiDatei and DateiExt. upDownload is raised
    ''' by changes in Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, DateiLink, DateiDatei,
    ''' DateiExt and DateiDatum, besides a hash mismatch.
    ''' </summary>
    Public Sub MakeDetailVergleichProduktVersionen(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As DateTime, ByVal bolNurInhalt As Boolean)
        Dim bolUpdate As Boolean = False
        Dim objColumn As DataColumn
        Dim objRowClient As DataRow
        Dim objRowClientArray As DataRow()
        Dim objRowServer As DataRow
        Dim strMD5ServerFGD As String
        Dim strMD5ClientCheckFGD As String
        Dim strMD5ClientFGD As String

        For Each objRowServer In dsServer.Tables(strTable).Rows

            objRowClientArray = dsClient.Tables(strTable).Select(strID & " = '" & objRowServer(strID) & "'")
            If objRowClientArray.GetLength(0) > 0 Then

                objRowClient = objRowClientArray(0)

                bolUpdate = False
                For Each objColumn In dsServer.Tables(strTable).Columns

                    If objColumn.ColumnName = "md5FGD" Then
                        strMD5ServerFGD = ""
                        strMD5ClientCheckFGD = ""
                        strMD5ClientFGD = ""

                        'DBNull Werte nach "" abfüllen bzw. UCASE()
                        If Not IsDBNull(objRowClient.Item("md5FGD")) Then
                            ' As in the file variant, strMD5ServerFGD takes the client's md5FGD,
                            ' strMD5ClientCheckFGD its md5FGDCheck and strMD5ClientFGD the
                            ' server's md5FGD, each "" when DBNull.
                            strMD5ServerFGD = objRowClient.Item("md5FGD")
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGD") = UCase(objRowClient.Item("md5FGD"))
                            objRowClient.EndEdit()
                        Else
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGD") = ""
                            objRowClient.EndEdit()
                        End If
                        If Not IsDBNull(objRowClient.Item("md5FGDCheck")) Then
                            strMD5ClientCheckFGD = objRowClient.Item("md5FGDCheck")
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGDCheck") = UCase(objRowClient.Item("md5FGDCheck"))
                            objRowClient.EndEdit()
                        Else
                            objRowClient.BeginEdit()
                            objRowClient.Item("md5FGDCheck") = ""
                            objRowClient.EndEdit()
                        End If
                        If Not IsDBNull(objRowServer.Item("md5FGD")) Then
                            strMD5ClientFGD = objRowServer.Item("md5FGD")
                            objRowServer.BeginEdit()
                            objRowServer.Item("md5FGD") = UCase(objRowServer.Item("md5FGD"))
                            objRowServer.EndEdit()
                        Else
                            objRowServer.BeginEdit()
                            objRowServer.Item("md5FGD") = ""
                            objRowServer.EndEdit()
                        End If

                        ' bolNurInhalt True again excludes the hash from the update decision;
                        ' otherwise the same two bolMakeMD5Lokal rules apply.
                        If bolNurInhalt = False Then
                            If bolMakeMD5Lokal = True Then
                                'Sämtliche Abfragen werden hier explizit durchgeführt
                                If UCase(strMD5ClientCheckFGD) <> UCase(strMD5ClientFGD) Then
                                    bolUpdate = True
                                Else
                                    If UCase(strMD5ServerFGD) <> UCase(strMD5ClientCheckFGD) Then
                                        bolUpdate = True
                                    End If
                                End If
                            Else
                                If UCase(strMD5ServerFGD) <> UCase(strMD5ClientFGD) Then
                                    bolUpdate = True
                                End If
                            End If
                        End If
                    Else
                        'Für Boolean Dummy DBNull Werte nach "false abfüllen" 
                        If objColumn.DataType.ToString = "System.Boolean" Then
                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                objRowClient.BeginEdit()
                                objRowClient.Item(objColumn.ColumnName) = False
                                objRowClient.EndEdit()
                            End If
                            If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                objRowServer.BeginEdit()
                                objRowServer.Item(objColumn.ColumnName) = False
                                objRowServer.EndEdit()
                            End If
                        End If

                        'Für String Dummy DBNull Werte nach "" abfüllen 
                        If objColumn.DataType.ToString = "System.String" Then
                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                objRowClient.BeginEdit()
                                objRowClient.Item(objColumn.ColumnName) = ""
                                objRowClient.EndEdit()
                            End If
                            If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                objRowServer.BeginEdit()
                                objRowServer.Item(objColumn.ColumnName) = ""
                                objRowServer.EndEdit()
                            End If
                        End If

                        If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then

                            If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                    bolUpdate = True
                                End If
                            Else
                                If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                    bolUpdate = True
                                Else
                                    ' For example, server DateiExt "" against client "pdf" is no
                                    ' trigger, while server "pdf" against client "" is.
                                    If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                        'Link, Datei oder Ext --- Falls auf der Serverseite nichts drin steht, soll es clientseits nicht gelöscht werden
                                        If objColumn.ColumnName = "DateiLink" Or objColumn.ColumnName = "DateiDatei" Or objColumn.ColumnName = "DateiExt" Then
                                            ' As in MakeDetailVergleichMitDatei, an empty server
                                            ' value suppresses the trigger. It is not copied
                                            ' if another column triggers the update.
                                            If Not (objRowServer.Item(objColumn.ColumnName) = "" And objRowClient.Item(objColumn.ColumnName) <> "") Then
                                                bolUpdate = True
                                            End If
                                        Else
                                            bolUpdate = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' The update pass matches the file variant: upDownload restarts False and is
                ' raised by a hash mismatch or by a change in one of the listed columns.
                If bolUpdate = True Then
                    objRowClient.BeginEdit()
                    objRowClient.Item("upDownload") = False

                    For Each objColumn In dsServer.Tables(strTable).Columns
                        If objColumn.ColumnName = "md5FGD" Then
                            If bolMakeMD5Lokal = True Then
                                If UCase(objRowClient.Item("md5FGDCheck")) <> UCase(objRowServer.Item("md5FGD")) Then
                                    objRowClient.Item("upDownload") = True
                                End If
                            Else
                                If UCase(objRowClient.Item("md5FGD")) <> UCase(objRowServer.Item("md5FGD")) Then
                                    objRowClient.Item("upDownload") = True
                                End If
                            End If
                            objRowClient.Item("md5FGD") = UCase(objRowServer.Item("md5FGD"))
                        Else
                            If objColumn.DataType.ToString = "System.DateTime" Then
                                If IsDBNull(objRowServer.Item(objColumn.ColumnName)) = False Then
                                    ' bolUpdate again serves only as the per-column difference
                                    ' flag here; the row is already being updated.
                                    bolUpdate = False
                                    If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then
                                        If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                            If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                                bolUpdate = True
                                            End If
                                        Else
                                            If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                                bolUpdate = True
                                            Else
                                                If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                                    bolUpdate = True
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Aenderungsdatum and DateiDatum are download triggers here,
                                    ' in addition to the names the file variant uses.
                                    If bolUpdate = True Then
                                        Select Case objColumn.ColumnName
                                            Case "Ausgabedatum"
                                                objRowClient.Item("upDownload") = True
                                            Case "Aenderungsdatum"
                                                objRowClient.Item("upDownload") = True
                                            Case "AenderungsdatumIntern"
                                                objRowClient.Item("upDownload") = True
                                            Case "DateiLink"
                                                objRowClient.Item("upDownload") = True
                                            Case "DateiDatei"
                                                objRowClient.Item("upDownload") = True
                                            Case "DateiExt"
                                                objRowClient.Item("upDownload") = True
                                            Case "DateiDatum"
                                                objRowClient.Item("upDownload") = True
                                        End Select
                                    End If
                                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                                Else
                                    ' A DBNull server date overwrites the client value here too.
                                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                                End If
                            Else
                                bolUpdate = False
                                If Not (IsDBNull(objRowClient.Item(objColumn.ColumnName)) And IsDBNull(objRowServer.Item(objColumn.ColumnName))) Then
                                    If IsDBNull(objRowServer.Item(objColumn.ColumnName)) Then
                                        If Not IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                            bolUpdate = True
                                        End If
                                    Else
                                        If IsDBNull(objRowClient.Item(objColumn.ColumnName)) Then
                                            bolUpdate = True
                                        Else
                                            If objRowClient.Item(objColumn.ColumnName) <> objRowServer.Item(objColumn.ColumnName) Then
                                                bolUpdate = True
                                            End If
                                        End If
                                    End If
                                End If
                                ' Same keep rule as bolBehalten in the file variant, applied to
                                ' DateiLink, DateiDatei and DateiExt. It suppresses both the
                                ' download trigger and the copy.
                                Dim bolBehalten As Boolean = (objColumn.ColumnName = "DateiLink" Or objColumn.ColumnName = "DateiDatei" Or objColumn.ColumnName = "DateiExt") AndAlso objRowServer.Item(objColumn.ColumnName) = "" AndAlso objRowClient.Item(objColumn.ColumnName) <> ""
                                If bolBehalten Then bolUpdate = False
                                If bolUpdate = True Then
                                    Select Case objColumn.ColumnName
                                        Case "Ausgabedatum"
                                            objRowClient.Item("upDownload") = True
                                        Case "Aenderungsdatum"
                                            objRowClient.Item("upDownload") = True
                                        Case "AenderungsdatumIntern"
                                            objRowClient.Item("upDownload") = True
                                        Case "DateiLink"
                                            objRowClient.Item("upDownload") = True
                                        Case "DateiDatei"
                                            objRowClient.Item("upDownload") = True
                                        Case "DateiExt"
                                            objRowClient.Item("upDownload") = True
                                        Case "DateiDatum"
                                            objRowClient.Item("upDownload") = True
                                    End Select
                                End If
                                If Not bolBehalten Then
                                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                                End If
                            End If
                        End If
                    Next
                    objRowClient.Item("upAenderung") = True
                    objRowClient.Item("upNeu") = False
                    objRowClient.Item("upDelete") = False
                    objRowClient.EndEdit()

                    bolAenderungen = True
                End If
            Else
                objRowClient = dsClient.Tables(strTable).NewRow()

                objRowClient.BeginEdit()
                For Each objColumn In dsServer.Tables(strTable).Columns
                    objRowClient.Item(objColumn.ColumnName) = objRowServer.Item(objColumn.ColumnName)
                Next
                objRowClient.Item("upAenderung") = True
                objRowClient.Item("upNeu") = True
                ' New rows are flagged for download without looking at the hash.
                objRowClient.Item("upDownload") = True
                objRowClient.Item("upDelete") = False
                objRowClient.EndEdit()
                dsClient.Tables(strTable).Rows.Add(objRowClient)

                bolAenderungen = True
            End If
        Next
        ' AcceptChanges again leaves the flags as the only trace of the changes.
        dsClient.Tables(strTable).AcceptChanges()

    End Sub

    ''' <summary>
    ''' Flags client rows whose ID no longer appears in the server table. They get upAenderung and
    ''' upDelete True but stay in the table, so removing them is left to code that reads the flags.
    ''' upNeu and upDownload keep their values.
    ''' </summary>
    Public Sub MakeDetailVergleichDelete(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String)
        Dim objRowClient As DataRow
        Dim objRowServerArray As DataRow()

        ' Only field values change inside the loop, and no rows are added or removed, so the For
        ' Each over Rows is not disturbed.
        For Each objRowClient In dsClient.Tables(strTable).Rows
            ' Same quoted filter as in the update routines, so client ID 7 with strID "Nr" gives
            ' Nr = '7'. A row counts as gone only when this returns no row at all.
            objRowServerArray = dsServer.Tables(strTable).Select(strID & " = '" & objRowClient(strID) & "'")
            If objRowServerArray.GetLength(0) = 0 Then
                ' A row that already carries upDelete from an earlier run is flagged again, and
                ' bolAenderungen is still raised for it.
                objRowClient.Item("upAenderung") = True
                objRowClient.Item("upDelete") = True
                bolAenderungen = True
            End If
        Next
        ' Accepting the changes clears the Modified state of the flagged rows, leaving the flags
        ' as the record.
        dsClient.Tables(strTable).AcceptChanges()
    End Sub
End Module
