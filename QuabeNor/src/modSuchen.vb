' Searches article text stored in an OleDb index database and the in-memory tables of contents,
' and writes the hits into a DataTable the caller passes in. Each public search function stores a
' new connection in the shared module field, opens it, runs parameterized LIKE queries, and closes
' it before returning. The article-level searches also match titles in dtPubInhaltsverzeichnis.
' They then take display fields and flags for each hit from dtPubInhaltsverzeichnis,
' dtPubAppInhaltsverzeichnis, dtAktuellSchiene and dtAktuellStrasse. DoSearchIndexSeiten and
' DoSearchIndexWB read the page-level index of a single article, and the private helpers count
' phrase hits and cut an excerpt for DoSearchIndexWithSnippet. Open and query failures are caught:
' depending on the function they are shown in a message box, skipped silently or returned as the
' error string.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Module modSuchen
    ''' <summary>
    ''' Shared by all search functions: each one assigns a new connection here, opens it, and closes
    ''' and disposes it before returning, so calls are expected not to overlap.
    ''' </summary>
    Private myConn As OleDbConnection

    ''' <summary>
    ''' Finds articles whose indexed content or table-of-contents title matches strSearch. For each
    ''' such article it appends one row to dtSearchIndex for every matching entry in each of the
    ''' four in-memory tables, so an article listed in several tables yields several rows.
    ''' dtSearchIndex must not already have the columns added below, because Columns.Add throws on a
    ''' duplicate name. If the connection or the content query fails, a message box is shown and the
    ''' method returns before dtSearchIndex is touched.
    ''' </summary>
    Function DoSearchIndex(ByRef dtSearchIndex As DataTable, ByVal strSearch As String) As String
        Dim strError As String = ""

        Dim myCmd As OleDbCommand

        Dim myAdapter As OleDbDataAdapter

        Dim myRow As DataRow
        Dim myRows() As DataRow
        Dim myRowsX() As DataRow
        Dim myRowNew As DataRow
        Dim myRowNewTitel As DataRow

        Dim strSearchLike As String = ""
        Dim strSelect As String
        Dim dtArtikelGefunden As DataTable = New DataTable

        myConn = New OleDbConnection(strConnectionIndexRead)

        Try
            myConn.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            Return strError
        End Try


        ' Spaces and asterisks both become %, and then every % becomes ([%]). For example, "Beton
        ' Decke*" becomes "Beton%Decke%" and then "Beton([%])Decke([%])", which is wrapped in % on
        ' both sides when bound below.
        strSearchLike = Replace(strSearch, Chr(32), "%")
        strSearchLike = Replace(strSearchLike, Chr(42), "%")
        strSearchLike = Replace(strSearchLike, "%", "([%])")
        strSelect = "SELECT IDArtikel"
        strSelect = strSelect & " FROM staArtikelInhalt"
        strSelect = strSelect & " WHERE Inhalt Like ?"
        ' GROUP BY gives one row per article, so dtArtikelGefunden holds distinct IDs that the
        ' title pass can look up with Select.
        strSelect = strSelect & " GROUP BY IDArtikel"

        Try
            myCmd = New OleDbCommand(strSelect, myConn)
            ' OleDb binds ? placeholders by position, so the parameter name is only a label;
            ' passing the pattern as a value means quotes in the search text need no SQL escaping.
            myCmd.Parameters.AddWithValue("@Inhalt", "%" & strSearchLike & "%")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dtArtikelGefunden)

            'Für die Treffer in Titeln
            dtArtikelGefunden.Columns.Add("bolTitel", Type.GetType("System.Boolean"))

        Catch ex As Exception
            ' The normal close happens only at the end of the method, so this early return must
            ' close the connection itself; the Finally below still runs after the Return.
            MsgBox(ex.Message)
            myConn.Close()
            myConn.Dispose()
            Return strError
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try


        ' The filter is a DataTable expression string, so single quotes are doubled to stay inside
        ' the literal: a'b becomes 'a''b'.
        myRows = dtPubInhaltsverzeichnis.Select("TitelGesamt Like '%" & Replace(strSearchLike, "'", "''") & "%'", "")

        For Each myRow In myRows
            myRowsX = dtArtikelGefunden.Select("IDArtikel = '" & myRow.Item("IDStruktur") & "'", "")
            ' A title hit with no content hit gets a new row; rows found only through content keep
            ' DBNull in bolTitel, which the later checks treat as false.
            If myRowsX.Length = 0 Then
                myRowNewTitel = dtArtikelGefunden.NewRow
                myRowNewTitel.Item("IDArtikel") = myRow.Item("IDStruktur")
                dtArtikelGefunden.Rows.Add(myRowNewTitel)
            Else
                myRowNewTitel = myRowsX(0)
            End If

            myRowNewTitel.Item("bolTitel") = True
        Next

        '---------------------------------------------------------------------------

        dtSearchIndex.Columns.Add("IDArtikel", Type.GetType("System.String"))
        dtSearchIndex.Columns.Add("Bezeichnung", Type.GetType("System.String"))
        dtSearchIndex.Columns.Add("ArtikelLink", Type.GetType("System.String"))
        dtSearchIndex.Columns.Add("ArtikelDatei", Type.GetType("System.String"))
        dtSearchIndex.Columns.Add("ArtikelExt", Type.GetType("System.String"))
        dtSearchIndex.Columns.Add("IDProduktgruppe", Type.GetType("System.String"))
        dtSearchIndex.Columns.Add("bolWoerterbuch", Type.GetType("System.Boolean"))
        dtSearchIndex.Columns.Add("bolRVS", Type.GetType("System.Boolean"))
        dtSearchIndex.Columns.Add("bolRVE", Type.GetType("System.Boolean"))
        dtSearchIndex.Columns.Add("bolEinzelbezug", Type.GetType("System.Boolean"))
        dtSearchIndex.Columns.Add("bolTitel", Type.GetType("System.Boolean"))

        'dtArtikelGefunden enthält die ArtikelIDs mit Treffern im Inhalt oder im Titel
        For Each myRowNewTitel In dtArtikelGefunden.Rows

            ' Rows from the main table of contents carry product-group data, so only this block
            ' sets IDProduktgruppe, bolRVS and bolRVE from the source row.
            myRows = dtPubInhaltsverzeichnis.Select("IDStruktur='" & myRowNewTitel.Item("IDArtikel") & "'", "")
            For Each myRow In myRows

                myRowNew = dtSearchIndex.NewRow
                myRowNew.BeginEdit()
                myRowNew.Item("IDArtikel") = myRow.Item("IDStruktur")
                myRowNew.Item("Bezeichnung") = myRow.Item("NUMMER") & " " & myRow.Item("Titel")
                myRowNew.Item("ArtikelLink") = myRow.Item("DateiLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("DateiDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("DateiExt")

                ' Every flag starts false and is raised only by the source-specific rules that
                ' follow, so a row never inherits flags from a different table.
                myRowNew.Item("bolWoerterbuch") = False
                myRowNew.Item("bolRVS") = False
                myRowNew.Item("bolRVE") = False
                myRowNew.Item("bolEinzelbezug") = False
                ' bolTitel is raised only when the article was a title hit; the IsDBNull test is
                ' needed because content-only rows in dtArtikelGefunden hold DBNull there.
                myRowNew.Item("bolTitel") = False

                '-----------------------------------------------------------------------------------------------------

                If Not IsDBNull(myRowNewTitel.Item("bolTitel")) Then
                    If myRowNewTitel.Item("bolTitel") = True Then
                        myRowNew.Item("bolTitel") = True
                    End If
                End If

                '-----------------------------------------------------------------------------------------------------

                If Not IsDBNull(myRow.Item("IDProduktgruppe")) Then
                    myRowNew.Item("IDProduktgruppe") = myRow.Item("IDProduktgruppe")

                    ' Only the two group IDs in strSYSIDRVS and strSYSIDRVE set a flag; any other
                    ' group keeps both flags false but still copies its ID.
                    Select Case myRow.Item("IDProduktgruppe")
                        Case strSYSIDRVS
                            myRowNew.Item("bolRVS") = True
                        Case strSYSIDRVE
                            myRowNew.Item("bolRVE") = True
                    End Select

                Else
                    ' A missing product group is stored as "0", the same value the other sources
                    ' write, so callers can filter on one value.
                    myRowNew.Item("IDProduktgruppe") = "0"
                End If

                myRowNew.EndEdit()
                dtSearchIndex.Rows.Add(myRowNew)
            Next

            '-----------------------------------------------------------------------

            myRows = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & myRowNewTitel.Item("IDArtikel") & "'", "")
            ' Entries from the appendix table of contents are always marked bolEinzelbezug and get
            ' the fixed product group "0".
            For Each myRow In myRows

                myRowNew = dtSearchIndex.NewRow
                myRowNew.BeginEdit()
                myRowNew.Item("IDArtikel") = myRow.Item("IDStruktur")
                myRowNew.Item("Bezeichnung") = myRow.Item("NUMMER") & " " & myRow.Item("Titel")
                myRowNew.Item("ArtikelLink") = myRow.Item("DateiLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("DateiDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("DateiExt")

                myRowNew.Item("IDProduktgruppe") = "0"
                myRowNew.Item("bolWoerterbuch") = False
                myRowNew.Item("bolRVS") = False
                myRowNew.Item("bolRVE") = False
                myRowNew.Item("bolEinzelbezug") = True
                myRowNew.Item("bolTitel") = False

                '-----------------------------------------------------------------------------------------------------

                If Not IsDBNull(myRow.Item("IDWoerterbuchProduktion")) Then
                    ' An empty string counts as no dictionary production, the same as DBNull.
                    If myRow.Item("IDWoerterbuchProduktion") <> "" Then
                        myRowNew.Item("bolWoerterbuch") = True
                    End If
                End If

                If Not IsDBNull(myRowNewTitel.Item("bolTitel")) Then
                    If myRowNewTitel.Item("bolTitel") = True Then
                        myRowNew.Item("bolTitel") = True
                    End If
                End If

                myRowNew.EndEdit()
                dtSearchIndex.Rows.Add(myRowNew)
            Next

            '-----------------------------------------------------------------------

            myRows = dtAktuellSchiene.Select("IDArtikel='" & myRowNewTitel.Item("IDArtikel") & "'", "")
            ' The Aktuell tables already use the result column names, so display fields are copied
            ' one to one; apart from bolTitel, every flag stays false.
            For Each myRow In myRows

                myRowNew = dtSearchIndex.NewRow
                myRowNew.BeginEdit()
                myRowNew.Item("IDArtikel") = myRow.Item("IDArtikel")
                myRowNew.Item("Bezeichnung") = myRow.Item("Bezeichnung")
                myRowNew.Item("ArtikelLink") = myRow.Item("ArtikelLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("ArtikelDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("ArtikelExt")

                myRowNew.Item("IDProduktgruppe") = "0"
                myRowNew.Item("bolWoerterbuch") = False
                myRowNew.Item("bolRVS") = False
                myRowNew.Item("bolRVE") = False
                myRowNew.Item("bolEinzelbezug") = False
                myRowNew.Item("bolTitel") = False

                '--------------------------------------------------------------------------------

                If Not IsDBNull(myRowNewTitel.Item("bolTitel")) Then
                    If myRowNewTitel.Item("bolTitel") = True Then
                        myRowNew.Item("bolTitel") = True
                    End If
                End If


                myRowNew.EndEdit()
                dtSearchIndex.Rows.Add(myRowNew)
            Next

            '-------------------------------------------------------------------------------------------------

            myRows = dtAktuellStrasse.Select("IDArtikel='" & myRowNewTitel.Item("IDArtikel") & "'", "")
            ' Same mapping as for dtAktuellSchiene; an ID present in both tables produces one row
            ' from each.
            For Each myRow In myRows

                myRowNew = dtSearchIndex.NewRow
                myRowNew.BeginEdit()
                myRowNew.Item("IDArtikel") = myRow.Item("IDArtikel")
                myRowNew.Item("Bezeichnung") = myRow.Item("Bezeichnung")
                myRowNew.Item("ArtikelLink") = myRow.Item("ArtikelLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("ArtikelDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("ArtikelExt")

                myRowNew.Item("IDProduktgruppe") = "0"
                myRowNew.Item("bolWoerterbuch") = False
                myRowNew.Item("bolRVS") = False
                myRowNew.Item("bolRVE") = False
                myRowNew.Item("bolEinzelbezug") = False
                myRowNew.Item("bolTitel") = False

                If Not IsDBNull(myRowNewTitel.Item("bolTitel")) Then
                    If myRowNewTitel.Item("bolTitel") = True Then
                        myRowNew.Item("bolTitel") = True
                    End If
                End If

                myRowNew.EndEdit()
                dtSearchIndex.Rows.Add(myRowNew)
            Next


        Next


        ' The helper table holds only IDs and title marks and is not needed once dtSearchIndex has
        ' been built.
        dtArtikelGefunden.Dispose()

        myConn.Close()
        myConn.Dispose()

        Return strError

    End Function


    ''' <summary>
    ''' Lists the pages of one article (strIDArtikel) whose content matches strSearch, as rows of
    ''' IDArtikel, Seite and Wort. Wort is either the whole search text or the single word that
    ''' matched, so a page can appear once for the phrase and again for each qualifying word it
    ''' contains. Query failures are caught and skipped, so a failing step just adds no rows; only a
    ''' failed connection shows a message box.
    ''' </summary>
    Function DoSearchIndexSeiten(ByRef dtSearchIndexSeiten As DataTable, ByVal strSearch As String, ByVal strIDArtikel As String) As String
        Dim strError As String = ""

        ' 1000 serves only as the value kept when the article has no pages or a null first page;
        ' only the value 1 triggers the page shift at the end.
        Dim intSeite As Short = 1000
        Dim myCmd As OleDbCommand

        Dim myAdapter As OleDbDataAdapter

        Dim myRow As DataRow

        Dim strSearchLike As String = ""
        Dim strSelect As String

        Dim strSearchSplit() As String
        Dim strSearchOne As String = ""
        Dim strSearchOneLike As String = ""

        Dim dtArtikel As DataTable = New DataTable

        Dim myRowNew As DataRow


        myConn = New OleDbConnection(strConnectionSeitenIndexRead)

        Try
            myConn.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            Return strError
        End Try

        Dim strSearchSNew As String = ""

        strSearchSNew = strSearch
        ' Asterisks become spaces before splitting, so words never contain *. Consecutive spaces
        ' produce empty entries from Split, and the length check later drops them.
        strSearchSNew = Replace(strSearchSNew, "*", " ")

        strSearchSplit = Split(strSearchSNew)
        Dim intCountSearchWorte As Long = 0
        ' Here no ([%]) rewrite is done: "Beton Decke" becomes the pattern %Beton%Decke%, which
        ' needs both words in that order on one page.
        strSearchLike = Replace(strSearch, Chr(32), "%")
        strSearchLike = Replace(strSearchLike, Chr(42), "%")

        '----------------------------------------------------------------------------------------------------

        dtSearchIndexSeiten.Columns.Add("IDArtikel", Type.GetType("System.String"))
        dtSearchIndexSeiten.Columns.Add("Seite", Type.GetType("System.Int64"))
        dtSearchIndexSeiten.Columns.Add("Wort", Type.GetType("System.String"))

        '-----------------------------------------------------------------------------------------------------

        Try
            dtArtikel.Dispose()
            dtArtikel = New DataTable

            strSelect = "SELECT IDArtikel, Seite"
            strSelect = strSelect & " FROM staArtikelInhaltSeiten"
            strSelect = strSelect & " WHERE IDArtikel = ?"
            ' ORDER BY Seite makes the first row hold the lowest page number of the article, which
            ' decides the numbering base.
            strSelect = strSelect & " ORDER BY IDArtikel, Seite"

            myCmd = New OleDbCommand(strSelect, myConn)
            myCmd.Parameters.AddWithValue("@IDArtikel", strIDArtikel)
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dtArtikel)
        Catch ex As Exception
            Exit Try
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try


        If dtArtikel.Rows.Count > 0 Then
            myRow = dtArtikel.Rows(0)

            If Not IsDBNull(myRow.Item("Seite")) Then
                intSeite = myRow.Item("Seite")
            End If
        End If


        '--------------------

        Try
            ' The table is recreated before each query, so a failed Fill leaves it empty instead
            ' of leaving rows from the previous step to be added again.
            dtArtikel.Dispose()
            dtArtikel = New DataTable

            strSelect = "SELECT IDArtikel, Seite"
            strSelect = strSelect & " FROM staArtikelInhaltSeiten"
            strSelect = strSelect & " WHERE IDArtikel = ? AND Inhalt Like ?"

            myCmd = New OleDbCommand(strSelect, myConn)
            myCmd.Parameters.AddWithValue("@IDArtikel", strIDArtikel)
            myCmd.Parameters.AddWithValue("@Inhalt", "%" & strSearchLike & "%")
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dtArtikel)
        Catch ex As Exception
            Exit Try
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        For Each myRow In dtArtikel.Rows
            myRowNew = dtSearchIndexSeiten.NewRow

            myRowNew.BeginEdit()
            myRowNew.Item("IDArtikel") = myRow.Item("IDArtikel")
            myRowNew.Item("Seite") = myRow.Item("Seite")
            ' Phrase hits record the search text exactly as given, asterisks and spaces included.
            myRowNew.Item("Wort") = strSearch

            myRowNew.EndEdit()
            dtSearchIndexSeiten.Rows.Add(myRowNew)

        Next

        '------------------------------------------------------------------------

        If strSearchSplit.Length > 1 Then    'Also bei mehr als einem Wort

            For Each strSearchOne In strSearchSplit
                ' Words of one or two characters are skipped; with "an der Wand" only "der" and
                ' "Wand" are queried on their own.
                If strSearchOne.Length > 2 Then     'Also keine Ein- und Zweibuchstabenworte

                    strSearchOneLike = Replace(strSearchLike, "*", "")

                    Try
                        dtArtikel.Dispose()
                        dtArtikel = New DataTable

                        strSelect = "SELECT IDArtikel, Seite"
                        strSelect = strSelect & " FROM staArtikelInhaltSeiten"
                        strSelect = strSelect & " WHERE IDArtikel = ? AND Inhalt Like ?"

                        myCmd = New OleDbCommand(strSelect, myConn)
                        myCmd.Parameters.AddWithValue("@IDArtikel", strIDArtikel)
                        ' Each word is matched as a plain substring, without the % joining used
                        ' for the phrase.
                        myCmd.Parameters.AddWithValue("@Inhalt", "%" & strSearchOne & "%")
                        myAdapter = New OleDbDataAdapter(myCmd)
                        myAdapter.Fill(dtArtikel)
                    Catch ex As Exception
                        Exit Try
                    Finally
                        myAdapter.Dispose()
                        myCmd.Dispose()
                    End Try

                    For Each myRow In dtArtikel.Rows
                        myRowNew = dtSearchIndexSeiten.NewRow

                        myRowNew.BeginEdit()
                        myRowNew.Item("IDArtikel") = myRow.Item("IDArtikel")
                        myRowNew.Item("Seite") = myRow.Item("Seite")
                        ' Word hits record the single word, so the caller can tell which term
                        ' produced each page row.
                        myRowNew.Item("Wort") = strSearchOne

                        myRowNew.EndEdit()
                        dtSearchIndexSeiten.Rows.Add(myRowNew)
                    Next
                End If
            Next

        End If


        dtArtikel.Dispose()


        '----------------------------------------------------------------------------------------------------

        If intSeite = 1 Then
            For Each myRow In dtSearchIndexSeiten.Rows
                ' When pages start at 1, every stored page number is lowered by one: a hit on page
                ' 3 of pages 1 to 5 is reported as 2. When pages start at 0, numbers stay
                ' unchanged.
                myRow.Item("Seite") = myRow.Item("Seite") - 1
            Next
        End If
        '--------------------------------------------------------------------------------------------------------

        myConn.Close()
        myConn.Dispose()

        Return strError

    End Function

    ''' <summary>
    ''' Builds one row per content record that matches strSearch (not grouped by article), each with
    ''' a hit count and an excerpt. It then merges in articles whose titles match in
    ''' dtPubInhaltsverzeichnis (TitelGesamt) or dtPubAppInhaltsverzeichnis (Titel), and finally
    ''' fills display fields from the four in-memory tables. Everything after the open sits in an
    ''' outer Try/Finally, so the connection is closed even if a later step throws.
    ''' </summary>
    Function DoSearchIndexWithSnippet(ByRef tabGesamt As DataTable, ByVal strSearch As String) As String

        ' An empty search returns at once without connecting or changing tabGesamt. A search of
        ' only spaces gets past this check and is trimmed to an empty pattern below.
        If strSearch = "" Then
            Return ""
        End If

        Dim strError As String = ""

        Dim myCmd As OleDbCommand

        Dim myAdapter As OleDbDataAdapter

        Dim myRow As DataRow
        Dim myRows() As DataRow
        Dim myRowsX() As DataRow
        Dim myRowNew As DataRow
        Dim myRowNewTitel As DataRow

        Dim strSearchLike As String = ""
        Dim strSelect As String

        strSearchLike = ""
        myConn = New OleDbConnection(strConnectionIndexRead)

        Try
            myConn.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            Return strError
        End Try

        Try
        ' Unlike DoSearchIndex, spaces are kept, so the words must appear exactly as typed. For
        ' example, "Beton*" becomes "Beton%" and then "Beton([%])".
        strSearchLike = Trim(strSearch)
        strSearchLike = Replace(strSearchLike, Chr(42), "%")
        strSearchLike = Replace(strSearchLike, "%", "([%])")

        strSelect = "SELECT IDArtikel, Inhalt"
        strSelect = strSelect & " FROM staArtikelInhalt"
        strSelect = strSelect & " WHERE Inhalt Like ?"

        Try
            myCmd = New OleDbCommand(strSelect, myConn)
            myCmd.Parameters.AddWithValue("@Inhalt", "%" & strSearchLike & "%")
            myAdapter = New OleDbDataAdapter(myCmd)
            ' Fill creates the IDArtikel and Inhalt columns from the query when tabGesamt has no
            ' schema; the extra result columns are added after the rows exist.
            myAdapter.Fill(tabGesamt)

            tabGesamt.Columns.Add("Bezeichnung", Type.GetType("System.String"))
            tabGesamt.Columns.Add("ArtikelLink", Type.GetType("System.String"))
            tabGesamt.Columns.Add("ArtikelDatei", Type.GetType("System.String"))
            tabGesamt.Columns.Add("ArtikelExt", Type.GetType("System.String"))
            tabGesamt.Columns.Add("IDProduktgruppe", Type.GetType("System.String"))
            tabGesamt.Columns.Add("bolWoerterbuch", Type.GetType("System.Boolean"))
            tabGesamt.Columns.Add("bolRVS", Type.GetType("System.Boolean"))
            tabGesamt.Columns.Add("bolRVE", Type.GetType("System.Boolean"))
            tabGesamt.Columns.Add("bolEinzelbezug", Type.GetType("System.Boolean"))
            tabGesamt.Columns.Add("bolTitel", Type.GetType("System.Boolean"))
            tabGesamt.Columns.Add("bolInhalt", Type.GetType("System.Boolean"))
            ' The column is created as intinhaltAnzahl, but the rows use intInhaltAnzahl;
            ' DataTable column lookup falls back to a case-insensitive match, so both names reach
            ' the same column.
            tabGesamt.Columns.Add("intinhaltAnzahl", Type.GetType("System.Int64"))
            tabGesamt.Columns.Add("strSnippet", Type.GetType("System.String"))

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Try
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        For Each myRow In tabGesamt.Rows

            myRow.Item("Bezeichnung") = ""
            myRow.Item("ArtikelLink") = ""
            myRow.Item("ArtikelDatei") = ""
            myRow.Item("ArtikelExt") = ""
            myRow.Item("IDProduktgruppe") = "0"
            myRow.Item("bolTitel") = False
            myRow.Item("bolWoerterbuch") = False
            myRow.Item("bolRVS") = False
            myRow.Item("bolRVE") = False
            myRow.Item("bolEinzelbezug") = False
            ' bolInhalt marks rows that came from the content query; rows added later for
            ' title-only hits get false.
            myRow.Item("bolInhalt") = True
            myRow.Item("intInhaltAnzahl") = 0
            myRow.Item("strSnippet") = ""

            ' strSearchLike is counted as literal text, not as a regular expression pattern.
            myRow.Item("intInhaltAnzahl") = CountSearchPhrase(strSearchLike, myRow.Item("Inhalt"))
            ' The excerpt and the count use the transformed pattern, not the raw strSearch, so a
            ' search containing * looks for the ([%]) text.
            myRow.Item("strSnippet") = GetSnippet(strSearchLike, myRow.Item("Inhalt"))

        Next

        ' Commits the edits so every row is Unchanged before the title merges start.
        tabGesamt.AcceptChanges()


        'Hier Inhaltsverzeichnis ------------------------------------------------------------------------------------------------------

        myRows = dtPubInhaltsverzeichnis.Select("TitelGesamt Like '%" & Replace(strSearchLike, "'", "''") & "%'", "")

        For Each myRow In myRows
            ' Because content rows are not grouped, an article can have several rows here; only
            ' the first one found receives the title data in this pass.
            myRowsX = tabGesamt.Select("IDArtikel = '" & myRow.Item("IDStruktur") & "'", "")
            If myRowsX.Length = 0 Then
                myRowNewTitel = tabGesamt.NewRow
                myRowNewTitel.Item("IDArtikel") = myRow.Item("IDStruktur")
                myRowNewTitel.Item("Bezeichnung") = ""
                myRowNewTitel.Item("ArtikelLink") = ""
                myRowNewTitel.Item("ArtikelDatei") = ""
                myRowNewTitel.Item("ArtikelExt") = ""
                myRowNewTitel.Item("IDProduktgruppe") = "0"
                myRowNewTitel.Item("bolWoerterbuch") = False
                myRowNewTitel.Item("bolRVS") = False
                myRowNewTitel.Item("bolRVE") = False
                myRowNewTitel.Item("bolEinzelbezug") = False
                ' Title-only rows have no content, so bolInhalt is false and the count is 0 with
                ' an empty snippet.
                myRowNewTitel.Item("bolInhalt") = False
                myRowNewTitel.Item("intInhaltAnzahl") = 0
                myRowNewTitel.Item("strSnippet") = ""
                tabGesamt.Rows.Add(myRowNewTitel)

            Else
                myRowNewTitel = myRowsX(0)
            End If

            ' Display fields are overwritten from the table of contents even on existing content
            ' rows, which start with empty strings.
            myRowNewTitel.Item("Bezeichnung") = myRow.Item("NUMMER") & " " & myRow.Item("Titel")
            myRowNewTitel.Item("ArtikelLink") = myRow.Item("DateiLink")
            myRowNewTitel.Item("ArtikelDatei") = myRow.Item("DateiDatei")
            myRowNewTitel.Item("ArtikelExt") = myRow.Item("DateiExt")

            If Not IsDBNull(myRow.Item("IDProduktgruppe")) Then
                myRowNewTitel.Item("IDProduktgruppe") = myRow.Item("IDProduktgruppe")

                Select Case myRow.Item("IDProduktgruppe")
                    Case strSYSIDRVS
                        myRowNewTitel.Item("bolRVS") = True
                    Case strSYSIDRVE
                        myRowNewTitel.Item("bolRVE") = True
                End Select

            Else
                myRowNewTitel.Item("IDProduktgruppe") = "0"
            End If


            myRowNewTitel.Item("bolTitel") = True

        Next

        tabGesamt.AcceptChanges()

        'Hier Appendixinhaltsverzeichnis ----------------------------------------------------------------------------------------------

        myRows = dtPubAppInhaltsverzeichnis.Select("Titel Like '%" & Replace(strSearchLike, "'", "''") & "%'", "")

        For Each myRow In myRows
            myRowsX = tabGesamt.Select("IDArtikel = '" & myRow.Item("IDStruktur") & "'", "")
            If myRowsX.Length = 0 Then
                myRowNewTitel = tabGesamt.NewRow

                myRowNewTitel.Item("IDArtikel") = myRow.Item("IDStruktur")
                myRowNewTitel.Item("Bezeichnung") = ""
                myRowNewTitel.Item("ArtikelLink") = ""
                myRowNewTitel.Item("ArtikelDatei") = ""
                myRowNewTitel.Item("ArtikelExt") = ""
                myRowNewTitel.Item("IDProduktgruppe") = "0"
                myRowNewTitel.Item("bolWoerterbuch") = False
                myRowNewTitel.Item("bolRVS") = False
                myRowNewTitel.Item("bolRVE") = False
                myRowNewTitel.Item("bolEinzelbezug") = True
                myRowNewTitel.Item("bolInhalt") = False
                myRowNewTitel.Item("intInhaltAnzahl") = 0
                myRowNewTitel.Item("strSnippet") = ""
                tabGesamt.Rows.Add(myRowNewTitel)
            Else
                myRowNewTitel = myRowsX(0)
            End If

            If Not IsDBNull(myRow.Item("IDWoerterbuchProduktion")) Then
                If myRow.Item("IDWoerterbuchProduktion") <> "" Then
                    myRowNewTitel.Item("bolWoerterbuch") = True
                End If
            End If

            myRowNewTitel.Item("Bezeichnung") = myRow.Item("NUMMER") & " " & myRow.Item("Titel")
            myRowNewTitel.Item("ArtikelLink") = myRow.Item("DateiLink")
            myRowNewTitel.Item("ArtikelDatei") = myRow.Item("DateiDatei")
            myRowNewTitel.Item("ArtikelExt") = myRow.Item("DateiExt")

            ' These fixed values replace any product group that the main table of contents set
            ' earlier for the same row.
            myRowNewTitel.Item("IDProduktgruppe") = "0"
            myRowNewTitel.Item("bolEinzelbezug") = True

            myRowNewTitel.Item("bolTitel") = True

        Next

        tabGesamt.AcceptChanges()

        ' Final pass over all rows, title-only ones included. Each source overwrites the display
        ' fields written by the one before, so the last table holding the ID wins: an ID found in
        ' both dtPubInhaltsverzeichnis and dtAktuellStrasse ends up with the Bezeichnung from
        ' dtAktuellStrasse.
        For Each myRowNew In tabGesamt.Rows
            myRows = dtPubInhaltsverzeichnis.Select("IDStruktur='" & myRowNew.Item("IDArtikel") & "'", "")
            If myRows.Length > 0 Then
                myRow = myRows(0)
                myRowNew.Item("Bezeichnung") = myRow.Item("NUMMER") & " " & myRow.Item("Titel")
                myRowNew.Item("ArtikelLink") = myRow.Item("DateiLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("DateiDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("DateiExt")

                ' With a null product group the row keeps the value it already has, which is "0"
                ' unless an earlier pass set one.
                If Not IsDBNull(myRow.Item("IDProduktgruppe")) Then
                    myRowNew.Item("IDProduktgruppe") = myRow.Item("IDProduktgruppe")

                    Select Case myRow.Item("IDProduktgruppe")
                        Case strSYSIDRVS
                            myRowNew.Item("bolRVS") = True
                        Case strSYSIDRVE
                            myRowNew.Item("bolRVE") = True
                    End Select

                End If

            End If

            myRows = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & myRowNew.Item("IDArtikel") & "'", "")
            If myRows.Length > 0 Then
                myRow = myRows(0)
                myRowNew.Item("IDArtikel") = myRow.Item("IDStruktur")
                myRowNew.Item("Bezeichnung") = myRow.Item("NUMMER") & " " & myRow.Item("Titel")
                myRowNew.Item("ArtikelLink") = myRow.Item("DateiLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("DateiDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("DateiExt")

                If Not IsDBNull(myRow.Item("IDWoerterbuchProduktion")) Then
                    If myRow.Item("IDWoerterbuchProduktion") <> "" Then
                        myRowNew.Item("bolWoerterbuch") = True
                    End If
                End If

                myRowNew.Item("bolEinzelbezug") = True

            End If

            myRows = dtAktuellSchiene.Select("IDArtikel='" & myRowNew.Item("IDArtikel") & "'", "")
            If myRows.Length > 0 Then
                myRow = myRows(0)
                myRowNew.Item("IDArtikel") = myRow.Item("IDArtikel")
                myRowNew.Item("Bezeichnung") = myRow.Item("Bezeichnung")
                myRowNew.Item("ArtikelLink") = myRow.Item("ArtikelLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("ArtikelDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("ArtikelExt")

            End If

            myRows = dtAktuellStrasse.Select("IDArtikel='" & myRowNew.Item("IDArtikel") & "'", "")

            If myRows.Length > 0 Then
                myRow = myRows(0)
                myRowNew.Item("IDArtikel") = myRow.Item("IDArtikel")
                myRowNew.Item("Bezeichnung") = myRow.Item("Bezeichnung")
                myRowNew.Item("ArtikelLink") = myRow.Item("ArtikelLink")
                myRowNew.Item("ArtikelDatei") = myRow.Item("ArtikelDatei")
                myRowNew.Item("ArtikelExt") = myRow.Item("ArtikelExt")

            End If

        Next

        ' The full article text is dropped, so callers receive only the count and the excerpt.
        tabGesamt.Columns.Remove("Inhalt")

        tabGesamt.AcceptChanges()

        Finally
            ' Runs on every path after a successful open, including an exception thrown by one of
            ' the Select filters.
            myConn.Close()
            myConn.Dispose()
        End Try

        Return strError

    End Function

    ''' <summary>
    ''' Counts maximal runs of non-whitespace characters: "a  b\tc" gives 3, and an empty or
    ''' all-blank string gives 0.
    ''' </summary>
    Private Function CountWords(ByVal strFind As String) As Integer
        Dim myMatches As MatchCollection = Regex.Matches(strFind, "\S+")
        Return myMatches.Count
    End Function

    ''' <summary>
    ''' Regex.Escape makes the phrase match literally, and matches do not overlap, regardless of
    ''' case: "aa" in "AAaa" counts 2. An empty phrase matches at every position, giving the text
    ''' length plus one.
    ''' </summary>
    Private Function CountSearchPhrase(ByVal strSearch As String, ByVal strFind As String) As Integer
        Dim myMatches As MatchCollection = Regex.Matches(strFind, Regex.Escape(strSearch), RegexOptions.IgnoreCase)
        Return myMatches.Count

    End Function


    ''' <summary>
    ''' Cuts a one-line excerpt of strFind around the first case-insensitive hit of strSearch. The
    ''' excerpt starts up to 50 characters before the hit and is cut near 150 characters at a word
    ''' boundary, with "..." marking text cut at either end. Text with no hit, or short enough after
    ''' trimming, is returned without the ReplaceZCHtmlBig step.
    ''' </summary>
    Private Function GetSnippet(ByVal strSearch As String, ByVal strFind As String) As String

        Dim longHochZ As Long
        Dim longPosStartSearch As Long
        Dim longLeerstelle As Long
        Dim longLetzteLeerstelle As Long
        Dim longSuchEnde As Long

        Dim strText As String = ""
        Dim strTextEnd As String = ""

        ' Line breaks become spaces so the excerpt stays on one line; the two replacements then
        ' shrink runs of three spaces and double spaces to one each.
        strText = strFind.Replace(vbCr, " ")
        strText = strText.Replace(vbLf, " ")
        strText = strText.Replace("   ", " ")
        strText = strText.Replace("  ", " ")

        'Erste Position des Suchstrings finden
        longPosStartSearch = strText.IndexOf(strSearch, StringComparison.OrdinalIgnoreCase)
        ' With no hit, the whole normalized text is returned, without length limit or ellipsis.
        If longPosStartSearch < 0 Then
            Return strText
        End If

        'Anfang controllieren: Muss nicht vom Textanfang beginnen, also die hochzuzählenden Zeichen festlegen
        longHochZ = 0
        ' Example: a hit at 120 sets longHochZ to 70, keeps the text from index 70, and the hit
        ' now sits at 50; "..." is remembered for the front.
        If longPosStartSearch > 50 Then
            longHochZ = longPosStartSearch - 50
            strText = strText.Substring(longHochZ, strText.Length - longHochZ)
            ' The position is recomputed because the cut text has shifted every index by
            ' longHochZ.
            longPosStartSearch = strText.IndexOf(strSearch)

            strTextEnd = "..."      'Am Anfang noch die drei Punkte einfügen
        End If

        '**************************************************************************'
        'Evtl. halbes Wort am Anfang entfernen
        longLeerstelle = strText.IndexOf(" ")     '1. Leerstelle am Anfang finden 
        ' If a space comes before the hit, the text is cut at that space, which drops a word that
        ' may have been cut in half. Example: a space at 4 and the hit at 50 leave a text starting
        ' with that space, and the hit moves to 46.
        If longLeerstelle > 0 And longLeerstelle < longPosStartSearch Then strText = strText.Substring(longLeerstelle, strText.Length - longLeerstelle)

        '150 Zeichen 
        If strText.Length <= 150 Then
            ' Short excerpts only get the leading ellipsis when the front was cut.
            strText = strTextEnd & strText

            Return strText
        End If


        'Teil ab dem 150. Zeichen abtrennen
        Dim strStart As String
        ' The text is split at index 150; the part after it may still supply the rest of the word
        ' that was cut.
        strStart = strText.Substring(150, strText.Length - 150)
        strText = strText.Substring(0, 150)     'also 150 Zeichen

        'Bis zum nächsten Leerzeichen gehen
        longLeerstelle = strStart.IndexOf(" ") 'nächste Leerstelle von 150 aus gesehen

        ' The cut word is finished only if the next space lies 1 to 14 characters past the cut:
        ' with a remainder of "ung der", the space at 3 keeps "ung". A longer word, or no space at
        ' all, leaves strStart empty.
        If longLeerstelle > 0 And longLeerstelle < 15 Then
            strStart = strStart.Substring(0, longLeerstelle)
        Else
            strStart = ""
        End If

        If strStart = "" Then

            longLeerstelle = strText.IndexOf(" ")   '1. Leerstelle finden
            ' With no usable remainder, the text is cut back to its last space, unless that lies
            ' at or before longSuchEnde (first space plus phrase length). Example: first space 0,
            ' phrase length 5 and last space 148 give a cut at 148.
            longSuchEnde = longLeerstelle + strSearch.Length

            'Also nach rückwärts das nächste Leerzeichen suchen
            longLetzteLeerstelle = strText.LastIndexOf(" ")  'letzte Leerstelle finden, wo der String endet

            If longLetzteLeerstelle > longSuchEnde Then
                strText = strText.Substring(0, longLetzteLeerstelle)
            Else
                strText = strText.Substring(0, longSuchEnde)
            End If

            strText = strTextEnd & strText & "..."
        Else
            strText = strTextEnd & strText & strStart & "..."
        End If

        ' Only excerpts that went through the 150-character cut reach this call, with the phrase
        ' and a case-insensitive comparison.
        strText = strText.ReplaceZCHtmlBig(strSearch, StringComparison.OrdinalIgnoreCase)
        Return strText

    End Function

    ''' <summary>
    ''' Loads every page record (IDArtikel, Seite, Inhalt) of one article from the page index into
    ''' dtSearchIndexWB and returns an error message, or "" on success. Fill adds columns from the
    ''' query when they are missing and appends rows to any rows already present.
    ''' </summary>
    Function DoSearchIndexWB(ByRef dtSearchIndexWB As DataTable, ByVal strIDArtikel As String) As String
        Dim strError As String = ""

        Dim myCmd As OleDbCommand
        Dim myAdapter As OleDbDataAdapter
        Dim strSelect As String

        myConn = New OleDbConnection(strConnectionSeitenIndexRead)

        Try
            myConn.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Unlike the other searches, a failed open is both shown and returned, so the caller
            ' can react to the string.
            strError = ex.Message
            Return strError
        End Try


        Try
            strSelect = "SELECT IDArtikel, Seite, Inhalt"
            strSelect = strSelect & " FROM staArtikelInhaltSeiten"
            strSelect = strSelect & " WHERE IDArtikel = ?"

            myCmd = New OleDbCommand(strSelect, myConn)
            myCmd.Parameters.AddWithValue("@IDArtikel", strIDArtikel)
            myAdapter = New OleDbDataAdapter(myCmd)
            myAdapter.Fill(dtSearchIndexWB)
        Catch ex As Exception
            ' A failed query returns its message as the error string.
            strError = ex.Message
            Exit Try
        Finally
            myAdapter.Dispose()
            myCmd.Dispose()
        End Try

        ' Commits the loaded rows so they start Unchanged for the caller; on a failed query this
        ' still runs on whatever the table held.
        dtSearchIndexWB.AcceptChanges()

        myConn.Close()
        myConn.Dispose()

        Return strError

    End Function
End Module
