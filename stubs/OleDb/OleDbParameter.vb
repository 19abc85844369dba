' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, System.Data.OleDb) over SQLite
' (Mono.Data.Sqlite): parameters of an OleDbCommand; OleDbCommand binds them by position.
Option Strict On
Option Explicit On

Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    ''' <summary>One parameter; only its position and Value reach the database.</summary>
    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private strName As String = ""
        Private objWert As Object
        ''' <summary>
        ''' Unlike the real OleDbParameter, which infers its type from Value while none has been
        ''' set, this stub reports DbType.Object until DbType is assigned, and ResetDbType returns
        ''' it to Object.
        ''' </summary>
        Private enmTyp As DbType = DbType.Object
        Private enmRichtung As ParameterDirection = ParameterDirection.Input
        Private bolNullErlaubt As Boolean
        Private intGroesse As Integer
        Private strQuellspalte As String = ""
        Private bolQuellspalteNull As Boolean
        Private enmVersion As DataRowVersion = DataRowVersion.Current

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            strName = If(name, "")
            objWert = value
        End Sub

        Public Overrides Property ParameterName As String
            Get
                Return strName
            End Get
            Set(ByVal value As String)
                strName = If(value, "")
            End Set
        End Property

        Public Overrides Property Value As Object
            Get
                Return objWert
            End Get
            Set(ByVal value As Object)
                objWert = value
            End Set
        End Property

        Public Overrides Property DbType As DbType
            Get
                Return enmTyp
            End Get
            Set(ByVal value As DbType)
                enmTyp = value
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            enmTyp = DbType.Object
        End Sub

        Public Overrides Property Direction As ParameterDirection
            Get
                Return enmRichtung
            End Get
            Set(ByVal value As ParameterDirection)
                enmRichtung = value
            End Set
        End Property

        Public Overrides Property IsNullable As Boolean
            Get
                Return bolNullErlaubt
            End Get
            Set(ByVal value As Boolean)
                bolNullErlaubt = value
            End Set
        End Property

        Public Overrides Property Size As Integer
            Get
                Return intGroesse
            End Get
            Set(ByVal value As Integer)
                intGroesse = value
            End Set
        End Property

        Public Overrides Property SourceColumn As String
            Get
                Return strQuellspalte
            End Get
            Set(ByVal value As String)
                strQuellspalte = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping As Boolean
            Get
                Return bolQuellspalteNull
            End Get
            Set(ByVal value As Boolean)
                bolQuellspalteNull = value
            End Set
        End Property

        Public Overrides Property SourceVersion As DataRowVersion
            Get
                Return enmVersion
            End Get
            Set(ByVal value As DataRowVersion)
                enmVersion = value
            End Set
        End Property

    End Class

    ''' <summary>The parameters of an OleDbCommand, in the order of its "?" placeholders.</summary>
    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly lstParameter As New List(Of OleDbParameter)()
        Private ReadOnly objSperre As New Object()

        Friend Sub New()
        End Sub

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim objParameter As New OleDbParameter(parameterName, value)
            lstParameter.Add(objParameter)
            Return objParameter
        End Function

        Public Shadows Default Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return lstParameter(index)
            End Get
            Set(ByVal value As OleDbParameter)
                lstParameter(index) = value
            End Set
        End Property

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return lstParameter.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return objSperre
            End Get
        End Property

        ''' <summary>
        ''' The real collection throws for Nothing and for a parameter already held by this or
        ''' another OleDbParameterCollection. This stub adds Nothing and such repeats without any
        ''' check.
        ''' </summary>
        Public Overrides Function Add(ByVal value As Object) As Integer
            lstParameter.Add(DirectCast(value, OleDbParameter))
            Return lstParameter.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each objWert As Object In values
                Add(objWert)
            Next
        End Sub

        Public Overrides Sub Clear()
            lstParameter.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            DirectCast(lstParameter, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return lstParameter.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return lstParameter.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return lstParameter.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            lstParameter.Insert(index, DirectCast(value, OleDbParameter))
        End Sub

        ''' <summary>
        ''' Removing a parameter that is not in the collection throws ArgumentException in the real
        ''' class. Here List.Remove just returns False, so nothing happens.
        ''' </summary>
        Public Overrides Sub Remove(ByVal value As Object)
            lstParameter.Remove(DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            lstParameter.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            lstParameter.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return lstParameter(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return lstParameter(IndexOf(parameterName))
        End Function

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            lstParameter(index) = DirectCast(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            lstParameter(IndexOf(parameterName)) = DirectCast(value, OleDbParameter)
        End Sub

    End Class

End Namespace
