' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, System.Data.OleDb) over SQLite
' (Mono.Data.Sqlite): INSERT, UPDATE and DELETE for the one table of an adapter's SELECT, made
' by the framework's DbCommandBuilder from the SQLite schema of that SELECT.
Option Strict On
Option Explicit On

Imports System.Data.Common

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Builds the write commands as Jet's builder does: one base table, "?" placeholders,
    ''' UPDATE and DELETE only when the SELECT returns the table's primary key. The WHERE clause
    ''' names the key columns only (the row is found by its key, not by all its old values).
    ''' </summary>
    Public NotInheritable Class OleDbCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
            ConflictOption = ConflictOption.OverwriteChanges
        End Sub

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub

        Public Shadows Property DataAdapter As OleDbDataAdapter
            Get
                Return DirectCast(MyBase.DataAdapter, OleDbDataAdapter)
            End Get
            Set(ByVal value As OleDbDataAdapter)
                MyBase.DataAdapter = value
            End Set
        End Property

        Public Shadows Function GetInsertCommand() As OleDbCommand
            Return DirectCast(MyBase.GetInsertCommand(), OleDbCommand)
        End Function

        Public Shadows Function GetUpdateCommand() As OleDbCommand
            Return DirectCast(MyBase.GetUpdateCommand(), OleDbCommand)
        End Function

        Public Shadows Function GetDeleteCommand() As OleDbCommand
            Return DirectCast(MyBase.GetDeleteCommand(), OleDbCommand)
        End Function

        Protected Overrides Function GetSchemaTable(ByVal sourceCommand As DbCommand) As DataTable
            Dim dtSchema As DataTable
            Using objLeser As DbDataReader = sourceCommand.ExecuteReader(CommandBehavior.KeyInfo Or CommandBehavior.SchemaOnly)
                dtSchema = objLeser.GetSchemaTable()
            End Using
            ' With a primary key in the SELECT the key alone identifies the row: SQLite also
            ' reports other unique columns, which would otherwise enter the WHERE clause.
            Dim bolSchluessel As Boolean = False
            For Each drSpalte As DataRow In dtSchema.Rows
                If Not IsDBNull(drSpalte("IsKey")) AndAlso CBool(drSpalte("IsKey")) Then bolSchluessel = True
            Next
            If bolSchluessel Then
                For Each drSpalte As DataRow In dtSchema.Rows
                    drSpalte("IsUnique") = False
                Next
            End If
            Return dtSchema
        End Function

        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As DbParameter, ByVal row As DataRow, ByVal statementType As StatementType, ByVal whereClause As Boolean)
            ' Values are bound as they come from the DataRow; SQLite's column types convert them.
        End Sub

        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return "?"
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As DbDataAdapter)
            Dim objAdapter As OleDbDataAdapter = DirectCast(adapter, OleDbDataAdapter)
            If adapter Is MyBase.DataAdapter Then
                RemoveHandler objAdapter.ZeileSchreiben, AddressOf ZeileSchreiben
            Else
                AddHandler objAdapter.ZeileSchreiben, AddressOf ZeileSchreiben
            End If
        End Sub

        Private Sub ZeileSchreiben(ByVal sender As Object, ByVal e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub

    End Class

End Namespace
