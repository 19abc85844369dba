' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, System.Data.OleDb) over SQLite
' (Mono.Data.Sqlite): a .fgd file is a SQLite file. Of the Jet connection string only Data Source
' and Mode are read; password, locking and the other options are ignored.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Connection to a database file named by "Data Source='pfad'" in a Jet connection string.
    ''' Backslashes in the path become the platform separator. As with Jet, a missing file is an
    ''' error on Open (SQLite would create it). "Mode=Read" opens the file read-only.
    ''' </summary>
    Public Class OleDbConnection
        Inherits DbConnection

        Private strVerbindung As String = ""
        Private objSqlite As SqliteConnection

        Shared Sub New()
            ' LIKE with Jet's rules for every connection opened from here on
            SqliteFunction.RegisterFunction(GetType(JetLike))
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            strVerbindung = If(connectionString, "")
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return strVerbindung
            End Get
            Set(ByVal value As String)
                strVerbindung = If(value, "")
            End Set
        End Property

        ''' <summary>The file named in Data Source, with the platform's path separator.</summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim strPfad As String = GetWert("Data Source")
                If Path.DirectorySeparatorChar <> "\"c Then
                    strPfad = strPfad.Replace("\"c, Path.DirectorySeparatorChar)
                End If
                Return strPfad
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                If objSqlite Is Nothing Then Throw New InvalidOperationException("The connection is closed.")
                Return objSqlite.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                If objSqlite Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        Friend ReadOnly Property SqliteVerbindung As SqliteConnection
            Get
                Return objSqlite
            End Get
        End Property

        Public Overrides Sub Open()
            If objSqlite IsNot Nothing Then
                Throw New InvalidOperationException("The connection is already open.")
            End If
            Dim strDatei As String = DataSource
            If strDatei = "" Then
                Throw New InvalidOperationException("The connection string names no Data Source.")
            End If
            If Not File.Exists(strDatei) Then
                Throw New InvalidOperationException("Could not find file '" & strDatei & "'.")
            End If

            Dim strSqlite As String = "Data Source=" & strDatei & ";FailIfMissing=True"
            If NurLesen() Then strSqlite &= ";Read Only=True"

            Dim objNeu As New SqliteConnection(strSqlite)
            objNeu.Open()
            objSqlite = objNeu
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If objSqlite Is Nothing Then Return
            objSqlite.Dispose()
            objSqlite = Nothing
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("A Jet database file has no other database.")
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException("Transactions are not part of this stand-in.")
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>True when Mode asks for reading only (Read without Write).</summary>
        Private Function NurLesen() As Boolean
            Dim bolLesen As Boolean = False
            For Each strTeil As String In GetWert("Mode").Split("|"c)
                Select Case strTeil.Trim().ToLowerInvariant()
                    Case "read"
                        bolLesen = True
                    Case "write", "readwrite"
                        Return False
                End Select
            Next
            Return bolLesen
        End Function

        ''' <summary>
        ''' Value of one key of the connection string; values may stand in single or double quotes,
        ''' inside which a semicolon does not end the value.
        ''' </summary>
        Private Function GetWert(ByVal strSchluessel As String) As String
            Dim intPos As Integer = 0
            Dim strText As String = strVerbindung
            While intPos < strText.Length
                Dim intGleich As Integer = strText.IndexOf("="c, intPos)
                If intGleich < 0 Then Exit While
                Dim strName As String = strText.Substring(intPos, intGleich - intPos).Trim()
                Dim intWert As Integer = intGleich + 1
                While intWert < strText.Length AndAlso strText(intWert) = " "c
                    intWert += 1
                End While
                Dim strWert As String
                Dim intEnde As Integer
                If intWert < strText.Length AndAlso (strText(intWert) = "'"c OrElse strText(intWert) = """"c) Then
                    Dim chrQuote As Char = strText(intWert)
                    Dim intSchluss As Integer = strText.IndexOf(chrQuote, intWert + 1)
                    If intSchluss < 0 Then intSchluss = strText.Length
                    strWert = strText.Substring(intWert + 1, intSchluss - intWert - 1)
                    intEnde = strText.IndexOf(";"c, Math.Min(intSchluss, strText.Length))
                Else
                    intEnde = strText.IndexOf(";"c, intWert)
                    strWert = strText.Substring(intWert, If(intEnde < 0, strText.Length, intEnde) - intWert).Trim()
                End If
                If String.Equals(strName, strSchluessel, StringComparison.OrdinalIgnoreCase) Then Return strWert
                If intEnde < 0 Then Exit While
                intPos = intEnde + 1
            End While
            Return ""
        End Function

    End Class

End Namespace
