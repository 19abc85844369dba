' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, System.Data.OleDb) over SQLite
' (Mono.Data.Sqlite): the parts of Jet's SQL dialect that SQLite does not take or reads
' otherwise, translated before a command runs. The callers' SQL stays as it is.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Jet SQL to SQLite SQL:
    ''' "DELETE * FROM t" and "DELETE t.* FROM t" become "DELETE FROM t";
    ''' a date literal #MM/dd/yyyy# (or with a time) becomes the text SQLite stores for a DATETIME,
    ''' 'yyyy-MM-dd HH:mm:ss';
    ''' the n-th "?" becomes the named parameter @pn.
    ''' Text in quotes and names in brackets stay untouched.
    ''' </summary>
    Friend NotInheritable Class JetSql

        Private Shared ReadOnly rgxDeleteStern As New Regex("^\s*DELETE\s+(?:\[?\w+\]?\.)?\*\s*(?=FROM\b)", RegexOptions.IgnoreCase)

        Private Shared ReadOnly arrDatumFormate As String() = {
            "M/d/yyyy", "M/d/yyyy H:m", "M/d/yyyy H:m:s", "M/d/yyyy h:m tt", "M/d/yyyy h:m:s tt",
            "yyyy-M-d", "yyyy-M-d H:m:s"}

        Private Sub New()
        End Sub

        Friend Shared Function ParameterName(ByVal intNr As Integer) As String
            Return "@p" & intNr.ToString(CultureInfo.InvariantCulture)
        End Function

        Friend Shared Function Uebersetzen(ByVal strJet As String, ByRef intPlatzhalter As Integer) As String
            Dim strText As String = rgxDeleteStern.Replace(strJet, "DELETE ")
            Dim sbSql As New StringBuilder(strText.Length + 16)
            Dim intPos As Integer = 0
            intPlatzhalter = 0

            While intPos < strText.Length
                Dim chrZeichen As Char = strText(intPos)
                Select Case chrZeichen
                    Case "'"c, """"c
                        ' quoted text, a doubled quote stays inside
                        Dim intEnde As Integer = intPos + 1
                        While intEnde < strText.Length
                            If strText(intEnde) = chrZeichen Then
                                If intEnde + 1 < strText.Length AndAlso strText(intEnde + 1) = chrZeichen Then
                                    intEnde += 2
                                    Continue While
                                End If
                                Exit While
                            End If
                            intEnde += 1
                        End While
                        intEnde = Math.Min(intEnde, strText.Length - 1)
                        sbSql.Append(strText, intPos, intEnde - intPos + 1)
                        intPos = intEnde + 1
                    Case "["c
                        Dim intEnde As Integer = strText.IndexOf("]"c, intPos)
                        If intEnde < 0 Then intEnde = strText.Length - 1
                        sbSql.Append(strText, intPos, intEnde - intPos + 1)
                        intPos = intEnde + 1
                    Case "?"c
                        intPlatzhalter += 1
                        sbSql.Append(ParameterName(intPlatzhalter))
                        intPos += 1
                    Case "#"c
                        Dim intEnde As Integer = strText.IndexOf("#"c, intPos + 1)
                        Dim datWert As Date
                        If intEnde > intPos AndAlso Date.TryParseExact(strText.Substring(intPos + 1, intEnde - intPos - 1).Trim(),
                                                                       arrDatumFormate, CultureInfo.InvariantCulture,
                                                                       DateTimeStyles.AllowWhiteSpaces, datWert) Then
                            ' Jet reads a #...# literal as a Date value. Here it becomes text, so
                            ' comparisons with it are text comparisons, and they order correctly
                            ' only against values stored in this same yyyy-MM-dd HH:mm:ss form.
                            sbSql.Append("'").Append(datWert.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).Append("'")
                            intPos = intEnde + 1
                        Else
                            sbSql.Append(chrZeichen)
                            intPos += 1
                        End If
                    Case Else
                        sbSql.Append(chrZeichen)
                        intPos += 1
                End Select
            End While
            Return sbSql.ToString()
        End Function

    End Class

    ''' <summary>
    ''' LIKE as Jet evaluates it through OLE DB: % any text, _ one character, [abc], [a-z] and
    ''' [!abc] one character of (not of) a set, letters compared without regard to case
    ''' (umlauts too). Replaces SQLite's own like(pattern, text).
    ''' </summary>
    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetLike
        Inherits SqliteFunction

        Private Shared ReadOnly dicMuster As New Dictionary(Of String, Regex)()

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) OrElse args(1) Is Nothing OrElse IsDBNull(args(1)) Then
                Return DBNull.Value
            End If
            Dim rgxMuster As Regex = GetMuster(Convert.ToString(args(0), CultureInfo.InvariantCulture))
            Return If(rgxMuster.IsMatch(Convert.ToString(args(1), CultureInfo.InvariantCulture)), 1, 0)
        End Function

        Private Shared Function GetMuster(ByVal strMuster As String) As Regex
            SyncLock dicMuster
                Dim rgxMuster As Regex = Nothing
                If dicMuster.TryGetValue(strMuster, rgxMuster) Then Return rgxMuster

                Dim sbRegex As New StringBuilder("^")
                Dim intPos As Integer = 0
                While intPos < strMuster.Length
                    Dim chrZeichen As Char = strMuster(intPos)
                    If chrZeichen = "%"c Then
                        sbRegex.Append(".*")
                    ElseIf chrZeichen = "_"c Then
                        sbRegex.Append(".")
                    ElseIf chrZeichen = "["c AndAlso strMuster.IndexOf("]"c, intPos + 1) > intPos + 1 Then
                        Dim intEnde As Integer = strMuster.IndexOf("]"c, intPos + 1)
                        Dim strMenge As String = strMuster.Substring(intPos + 1, intEnde - intPos - 1)
                        sbRegex.Append("[")
                        If strMenge.StartsWith("!", StringComparison.Ordinal) AndAlso strMenge.Length > 1 Then
                            sbRegex.Append("^")
                            strMenge = strMenge.Substring(1)
                        End If
                        For Each chrMenge As Char In strMenge
                            If chrMenge = "-"c Then
                                sbRegex.Append("-")
                            Else
                                sbRegex.Append(Regex.Escape(chrMenge.ToString()).Replace("]", "\]"))
                            End If
                        Next
                        sbRegex.Append("]")
                        intPos = intEnde
                    Else
                        sbRegex.Append(Regex.Escape(chrZeichen.ToString()))
                    End If
                    intPos += 1
                End While
                sbRegex.Append("$")

                rgxMuster = New Regex(sbRegex.ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
                If dicMuster.Count > 500 Then dicMuster.Clear()
                dicMuster(strMuster) = rgxMuster
                Return rgxMuster
            End SyncLock
        End Function

    End Class

End Namespace
