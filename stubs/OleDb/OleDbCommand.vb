' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, System.Data.OleDb) over SQLite
' (Mono.Data.Sqlite): a command runs its Jet SQL, translated by JetSql, as a SQLite command.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' SQL command on an OleDbConnection. As with Jet, "?" placeholders take the parameters by
    ''' their position; parameter names are ignored.
    ''' </summary>
    Public Class OleDbCommand
        Inherits DbCommand

        Private strText As String = ""
        Private objVerbindung As OleDbConnection
        Private objTransaktion As DbTransaction
        Private ReadOnly colParameter As New OleDbParameterCollection()
        Private intTimeout As Integer = 30
        Private enmArt As CommandType = CommandType.Text
        Private enmZeilenquelle As UpdateRowSource = UpdateRowSource.Both
        Private bolSichtbar As Boolean = True
        Private objSqlite As SqliteCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            strText = If(cmdText, "")
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            strText = If(cmdText, "")
            objVerbindung = connection
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return strText
            End Get
            Set(ByVal value As String)
                strText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return intTimeout
            End Get
            Set(ByVal value As Integer)
                intTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return enmArt
            End Get
            Set(ByVal value As CommandType)
                enmArt = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
            Get
                Return bolSichtbar
            End Get
            Set(ByVal value As Boolean)
                bolSichtbar = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return enmZeilenquelle
            End Get
            Set(ByVal value As UpdateRowSource)
                enmZeilenquelle = value
            End Set
        End Property

        Public Shadows Property Connection As OleDbConnection
            Get
                Return objVerbindung
            End Get
            Set(ByVal value As OleDbConnection)
                objVerbindung = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return objVerbindung
            End Get
            Set(ByVal value As DbConnection)
                objVerbindung = DirectCast(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return colParameter
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return colParameter
            End Get
        End Property

        ''' <summary>
        ''' The Transaction set here is stored but never passed to the SQLite command. The real
        ''' OleDbCommand also refuses to run without a matching transaction while its connection has
        ''' a pending local one; this stub makes no such check.
        ''' </summary>
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return objTransaktion
            End Get
            Set(ByVal value As DbTransaction)
                objTransaktion = value
            End Set
        End Property

        Public Shadows Function CreateParameter() As OleDbParameter
            Return New OleDbParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return SqliteBefehl("ExecuteNonQuery").ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return SqliteBefehl("ExecuteScalar").ExecuteScalar()
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return SqliteBefehl("ExecuteReader").ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' In this stub Prepare does nothing. The real OleDbCommand.Prepare needs an open
        ''' connection and throws InvalidOperationException otherwise.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Sub Cancel()
            If objSqlite IsNot Nothing Then objSqlite.Cancel()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso objSqlite IsNot Nothing Then
                objSqlite.Dispose()
                objSqlite = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' The SQLite command for the present text and parameters: the SQL translated from Jet's
        ''' dialect, the n-th "?" bound to the n-th parameter.
        ''' </summary>
        Private Function SqliteBefehl(ByVal strMethode As String) As SqliteCommand
            If objVerbindung Is Nothing OrElse objVerbindung.SqliteVerbindung Is Nothing Then
                Throw New InvalidOperationException(strMethode & " requires an open and available Connection. The connection's current state is closed.")
            End If
            ' This stub runs only text commands. The real OleDbCommand also runs
            ' CommandType.StoredProcedure and CommandType.TableDirect.
            If enmArt <> CommandType.Text Then
                Throw New NotSupportedException("Only CommandType.Text is part of this stand-in.")
            End If

            Dim intPlatzhalter As Integer
            Dim strSql As String = JetSql.Uebersetzen(strText, intPlatzhalter)
            If intPlatzhalter > colParameter.Count Then
                Throw New InvalidOperationException("No value given for one or more required parameters.")
            End If

            If objSqlite IsNot Nothing Then objSqlite.Dispose()
            objSqlite = New SqliteCommand(strSql, objVerbindung.SqliteVerbindung)
            objSqlite.CommandTimeout = intTimeout
            For intNr As Integer = 1 To intPlatzhalter
                Dim objWert As Object = colParameter(intNr - 1).Value
                Dim objParameter As New SqliteParameter(JetSql.ParameterName(intNr), If(objWert, DBNull.Value))
                objSqlite.Parameters.Add(objParameter)
            Next
            Return objSqlite
        End Function

    End Class

End Namespace
