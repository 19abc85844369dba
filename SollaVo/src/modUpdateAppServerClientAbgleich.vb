''' <summary>
''' Works out which application and pubRENBEDOR rows differ between the server data and the client's
''' current data, and returns only those rows in dsClientUp. MakeAppServerClientAbgleich loads the
''' client tables and adds four Boolean flag columns to each of the nine tables. MakeVergleich then
''' runs an add/change pass and a delete pass per table, sharing one Aenderung flag and one
''' timestamp. If anything is flagged, the client dataset is copied, emptied and refilled by MakeNeu
''' with the rows marked upAenderung. The caller gets "YES" or "NO".
''' </summary>
Module modUpdateAppServerClientAbgleich

    Public Function MakeAppServerClientAbgleich(ByRef dsClientUp As DataSet, ByRef dsServer As DataSet) As String
        'Dataset Client laden, so wie es momentan ist
        Dim dsClient As New DataSet
        ' The only values ever returned are "NO" (nothing flagged) and "YES" (dsClientUp
        ' refilled).
        Dim StrStatus As String = ""
        ' This fills dsClient with the client's current tables. All nine table names used below
        ' must exist, since Tables(name) otherwise yields Nothing and the Columns.Add calls fail.
        GetUpdateAppClientDaten(dsClient)

        ' The comparison helpers mark rows through four Boolean flag columns added to each table.
        ' Existing rows start with DBNull in them, and Add throws if a column of that name is
        ' already present.
        dsClient.Tables("staAppLizenzenArtikel").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikel").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikelArtikelgruppen").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProdukt").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktArtikel").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionen").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionenArtikel").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))

        dsClient.Tables("staAppLizenzenArtikel").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikel").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikelArtikelgruppen").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProdukt").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktArtikel").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionen").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionenArtikel").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))

        dsClient.Tables("staAppLizenzenArtikel").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikel").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikelArtikelgruppen").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProdukt").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktArtikel").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionen").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionenArtikel").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))

        dsClient.Tables("staAppLizenzenArtikel").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikel").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppArtikelArtikelgruppen").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProdukt").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktArtikel").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionen").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("staAppProduktVersionenArtikel").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))
        dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))

        ' A False result means no change was flagged. The function then ends with "NO" and leaves
        ' dsClientUp as the caller passed it.
        If Not MakeVergleich(dsServer, dsClient) Then
            StrStatus = "NO"
            Return StrStatus
        Else
            ' Copy brings the full schema, including the four flag columns, and all rows. The
            ' Clear calls below keep the columns but drop every row, so MakeNeu can refill only
            ' flagged rows.
            dsClientUp = dsClient.Copy

            dsClientUp.Tables("staAppLizenzenArtikel").Clear()
            dsClientUp.Tables("staAppArtikel").Clear()
            dsClientUp.Tables("staAppArtikelArtikelgruppen").Clear()
            dsClientUp.Tables("staAppProdukt").Clear()
            dsClientUp.Tables("staAppProduktArtikel").Clear()
            dsClientUp.Tables("staAppProduktVersionen").Clear()
            dsClientUp.Tables("staAppProduktVersionenArtikel").Clear()
            dsClientUp.Tables("pubRENBEDORAktuellStrasse").Clear()
            dsClientUp.Tables("pubRENBEDORAktuellSchiene").Clear()

            ' MakeNeu must read the flags from dsClient, because dsClientUp has just been emptied.
            MakeNeu(dsClient, dsClientUp)
            StrStatus = "YES"
            Return StrStatus
        End If
    End Function

    Private Function MakeVergleich(ByRef dsServer As DataSet, ByRef dsClient As DataSet) As Boolean

        ' Aenderung starts False and is handed to every helper. Whatever value the helpers leave
        ' in it becomes the result, so one flagged table is enough for "YES".
        Dim Aenderung As Boolean = False
        ' The time is taken once and given to every add/change helper, so all nine tables are
        ' compared against the same moment.
        Dim maintime As DateTime = Now

        'Applikationstabelle Vergleich ausführen
        'staAppLizenzenArtikel
        MakeDetailVergleichOhneDatei(dsServer, dsClient, Aenderung, "staAppLizenzenArtikel", "IDAppLizenzenArtikel", maintime)
        ' For each table, the add/change pass runs before the delete pass, each with the table
        ' name and its key column.
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppLizenzenArtikel", "IDAppLizenzenArtikel")

        'staAppArtikel
        MakeAppDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "staAppArtikel", "IDArtikel", maintime)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppArtikel", "IDArtikel")

        'staAppArtikelArtikelgruppen
        MakeDetailVergleichOhneDatei(dsServer, dsClient, Aenderung, "staAppArtikelArtikelgruppen", "IDArtikelArtikelgruppen", maintime)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppArtikelArtikelgruppen", "IDArtikelArtikelgruppen")

        'staAppProdukt
        MakeAppDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "staAppProdukt", "IDAppProdukt", maintime)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppProdukt", "IDAppProdukt")

        'staAppProduktArtikel
        MakeAppDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "staAppProduktArtikel", "IDAppProduktArtikel", maintime)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppProduktArtikel", "IDAppProduktArtikel")

        'staAppProduktVersionen
        MakeAppDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "staAppProduktVersionen", "IDAppProduktVersion", maintime)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppProduktVersionen", "IDAppProduktVersion")

        'staAppProduktVersionenArtikel
        MakeAppDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "staAppProduktVersionenArtikel", "IDAppProduktVersionArtikel", maintime)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "staAppProduktVersionenArtikel", "IDAppProduktVersionArtikel")

        ' The two pubRENBEDOR tables use MakeDetailVergleichMitDatei with an extra False argument,
        ' and both are keyed on IDArtikel.
        MakeDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "pubRENBEDORAktuellStrasse", "IDArtikel", maintime, False)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "pubRENBEDORAktuellStrasse", "IDArtikel")

        MakeDetailVergleichMitDatei(dsServer, dsClient, Aenderung, "pubRENBEDORAktuellSchiene", "IDArtikel", maintime, False)
        MakeDetailVergleichDelete(dsServer, dsClient, Aenderung, "pubRENBEDORAktuellSchiene", "IDArtikel")


        ' This commits the helpers' flag edits and resets every row state to Unchanged. The copy
        ' taken afterwards by the caller therefore carries no pending changes.
        dsClient.AcceptChanges()

        Return Aenderung
    End Function

    ''' <summary>
    ''' Copies each dsClient row whose upAenderung is True into the same-named table of dsClientUp,
    ''' value by value. dsClientUp must hold every column of dsClient, which the Copy in the caller
    ''' ensures.
    ''' </summary>
    Private Function MakeNeu(ByRef dsClient As DataSet, ByRef dsClientUp As DataSet) As Boolean
        'eins nach dem anderen
        Dim column As DataColumn
        Dim IntLax As Short
        ' The table names sit at indices 1 to 9, matching the loop bounds below.
        Dim strTabName(10) As String
        Dim row, rowUp As DataRow

        strTabName(1) = "staAppLizenzenArtikel"
        strTabName(2) = "staAppArtikel"
        strTabName(3) = "staAppArtikelArtikelgruppen"
        strTabName(4) = "staAppProdukt"
        strTabName(5) = "staAppProduktArtikel"
        strTabName(6) = "staAppProduktVersionen"
        strTabName(7) = "staAppProduktVersionenArtikel"
        strTabName(8) = "pubRENBEDORAktuellStrasse"
        strTabName(9) = "pubRENBEDORAktuellSchiene"


        For IntLax = 1 To 9
            ' Select returns an array of matching rows. Rows with upAenderung False or still
            ' DBNull are skipped, so only rows a helper set True get through.
            For Each row In dsClient.Tables(strTabName(IntLax)).Select("upAenderung = True")
                rowUp = dsClientUp.Tables(strTabName(IntLax)).NewRow
                rowUp.BeginEdit()
                For Each column In dsClient.Tables(strTabName(IntLax)).Columns
                    ' Values are assigned by column name, which works because both tables share
                    ' one schema.
                    rowUp.Item(column.ColumnName) = row.Item(column.ColumnName)

                    ' Flag columns a helper never touched are still DBNull, and here they become
                    ' False. Example: a row with upAenderung True and upNeu DBNull arrives in
                    ' dsClientUp with upNeu False.
                    If column.DataType.ToString = "System.Boolean" Then
                        If IsDBNull(rowUp.Item(column.ColumnName)) Then
                            rowUp.Item(column.ColumnName) = False
                        End If
                    End If
                Next
                rowUp.EndEdit()
                ' The added row gets state Added, and the AcceptChanges after the inner loop turns
                ' it into Unchanged.
                dsClientUp.Tables(strTabName(IntLax)).Rows.Add(rowUp)
            Next
            dsClientUp.Tables(strTabName(IntLax)).AcceptChanges()

        Next
        ' After the loop, every table of dsClientUp is committed once more as a whole.
        dsClientUp.AcceptChanges()

    End Function

End Module
