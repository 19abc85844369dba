Option Strict Off
Option Explicit On

Imports System.Data.oledb

''' <summary>
''' Writes a new modification date into the Aenderung column of one licence row, with one function
''' for staLizenzen and a twin for staAppLizenzen. Each function opens its own connection from
''' modGlobals.strConnectionWrite, reads the matching row with a parameterised SELECT into a
''' DataTable and edits it there. An OleDbCommandBuilder then generates the UPDATE that writes the
''' row back. The result is set to True right after Update succeeds, and paths that fail before that
''' return the default False.
''' </summary>
Module modDatumDaten

    ''' <summary>
    ''' Writes aktUpdatedatum to Aenderung of the staLizenzen row whose IDLizenzen matches.
    ''' modGlobals.strConnectionWrite must be set before this is called. When no row matches,
    ''' nothing is written. A failed open jumps straight to the end, and any later exception is
    ''' caught.
    ''' </summary>
    Function SetDBLastUpdateDatum(ByVal strIDLizenzen As String, ByVal aktUpdatedatum As Date) As Boolean
        Dim bolAnzeigen As Boolean = False
        Dim strSQL As String
        Dim objTable As DataTable
        Dim objRow As DataRow
        Dim objCommand As OleDbCommand
        Dim objAdapter As OleDbDataAdapter
        Dim objCommandBuilder As OleDbCommandBuilder

        Dim objConnection As OleDbConnection

        objTable = New DataTable()

        objConnection = New OleDbConnection(modGlobals.strConnectionWrite)
        Try
            objConnection.Open()
        Catch exc As Exception
            GoTo Ende
        End Try

        strSQL = "SELECT IDLizenzen, Aenderung"
        strSQL &= " FROM staLizenzen"
        strSQL = strSQL & " WHERE IDLizenzen = ?"
        objCommand = New OleDbCommand(strSQL, objConnection)
        ' OleDb binds parameters by position, so the name "?" is only a placeholder, and this
        ' single value fills the single marker in the WHERE clause.
        objCommand.Parameters.AddWithValue("?", strIDLizenzen)

        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            ' Fill leaves the table empty when the ID matches nothing, which skips the whole edit
            ' block and returns False.
            objAdapter.Fill(objTable)
            objAdapter.Dispose()
            objCommand.Dispose()

            If objTable.Rows.Count > 0 Then
                ' Only the first matching row is edited.
                objRow = objTable.Rows(0)
                objRow.BeginEdit()
                ' Assigning the value marks the row Modified, which is what makes the later Update
                ' send it as an UPDATE.
                objRow.Item("Aenderung") = aktUpdatedatum
                objRow.EndEdit()

                ' The unfiltered SELECT only lets the command builder derive the UPDATE. Update
                ' sends just the one modified row, so no other row is written.
                strSQL = "SELECT IDLizenzen, Aenderung"
                strSQL &= " FROM staLizenzen"

                objAdapter = New OleDbDataAdapter(strSQL, objConnection)
                objCommandBuilder = New OleDbCommandBuilder(objAdapter)
                objAdapter.InsertCommand = objCommandBuilder.GetInsertCommand()
                ' The builder needs a primary key or unique column in the SELECT to build the
                ' UPDATE's WHERE clause; without one, GetUpdateCommand throws and control lands in
                ' the Catch.
                objAdapter.UpdateCommand = objCommandBuilder.GetUpdateCommand()

                ' The generated UPDATE matches on the values first read, so if another writer
                ' changed the row after Fill, no row is affected and Update throws, leaving the
                ' result False.
                objAdapter.Update(objTable)
                SetDBLastUpdateDatum = True
                objTable.AcceptChanges()
                objCommandBuilder.Dispose()
                objAdapter.Dispose()
            End If


        Catch exc As Exception
            ' Leaving the Try through GoTo still runs Finally first, then continues with the table
            ' and connection cleanup below.
            GoTo cmdAbbruch
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try

cmdAbbruch:
        objTable.Dispose()

        objConnection.Close()
        objConnection.Dispose()

Ende:
        ' Example: a failed open returns False through Ende, an ID that matches no row returns
        ' False, and a row found and written returns True.
        Return SetDBLastUpdateDatum
    End Function

    ''' <summary>
    ''' Same steps as SetDBLastUpdateDatum, applied to staAppLizenzen and keyed by IDAppLizenzen.
    ''' </summary>
    Function SetDBLastAppUpdateDatum(ByVal strIDAppLizenzen As String, ByVal aktUpdatedatum As Date) As Boolean
        Dim bolAnzeigen As Boolean = False
        Dim strSQL As String
        Dim objTable As DataTable
        Dim objRow As DataRow
        Dim objCommand As OleDbCommand
        Dim objAdapter As OleDbDataAdapter
        Dim objCommandBuilder As OleDbCommandBuilder

        Dim objConnection As OleDbConnection

        objTable = New DataTable()

        objConnection = New OleDbConnection(modGlobals.strConnectionWrite)
        Try
            objConnection.Open()
        Catch exc As Exception
            ' Same early exit as in SetDBLastUpdateDatum, so an unopened connection returns False
            ' without the cleanup below.
            GoTo Ende
        End Try

        strSQL = "SELECT IDAppLizenzen, Aenderung"
        strSQL &= " FROM staAppLizenzen"
        strSQL = strSQL & " WHERE IDAppLizenzen = ?"
        objCommand = New OleDbCommand(strSQL, objConnection)
        objCommand.Parameters.AddWithValue("?", strIDAppLizenzen)

        Try
            objAdapter = New OleDbDataAdapter(objCommand)
            objAdapter.Fill(objTable)
            objAdapter.Dispose()
            objCommand.Dispose()

            If objTable.Rows.Count > 0 Then
                objRow = objTable.Rows(0)
                objRow.BeginEdit()
                objRow.Item("Aenderung") = aktUpdatedatum
                objRow.EndEdit()

                strSQL = "SELECT IDAppLizenzen, Aenderung"
                strSQL &= " FROM staAppLizenzen"

                objAdapter = New OleDbDataAdapter(strSQL, objConnection)
                objCommandBuilder = New OleDbCommandBuilder(objAdapter)
                objAdapter.InsertCommand = objCommandBuilder.GetInsertCommand()
                objAdapter.UpdateCommand = objCommandBuilder.GetUpdateCommand()

                ' As above, a row changed by someone else since Fill makes Update throw, so True
                ' is set only after a successful write.
                objAdapter.Update(objTable)
                SetDBLastAppUpdateDatum = True
                objTable.AcceptChanges()
                objCommandBuilder.Dispose()
                objAdapter.Dispose()
            End If


        Catch exc As Exception
            GoTo cmdAbbruch
        Finally
            objAdapter.Dispose()
            objCommand.Dispose()
        End Try

cmdAbbruch:
        objTable.Dispose()

        objConnection.Close()
        objConnection.Dispose()

Ende:
        Return SetDBLastAppUpdateDatum
    End Function

End Module
