''' <summary>
''' Looks up product-group and licence identifiers in the shared in-memory table dtProduktgruppen,
''' and reads or writes the Aenderung date of licence and app-licence records through OleDb. Each
''' lookup filters dtProduktgruppen with DataTable.Select and takes the first row. When nothing
''' matches or the column is DBNull, a lookup returns an empty string or 0. The date functions in
''' modDatumDaten reach the Stichdatum values in dtProduktionen through the product groups of a
''' licence and weigh them against the Aenderung date in staLizenzen. Each database call opens its
''' own connection from strConnectionRead or strConnectionWrite. It reports errors with MsgBox and
''' returns a default value instead of throwing.
''' </summary>
Module modDatenProduktgruppeLizenz
  ''' <summary>
  ''' Returns the IDProduktgruppe of the first row carrying this licence ID. No sort order is
  ''' passed, so when several groups share a licence, the pick follows the table's own row order.
  ''' Returns an empty string when no row matches or the column is DBNull.
  ''' </summary>
  Public Function GetIDProduktgruppeFromIDLizenzen(ByVal strIDLizenzen As String) As String
    Dim strIDProduktgruppe As String = ""
    Dim row As DataRow
    Dim rows() As DataRow
    rows = dtProduktgruppen.Select("IDLizenzen='" & strIDLizenzen & "'")
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDProduktgruppe")) Then
        strIDProduktgruppe = row("IDProduktgruppe")
      End If
    End If
    Return strIDProduktgruppe
  End Function

  ''' <summary>
  ''' Reverse of the lookup above. Returns the licence ID of the first row with the given
  ''' IDProduktgruppe, or an empty string when there is no such row or its IDLizenzen is DBNull.
  ''' </summary>
  Public Function GetIDLizenzenFromIDProduktgruppe(ByVal strIDProduktgruppe As String) As String
    Dim strIDLizenzen As String = ""
    Dim row As DataRow
    Dim rows() As DataRow
    rows = dtProduktgruppen.Select("IDProduktgruppe='" & strIDProduktgruppe & "'")
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDLizenzen")) Then
        strIDLizenzen = row("IDLizenzen")
      End If
    End If
    Return strIDLizenzen
  End Function
  ''' <summary>
  ''' The number is inserted without quotes, so the filter compares numerically; for example, 3
  ''' yields the filter "IDINTProduktgruppe=3".
  ''' </summary>
  Public Function GetIDProduktgruppeFromIDINTProduktgruppe(ByVal intIDINTProduktgruppe As Int16) As String
    Dim strIDProduktgruppe As String = ""
    Dim row As DataRow
    Dim rows() As DataRow
    rows = dtProduktgruppen.Select("IDINTProduktgruppe=" & intIDINTProduktgruppe.ToString)
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDProduktgruppe")) Then
        strIDProduktgruppe = row("IDProduktgruppe")
      End If
    End If
    Return strIDProduktgruppe
  End Function

  ''' <summary>
  ''' The value 0 doubles as the not-found result, so a caller cannot tell a missing group from one
  ''' whose IDINTProduktgruppe is 0.
  ''' </summary>
  Public Function GetIDINTProduktgruppeFromIDProduktgruppe(ByVal strIDProduktgruppe As String) As Int16
    Dim intIDINTProduktgruppe As Int16 = 0
    Dim row As DataRow
    Dim rows() As DataRow
    rows = dtProduktgruppen.Select("IDProduktgruppe='" & strIDProduktgruppe & "'")
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDINTProduktgruppe")) Then
        intIDINTProduktgruppe = row("IDINTProduktgruppe")
      End If
    End If
    Return intIDINTProduktgruppe
  End Function

  ''' <summary>
  ''' The empty filter selects every row and the sort argument orders them ascending. The result is
  ''' therefore the group with the lowest IDINTProduktgruppe, or an empty string for an empty table.
  ''' </summary>
  Public Function GetIDProduktgruppeFirst() As String
    Dim strIDProduktgruppe As String = ""
    Dim row As DataRow
    Dim rows() As DataRow
    rows = dtProduktgruppen.Select("", "IDINTProduktgruppe")
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDProduktgruppe")) Then
        strIDProduktgruppe = row("IDProduktgruppe")
      End If
    End If
    Return strIDProduktgruppe
  End Function

  ''' <summary>
  ''' Same as GetIDProduktgruppeFirst, but only groups with a non-null IDLizenzen take part.
  ''' </summary>
  Public Function GetIDProduktgruppeFirstWithLizenz() As String
    Dim strIDProduktgruppe As String = ""
    Dim row As DataRow
    Dim rows() As DataRow
    rows = dtProduktgruppen.Select("NOT (IDLizenzen IS NULL)", "IDINTProduktgruppe")
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDProduktgruppe")) Then
        strIDProduktgruppe = row("IDProduktgruppe")
      End If
    End If
    Return strIDProduktgruppe
  End Function

  ''' <summary>
  ''' Keeps the given group if it exists and has a licence. Otherwise it takes the licensed group
  ''' with the lowest IDINTProduktgruppe. If no group in the table has a licence, it hands back the
  ''' argument unchanged.
  ''' </summary>
  Public Function GetIDProduktgruppeWithLizenz(ByVal strIDProduktgruppe As String) As String
    Dim strNewIDProduktgruppe As String = ""
    Dim row As DataRow
    Dim rows() As DataRow
    ' Set to True when the input group is missing or has no licence, which triggers the search for
    ' a replacement below.
    Dim boolLizenzFoundFromInput As Boolean

    boolLizenzFoundFromInput = False

    rows = dtProduktgruppen.Select("IDProduktgruppe='" & strIDProduktgruppe & "'", "IDINTProduktgruppe")
    If rows.Length > 0 Then
      row = rows(0)
      If Not IsDBNull(row("IDLizenzen")) Then
        strNewIDProduktgruppe = row("IDProduktgruppe")
      Else
        boolLizenzFoundFromInput = True
      End If
    Else
      boolLizenzFoundFromInput = True
    End If

    If boolLizenzFoundFromInput Then
      ' Worked example: input "B" has no licence, and the rows sorted by IDINTProduktgruppe are 1
      ' "A" without a licence and 2 "C" with one. The loop skips "A" and returns "C".
      For Each row In dtProduktgruppen.Select("", "IDINTProduktgruppe")
        If Not IsDBNull(row("IDLizenzen")) Then
          strNewIDProduktgruppe = row("IDProduktgruppe")
          Exit For
        End If
      Next
    End If

    ' Reached only when neither the input row nor any other row yielded an ID; the caller then
    ' gets its own argument back.
    If strNewIDProduktgruppe = "" Then
      strNewIDProduktgruppe = strIDProduktgruppe
    End If

    Return strNewIDProduktgruppe
  End Function
End Module


''' <summary>
''' Derives data dates for a licence from the in-memory production table and keeps the change date
''' of licence records in the database.
''' </summary>
Module modDatumDaten
  ''' <summary>
  ''' Returns the later of two dates: the newest Stichdatum among the licence's productions and the
  ''' Aenderung date stored in staLizenzen. If either is missing, the other one is used.
  ''' </summary>
  Public Function GetLetztesUpdate(ByVal strIDLizenzen As String) As Date
    Dim datStichdatumDaten As Date
    Dim datStichdatumDBLast As Date
    Dim datUpdate As Date
    datUpdate = Nothing

    datStichdatumDaten = GetLastDatenStichdatum(strIDLizenzen)
    datStichdatumDBLast = GetDBLastUpdateDatum(strIDLizenzen)

    ' Empty branch: without any production date, the result stays Nothing (Date.MinValue), even
    ' when the database holds an Aenderung date.
    If datStichdatumDaten = Nothing Then
    ElseIf datStichdatumDBLast = Nothing Then
      datUpdate = datStichdatumDaten
    ElseIf datStichdatumDBLast > datStichdatumDaten Then
      datUpdate = datStichdatumDBLast
    Else
      datUpdate = datStichdatumDaten
    End If

    Return datUpdate
  End Function

  ''' <summary>
  ''' Walks the licence's product groups in Select order. For each group it sorts that group's
  ''' productions by Stichdatum ascending and takes the first, which is the group's earliest date.
  ''' It is not a minimum across all groups.
  ''' </summary>
  Public Function GetDatenStichdatum(ByVal strIDLizenzen As String) As Date
    Dim datStichdatum As Date
    datStichdatum = Nothing

    For Each row_Produktgruppe As DataRow In dtProduktgruppen.Select("IDLizenzen='" & strIDLizenzen & "'")
      For Each row_Produktion As DataRow In dtProduktionen.Select("IDProduktgruppe='" & row_Produktgruppe("IDProduktgruppe") & "'", "Stichdatum")
        datStichdatum = row_Produktion("Stichdatum")
        Exit For
      Next
      ' A Date compared with Nothing tests against Date.MinValue. The first group that produced a
      ' date ends the search, so later groups are never compared.
      If Not datStichdatum = Nothing Then
        Exit For
      End If
    Next
    Return datStichdatum
  End Function

  ''' <summary>
  ''' Same walk as GetDatenStichdatum, but the descending sort yields the newest Stichdatum of the
  ''' first group that has any productions.
  ''' </summary>
  Public Function GetLastDatenStichdatum(ByVal strIDLizenzen As String) As Date
    Dim datStichdatum As Date
    datStichdatum = Nothing

    For Each row_Produktgruppe As DataRow In dtProduktgruppen.Select("IDLizenzen='" & strIDLizenzen & "'")
      For Each row_Produktion As DataRow In dtProduktionen.Select("IDProduktgruppe='" & row_Produktgruppe("IDProduktgruppe") & "'", "Stichdatum DESC")
        datStichdatum = row_Produktion("Stichdatum")
        Exit For
      Next
      If Not datStichdatum = Nothing Then
        Exit For
      End If
    Next
    Return datStichdatum
  End Function


  ''' <summary>
  ''' Returns Nothing when the connection fails, when no row exists, or when Aenderung is DBNull.
  ''' </summary>
  Public Function GetDBLastUpdateDatum(ByVal strIDLizenzen As String) As Date
    Dim datUpdate As Date
    Dim cnOLEDB As OleDb.OleDbConnection
    Dim cmdOLEDB As OleDb.OleDbCommand
    Dim strSQL As String
    Dim drOLEDBMaster As OleDb.OleDbDataAdapter
    Dim row As DataRow
    Dim dtUpdate As DataTable
    dtUpdate = New DataTable
    datUpdate = Nothing
    cnOLEDB = New OleDb.OleDbConnection(strConnectionRead)
    Try
      cnOLEDB.Open()
    Catch ex As Exception
      MsgBox(ex.Message)
      ' Exit Function returns the function's default value, a Date of Nothing.
      Exit Function
    End Try
    strSQL = "SELECT IDLizenzen, Aenderung"
    strSQL = strSQL & " FROM staLizenzen"
    strSQL = strSQL & " WHERE IDLizenzen = ?"
    cmdOLEDB = New OleDb.OleDbCommand(strSQL, cnOLEDB)
    ' A Nothing ID is sent as an empty string. OleDb parameters bind by position, so the name only
    ' labels the single ? placeholder.
    cmdOLEDB.Parameters.AddWithValue("@IDLizenzen", If(strIDLizenzen, ""))
    Try
      drOLEDBMaster = New OleDb.OleDbDataAdapter(cmdOLEDB)
      drOLEDBMaster.Fill(dtUpdate)
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()
    Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()
    End Try
    ' If several rows share the ID, only the first is read.
    If dtUpdate.Rows.Count > 0 Then
      row = dtUpdate.Rows(0)
      If Not IsDBNull(row("Aenderung")) Then
        datUpdate = row("Aenderung")
      End If
    End If
    dtUpdate.Dispose()
    cnOLEDB.Close()
    cnOLEDB.Dispose()
    Return datUpdate
  End Function

  ''' <summary>
  ''' Writes aktUpdatedatum into the Aenderung column of the licence's existing staLizenzen row.
  ''' Returns True only after that row was found and the update ran without an exception. An unknown
  ''' ID inserts nothing and returns False.
  ''' </summary>
  Public Function SetDBLastUpdateDatum(ByVal strIDLizenzen As String, ByVal aktUpdatedatum As Date) As Boolean
    Dim cnOLEDB As OleDb.OleDbConnection
    Dim cmdOLEDB As OleDb.OleDbCommand
    Dim drOLEDBMaster As OleDb.OleDbDataAdapter
    Dim row As DataRow
    Dim dtUpdate As DataTable
    Dim strSQL As String
    Dim cbOLEDBBuilder As OleDb.OleDbCommandBuilder

    Dim boolOK As Boolean
    boolOK = False

    dtUpdate = New DataTable
    cnOLEDB = New OleDb.OleDbConnection(strConnectionWrite)
    Try
      cnOLEDB.Open()
    Catch ex As Exception
      MsgBox(ex.Message)
      Exit Function
    End Try
    strSQL = "SELECT IDLizenzen, Aenderung"
    strSQL = strSQL & " FROM staLizenzen"
    strSQL = strSQL & " WHERE IDLizenzen = ?"
    cmdOLEDB = New OleDb.OleDbCommand(strSQL, cnOLEDB)
    cmdOLEDB.Parameters.AddWithValue("@IDLizenzen", If(strIDLizenzen, ""))
    Try
      drOLEDBMaster = New OleDb.OleDbDataAdapter(cmdOLEDB)
      drOLEDBMaster.Fill(dtUpdate)
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()

      If dtUpdate.Rows.Count > 0 Then
        row = dtUpdate.Rows(0)
        ' Editing the filled row changes its RowState to Modified. That state is what makes the
        ' adapter's Update issue an UPDATE for it rather than an INSERT.
        row.BeginEdit()
        row("Aenderung") = aktUpdatedatum
        row.EndEdit()

        strSQL = "SELECT IDLizenzen, Aenderung"
        strSQL = strSQL & " FROM staLizenzen"
        ' A second adapter over the unfiltered single-table SELECT gives OleDbCommandBuilder a
        ' query to derive its commands from. The builder needs the table to have a primary key or
        ' unique column.
        drOLEDBMaster = New OleDb.OleDbDataAdapter(strSQL, cnOLEDB)
        cbOLEDBBuilder = New OleDb.OleDbCommandBuilder(drOLEDBMaster)
        drOLEDBMaster.InsertCommand = cbOLEDBBuilder.GetInsertCommand
        drOLEDBMaster.UpdateCommand = cbOLEDBBuilder.GetUpdateCommand
        drOLEDBMaster.Update(dtUpdate)
        ' Marks the row as unchanged once it is written.
        dtUpdate.AcceptChanges()
        boolOK = True
        cbOLEDBBuilder.Dispose()
        drOLEDBMaster.Dispose()
      End If
    Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()
    End Try
    dtUpdate.Dispose()
    cnOLEDB.Close()
    cnOLEDB.Dispose()
    Return boolOK
  End Function

  ''' <summary>
  ''' Same read as GetDBLastUpdateDatum, but against staAppLizenzen keyed by IDAppLizenzen, with
  ''' errors shown in a critical message box.
  ''' </summary>
  Public Function GetDBLastAppUpdateDatum(ByVal strIDAppLizenzen As String) As Date
    Dim datUpdate As Date
    Dim cnOLEDB As OleDb.OleDbConnection
    Dim cmdOLEDB As OleDb.OleDbCommand
    Dim strSQL As String
    Dim drOLEDBMaster As OleDb.OleDbDataAdapter
    Dim row As DataRow
    Dim dtUpdate As DataTable
    dtUpdate = New DataTable
    datUpdate = Nothing
    cnOLEDB = New OleDb.OleDbConnection(strConnectionRead)
    Try
      cnOLEDB.Open()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
      Exit Function
    End Try
    strSQL = "SELECT IDAppLizenzen, Aenderung"
    strSQL = strSQL & " FROM staAppLizenzen"
    strSQL = strSQL & " WHERE IDAppLizenzen = ?"
    cmdOLEDB = New OleDb.OleDbCommand(strSQL, cnOLEDB)
    cmdOLEDB.Parameters.AddWithValue("@IDAppLizenzen", If(strIDAppLizenzen, ""))
    Try
      drOLEDBMaster = New OleDb.OleDbDataAdapter(cmdOLEDB)
      drOLEDBMaster.Fill(dtUpdate)
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
    Finally
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()
    End Try
    If dtUpdate.Rows.Count > 0 Then
      row = dtUpdate.Rows(0)
      If Not IsDBNull(row("Aenderung")) Then
        datUpdate = row("Aenderung")
      End If
    End If
    dtUpdate.Dispose()
    cnOLEDB.Close()
    cnOLEDB.Dispose()
    Return datUpdate
  End Function

  ''' <summary>
  ''' Counterpart of SetDBLastUpdateDatum for staAppLizenzen. It returns True only when a row with
  ''' this IDAppLizenzen existed and was updated.
  ''' </summary>
  Public Function SetDBLastAppUpdateDatum(ByVal strIDAppLizenzen As String, ByVal aktUpdatedatum As Date) As Boolean
    Dim cnOLEDB As OleDb.OleDbConnection
    Dim cmdOLEDB As OleDb.OleDbCommand
    Dim drOLEDBMaster As OleDb.OleDbDataAdapter
    Dim row As DataRow
    Dim dtUpdate As DataTable
    Dim strSQL As String
    Dim cbOLEDBBuilder As OleDb.OleDbCommandBuilder

    Dim boolOK As Boolean
    boolOK = False

    dtUpdate = New DataTable
    cnOLEDB = New OleDb.OleDbConnection(strConnectionWrite)
    Try
      cnOLEDB.Open()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
      Exit Function
    End Try
    strSQL = "SELECT IDAppLizenzen, Aenderung"
    strSQL = strSQL & " FROM staAppLizenzen"
    strSQL = strSQL & " WHERE IDAppLizenzen = ?"
    cmdOLEDB = New OleDb.OleDbCommand(strSQL, cnOLEDB)
    cmdOLEDB.Parameters.AddWithValue("@IDAppLizenzen", If(strIDAppLizenzen, ""))
    Try
      drOLEDBMaster = New OleDb.OleDbDataAdapter(cmdOLEDB)
      drOLEDBMaster.Fill(dtUpdate)
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()

      If dtUpdate.Rows.Count > 0 Then
        row = dtUpdate.Rows(0)
        row.BeginEdit()
        row("Aenderung") = aktUpdatedatum
        row.EndEdit()

        strSQL = "SELECT IDAppLizenzen, Aenderung"
        strSQL = strSQL & " FROM staAppLizenzen"
        drOLEDBMaster = New OleDb.OleDbDataAdapter(strSQL, cnOLEDB)
        cbOLEDBBuilder = New OleDb.OleDbCommandBuilder(drOLEDBMaster)
        drOLEDBMaster.InsertCommand = cbOLEDBBuilder.GetInsertCommand
        drOLEDBMaster.UpdateCommand = cbOLEDBBuilder.GetUpdateCommand
        drOLEDBMaster.Update(dtUpdate)
        dtUpdate.AcceptChanges()
        boolOK = True
        cbOLEDBBuilder.Dispose()
        drOLEDBMaster.Dispose()
      End If
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
    Finally
      drOLEDBMaster.Dispose()
      cmdOLEDB.Dispose()
    End Try
    dtUpdate.Dispose()
    cnOLEDB.Close()
    cnOLEDB.Dispose()
    Return boolOK
  End Function

End Module
