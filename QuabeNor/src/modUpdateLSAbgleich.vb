''' <summary>
''' Reconciles a server DataSet with the client's offline DataSet, table by table, and hands back
''' only the client rows that need attention. MakeLSAbgleich loads the client data and adds the
''' Boolean flag columns upAenderung, upNeu and upDownload to eleven tables, plus upDelete to
''' staLizenzen alone. It then calls MakeVergleich, which rewrites client rows in place from the
''' server and sets those flags. If anything was found, MakeLSAbgleich copies the client set,
''' empties the eleven tables in the copy, and MakeNeu refills them with only the rows flagged
''' upAenderung.
''' </summary>
Module modUpdateLSAbgleich

  ''' <summary>
  ''' Returns "YES" and replaces the caller's dsClientUp when MakeVergleich reports at least one
  ''' added, changed or deletion-marked row; otherwise returns "NO" and leaves dsClientUp as the
  ''' caller passed it. dsServer is handed on to MakeVergleich, which may overwrite null Boolean and
  ''' String values in its rows, so the caller sees those edits afterwards.
  ''' </summary>
  Public Function MakeLSAbgleich(ByRef dsClientUp As System.Data.DataSet, _
                                 ByRef dsServer As System.Data.DataSet, _
                                 ByVal strOfflinepfad As String) As String

    ' Local working set that holds the full client data plus the flag columns; the caller only
    ' ever receives a filtered copy of it through dsClientUp.
    Dim dsClient As New System.Data.DataSet
    Dim strResult As String = ""

    ' Every table named below must exist in dsClient after this call, because Tables(name) yields
    ' Nothing for an unknown name and the following Columns.Add would then fail with a
    ' NullReferenceException.
    modUpdateLSClientAbgleich.GetUpdateLSClientDaten(dsClient, strOfflinepfad)

    ' Rows already in the table get DBNull in a newly added column, so every row starts unflagged;
    ' MakeNeu later selects on upAenderung = True, which a DBNull value never matches. Adding a
    ' column whose name already exists throws, so this runs once per fresh client load.
    dsClient.Tables("staLizenzen").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("vgProduktgruppe").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staCDProduktion").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktVersionen").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upAenderung", System.Type.GetType("System.Boolean"))

    ' upNeu separates rows created from a server row in MakeVergleich (True) from existing client
    ' rows that were overwritten (False).
    dsClient.Tables("staLizenzen").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("vgProduktgruppe").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staCDProduktion").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktVersionen").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upNeu", System.Type.GetType("System.Boolean"))

    ' upDownload is set True only for new rows in staCDProduktion, both pubRENBEDOR tables,
    ' staProduktVersionen, staProduktVersionenArtikel and staProduktgruppenArtikelgruppenArtikel;
    ' every changed row, and new rows in the other tables, get False.
    dsClient.Tables("staLizenzen").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("vgProduktgruppe").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staCDProduktion").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("pubRENBEDORAktuellStrasse").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("pubRENBEDORAktuellSchiene").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenstruktur").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenstrukturAusnahmen").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktVersionen").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktVersionenArtikel").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenArtikelgruppen").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))
    dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Columns.Add("upDownload", System.Type.GetType("System.Boolean"))

    ' staLizenzen is the only table with a pass that looks for client rows missing on the server,
    ' so it is the only table that needs this flag.
    dsClient.Tables("staLizenzen").Columns.Add("upDelete", System.Type.GetType("System.Boolean"))


    ' MakeVergleich has already modified dsClient and possibly dsServer by the time it returns,
    ' even when the result is False.
    If MakeVergleich(dsServer, dsClient) = False Then

      ' Nothing changed, so no copy is made and dsClientUp is not touched.
      strResult = "NO"

    Else

      ' Copy clones schema, data and row states, so dsClientUp also gets the four flag columns
      ' added above.
      dsClientUp = dsClient.Copy

      ' Clearing removes the rows but keeps the columns, so MakeNeu can build rows for these
      ' tables with NewRow; any other table that was in dsClient keeps all of its copied rows.
      dsClientUp.Tables("staLizenzen").Clear()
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

      ' Fills the emptied tables in dsClientUp with the rows of dsClient whose upAenderung is
      ' True, in the table order MakeNeu defines.
      MakeNeu(dsClient, dsClientUp)

      strResult = "YES"

    End If

    Return strResult

  End Function

  ''' <summary>
  ''' Runs one pass per table, in a fixed order, matching each server row to a client row by that
  ''' table's ID column. A matched row is compared column by column and overwritten from the server
  ''' when a difference counts as a change; an unmatched server row is added to the client as new.
  ''' The flags on each touched row record which case applied. Returns True as soon as any table had
  ''' an addition, change or deletion mark, and keeps that result for all later tables.
  ''' </summary>
  Private Function MakeVergleich(ByRef dsServer As System.Data.DataSet, ByRef dsClient As System.Data.DataSet) As Boolean

    ' Set True by any table pass and never reset, so one flagged row anywhere is enough for a True
    ' result.
    Dim blnResult As Boolean = False
    ' Reset to False before each matched row, so a difference in one row never carries over to the
    ' next.
    Dim blnChanges As Boolean = False
    Dim dcClient As System.Data.DataColumn
    Dim drClient As System.Data.DataRow
    Dim aryClient() As System.Data.DataRow
    Dim drServer As System.Data.DataRow

    ' staLizenzen pass. Rows added to the client table during this loop are visible to later
    ' Select calls, so a second server row with the same IDLizenzen finds the row just added and
    ' is handled as a change of it, which resets upNeu to False.
    For Each drServer In dsServer.Tables("staLizenzen").Rows

      ' The ID is placed in quotes in the filter expression; DataTable filtering converts the
      ' quoted literal to the column's type when comparing.
      aryClient = dsClient.Tables("staLizenzen").Select("IDLizenzen = '" & drServer("IDLizenzen") & "'")

      If aryClient.GetLength(0) > 0 Then

        ' If several client rows share the ID, only the first returned is compared and updated;
        ' the rest keep their values and their unflagged state.
        drClient = aryClient(0)

        blnChanges = False

        ' Loops over the server's columns, so every server column must also exist in the client
        ' table or the indexer throws; client-only columns, such as the flag columns, are neither
        ' compared nor copied.
        For Each dcClient In dsServer.Tables("staLizenzen").Columns

          ' Null Booleans on both sides become False before comparing, so null and False count as
          ' equal. Example: client DBNull and server False both end up False, and no change is
          ' recorded. The edit also writes into the server row and changes its RowState, and
          ' dsServer is never accepted here.
          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          ' Same normalisation for strings: DBNull becomes "", so a null on one side and an empty
          ' string on the other do not count as a change.
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          ' Two nulls mean no difference. A null on exactly one side counts as a change, except a
          ' null server date, and two non-null values are compared with <>.
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              ' After the normalisation above, a one-sided null can only occur in columns that are
              ' neither Boolean nor String. Example: a numeric column that is 5 on the client and
              ' null on the server counts as a change, and the copy loop below then writes the
              ' null into the client.
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                ' Both values are non-null, and the late-bound <> compares them by value. Example:
                ' 3 against 4 sets blnChanges, while equal strings do not.
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Once any column differed, the whole row is overwritten from the server, not just the
        ' columns that differed.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staLizenzen").Columns
            ' A null server date is never copied, so the client keeps its own date; this matches
            ' the comparison above, where a null server date alone is not a change.
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          ' Marks the row as changed rather than new; upDelete is not touched here and stays
          ' DBNull, which MakeNeu turns into False.
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        ' No client row has this ID, so a fresh row is built from the client table's schema, which
        ' already includes the flag columns.
        drClient = dsClient.Tables("staLizenzen").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staLizenzen").Columns
          ' A null server date is skipped here as well, so that column keeps whatever value NewRow
          ' gave it.
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        ' New staLizenzen rows are flagged as changed and new but not for download.
        drClient("upAenderung") = True
        drClient("upNeu") = True
        drClient("upDownload") = False

        drClient.EndEdit()

        ' The row becomes part of the client table and is found by later Select calls on the same
        ' ID, including the deletion pass below.
        dsClient.Tables("staLizenzen").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Deletion pass: any client row whose IDLizenzen has no match in the server table is marked.
    ' Rows added in the pass above always have a server match and are never marked here.
    For Each drClient In dsClient.Tables("staLizenzen").Rows

      aryClient = dsServer.Tables("staLizenzen").Select("IDLizenzen = '" & drClient("IDLizenzen") & "'")

      If aryClient.GetLength(0) = 0 Then

        ' Only upAenderung and upDelete are set. upNeu and upDownload keep the DBNull that came
        ' with the new columns, so MakeNeu copies them as False.
        drClient.BeginEdit()
        drClient("upAenderung") = True
        drClient("upDelete") = True
        drClient.EndEdit()

        blnResult = True

      End If

    Next

    ' Commits every edit and addition in this table, so its rows are Unchanged when dsClient is
    ' later copied into dsClientUp.
    dsClient.Tables("staLizenzen").AcceptChanges()

    ' vgProduktgruppe pass, keyed on IDProduktgruppe, with the same comparison and copy rules as
    ' staLizenzen. It has no deletion pass, so client rows missing on the server are left
    ' unflagged and never reach dsClientUp.
    For Each drServer In dsServer.Tables("vgProduktgruppe").Rows

      aryClient = dsClient.Tables("vgProduktgruppe").Select("IDProduktgruppe = '" & drServer("IDProduktgruppe") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("vgProduktgruppe").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          ' Same null rule as the staLizenzen pass: two nulls match, and a null server value
          ' counts as a change only outside DateTime columns.
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrites every server column, skipping null server dates, and flags the row as
        ' changed, not new and not for download.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("vgProduktgruppe").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("vgProduktgruppe").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("vgProduktgruppe").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        ' New rows here, as in staLizenzen, are not flagged for download.
        drClient("upAenderung") = True
        drClient("upNeu") = True
        drClient("upDownload") = False

        drClient.EndEdit()

        dsClient.Tables("vgProduktgruppe").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("vgProduktgruppe").AcceptChanges()

    ' staCDProduktion pass, keyed on IDCDProduktion, with the same rules for matched rows as the
    ' passes before.
    For Each drServer In dsServer.Tables("staCDProduktion").Rows

      aryClient = dsClient.Tables("staCDProduktion").Select("IDCDProduktion = '" & drServer("IDCDProduktion") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staCDProduktion").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staCDProduktion").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staCDProduktion").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staCDProduktion").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' Unlike the two tables before it, a new staCDProduktion row is flagged for download as
        ' well.
        drClient("upDownload") = True

        drClient.EndEdit()

        dsClient.Tables("staCDProduktion").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("staCDProduktion").AcceptChanges()

    ' pubRENBEDORAktuellStrasse pass, keyed on IDArtikel. The column comparison is the same, but a
    ' difference is only applied when the server's Ausgabedatum is newer, as checked below.
    For Each drServer In dsServer.Tables("pubRENBEDORAktuellStrasse").Rows

      aryClient = dsClient.Tables("pubRENBEDORAktuellStrasse").Select("IDArtikel = '" & drServer("IDArtikel") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("pubRENBEDORAktuellStrasse").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          ' Same null rule as the earlier passes; the result only nominates the row, and the
          ' Ausgabedatum check below makes the final decision.
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Column differences alone do not update the row. Example: a server Ausgabedatum later
        ' than the client's keeps the change; an equal or earlier server date drops it. If either
        ' date is null, nothing is applied even though columns differ.
        If blnChanges = True Then
          ' A null server Ausgabedatum skips the whole update block, so the client row keeps its
          ' values and flags.
          If Not IsDBNull(drServer("Ausgabedatum")) Then
            blnChanges = False
            If Not IsDBNull(drClient("Ausgabedatum")) Then
              ' The comparison is strictly greater than, so equal dates never replace client data.
              If drServer("Ausgabedatum") > drClient("Ausgabedatum") Then
                blnChanges = True
              Else
                blnChanges = False
              End If
            Else
              blnChanges = False
            End If
            If blnChanges = True Then
              drClient.BeginEdit()
              ' Overwrite rule as in the other passes: every server column is copied, except null
              ' server dates.
              For Each dcClient In dsServer.Tables("pubRENBEDORAktuellStrasse").Columns
                If dcClient.DataType.ToString = "System.DateTime" Then
                  If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                    drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
                  End If
                Else
                  drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
                End If
              Next
              ' Flags set only when the date check passed; a row rejected by that check keeps
              ' DBNull flags and is not sent on.
              drClient("upAenderung") = True
              drClient("upNeu") = False
              drClient("upDownload") = False
              drClient.EndEdit()
              blnResult = True
            End If
          End If
        End If

      Else

        ' An unmatched server row is added without any Ausgabedatum check.
        drClient = dsClient.Tables("pubRENBEDORAktuellStrasse").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("pubRENBEDORAktuellStrasse").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows in this table are flagged for download.
        drClient("upDownload") = True

        drClient.EndEdit()

        dsClient.Tables("pubRENBEDORAktuellStrasse").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("pubRENBEDORAktuellStrasse").AcceptChanges()

    ' pubRENBEDORAktuellSchiene pass, keyed on IDArtikel, with the same Ausgabedatum rule as the
    ' pubRENBEDORAktuellStrasse pass.
    For Each drServer In dsServer.Tables("pubRENBEDORAktuellSchiene").Rows

      aryClient = dsClient.Tables("pubRENBEDORAktuellSchiene").Select("IDArtikel = '" & drServer("IDArtikel") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("pubRENBEDORAktuellSchiene").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Only a strictly newer, non-null server Ausgabedatum, with a non-null client date to
        ' compare against, lets the detected changes be written.
        If blnChanges = True Then
          If Not IsDBNull(drServer("Ausgabedatum")) Then
            blnChanges = False
            If Not IsDBNull(drClient("Ausgabedatum")) Then
              If drServer("Ausgabedatum") > drClient("Ausgabedatum") Then
                blnChanges = True
              Else
                blnChanges = False
              End If
            Else
              blnChanges = False
            End If
            ' Overwrite as above: every server column is copied except null server dates, and the
            ' row is flagged as changed, not new.
            If blnChanges = True Then
              drClient.BeginEdit()
              For Each dcClient In dsServer.Tables("pubRENBEDORAktuellSchiene").Columns
                If dcClient.DataType.ToString = "System.DateTime" Then
                  If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                    drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
                  End If
                Else
                  drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
                End If
              Next
              drClient("upAenderung") = True
              drClient("upNeu") = False
              drClient("upDownload") = False
              drClient.EndEdit()
              blnResult = True
            End If
          End If
        End If

      Else

        drClient = dsClient.Tables("pubRENBEDORAktuellSchiene").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("pubRENBEDORAktuellSchiene").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows in this table are flagged for download.
        drClient("upDownload") = True

        drClient.EndEdit()

        dsClient.Tables("pubRENBEDORAktuellSchiene").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("pubRENBEDORAktuellSchiene").AcceptChanges()

    ' staProduktgruppenstruktur pass, keyed on IDProduktgruppenStruktur, with the same rules as
    ' staLizenzen but no deletion pass.
    For Each drServer In dsServer.Tables("staProduktgruppenstruktur").Rows

      aryClient = dsClient.Tables("staProduktgruppenstruktur").Select("IDProduktgruppenStruktur = '" & drServer("IDProduktgruppenStruktur") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staProduktgruppenstruktur").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          ' Same null rule as the staLizenzen pass.
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrite from the server, skipping null dates; flagged as changed, not new.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staProduktgruppenstruktur").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staProduktgruppenstruktur").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staProduktgruppenstruktur").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows here are not flagged for download.
        drClient("upDownload") = False

        drClient.EndEdit()

        dsClient.Tables("staProduktgruppenstruktur").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("staProduktgruppenstruktur").AcceptChanges()

    ' staProduktgruppenstrukturAusnahmen pass, keyed on IDProduktgruppenStrukturAusnahmen, with
    ' the same rules as staProduktgruppenstruktur.
    For Each drServer In dsServer.Tables("staProduktgruppenstrukturAusnahmen").Rows

      aryClient = dsClient.Tables("staProduktgruppenstrukturAusnahmen").Select("IDProduktgruppenStrukturAusnahmen = '" & drServer("IDProduktgruppenStrukturAusnahmen") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staProduktgruppenstrukturAusnahmen").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          ' Same null rule as the staLizenzen pass.
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrite from the server, skipping null dates; flagged as changed, not new.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staProduktgruppenstrukturAusnahmen").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staProduktgruppenstrukturAusnahmen").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staProduktgruppenstrukturAusnahmen").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows here are not flagged for download.
        drClient("upDownload") = False

        drClient.EndEdit()

        dsClient.Tables("staProduktgruppenstrukturAusnahmen").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("staProduktgruppenstrukturAusnahmen").AcceptChanges()

    ' staProduktVersionen pass, keyed on IDProduktVersion, with the same rules as staLizenzen.
    For Each drServer In dsServer.Tables("staProduktVersionen").Rows

      aryClient = dsClient.Tables("staProduktVersionen").Select("IDProduktVersion = '" & drServer("IDProduktVersion") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staProduktVersionen").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = False
              drServer.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          ' Same null rule as the staLizenzen pass.
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) And dcClient.DataType.ToString <> "System.DateTime" Then
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrite from the server, skipping null dates; flagged as changed, not new.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staProduktVersionen").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staProduktVersionen").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staProduktVersionen").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows here are flagged for download.
        drClient("upDownload") = True

        drClient.EndEdit()

        dsClient.Tables("staProduktVersionen").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("staProduktVersionen").AcceptChanges()

    ' staProduktVersionenArtikel pass, keyed on IDProduktArtikel. It uses its own comparison
    ' rules: dates only count when the client is older, and a null server value only counts for a
    ' client Boolean that is True.
    For Each drServer In dsServer.Tables("staProduktVersionenArtikel").Rows

      aryClient = dsClient.Tables("staProduktVersionenArtikel").Select("IDProduktArtikel = '" & drServer("IDProduktArtikel") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staProduktVersionenArtikel").Columns

          ' Both checks here look at the client row, so only the client's null Booleans become
          ' False; a null server Boolean stays null and is handled in the Boolean branch below.
          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
          End If
          ' Strings are normalised on both sides, as in the earlier passes, so null and "" still
          ' match.
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            ' Server value is null and client value is not. This counts as a change only for a
            ' Boolean column whose client value is True. Example: client True against server null
            ' is a change, and the copy loop then writes the null into the client; client False
            ' against server null is no change. Other column types with a null server value never
            ' count here.
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If dcClient.DataType.ToString = "System.Boolean" Then
                  If drClient(dcClient.ColumnName) = True Then
                    blnChanges = True
                  End If
                End If
              End If
            ElseIf dcClient.DataType.ToString = "System.DateTime" Then
              ' With a server date present, only a client date that is earlier counts as a change.
              ' Example: a client date one day earlier than the server's is updated, while a
              ' client date one day later is left as is, even though the values differ.
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) < drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                ' A null client date against a server date always counts as a change.
                blnChanges = True
              End If
            Else
              ' Columns that are neither null on the server nor DateTime are compared with <>, and
              ' a null client value against a server value counts as a change.
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrite rule as in the other passes: all server columns are copied, except null server
        ' dates.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staProduktVersionenArtikel").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staProduktVersionenArtikel").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staProduktVersionenArtikel").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows in this table are flagged for download.
        drClient("upDownload") = True

        drClient.EndEdit()

        dsClient.Tables("staProduktVersionenArtikel").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("staProduktVersionenArtikel").AcceptChanges()

    ' staProduktgruppenArtikelgruppen pass, keyed on IDArtikelgruppe, with the same comparison
    ' rules as staProduktVersionenArtikel.
    For Each drServer In dsServer.Tables("staProduktgruppenArtikelgruppen").Rows

      aryClient = dsClient.Tables("staProduktgruppenArtikelgruppen").Select("IDArtikelgruppe = '" & drServer("IDArtikelgruppe") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staProduktgruppenArtikelgruppen").Columns

          ' As in the staProduktVersionenArtikel pass, only the client's null Booleans are
          ' replaced here, so null server Booleans reach the comparison unchanged.
          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            ' A null server value counts only against a client Boolean that is True; an earlier
            ' client date or a plain difference in other columns also counts, as in the previous
            ' pass.
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If dcClient.DataType.ToString = "System.Boolean" Then
                  If drClient(dcClient.ColumnName) = True Then
                    blnChanges = True
                  End If
                End If
              End If
            ElseIf dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) < drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrite from the server, skipping null dates; flagged as changed, not new.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staProduktgruppenArtikelgruppen").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staProduktgruppenArtikelgruppen").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staProduktgruppenArtikelgruppen").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows in this table are not flagged for download.
        drClient("upDownload") = False

        drClient.EndEdit()

        dsClient.Tables("staProduktgruppenArtikelgruppen").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits before the next pass begins.
    dsClient.Tables("staProduktgruppenArtikelgruppen").AcceptChanges()

    ' staProduktgruppenArtikelgruppenArtikel pass, keyed on IDArtikel, with the same comparison
    ' rules as staProduktVersionenArtikel.
    For Each drServer In dsServer.Tables("staProduktgruppenArtikelgruppenArtikel").Rows

      aryClient = dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Select("IDArtikel = '" & drServer("IDArtikel") & "'")

      If aryClient.GetLength(0) > 0 Then

        drClient = aryClient(0)

        blnChanges = False

        For Each dcClient In dsServer.Tables("staProduktgruppenArtikelgruppenArtikel").Columns

          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = False
              drClient.EndEdit()
            End If
          End If
          If dcClient.DataType.ToString = "System.String" Then
            If IsDBNull(drClient(dcClient.ColumnName)) Then
              drClient.BeginEdit()
              drClient(dcClient.ColumnName) = ""
              drClient.EndEdit()
            End If
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              drServer.BeginEdit()
              drServer(dcClient.ColumnName) = ""
              drServer.EndEdit()
            End If
          End If
          If IsDBNull(drClient(dcClient.ColumnName)) And IsDBNull(drServer(dcClient.ColumnName)) Then
          Else
            ' The same three cases as the two previous passes: a null server value counts only
            ' against a client Boolean that is True, dates count only when the client is older,
            ' and other columns count on <> or a null client value.
            If IsDBNull(drServer(dcClient.ColumnName)) Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If dcClient.DataType.ToString = "System.Boolean" Then
                  If drClient(dcClient.ColumnName) = True Then
                    blnChanges = True
                  End If
                End If
              End If
            ElseIf dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) < drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            Else
              If Not IsDBNull(drClient(dcClient.ColumnName)) Then
                If drClient(dcClient.ColumnName) <> drServer(dcClient.ColumnName) Then
                  blnChanges = True
                End If
              Else
                blnChanges = True
              End If
            End If
          End If

        Next

        ' Overwrite from the server, skipping null dates; flagged as changed, not new.
        If blnChanges = True Then
          drClient.BeginEdit()
          For Each dcClient In dsServer.Tables("staProduktgruppenArtikelgruppenArtikel").Columns
            If dcClient.DataType.ToString = "System.DateTime" Then
              If Not IsDBNull(drServer(dcClient.ColumnName)) Then
                drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
              End If
            Else
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Next
          drClient("upAenderung") = True
          drClient("upNeu") = False
          drClient("upDownload") = False
          drClient.EndEdit()
          blnResult = True
        End If

      Else

        drClient = dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").NewRow
        drClient.BeginEdit()
        For Each dcClient In dsServer.Tables("staProduktgruppenArtikelgruppenArtikel").Columns
          If dcClient.DataType.ToString = "System.DateTime" Then
            If Not IsDBNull(drServer(dcClient.ColumnName)) Then
              drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
            End If
          Else
            drClient(dcClient.ColumnName) = drServer(dcClient.ColumnName)
          End If
        Next

        drClient("upAenderung") = True
        drClient("upNeu") = True
        ' New rows in this table are flagged for download.
        drClient("upDownload") = True

        drClient.EndEdit()

        dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").Rows.Add(drClient)

        blnResult = True

      End If

    Next

    ' Commits this table's edits; the dataset-wide AcceptChanges that follows also covers any
    ' other tables in dsClient.
    dsClient.Tables("staProduktgruppenArtikelgruppenArtikel").AcceptChanges()

    ' Every row in dsClient is Unchanged after this, so the Copy in MakeLSAbgleich carries no
    ' pending row states.
    dsClient.AcceptChanges()

    ' True if any pass above added a row, applied a change, or marked a staLizenzen row for
    ' deletion.
    Return blnResult

  End Function

  ''' <summary>
  ''' Copies each row of dsClient with upAenderung = True into the same-named table of dsClientUp,
  ''' table by table. dsClientUp must already have the same tables and columns, which MakeLSAbgleich
  ''' provides by copying dsClient and clearing the rows. Null Boolean values are written as False
  ''' in the copies.
  ''' </summary>
  Private Function MakeNeu(ByRef dsClient As System.Data.DataSet, ByRef dsClientUp As System.Data.DataSet) As Boolean

    ' Elements 1 to 11 are filled and read; staLizenzen comes last, so its rows are added to
    ' dsClientUp after all the other tables.
    Dim strTableNames(12) As String
    Dim i As Short
    Dim ii As Integer
    Dim drClient As System.Data.DataRow()
    Dim drClientUp As System.Data.DataRow
    Dim dcClient As System.Data.DataColumn
    Dim blnResult As Boolean

    strTableNames(1) = "vgProduktgruppe"
    strTableNames(2) = "staCDProduktion"
    strTableNames(3) = "pubRENBEDORAktuellStrasse"
    strTableNames(4) = "pubRENBEDORAktuellSchiene"
    strTableNames(5) = "staProduktgruppenstruktur"
    strTableNames(6) = "staProduktgruppenstrukturAusnahmen"
    strTableNames(7) = "staProduktVersionen"
    strTableNames(8) = "staProduktVersionenArtikel"
    strTableNames(9) = "staProduktgruppenArtikelgruppen"
    strTableNames(10) = "staProduktgruppenArtikelgruppenArtikel"
    strTableNames(11) = "staLizenzen"

    i = 1

    ' Runs once for each index from 1 to 11, and i is raised at the end of each round.
    Do Until i > 11

      ' Rows whose upAenderung is DBNull or False do not match, so unchanged client rows are never
      ' copied; deletion-marked staLizenzen rows do match, because the deletion pass sets
      ' upAenderung.
      drClient = dsClient.Tables(strTableNames(i)).Select("upAenderung = True")

      For ii = 0 To drClient.Length - 1

        ' The row comes from dsClientUp's own table, so it belongs there and has the columns
        ' copied from dsClient.
        drClientUp = dsClientUp.Tables(strTableNames(i)).NewRow

        drClientUp.BeginEdit()
        ' Iterates the source table's columns and copies each by name; this relies on both tables
        ' having identical column names.
        For Each dcClient In dsClient.Tables(strTableNames(i)).Columns
          drClientUp(dcClient.ColumnName) = drClient(ii)(dcClient.ColumnName)
          ' Boolean nulls become False. Example: a deletion-marked staLizenzen row carries DBNull
          ' in upNeu and upDownload, and both arrive as False; other staLizenzen rows arrive with
          ' upDelete False.
          If dcClient.DataType.ToString = "System.Boolean" Then
            If IsDBNull(drClientUp(dcClient.ColumnName)) Then
              drClientUp(dcClient.ColumnName) = False
            End If
          End If
        Next
        drClientUp.EndEdit()

        ' Added rows are in the Added state until the AcceptChanges below.
        dsClientUp.Tables(strTableNames(i)).Rows.Add(drClientUp)

      Next

      ' Commits the rows added to this table before moving on to the next.
      dsClientUp.Tables(strTableNames(i)).AcceptChanges()

      i += 1

    Loop

    ' Leaves every row in dsClientUp Unchanged when the caller receives it.
    dsClientUp.AcceptChanges()

    Return blnResult

  End Function

End Module
