' Merges one table of a server DataSet into the same table of a client DataSet, matching rows by a
' key column and setting the client's upAenderung, upNeu, upDownload and upDelete flags to say
' what the merge changed. Each server row is looked up on the client. Matched rows go through a
' compare pass, which also replaces nulls, and are then overwritten if any column differs.
' Unmatched rows are added as new rows. Client rows that have no server counterpart are never
' touched. Both passes rely on the global bolMakeMD5Lokal switch, which picks how the md5FGD and
' md5FGDCheck checksum columns decide a change.
Imports System.Windows.Forms
Imports System.Data
Imports System.Reflection
Imports System.Environment
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Security
Imports Microsoft.VisualBasic
Imports System.Management
Imports System.Security.Cryptography


Module modAppAbleich


    ''' <summary>
    ''' Works through every server row of strTable. bolAenderungen is only ever set to True here,
    ''' never reset, so the caller must start it at False to see whether this table changed. Both
    ''' DataSets are modified: the compare pass writes normalized values back into server rows as
    ''' well as client rows.
    ''' </summary>
    Public Sub MakeAppDetailVergleichMitDatei(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As Date)
        'Falls Änderungen gefunden werden -> bolAenderungen = True

        '20070627 - Wird in pubVergleichMitServer aufgerufen: Alle MNR, Protokoll
        '20081114 - geändert für Download von FG-Deklarationen aus dem Internet

        Dim blnFieldHasChanged As Boolean = False
        Dim dcCol As DataColumn
        Dim drClient() As DataRow, drClientRow As DataRow, drServerRow As DataRow
        Dim strMD5ClientID As String, strMD5Check As String, strMD5Server As String
        ' Only server rows drive the loop, so rows that exist only on the client are neither
        ' removed nor flagged for deletion.
        For Each drServerRow In dsServer.Tables(strTable).Rows '1. Vergleich: Welche Server-Änderungen gibt es zur Client-DB?
            ' The key value is wrapped in quotes with embedded apostrophes doubled, so an ID such
            ' as O'Neil becomes the filter text ID = 'O''Neil'. Even a numeric key is therefore
            ' compared as quoted text.
            drClient = dsClient.Tables(strTable).Select(strID & " = '" & Replace(drServerRow(strID).ToString, "'", "''") & "'")
            If drClient.GetLength(0) > 0 Then 'es gibt den Datensatz bereits auf dem Client
                ' If the filter matches several client rows, only the first one is compared and
                ' updated.
                drClientRow = drClient(0)
                ' The flag is reset per server row and collects a change from any column in the
                ' loop below.
                blnFieldHasChanged = False
                For Each dcCol In dsServer.Tables(strTable).Columns
                    '20081114
                    If dcCol.ColumnName = "md5FGD" Then
                        ' The three checksums default to empty text, so a null on one side
                        ' compares as "" against the other side.
                        strMD5ClientID = ""
                        strMD5Check = ""
                        strMD5Server = ""
                        ' The stored checksum columns are rewritten in upper case, or as "" when
                        ' null. The later copy pass and its UCase comparisons then never meet a
                        ' DBNull in these columns.
                        If IsDBNull(drClientRow("md5FGD")) = False Then
                            strMD5ClientID = drClientRow("md5FGD")
                            drClientRow.BeginEdit()
                            drClientRow("md5FGD") = UCase(drClientRow("md5FGD"))
                            drClientRow.EndEdit()
                        Else
                            drClientRow.BeginEdit()
                            drClientRow("md5FGD") = ""
                            drClientRow.EndEdit()
                        End If
                        If IsDBNull(drClientRow("md5FGDCheck")) = False Then
                            strMD5Check = drClientRow("md5FGDCheck")
                            drClientRow.BeginEdit()
                            drClientRow("md5FGDCheck") = UCase(drClientRow("md5FGDCheck"))
                            drClientRow.EndEdit()
                        Else
                            drClientRow.BeginEdit()
                            drClientRow("md5FGDCheck") = ""
                            drClientRow.EndEdit()
                        End If
                        If IsDBNull(drServerRow("md5FGD")) = False Then
                            strMD5Server = drServerRow("md5FGD")
                            drServerRow.BeginEdit()
                            drServerRow("md5FGD") = UCase(drServerRow("md5FGD"))
                            drServerRow.EndEdit()
                        Else
                            drServerRow.BeginEdit()
                            drServerRow("md5FGD") = ""
                            drServerRow.EndEdit()
                        End If
                        ' When checksums are also produced locally, md5FGDCheck holds the value
                        ' last synced. A row counts as changed if that value differs from the
                        ' server's, meaning another client changed it, or from the client's own
                        ' md5FGD, meaning it was edited locally.
                        If bolMakeMD5Lokal = True Then
                            '1.0.4 am DB-Server wird md5FGD auch geschrieben
                            If UCase(strMD5Check) <> UCase(strMD5Server) Then 'Check-Wert weicht ab vom MD5-Wert auf dem DB-Server: nicht gesynct von anderem Client
                                blnFieldHasChanged = True
                            Else
                                ' Example: check "AB", server "AB", client "CD". The first test
                                ' passes, this one fails, and the row is marked changed, so the
                                ' server values are copied back over the local edit.
                                If UCase(strMD5ClientID) <> UCase(strMD5Check) Then 'Check-Wert weicht ab vom MD5-Wert auf dem lokalen Client: Daten wurden verändert
                                    blnFieldHasChanged = True
                                End If
                            End If
                        Else
                            '1.0.3
                            If UCase(strMD5ClientID) <> UCase(strMD5Server) Then
                                ' Without local checksums, the plain client and server md5FGD
                                ' values decide, compared case-insensitively.
                                blnFieldHasChanged = True
                            End If
                        End If
                    Else
                        '20080718
                        If dcCol.DataType.ToString = "System.Boolean" Then
                            ' Null booleans on either side become False and null strings become
                            ' "". A null on one side and a False or "" on the other therefore
                            ' counts as equal, and the server's stored value changes before it is
                            ' copied.
                            If IsDBNull(drClientRow(dcCol.ColumnName)) = True Then
                                drClientRow.BeginEdit()
                                drClientRow(dcCol.ColumnName) = False
                                drClientRow.EndEdit()
                            End If
                            If IsDBNull(drServerRow(dcCol.ColumnName)) = True Then
                                drServerRow.BeginEdit()
                                drServerRow(dcCol.ColumnName) = False
                                drServerRow.EndEdit()
                            End If
                        End If
                        If dcCol.DataType.ToString = "System.String" Then
                            If IsDBNull(drClientRow(dcCol.ColumnName)) = True Then
                                drClientRow.BeginEdit()
                                drClientRow(dcCol.ColumnName) = ""
                                drClientRow.EndEdit()
                            End If
                            If IsDBNull(drServerRow(dcCol.ColumnName)) = True Then
                                drServerRow.BeginEdit()
                                drServerRow(dcCol.ColumnName) = ""
                                drServerRow.EndEdit()
                            End If
                        End If
                        ' Null-aware comparison: both null means no change, exactly one null means
                        ' a change, and otherwise the values themselves are compared. After the
                        ' normalization above, only columns of other types can still be null here.
                        If Not (IsDBNull(drClientRow(dcCol.ColumnName)) And IsDBNull(drServerRow(dcCol.ColumnName))) Then
                            If IsDBNull(drServerRow(dcCol.ColumnName)) = True Then
                                If IsDBNull(drClientRow(dcCol.ColumnName)) = False Then blnFieldHasChanged = True
                            Else
                                If IsDBNull(drClientRow(dcCol.ColumnName)) = True Then
                                    blnFieldHasChanged = True
                                Else
                                    '19990101
                                    If drClientRow(dcCol.ColumnName) <> drServerRow(dcCol.ColumnName) Then
                                        If dcCol.ColumnName = "ArtikelLink" Or dcCol.ColumnName = "ArtikelDatei" Or dcCol.ColumnName = "ArtikelExt" Then
                                            ' For these three columns, an empty server value over
                                            ' a non-empty client value is not a change, and the
                                            ' copy below keeps the client value.
                                            If Not (drServerRow(dcCol.ColumnName) = "" And drClientRow(dcCol.ColumnName) <> "") Then
                                                ' Example: server ArtikelDatei "" and client "x.pdf"
                                                ' is skipped. Server "y.pdf" against client "x.pdf"
                                                ' counts as a change.
                                                blnFieldHasChanged = True
                                            End If
                                        Else
                                            blnFieldHasChanged = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' A single differing column causes every server column to be copied, not just the
                ' differing one.
                If blnFieldHasChanged = True Then 'Wenn Änderungen -> übertragen der Serverwerte
                    drClientRow.BeginEdit()
                    ' upDownload starts at False and is raised only by a checksum mismatch or by a
                    ' real change in one of the named date or article columns below.
                    drClientRow("upDownload") = False
                    For Each dcCol In dsServer.Tables(strTable).Columns 'alle Spalten mit Werten aus drServerRow überschreiben
                        If dcCol.ColumnName = "md5FGD" Then
                            '20081114
                            If bolMakeMD5Lokal = True Then
                                ' In local-checksum mode, a download is requested only when the
                                ' last synced check value differs from the server's. A row that
                                ' was only edited locally is overwritten without being marked for
                                ' download.
                                If UCase(drClientRow("md5FGDCheck")) <> UCase(drServerRow("md5FGD")) Then
                                    drClientRow("upDownload") = True
                                End If
                            Else
                                If UCase(drClientRow("md5FGD")) <> UCase(drServerRow("md5FGD")) Then
                                    drClientRow("upDownload") = True
                                End If
                            End If
                            ' The server checksum is copied in upper case, which keeps the
                            ' client's md5FGD in the same form the comparisons expect.
                            drClientRow("md5FGD") = UCase(drServerRow("md5FGD"))
                        Else
                            '20090327: Änderungen der Datumswerte aufzeichnen
                            If dcCol.DataType.ToString = "System.DateTime" Then
                                ' For DateTime columns the server value is known to be non-null in
                                ' this branch, so a change means the client is null or holds a
                                ' different date. A null server date is copied below without
                                ' raising any flag.
                                If IsDBNull(drServerRow(dcCol.ColumnName)) = False Then
                                    ' The flag variable is reused here per column. The decision to
                                    ' overwrite the row has already been made, so clearing it does
                                    ' not undo that.
                                    blnFieldHasChanged = False
                                    If Not (IsDBNull(drClientRow(dcCol.ColumnName)) And IsDBNull(drServerRow(dcCol.ColumnName))) Then
                                        If IsDBNull(drServerRow(dcCol.ColumnName)) = True Then
                                            If IsDBNull(drClientRow(dcCol.ColumnName)) = False Then blnFieldHasChanged = True
                                        Else
                                            If IsDBNull(drClientRow(dcCol.ColumnName)) = True Then
                                                blnFieldHasChanged = True
                                            Else
                                                If drClientRow(dcCol.ColumnName) <> drServerRow(dcCol.ColumnName) Then
                                                    blnFieldHasChanged = True
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Only the listed column names trigger a download. Changes in
                                    ' any other column are copied but leave upDownload as it was.
                                    If blnFieldHasChanged = True Then
                                        Select Case dcCol.ColumnName
                                            Case "Erstelldatum"
                                                drClientRow("upDownload") = True
                                            Case "Ausgabedatum"
                                                drClientRow("upDownload") = True
                                            Case "Aenderungsdatum"
                                                drClientRow("upDownload") = True
                                            Case "AenderungsdatumIntern"
                                                drClientRow("upDownload") = True
                                            Case "ArtikelLink"
                                                drClientRow("upDownload") = True
                                            Case "ArtikelDatei"
                                                drClientRow("upDownload") = True
                                            Case "ArtikelExt"
                                                drClientRow("upDownload") = True
                                        End Select
                                    End If
                                    '20090327
                                    drClientRow(dcCol.ColumnName) = drServerRow(dcCol.ColumnName)
                                Else
                                    ' A null server date overwrites the client's date
                                    ' unconditionally.
                                    drClientRow(dcCol.ColumnName) = drServerRow(dcCol.ColumnName)
                                End If
                            Else
                                'es wird immer schon beim Aufzeichnen festgelegt, ob der Datensatz runtergeladen wird (MaßnahmeNr, ProtokollNr, Mitarbeiter)
                                'Änderungen dieser Felder werden nicht aufgezeichnet! (mit Ausnahme der Datumsfelder)
                                blnFieldHasChanged = False
                                ' Same null-aware comparison as in the first pass. String and
                                ' boolean nulls were already replaced, so in practice this
                                ' compares values.
                                If Not (IsDBNull(drClientRow(dcCol.ColumnName)) And IsDBNull(drServerRow(dcCol.ColumnName))) Then
                                    If IsDBNull(drServerRow(dcCol.ColumnName)) = True Then
                                        If IsDBNull(drClientRow(dcCol.ColumnName)) = False Then blnFieldHasChanged = True
                                    Else
                                        If IsDBNull(drClientRow(dcCol.ColumnName)) = True Then
                                            blnFieldHasChanged = True
                                        Else
                                            If drClientRow(dcCol.ColumnName) <> drServerRow(dcCol.ColumnName) Then
                                                blnFieldHasChanged = True
                                            End If
                                        End If
                                    End If
                                End If
                                ' An empty Link, Datei or Ext value of the server neither replaces the
                                ' client's value nor marks the document for download.
                                Dim bolBehalten As Boolean = (dcCol.ColumnName = "ArtikelLink" Or dcCol.ColumnName = "ArtikelDatei" Or dcCol.ColumnName = "ArtikelExt") AndAlso drServerRow(dcCol.ColumnName) = "" AndAlso drClientRow(dcCol.ColumnName) <> ""
                                ' bolBehalten can only be True for the three article columns,
                                ' which hold strings after normalization, so the comparisons with
                                ' "" here see text rather than DBNull.
                                If bolBehalten Then blnFieldHasChanged = False
                                If blnFieldHasChanged = True Then
                                    ' The date names in this Select match only if those columns
                                    ' are not typed DateTime. Otherwise they were handled in the
                                    ' branch above.
                                    Select Case dcCol.ColumnName
                                        Case "Erstelldatum"
                                            drClientRow("upDownload") = True
                                        Case "Ausgabedatum"
                                            drClientRow("upDownload") = True
                                        Case "Aenderungsdatum"
                                            drClientRow("upDownload") = True
                                        Case "AenderungsdatumIntern"
                                            drClientRow("upDownload") = True
                                        Case "ArtikelLink"
                                            drClientRow("upDownload") = True
                                        Case "ArtikelDatei"
                                            drClientRow("upDownload") = True
                                        Case "ArtikelExt"
                                            drClientRow("upDownload") = True
                                    End Select
                                End If
                                '20090327
                                If Not bolBehalten Then drClientRow(dcCol.ColumnName) = drServerRow(dcCol.ColumnName)
                            End If
                        End If
                    Next
                    ' An overwritten row is always marked as changed and as neither new nor
                    ' deleted, whatever flag values the server row carried.
                    drClientRow("upAenderung") = True
                    drClientRow("upNeu") = False
                    drClientRow("upDelete") = False
                    drClientRow.EndEdit()
                    bolAenderungen = True
                End If
            Else 'nicht gefunden: Neuer Datensatz
                ' An unknown key produces a new client row. This assumes the client table has
                ' every server column and the four up* flag columns.
                drClientRow = dsClient.Tables(strTable).NewRow
                drClientRow.BeginEdit()
                For Each dcCol In dsServer.Tables(strTable).Columns
                    ' Values are copied as they are, without the normalization applied to matched
                    ' rows, so nulls and the md5FGD letter case arrive unchanged.
                    drClientRow(dcCol.ColumnName) = drServerRow(dcCol.ColumnName)
                Next
                drClientRow("upAenderung") = True
                drClientRow("upNeu") = True
                ' New rows are always marked for download, regardless of checksum or dates.
                drClientRow("upDownload") = True
                drClientRow("upDelete") = False
                drClientRow.EndEdit()
                dsClient.Tables(strTable).Rows.Add(drClientRow)
                bolAenderungen = True
            End If
        Next
        ' AcceptChanges marks every row of the client table as Unchanged. From here on, the up*
        ' flag columns record what this merge changed, since the RowState no longer does.
        dsClient.Tables(strTable).AcceptChanges()
    End Sub

End Module
