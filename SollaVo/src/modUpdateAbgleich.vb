' Builds an upload set that holds only the client rows flagged as changed after comparing client
' data with server data. MakeServerClientAbgleich loads the client data for a product group into a
' fresh DataSet and adds four Boolean marker columns to each of ten fixed tables. It then hands
' both sets to MakeVergleich, which runs a series of per-table comparisons over one shared change
' flag. When that flag ends up True, the client set is copied with its ten tables cleared, and
' MakeNeu refills the copy with just the rows whose upAenderung marker is True. The ten table
' names are repeated in each method and must stay in step.
Option Strict Off
Option Explicit On

Module modUpdateAbgleich

    ''' <summary>
    ''' Returns "YES" when the comparison reports a change and dsClientUp has been replaced, or "NO"
    ''' when nothing changed, in which case dsClientUp is left as the caller passed it. The client
    ''' tables come from GetUpdateClientDaten, and each of the ten named tables must exist in
    ''' dsClient after loading, because Tables(name) yields Nothing for an unknown name and the
    ''' Columns.Add below would then fail.
    ''' </summary>
    Public Function MakeServerClientAbgleich(ByRef dsClientUp As DataSet, ByRef dsServer As DataSet, ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal bolNurInhalt As Boolean) As String
        Dim dsClient As DataSet
        Dim strRueckgabe As String
        strRueckgabe = ""

        '='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='
        'Daten holen (wenn das XML zur Verf黦ung steht)
        '='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='='
        ' Client f黵 Daten
        dsClient = New DataSet
        GetUpdateClientDaten(dsClient, strIDProduktgruppe, bolNurInhalt)

        ' Erweiterte Attribute in Tables des Abgleichs hinzuf黣en
        dsClient.Tables("vgProduktgruppe").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staCDProduktion").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionen").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upAenderung", Type.GetType("System.Boolean"))

        dsClient.Tables("vgProduktgruppe").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staCDProduktion").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionen").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upNeu", Type.GetType("System.Boolean"))

        dsClient.Tables("vgProduktgruppe").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staCDProduktion").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionen").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upDownload", Type.GetType("System.Boolean"))

        dsClient.Tables("vgProduktgruppe").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staCDProduktion").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionen").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upDelete", Type.GetType("System.Boolean"))

        ' A False result means the shared change flag stayed False through all the comparison
        ' calls, so no upload set is built.
        If MakeVergleich(dsServer, dsClient, datStichdatum, bolNurInhalt) = False Then
            strRueckgabe = "NO"
        Else
            ' Copy takes the schema, including the marker columns and constraints, together with
            ' all rows. Clearing the ten tables then leaves an empty structure with the same
            ' columns, which MakeNeu relies on when it copies values column by column by name.
            dsClientUp = dsClient.Copy
            ' DS entr黙pfen (Tables leeren) damit nur noch die relevanten Daten enthalten sind
            dsClientUp.Tables("vgProduktgruppe").Clear()
            dsClientUp.Tables("staCDProduktion").Clear()
            dsClientUp.Tables("pubRENBEDORAktuellStrasse").Clear()
            dsClientUp.Tables("pubRENBEDORAktuellSchiene").Clear()
            dsClientUp.Tables("staProduktgruppenstruktur").Clear()
            dsClientUp.Tables("staProduktgruppenstrukturAusnahmen").Clear()
            dsClientUp.Tables("staProduktVersionen").Clear()
            dsClientUp.Tables("staProduktVersionenArtikel").Clear()
            dsClientUp.Tables("staProduktgruppenArtikelgruppen").Clear()
            dsClientUp.Tables("staProduktgruppenArtikelgruppenArtikel").Clear()
            ' MakeNeu reads the marked rows from dsClient, not from the emptied copy, so the order
            ' copy, clear, refill must be kept.
            MakeNeu(dsClient, dsClientUp)

            strRueckgabe = "YES"
        End If

        MakeServerClientAbgleich = strRueckgabe
    End Function

    ''' <summary>
    ''' Runs one comparison per table in a fixed order, all sharing the flag bolAEND, whose value
    ''' after the last call is the result. Every table except vgProduktgruppe is followed by a
    ''' delete comparison on the same key column. Only the MitDatei and ProduktVersionen calls also
    ''' receive bolNurInhalt, and the delete calls get neither the date nor bolNurInhalt.
    ''' </summary>
    Private Function MakeVergleich(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByVal datStichdatum As Date, ByVal bolNurInhalt As Boolean) As Boolean
        Dim bolAEND As Boolean
        ' Starts False, so the function returns True only if the flag is True after all the calls
        ' below.
        bolAEND = False
        ' Die relevanten Tablenamen zuerst den Paramtertypen entsprechend in Stringarrays sortieren
        ' Produktgruppenstruktur u.드. wie aus produktgruppe mit ID versorgen
        ' Gr鯽r und CD texte als eigene Tables

        ' ----------------------------------------------------------------------------------------------------------------------------
        '   Tabelle
        ' ----------------------------------------------------------------------------------------------------------------------------
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAEND, "vgProduktgruppe", "IDProduktgruppe", datStichdatum)
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAEND, "staCDProduktion", "IDCDProduktion", datStichdatum)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staCDProduktion", "IDCDProduktion")
        MakeDetailVergleichMitDatei(dsServer, dsClient, bolAEND, "pubRENBEDORAktuellStrasse", "IDArtikel", datStichdatum, bolNurInhalt)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "pubRENBEDORAktuellStrasse", "IDArtikel")
        MakeDetailVergleichMitDatei(dsServer, dsClient, bolAEND, "pubRENBEDORAktuellSchiene", "IDArtikel", datStichdatum, bolNurInhalt)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "pubRENBEDORAktuellSchiene", "IDArtikel")
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAEND, "staProduktgruppenstruktur", "IDProduktgruppenStruktur", datStichdatum)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staProduktgruppenstruktur", "IDProduktgruppenStruktur")
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAEND, "staProduktgruppenstrukturAusnahmen", "IDProduktgruppenStrukturAusnahmen", datStichdatum)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staProduktgruppenstrukturAusnahmen", "IDProduktgruppenStrukturAusnahmen")
        MakeDetailVergleichProduktVersionen(dsServer, dsClient, bolAEND, "staProduktVersionen", "IDProduktVersion", datStichdatum, bolNurInhalt)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staProduktVersionen", "IDProduktVersion")
        MakeDetailVergleichMitDatei(dsServer, dsClient, bolAEND, "staProduktVersionenArtikel", "IDProduktArtikel", datStichdatum, bolNurInhalt)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staProduktVersionenArtikel", "IDProduktArtikel")
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAEND, "staProduktgruppenArtikelgruppen", "IDArtikelgruppe", datStichdatum)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staProduktgruppenArtikelgruppen", "IDArtikelgruppe")
        MakeDetailVergleichMitDatei(dsServer, dsClient, bolAEND, "staProduktgruppenArtikelgruppenArtikel", "IDArtikel", datStichdatum, bolNurInhalt)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAEND, "staProduktgruppenArtikelgruppenArtikel", "IDArtikel")

        ' Commits every pending row change in dsClient and discards rows in the Deleted state, so
        ' MakeNeu reads settled values from surviving rows only.
        dsClient.AcceptChanges()
        MakeVergleich = bolAEND
    End Function

    ' Neu werden die X bemerken und in die Anfangswerte "NEU" 黚erf黦ren
    Private Function MakeNeu(ByRef dsClient As DataSet, ByRef dsClientUp As DataSet) As Boolean
        Dim drRow As DataRow
        Dim drRowUp As DataRow
        Dim drRowsUp() As DataRow
        Dim intRow As Integer
        Dim dcColumn As DataColumn
        Dim intTable As Short
        ' The upper bound 11 gives indices 0 to 11, but only 1 to 10 are filled and read by the
        ' loop below.
        Dim arrTable(11) As String

        arrTable(1) = "vgProduktgruppe"
        arrTable(2) = "staCDProduktion"
        arrTable(3) = "pubRENBEDORAktuellStrasse"
        arrTable(4) = "pubRENBEDORAktuellSchiene"
        arrTable(5) = "staProduktgruppenstruktur"
        arrTable(6) = "staProduktgruppenstrukturAusnahmen"
        arrTable(7) = "staProduktVersionen"
        arrTable(8) = "staProduktVersionenArtikel"
        arrTable(9) = "staProduktgruppenArtikelgruppen"
        arrTable(10) = "staProduktgruppenArtikelgruppenArtikel"

        ' The filter "upAenderung = True" skips rows whose marker is False or DBNull, so a row is
        ' copied only when a comparison set the marker to True.
        For intTable = 1 To 10
            '=== Alle Rows einer Table durchsuchen
            drRowsUp = dsClient.Tables(arrTable(intTable)).Select("upAenderung = True")
            '=== Wenn die Row einen Vorgang enth鋖t, diese Row kopieren
            For intRow = 0 To drRowsUp.Length - 1
                ' Each selected row gets a fresh row in the target table, and the source row in
                ' dsClient is left unchanged.
                drRow = drRowsUp(intRow)
                ' Abgreifen der Row im Client (UpdateRow, Destination)
                drRowUp = dsClientUp.Tables(arrTable(intTable)).NewRow
                drRowUp.BeginEdit()
                '=== alle Columns der Rows durchgehen und den Inhalt aus dem Altdatenzeileninhalt verwenden, aber den Daten setzen der Rdnderungszeile
                For Each dcColumn In dsClient.Tables(arrTable(intTable)).Columns
                    ' Prim鋜chl黶sel sind schon alle drin!
                    drRowUp.Item(dcColumn.ColumnName) = drRow.Item(dcColumn.ColumnName)
                    ' Boolean columns are normalised so that a copied DBNull becomes False. For
                    ' example, a row with upAenderung True, upNeu DBNull and upDelete DBNull
                    ' arrives in dsClientUp with upNeu False and upDelete False, so no Boolean
                    ' column in the upload set holds DBNull.
                    If dcColumn.DataType.ToString = "System.Boolean" Then
                        ' Boolean Spalten
                        If IsDBNull(drRowUp.Item(dcColumn.ColumnName)) = True Then
                            drRowUp.Item(dcColumn.ColumnName) = False
                        End If
                    End If
                Next dcColumn
                ' After EndEdit, Rows.Add puts the row in the Added state. If the copied
                ' constraints include a primary key, two selected rows with the same key would
                ' make Add throw.
                drRowUp.EndEdit()
                '=== Rows eintragen
                ' Eintragen der Row NewRowUp in die Neutabelle dsClientUp.Tables(strTable)
                dsClientUp.Tables(arrTable(intTable)).Rows.Add(drRowUp)
            Next intRow
            ' Marks the copied rows Unchanged table by table, so dsClientUp carries no pending
            ' Added states. The call after the loop repeats this for the whole DataSet.
            dsClientUp.Tables(arrTable(intTable)).AcceptChanges()
        Next intTable

        dsClientUp.AcceptChanges()
    End Function

End Module
