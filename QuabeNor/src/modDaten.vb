''' <summary>
''' Loads license, product group, structure, version, article, app and news data from an OLE DB
''' source into shared in-memory DataTables, then builds table-of-contents tables and a dictionary
''' DataSet from them. MakeStart has to run first. It opens myConn with strConnectionRead, disposes
''' and recreates every shared table, and fills them one query after another. Along the way it
''' replaces nulls and derives license-right columns through MakeAuswertungLizenzenZusatz and
''' MakeAuswertungAppLizenzenZusatz. MakeInhaltsverzeichnis filters the loaded tables by a cut-off
''' date into a caller-supplied table and then calls MakeAppInhaltsverzeichnis, which rebuilds
''' dtPubAppInhaltsverzeichnis from the app tables. MakeDSWoerterbuch opens its own connection with
''' strConnectionWBRead and refills dsWoerterbuch only when the requested production is not the one
''' recorded in strWoerterbuchGeladen.
''' </summary>
Module modDaten
    '--- Variablen ------------------------------------------------------------------------------------------------------------------------------------------------
    Dim myConn As OleDb.OleDbConnection
    ''' <summary>
    ''' ID of the dictionary production last loaded into dsWoerterbuch, stored with Nothing turned
    ''' into "". MakeDSWoerterbuch skips its reload only when this value matches the request and the
    ''' content table is also present in dsWoerterbuch.
    ''' </summary>
    Dim strWoerterbuchGeladen As String = ""
    '--- Funktionen -----------------------------------------------------------------------------------------------------------------------------------------------

#Region "Ladefunktionen"

    'A --- Lädt alle LizenzenDatenn ---------------------------------------------------------------------------------------------------------------------
    Public Function MakeStart() As String

        ' The return value is "" once every block has run, or "Conn" when the connection cannot be
        ' opened. A failing query only shows a message box and loading moves on to the next block,
        ' so that table stays empty or partly filled while the function still returns "". Callers
        ' therefore cannot tell from the result which tables actually received data.
        Dim strSQL, strFehler As String
        strFehler = ""

        ' If Open throws, the connection is disposed and "Conn" is returned before any shared
        ' table is touched, so data from an earlier successful call stays in place and usable.
        myConn = New OleDb.OleDbConnection(strConnectionRead)
        Try
            myConn.Open()
        Catch ex As Exception
            strFehler = "Conn"
            myConn.Dispose()
            Return strFehler
        Finally
        End Try

        'Sicherstellen, dass nicht schon Daten existieren
        dtLizenzen.Dispose()
        ' Every shared table and both data sets are disposed and then replaced by new, empty
        ' instances. Without this, a second call would Fill into tables that already hold rows and
        ' would append another copy of each row. The shared variables must already hold objects
        ' before the first call, because Dispose is called on them unconditionally and would throw
        ' on Nothing.
        dtProduktgruppen.Dispose()
        dtProduktionen.Dispose()
        dtProduktgruppenstruktur.Dispose()
        dtProduktgruppenstrukturAusnahmen.Dispose()
        dtProduktVersionen.Dispose()
        dtProduktVersionenArtikel.Dispose()
        dtProduktgruppenArtikelgruppen.Dispose()
        dtProduktgruppenArtikelgruppenArtikel.Dispose()
        dtAppLizenzen.Dispose()
        dtAppLizenzenArtikel.Dispose()
        dtAppArtikel.Dispose()
        dtAppProdukt.Dispose()
        dtAppProduktArtikel.Dispose()
        dtAppProduktVersionen.Dispose()
        dtAppProduktVersionenArtikel.Dispose()
        dtAktuellStrasse.Dispose()
        dtAktuellSchiene.Dispose()
        dtNews.Dispose()
        dtArtikelLink.Dispose()
        dsWoerterbuch.Dispose()
        dsVerlauf.Dispose()

        ' New instances are assigned to the shared variables. Any other code that kept a reference
        ' to the old table, for example a bound view, still points at the disposed object and has
        ' to pick up the new reference after this call.
        dtLizenzen = New DataTable
        dtProduktgruppen = New DataTable
        dtProduktionen = New DataTable
        dtProduktgruppenstruktur = New DataTable
        dtProduktgruppenstrukturAusnahmen = New DataTable
        dtProduktVersionen = New DataTable
        dtProduktVersionenArtikel = New DataTable
        dtProduktgruppenArtikelgruppen = New DataTable
        dtProduktgruppenArtikelgruppenArtikel = New DataTable
        dtAppLizenzen = New DataTable
        dtAppLizenzenArtikel = New DataTable
        dtAppArtikel = New DataTable
        dtAppProdukt = New DataTable
        dtAppProduktArtikel = New DataTable
        dtAppProduktVersionen = New DataTable
        dtAppProduktVersionenArtikel = New DataTable
        dtAktuellStrasse = New DataTable
        dtAktuellSchiene = New DataTable
        dtNews = New DataTable
        dtArtikelLink = New DataTable
        dsWoerterbuch = New DataSet
        dsVerlauf = New DataSet

        '013 --- Lizenzen -------------------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDLizenzen, Lizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, LizenzkeyZusatz, FreischaltungAm, IDLizenztyp, IDLizenzart, IDINTProduktgruppe, Aenderung"
        strSQL = strSQL & " FROM staLizenzen"
        strSQL = strSQL & " ORDER BY Lizenznummer"

        ' One command and adapter pair is reused for every query below. Each block creates a new
        ' command on the same open connection, fills exactly one table, and disposes the pair both
        ' at the end of the Try and again in the Finally.
        Dim cmdRox As New OleDb.OleDbCommand(strSQL, myConn)
        Dim datRox As OleDb.OleDbDataAdapter
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            ' Because the table is brand new, Fill creates its columns from the query result, so
            ' the column names and types here are taken directly from the SELECT list above.
            datRox.Fill(dtLizenzen)
            ' DefaultView.Sort affects only the default view and anything bound to it. The Rows
            ' collection keeps the order delivered by the query, which here is the same
            ' Lizenznummer order.
            dtLizenzen.DefaultView.Sort = "Lizenznummer"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '--- Nullwerte aufbereiten
        Dim dtRow As DataRow
        Dim dtColumn As DataColumn
        ' Nulls in the six text columns become "" so later readers can treat them as strings
        ' without IsDBNull checks. Matching is done on Caption, which for columns created by Fill
        ' equals the column name. BeginEdit and EndEdit wrap each row's changes, and AcceptChanges
        ' afterwards marks the rows as unchanged again.
        For Each dtRow In dtLizenzen.Rows
            dtRow.BeginEdit()
            For Each dtColumn In dtLizenzen.Columns
                Select Case dtColumn.Caption
                    Case "Name", "Ort", "Lizenzkey", "Registrierung", "Freischaltung", "LizenzkeyZusatz"
                        If IsDBNull(dtRow(dtColumn.Caption)) Then
                            dtRow(dtColumn.Caption) = ""
                        End If
                End Select
            Next
            dtRow.EndEdit()
        Next

        'Post - Change
        dtLizenzen.AcceptChanges()


        '010 --- Produktgruppen -----------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT vgProduktgruppe.IDProduktgruppe, vgProduktgruppe.IDINTProduktgruppe, vgProduktgruppe.Bezeichnung, vgProduktgruppe.IDBaumArt, vgProduktgruppe.NurArtikelgruppen, vgProduktgruppe.Stichtag, staLizenzen.IDLizenzen, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenznummer, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.LizenzkeyZusatz, staLizenzen.IDLizenzart, staLizenzen.Bezahlt"
        ' The LEFT JOIN keeps every product group even when no license exists for it; the license
        ' columns are then DBNull and get normalised below. A group matched by two license rows
        ' produces two rows here, each with its own license data.
        strSQL = strSQL & " FROM vgProduktgruppe LEFT JOIN staLizenzen ON vgProduktgruppe.IDINTProduktgruppe = staLizenzen.IDINTProduktgruppe"
        strSQL = strSQL & " ORDER BY vgProduktgruppe.IDINTProduktgruppe"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktgruppen)
            ' The default view is sorted by IDINTProduktgruppe, which matches the ORDER BY, so
            ' both the view and the Rows collection list the groups in the same order.
            dtProduktgruppen.DefaultView.Sort = "IDINTProduktgruppe"
            datRox.Dispose()
            cmdRox.Dispose()

            'Spalten einführen
            dtProduktgruppen.Columns.Add("Schulversion", Type.GetType("System.Boolean"))
            ' Derived rights columns are added after the Fill and start as DBNull.
            ' MakeAuswertungLizenzenZusatz later sets Schulversion, PDFDrucken, PDFSpeichern,
            ' PDFTextKopieren, Drucken and Gueltig for every row, and sets GueltigAb only in some
            ' cases. PDFSeitenSpeichern is not written by that routine and stays DBNull.
            dtProduktgruppen.Columns.Add("PDFDrucken", Type.GetType("System.Boolean"))
            dtProduktgruppen.Columns.Add("PDFSpeichern", Type.GetType("System.Boolean"))
            dtProduktgruppen.Columns.Add("PDFSeitenSpeichern", Type.GetType("System.Boolean"))
            dtProduktgruppen.Columns.Add("PDFTextKopieren", Type.GetType("System.Boolean"))
            dtProduktgruppen.Columns.Add("Drucken", Type.GetType("System.Boolean"))
            dtProduktgruppen.Columns.Add("GueltigAb", Type.GetType("System.DateTime"))
            dtProduktgruppen.Columns.Add("Gueltig", Type.GetType("System.Boolean"))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '--- Nullwerte aufbereiten
        For Each dtRow In dtProduktgruppen.Rows
            ' A single pass fixes nulls and records two shared IDs. When IDINTProduktgruppe is 1
            ' or 2, the row's IDProduktgruppe is stored in strSYSIDRVS or strSYSIDRVE
            ' respectively. MakeInhaltsverzeichnis later compares against these two IDs to choose
            ' the "RVS " or "RVE " title prefix. If several rows carry the same value, the last
            ' row processed decides.
            dtRow.BeginEdit()
            For Each dtColumn In dtProduktgruppen.Columns
                Select Case dtColumn.Caption
                    Case "IDINTProduktgruppe"
                        If Not IsDBNull(dtRow(dtColumn.Caption)) Then
                            ' The column value is an Object, so this comparison with 1 is
                            ' late-bound, and it only runs after the IsDBNull guard above. A group
                            ' row whose IDINTProduktgruppe is 3 sets neither shared ID.
                            If dtRow(dtColumn.Caption) = 1 Then
                                strSYSIDRVS = dtRow.Item("IDProduktgruppe")
                            End If
                            If dtRow(dtColumn.Caption) = 2 Then
                                strSYSIDRVE = dtRow.Item("IDProduktgruppe")
                            End If
                        End If
                    ' These are the license columns that the LEFT JOIN leaves DBNull for groups
                    ' without a license. Turning them into "" matters because
                    ' MakeAuswertungLizenzenZusatz passes these six values straight to
                    ' GetLizenzGesamtDetail.
                    Case "Name", "Ort", "Lizenzkey", "Registrierung", "Freischaltung", "LizenzkeyZusatz"
                        If IsDBNull(dtRow(dtColumn.Caption)) Then
                            dtRow(dtColumn.Caption) = ""
                        End If
                    ' Missing NurArtikelgruppen and Stichtag values become False and a missing
                    ' IDBaumArt becomes 0. For example, a group row with no IDBaumArt reads as 0
                    ' afterwards.
                    Case "NurArtikelgruppen", "Stichtag"
                        If IsDBNull(dtRow(dtColumn.Caption)) Then
                            dtRow(dtColumn.Caption) = False
                        End If
                    Case "IDBaumArt"
                        If IsDBNull(dtRow(dtColumn.Caption)) Then
                            dtRow(dtColumn.Caption) = 0
                        End If
                End Select
            Next
            ' The normalisation has to finish before MakeAuswertungLizenzenZusatz runs, because
            ' that routine reads Name, Ort, Lizenzkey, Registrierung, Freischaltung and
            ' LizenzkeyZusatz directly from each row and relies on them already being "" instead
            ' of DBNull.
            dtRow.EndEdit()
        Next

        'Post - Change
        dtProduktgruppen.AcceptChanges()

        'Spalten mit Daten füllen zur weiteren Auswertung
        Call MakeAuswertungLizenzenZusatz(dtProduktgruppen)


        '020 --- Produktionen -------------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
        ' All productions are loaded without a filter and ordered by Stichdatum, and the default
        ' view is sorted the same way.
        strSQL = strSQL & " FROM staCDProduktion"
        strSQL = strSQL & " ORDER BY Stichdatum"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktionen)
            dtProduktionen.DefaultView.Sort = "Stichdatum"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '030 --- News --------------------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDLizenzenNews, Bezeichnung, Inhalt, Bild, Von, Bis, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staLizenzenNews"
        ' Only news whose Von to Bis range includes today is loaded. A new DateTimeFormatInfo is
        ' culture-invariant, so the literal is always month/day/four-digit year with "/"
        ' separators, whatever the user's locale. Only the date part of Now is used, so an item
        ' whose Bis is today stays visible for the whole day.
        strSQL = strSQL & " WHERE Von <= #" & Now.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "# AND Bis >= #" & Now.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#"
        strSQL = strSQL & " ORDER BY Von"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtNews)
            dtNews.DefaultView.Sort = "Von"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '040 --- ArtikelLink ----------------------------------------------------------------------------------------------------------

        strSQL = "SELECT IDLink, Link, IDArtikel, Ausgabedatum, Aenderungsdatum, Ausserkraftdatum"
        ' Article links are ordered with the newest Ausgabedatum first, and ties are broken by the
        ' newest Aenderungsdatum. The default view repeats this order.
        strSQL = strSQL & " FROM vgArtikelLink"
        strSQL = strSQL & " ORDER BY Ausgabedatum DESC, Aenderungsdatum DESC"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtArtikelLink)
            dtArtikelLink.DefaultView.Sort = "Ausgabedatum DESC, Aenderungsdatum DESC"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try


        '100 --- ProduktgruppenStruktur ----------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT staProduktgruppenstruktur.IDProduktgruppenStruktur, staProduktgruppenstruktur.IDProduktgruppenStrukturParent, staProduktgruppenstruktur.IDProduktgruppe, staProduktgruppenstruktur.KK, staProduktgruppenstruktur.UU, staProduktgruppenstruktur.RR, staProduktgruppenstruktur.NUMMER, staProduktgruppenstruktur.NUMMERAlt, staProduktgruppenstruktur.IDArt, staProduktgruppenstruktur.Titel, staProduktgruppenstruktur.GBTitel, staProduktgruppenstruktur.Ausgabedatum, staProduktgruppenstruktur.Ausserkraftdatum, staProduktgruppenstruktur.Sortierung, staLizenzen.IDLizenzen"
        ' Only structure rows whose nAktiv and nAnzeigen are NULL or 0 are read. The two LEFT
        ' JOINs add the IDLizenzen of the owning group, and MakeInhaltsverzeichnis turns that into
        ' LizenzOK. A group with several licenses repeats each of its structure rows once per
        ' license.
        strSQL = strSQL & " FROM (staProduktgruppenstruktur LEFT JOIN vgProduktgruppe ON staProduktgruppenstruktur.IDProduktgruppe = vgProduktgruppe.IDProduktgruppe) LEFT JOIN staLizenzen ON vgProduktgruppe.IDINTProduktgruppe = staLizenzen.IDINTProduktgruppe"
        strSQL = strSQL & " WHERE (staProduktgruppenstruktur.nAktiv IS NULL OR staProduktgruppenstruktur.nAktiv = 0) And (staProduktgruppenstruktur.nAnzeigen IS NULL OR staProduktgruppenstruktur.nAnzeigen = 0)"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktgruppenstruktur)
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '100b --- ProduktgruppenStrukturAusnahmen -------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum"
        ' Exceptions are read with the same nAktiv and nAnzeigen rule as the structure, with no
        ' join and no ordering.
        strSQL = strSQL & " FROM staProduktgruppenstrukturAusnahmen"
        strSQL = strSQL & " WHERE (staProduktgruppenstrukturAusnahmen.nAktiv IS NULL OR staProduktgruppenstrukturAusnahmen.nAktiv = 0) And (staProduktgruppenstrukturAusnahmen.nAnzeigen IS NULL OR staProduktgruppenstrukturAusnahmen.nAnzeigen = 0)"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktgruppenstrukturAusnahmen)
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try


        '200 --- ProduktVersionen ----------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, Versionsnummer, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, Verbindlichdatum, DateiLink, DateiDatei, DateiExt, md5FGD, PDFSeiten, StartSeite, nAktiv"
        strSQL = strSQL & " FROM staProduktVersionen"
        ' Only versions whose nAktiv is NULL or 0 are kept. MakeInhaltsverzeichnis then picks, for
        ' each structure row of kind 4, the newest of these that is valid at its cut-off date.
        strSQL = strSQL & " WHERE (nAktiv IS NULL OR nAktiv = 0)"


        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktVersionen)
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try


        '201 --- ProduktVersionenArtikel ----------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Locked, Aenderung, AenderungVon"
        ' All version-article rows are read without any filter or sort.
        strSQL = strSQL & " FROM staProduktVersionenArtikel"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktVersionenArtikel)
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '900 --- ProduktGruppenArtikelgruppen ----------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
        strSQL = strSQL & " FROM staProduktgruppenArtikelgruppen"
        ' Only article groups whose nAktiv is NULL or 0 are kept. MakeInhaltsverzeichnis lists
        ' every one of them as a group heading, sorted by Bezeichnung.
        strSQL = strSQL & " WHERE (nAktiv IS NULL OR nAktiv = 0)"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktgruppenArtikelgruppen)
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try


        '910 --- ProduktGruppenArtikelgruppenArtikel --------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT staProduktgruppenArtikelgruppenArtikel.IDArtikel, staProduktgruppenArtikelgruppen.IDArtikelgruppeParent, staProduktgruppenArtikelgruppen.IDProduktgruppe, staProduktgruppenArtikelgruppenArtikel.IDArtikelgruppe, staProduktgruppenArtikelgruppenArtikel.Sortierung, staProduktgruppenArtikelgruppenArtikel.Bezeichnung, staProduktgruppenArtikelgruppenArtikel.BezeichnungGB, staProduktgruppenArtikelgruppenArtikel.ArtikelLink, staProduktgruppenArtikelgruppenArtikel.ArtikelDatei, staProduktgruppenArtikelgruppenArtikel.ArtikelExt, staProduktgruppenArtikelgruppenArtikel.md5FGD, staProduktgruppenArtikelgruppenArtikel.PDFSeiten, staProduktgruppenArtikelgruppenArtikel.StartSeite, staProduktgruppenArtikelgruppenArtikel.Erstelldatum, staProduktgruppenArtikelgruppenArtikel.Ausgabedatum, staProduktgruppenArtikelgruppenArtikel.AenderungsdatumIntern, staProduktgruppenArtikelgruppenArtikel.Ausserkraftdatum, staProduktgruppenArtikelgruppenArtikel.Ausserkraftzahl, staProduktgruppenArtikelgruppenArtikel.Notifikationsnummer, staProduktgruppenArtikelgruppenArtikel.Verbindlich, staProduktgruppenArtikelgruppenArtikel.Verbindlichzahl, staProduktgruppenArtikelgruppenArtikel.Vergriffen, staProduktgruppenArtikelgruppenArtikel.Ersetzt, staProduktgruppenArtikelgruppenArtikel.ErsetztDurch, staProduktgruppenArtikelgruppenArtikel.vorhanden, staProduktgruppenArtikelgruppenArtikel.gechecked, staProduktgruppenArtikelgruppenArtikel.nAktiv, staLizenzen.IDLizenzen"
        ' The INNER JOIN drops articles whose IDArtikelgruppe has no row in the group table, and
        ' it supplies IDArtikelgruppeParent and IDProduktgruppe from the group. The LEFT JOINs
        ' attach the IDLizenzen of the owning product group. The WHERE clause tests only the
        ' article's own nAktiv, not the group's.
        strSQL = strSQL & " FROM ((staProduktgruppenArtikelgruppenArtikel INNER JOIN staProduktgruppenArtikelgruppen ON staProduktgruppenArtikelgruppenArtikel.IDArtikelgruppe = staProduktgruppenArtikelgruppen.IDArtikelgruppe) LEFT JOIN vgProduktgruppe ON staProduktgruppenArtikelgruppen.IDProduktgruppe = vgProduktgruppe.IDProduktgruppe) LEFT JOIN staLizenzen ON vgProduktgruppe.IDINTProduktgruppe = staLizenzen.IDINTProduktgruppe"
        strSQL = strSQL & " WHERE (staProduktgruppenArtikelgruppenArtikel.nAktiv IS NULL OR staProduktgruppenArtikelgruppenArtikel.nAktiv = 0)"
        strSQL = strSQL & " ORDER BY staProduktgruppenArtikelgruppenArtikel.Sortierung, staProduktgruppenArtikelgruppenArtikel.Bezeichnung"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtProduktgruppenArtikelgruppenArtikel)

            'Gekennzeichneten Post ermitteln
            dtProduktgruppenArtikelgruppenArtikel.Columns.Add("neu", Type.GetType("System.Boolean"))
            ' Four flag columns are appended empty after the Fill. Nothing in this module writes
            ' to them, so they stay DBNull here.
            dtProduktgruppenArtikelgruppenArtikel.Columns.Add("geaendert", Type.GetType("System.Boolean"))
            dtProduktgruppenArtikelgruppenArtikel.Columns.Add("geloescht", Type.GetType("System.Boolean"))
            dtProduktgruppenArtikelgruppenArtikel.Columns.Add("ersetzt", Type.GetType("System.Boolean"))

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try


        '5000 --- AppLizenzen -------------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung"
        strSQL = strSQL & " FROM staAppLizenzen"
        ' App licenses are ordered by AppLizenznummer, and the default view is sorted the same
        ' way.
        strSQL = strSQL & " ORDER BY AppLizenznummer"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppLizenzen)
            dtAppLizenzen.DefaultView.Sort = "AppLizenznummer"
            datRox.Dispose()
            cmdRox.Dispose()

            'Spalten einführen
            dtAppLizenzen.Columns.Add("Schulversion", Type.GetType("System.Boolean"))
            ' These are the same derived columns as for product groups. Here the evaluation call
            ' sits inside the Try, so if the Fill or a column add throws, the evaluation is
            ' skipped and the exception is reported in the message box. The text columns of this
            ' table are not replaced with "" beforehand.
            dtAppLizenzen.Columns.Add("PDFDrucken", Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFSpeichern", Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFSeitenSpeichern", Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFTextKopieren", Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("Drucken", Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("GueltigAb", Type.GetType("System.DateTime"))
            dtAppLizenzen.Columns.Add("Gueltig", Type.GetType("System.Boolean"))

            'Spalten mit Daten füllen zur weiteren Auswertung
            Call MakeAuswertungAppLizenzenZusatz(dtAppLizenzen)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        'Post - Change
        dtAppLizenzen.AcceptChanges()


        '5001 --- Lizenzen - Berechtigung -------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, nAktiv"
        ' This link table connects app licenses to article IDs and is read without a filter. Its
        ' default view is sorted by Ausgabedatum, newest first.
        strSQL = strSQL & " FROM staAppLizenzenArtikel"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppLizenzenArtikel)
            dtAppLizenzenArtikel.DefaultView.Sort = "Ausgabedatum DESC"

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '5004 --- App Artikel ------------------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT staAppLizenzenArtikel.IDAppLizenzenArtikel, staAppLizenzenArtikel.IDAppLizenzen, staAppLizenzenArtikel.AppLizenznummer, staAppLizenzenArtikel.IDArtikel, staAppLizenzenArtikel.ZusatzWert, staAppArtikel.IDArtikelgruppe, staAppArtikel.Sortierung, staAppArtikel.Bezeichnung, staAppArtikel.BezeichnungGB, staAppArtikel.ArtikelLink, staAppArtikel.ArtikelDatei, staAppArtikel.ArtikelExt, staAppArtikel.md5FGD, staAppArtikel.PDFSeiten, staAppArtikel.StartSeite, staAppArtikel.Ausgabedatum, staAppArtikel.AenderungsdatumIntern, staAppArtikel.Ausserkraftdatum, staAppArtikel.IDWoerterbuchProduktion, staAppArtikel.nAktiv"
        ' Each license-to-article link that matches an app article yields one row carrying that
        ' link's ZusatzWert. An article granted to two licenses therefore appears twice, and
        ' MakeAppInhaltsverzeichnis also creates two entries for it. The WHERE clause tests only
        ' staAppArtikel.nAktiv.
        strSQL = strSQL & " FROM staAppLizenzenArtikel INNER JOIN staAppArtikel ON staAppLizenzenArtikel.IDArtikel = staAppArtikel.IDArtikel"
        strSQL = strSQL & " WHERE staAppArtikel.nAktiv IS NULL OR staAppArtikel.nAktiv = 0"
        strSQL = strSQL & " ORDER BY staAppArtikel.Ausgabedatum DESC"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppArtikel)

            dtAppArtikel.DefaultView.Sort = "Ausgabedatum DESC"

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '6000 --- App Produkte -----------------------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT staAppLizenzenArtikel.IDAppLizenzenArtikel, staAppLizenzenArtikel.IDAppLizenzen, staAppLizenzenArtikel.AppLizenznummer, staAppLizenzenArtikel.IDArtikel, staAppLizenzenArtikel.ZusatzWert, staAppProdukt.IDArtikelgruppe, staAppProdukt.IDProduktgruppenStruktur, staAppProdukt.Bezeichnung, staAppProdukt.BezeichnungGB, staAppProdukt.KomplettLink, staAppProdukt.KomplettDatei, staAppProdukt.KomplettExt, staAppProdukt.md5FGD, staAppProdukt.PDFSeiten, staAppProdukt.StartSeite, staAppProdukt.Ausgabedatum, staAppProdukt.Aenderungsdatum, staAppProdukt.AenderungsdatumIntern, staAppProdukt.Ausserkraftdatum, staAppProdukt.nAktiv"
        ' The link table's IDArtikel is matched against IDAppProdukt here. So the same IDArtikel
        ' column also holds product IDs, and a link row counts as a product grant when its value
        ' equals some IDAppProdukt. As with articles, there is one row per matching link.
        strSQL = strSQL & " FROM staAppLizenzenArtikel INNER JOIN staAppProdukt ON staAppLizenzenArtikel.IDArtikel = staAppProdukt.IDAppProdukt"
        strSQL = strSQL & " WHERE staAppProdukt.nAktiv IS NULL OR staAppProdukt.nAktiv = 0"
        strSQL = strSQL & " ORDER BY staAppProdukt.Ausgabedatum DESC"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppProdukt)

            dtAppProdukt.DefaultView.Sort = "Ausgabedatum DESC"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '6001 --- App ProduktVersionen Artikel ---------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv, Locked, Aenderung, AenderungVon"
        ' All app product article rows are read without a filter, and the default view sorts them
        ' newest Ausgabedatum first.
        strSQL = strSQL & " FROM staAppProduktArtikel"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppProduktArtikel)
            dtAppProduktArtikel.DefaultView.Sort = "Ausgabedatum DESC"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '7001 --- App Produkte Versionen --------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT staAppLizenzenArtikel.IDAppLizenzenArtikel, staAppLizenzenArtikel.IDAppLizenzen, staAppLizenzenArtikel.AppLizenznummer, staAppLizenzenArtikel.IDArtikel, staAppLizenzenArtikel.ZusatzWert, staAppProduktVersionen.IDArtikelgruppe, staAppProduktVersionen.IDProduktgruppenStruktur, staAppProduktVersionen.Titel, staAppProduktVersionen.GBTitel, staAppProduktVersionen.Versionsnummer, staAppProduktVersionen.DateiLink, staAppProduktVersionen.DateiDatei, staAppProduktVersionen.DateiExt, staAppProduktVersionen.md5FGD, staAppProduktVersionen.PDFSeiten, staAppProduktVersionen.StartSeite, staAppProduktVersionen.Ausgabedatum, staAppProduktVersionen.Aenderungsdatum, staAppProduktVersionen.AenderungsdatumIntern, staAppProduktVersionen.ErsetztAm, staAppProduktVersionen.IDErsetztDurch, staAppProduktVersionen.Ausserkraftdatum, staAppProduktVersionen.Ausserkraftzahl, staAppProduktVersionen.nAktiv"
        ' Version grants use the same link table, with IDArtikel matched against
        ' IDAppProduktVersion. Only versions whose nAktiv is NULL or 0 are included, ordered
        ' newest first.
        strSQL = strSQL & " FROM staAppLizenzenArtikel INNER JOIN staAppProduktVersionen ON staAppLizenzenArtikel.IDArtikel = staAppProduktVersionen.IDAppProduktVersion"
        strSQL = strSQL & " WHERE staAppProduktVersionen.nAktiv IS NULL OR staAppProduktVersionen.nAktiv = 0"
        strSQL = strSQL & " ORDER BY staAppProduktVersionen.Ausgabedatum DESC"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppProduktVersionen)
            dtAppProduktVersionen.DefaultView.Sort = "Ausgabedatum DESC"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '7002 --- App ProduktVersionen Artikel ---------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv, Locked, Aenderung, AenderungVon"
        ' All app version article rows are read unfiltered, and the default view sorts them newest
        ' Ausgabedatum first.
        strSQL = strSQL & " FROM staAppProduktVersionenArtikel"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAppProduktVersionenArtikel)
            dtAppProduktVersionenArtikel.DefaultView.Sort = "Ausgabedatum DESC"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '8000 --- Aktuell Strasse Dateien -----------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        ' The query returns the rows with Bezeichnung descending, but the default view sorts
        ' ascending. As a result, Rows and DefaultView list these files in opposite orders, for
        ' example Z to A in Rows and A to Z in the view.
        strSQL = strSQL & " FROM pubRENBEDORAktuellStrasse"
        strSQL = strSQL & " ORDER BY Bezeichnung DESC"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAktuellStrasse)
            dtAktuellStrasse.DefaultView.Sort = "Bezeichnung"

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '8001 --- Aktuell Schiene Dateien -----------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, PDFSeiten, StartSeite, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
        ' This block has the same shape as the one above: the query orders Bezeichnung descending
        ' while the default view sorts ascending.
        strSQL = strSQL & " FROM pubRENBEDORAktuellSchiene"
        strSQL = strSQL & " ORDER BY Bezeichnung DESC"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        Try
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            datRox.Fill(dtAktuellSchiene)
            dtAktuellSchiene.DefaultView.Sort = "Bezeichnung"
            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        ' The connection is closed and disposed after the last query, so the history and
        ' favourites readers that follow run without myConn open.
        myConn.Close()
        myConn.Dispose()

        '--- Verlauf lesen
        Call VerlaufDatenfileLesen()     'Verlauf
        ' History is read first and favourites second; both run every time the connection opened,
        ' regardless of any query errors above.
        Call FavoritenDatenLesen()       'Favoriten

        ' At this point strFehler is always "", because its only other assignment is followed
        ' immediately by a Return.
        Return strFehler
    End Function

    'B --- Erstellt die Inhaltsverzeichnis Datei ----------------------------------------------------------------------------------------------------------
    Public Function MakeInhaltsverzeichnis(ByRef dtInhaltsverzeichnis As DataTable, ByVal datStichdatum As DateTime) As String

        '------------------------------------------------------------------------------------------------------------------------
        'Wichtige Parameter:
        '   datStichdatum  -   Datum für das Datenabbild (DatenDatum)
        '------------------------------------------------------------------------------------------------------------------------

        '11.11.2011 - Aktualisierung - Zusatzpostenberechtigung
        Dim strFehler, strBuch, strSuchbegriff As String
        ' The function builds the caller's table of contents in two passes. First come structure
        ' rows (IDQuelle 1), filtered by the cut-off datStichdatum. Then come article groups with
        ' their articles (IDQuelle 2). The tables loaded by MakeStart, and the strSYSIDRVS and
        ' strSYSIDRVE values it sets, must be in place beforehand. The result is always "", and
        ' MakeAppInhaltsverzeichnis is called at the end.
        Dim dtRow, dtRow1, dtRowInfo As DataRow
        Dim arrRows() As DataRow
        strFehler = ""

        'Letzten Stichtag ermitteln
        Dim datStichdatumAlt As DateTime
        ' The previous Stichtag forms the lower bound of a window that ends at datStichdatum. The
        ' neu, geaendert, ersetzt and geloescht flags are set only for dates strictly after
        ' datStichdatumAlt and on or before datStichdatum. For example, with monthly Stichtage, a
        ' version issued between the two dates is marked neu.
        datStichdatumAlt = GetLetzterStichtag(datStichdatum)

        '- Produktgruppen ------------------------------------------------------------------------------------------------------------------
        Dim strFilter As String = ""
        strSuchbegriff = ""

        ' DataTable.Select parses #...# date literals as month/day/year, which is why the
        ' culture-invariant format is used. A literal without a time means midnight, so an
        ' Ausgabedatum with a time later on the Stichdatum day is left out, while NULL
        ' Ausgabedatum values are kept.
        strFilter = "(Ausgabedatum IS NULL OR (Ausgabedatum <= #" & datStichdatum.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#))"

        ' A structure row stays in if it has no Ausserkraftdatum, or that date lies after the
        ' previous Stichtag, as for the versions below: a row withdrawn since then is still shown,
        ' and so is one whose Ausserkraftdatum is still in the future. Only a row withdrawn on or
        ' before the previous Stichtag is left out.
        strFilter = strFilter & " AND (Ausserkraftdatum IS NULL OR Ausserkraftdatum > #" & datStichdatumAlt.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#)"

        ' The array is sorted by group, parent, Sortierung, NUMMER and Titel. Output rows are
        ' appended in exactly this order, so each group's structure appears parent by parent with
        ' siblings in Sortierung order.
        arrRows = dtProduktgruppenstruktur.Select(strFilter, "IDProduktgruppe, IDProduktgruppenStrukturParent, Sortierung, NUMMER, Titel")

        '--- Tabellendefinition
        dtInhaltsverzeichnis.Dispose()
        ' Because the parameter is ByRef, the caller's variable is pointed at this newly created
        ' table while the old one is disposed. The caller must pass an existing table, since
        ' Dispose is called on it first. Everything below relies on this column set.
        dtInhaltsverzeichnis = New DataTable
        dtInhaltsverzeichnis.Columns.Add("IDStruktur", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("IDStrukturParent", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("IDProduktgruppenStruktur", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("IDProduktgruppe", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("NUMMER", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("NUMMERAlt", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("Titel", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("IDArt", Type.GetType("System.Int16"))
        dtInhaltsverzeichnis.Columns.Add("IDQuelle", Type.GetType("System.Int16"))
        dtInhaltsverzeichnis.Columns.Add("neu", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("geaendert", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("geloescht", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("ersetzt", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("uebergang", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("uebergangSort", Type.GetType("System.Int16"))
        dtInhaltsverzeichnis.Columns.Add("RTFTitel", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("DateiLink", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("DateiDatei", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("DateiExt", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("md5FGD", Type.GetType("System.String"))
        dtInhaltsverzeichnis.Columns.Add("PDFSeiten", Type.GetType("System.Int64"))
        dtInhaltsverzeichnis.Columns.Add("StartSeite", Type.GetType("System.Int64"))
        dtInhaltsverzeichnis.Columns.Add("Sortierung", Type.GetType("System.Int64"))
        dtInhaltsverzeichnis.Columns.Add("OrdnungDESC", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("LizenzOK", Type.GetType("System.Boolean"))
        dtInhaltsverzeichnis.Columns.Add("TitelGesamt", Type.GetType("System.String"))

        Dim booEntryOK As Boolean = True

        ' Structure rows with an IDArt other than 1 to 5 add nothing.
        For Each dtRow In arrRows
            ' strBuch collects the "RVS "/"RVE " prefix and the NUMMER for TitelGesamt. It is
            ' reset for each structure row so that nothing carries over from the previous row.
            strBuch = ""

            '- - NEUE zei aufbauen -----------------------------------------------------------------------------------------------------------
            dtRow1 = dtInhaltsverzeichnis.NewRow()

            '- - basierend auf dem Artikellink in der gefundenen Strukturzeile nun den jeweiligen Auszug in dtProduktVersionen suchen -----------------------------
            Select Case dtRow.Item("IDArt")     'Strukturelement-Art

                ' Kinds 1 to 3 and 5 are copied from the structure row as they are. Their flag,
                ' file, LizenzOK and uebergang columns stay DBNull.
                Case 1      'Grafik
                    '--- Daten aus dtRow
                    dtRow1.BeginEdit()
                    ' For kinds 1, 2, 3 and 5, IDStruktur is the structure ID and
                    ' IDProduktgruppenStruktur is "". The kind-4 branch is the only one that fills
                    ' IDProduktgruppenStruktur, which lets consumers tell an extract entry from
                    ' the other kinds.
                    dtRow1.Item("IDStruktur") = dtRow.Item("IDProduktgruppenStruktur")
                    dtRow1.Item("IDStrukturParent") = dtRow.Item("IDProduktgruppenStrukturParent")
                    dtRow1.Item("IDProduktgruppenStruktur") = ""
                    dtRow1.Item("IDProduktgruppe") = dtRow.Item("IDProduktgruppe")
                    dtRow1.Item("NUMMER") = dtRow.Item("NUMMER")
                    dtRow1.Item("NUMMERAlt") = dtRow.Item("NUMMERAlt")
                    dtRow1.Item("Titel") = dtRow.Item("Titel")
                    dtRow1.Item("IDArt") = dtRow.Item("IDArt")
                    dtRow1.Item("IDQuelle") = 1         'Struktur
                    dtRow1.Item("Sortierung") = dtRow.Item("Sortierung")
                    dtRow1.EndEdit()
                    dtInhaltsverzeichnis.Rows.Add(dtRow1)


                ' This code is identical to the kind-1 branch. Only the IDArt value copied from
                ' the structure row differs.
                Case 2      'Tabelle
                    '--- Daten aus dtRow
                    dtRow1.BeginEdit()
                    dtRow1.Item("IDStruktur") = dtRow.Item("IDProduktgruppenStruktur")
                    dtRow1.Item("IDStrukturParent") = dtRow.Item("IDProduktgruppenStrukturParent")
                    dtRow1.Item("IDProduktgruppenStruktur") = ""
                    dtRow1.Item("IDProduktgruppe") = dtRow.Item("IDProduktgruppe")
                    dtRow1.Item("NUMMER") = dtRow.Item("NUMMER")
                    dtRow1.Item("NUMMERAlt") = dtRow.Item("NUMMERAlt")
                    dtRow1.Item("Titel") = dtRow.Item("Titel")
                    dtRow1.Item("IDArt") = dtRow.Item("IDArt")
                    dtRow1.Item("IDQuelle") = 1         'Struktur
                    dtRow1.Item("Sortierung") = dtRow.Item("Sortierung")
                    dtRow1.EndEdit()
                    dtInhaltsverzeichnis.Rows.Add(dtRow1)

                Case 3, 5       'Link, RTF-Text
                    '--- Daten aus dtRow
                    dtRow1.BeginEdit()
                    dtRow1.Item("IDStruktur") = dtRow.Item("IDProduktgruppenStruktur")
                    dtRow1.Item("IDStrukturParent") = dtRow.Item("IDProduktgruppenStrukturParent")
                    dtRow1.Item("IDProduktgruppenStruktur") = ""
                    dtRow1.Item("IDProduktgruppe") = dtRow.Item("IDProduktgruppe")
                    dtRow1.Item("NUMMER") = dtRow.Item("NUMMER")
                    dtRow1.Item("NUMMERAlt") = dtRow.Item("NUMMERAlt")
                    dtRow1.Item("Titel") = dtRow.Item("Titel")
                    dtRow1.Item("IDArt") = dtRow.Item("IDArt")
                    dtRow1.Item("IDQuelle") = 1         'Struktur
                    dtRow1.Item("Sortierung") = dtRow.Item("Sortierung")
                    dtRow1.EndEdit()
                    dtInhaltsverzeichnis.Rows.Add(dtRow1)

                Case 4          'Auszug
                    ' Reassigning arrRows does not disturb the running For Each, because the loop
                    ' already holds an enumerator over the structure array it started with. From
                    ' here on the variable holds the version matches for this one structure row.
                    arrRows = Nothing
                    ' A version qualifies when it belongs to this structure row, was issued on or
                    ' before datStichdatum, and was neither replaced nor withdrawn on or before
                    ' datStichdatumAlt. Unlike the structure filter, a NULL Ausgabedatum fails the
                    ' comparison here, so such versions are never chosen.
                    strFilter = "IDProduktgruppenStruktur = '" & dtRow.Item("IDProduktgruppenStruktur") & "'"
                    strFilter = strFilter & "  AND Ausgabedatum <= #" & datStichdatum.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#"
                    strFilter = strFilter & "  AND (ErsetztAm IS NULL OR ErsetztAm > #" & datStichdatumAlt.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#)"
                    strFilter = strFilter & "  AND (Ausserkraftdatum IS NULL OR Ausserkraftdatum > #" & datStichdatumAlt.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#)"
                    ' The highest Versionsnummer comes first, and for equal numbers the newest
                    ' Ausgabedatum. Only arrRows(0) is used. For example, if versions 2 and 3 both
                    ' qualify, version 3 becomes the entry and version 2 is not listed at all.
                    arrRows = dtProduktVersionen.Select(strFilter, "Versionsnummer DESC, Ausgabedatum DESC")
                    If arrRows.Length > 0 Then
                        dtRowInfo = arrRows(0)

                        '--- Daten aus der Versionen für den Auszug holen
                        dtRow1.BeginEdit()
                        ' In this branch IDStruktur holds the version ID, while
                        ' IDProduktgruppenStruktur keeps the structure row's own ID and
                        ' IDStrukturParent keeps the structure parent.
                        dtRow1.Item("IDStruktur") = dtRowInfo.Item("IDProduktVersion")
                        dtRow1.Item("IDStrukturParent") = dtRow.Item("IDProduktgruppenStrukturParent")

                        dtRow1.Item("IDProduktgruppenStruktur") = dtRow.Item("IDProduktgruppenStruktur")
                        dtRow1.Item("IDProduktgruppe") = dtRow.Item("IDProduktgruppe")
                        ' The owning group selects the prefix: the group ID in strSYSIDRVS gives
                        ' "RVS ", the one in strSYSIDRVE gives "RVE ", and any other group gives
                        ' no prefix. For a group equal to strSYSIDRVS with NUMMER "12", strBuch
                        ' becomes "RVS 12 ".
                        If Not IsDBNull(dtRow.Item("IDProduktgruppe")) Then
                            Select Case dtRow.Item("IDProduktgruppe")
                                Case strSYSIDRVS
                                    strBuch = "RVS "
                                Case strSYSIDRVE
                                    strBuch = "RVE "
                            End Select
                        End If
                        If Not IsDBNull(dtRow.Item("NUMMER")) Then
                            strBuch = strBuch & (dtRow.Item("NUMMER") & " ")
                        End If
                        dtRow1.Item("NUMMER") = dtRow.Item("NUMMER")
                        dtRow1.Item("NUMMERAlt") = dtRow.Item("NUMMERAlt")
                        dtRow1.Item("Titel") = dtRowInfo.Item("Titel")
                        dtRow1.Item("IDArt") = dtRow.Item("IDArt")
                        dtRow1.Item("IDQuelle") = 1         'Struktur
                        dtRow1.Item("Sortierung") = dtRow.Item("Sortierung")
                        ' LizenzOK is True exactly when the LEFT JOIN in MakeStart found a license
                        ' row for the structure row's product group, and False when IDLizenzen
                        ' stayed DBNull.
                        If Not IsDBNull(dtRow.Item("IDLizenzen")) Then
                            dtRow1.Item("LizenzOK") = True
                        Else
                            dtRow1.Item("LizenzOK") = False
                        End If

                        ' All flags start as False and uebergangSort starts at 0 for extract rows.
                        ' Only the date windows below can switch a flag to True.
                        dtRow1.Item("neu") = False
                        dtRow1.Item("geaendert") = False
                        dtRow1.Item("ersetzt") = False
                        dtRow1.Item("geloescht") = False
                        dtRow1.Item("uebergang") = False
                        dtRow1.Item("uebergangSort") = 0

                        '--- Neu, gelöscht, geändert ermitteln
                        Dim strNew As String = ""

                        ' strNew builds the bracketed date suffix for the title. "MMMM yyyy" gives
                        ' the full month name in the current culture followed by the year.
                        If Not IsDBNull(dtRowInfo.Item("Ausgabedatum")) Then
                            strNew = strNew & Format(dtRowInfo.Item("Ausgabedatum"), "MMMM yyyy")
                        End If

                        If Not IsDBNull(dtRowInfo.Item("Ausgabedatum")) Then       'Neuer Einstieg
                            ' The row is marked neu when the issue date lies in the window after
                            ' datStichdatumAlt up to datStichdatum. A version issued before the
                            ' previous Stichtag keeps neu False unless its Verbindlichdatum falls
                            ' in the window, which the next check handles.
                            If dtRowInfo.Item("Ausgabedatum") > datStichdatumAlt And dtRowInfo.Item("Ausgabedatum") <= datStichdatum Then
                                dtRow1.Item("neu") = True
                            End If
                        End If

                        ' A version can also count as new because its Verbindlichdatum falls in
                        ' the window, even when it was issued earlier. Either check alone is
                        ' enough to set neu.
                        If Not IsDBNull(dtRowInfo.Item("Verbindlichdatum")) Then      'Als Neuerung davor veröffentlicht, nicht verbindlich
                            If dtRowInfo.Item("Verbindlichdatum") > datStichdatumAlt And dtRowInfo.Item("Verbindlichdatum") <= datStichdatum Then
                                dtRow1.Item("neu") = True
                            End If
                        End If

                        ' geaendert follows the same window rule. The change month is added to the
                        ' suffix only when it differs from the text built so far. A version issued
                        ' and changed in the same month shows one month; otherwise the suffix
                        ' reads "<issue month>; Letzte Änderung: <change month>". With no
                        ' Ausgabedatum, the suffix starts with "; ".
                        If Not IsDBNull(dtRowInfo.Item("Aenderungsdatum")) Then    'Geändert
                            If dtRowInfo.Item("Aenderungsdatum") > datStichdatumAlt And dtRowInfo.Item("Aenderungsdatum") <= datStichdatum Then
                                dtRow1.Item("geaendert") = True
                            End If
                            If strNew <> Format(dtRowInfo.Item("Aenderungsdatum"), "MMMM yyyy") Then
                                strNew = strNew & "; Letzte Änderung: " & Format(dtRowInfo.Item("Aenderungsdatum"), "MMMM yyyy")
                            End If
                        End If

                        ' The suffix is appended in brackets to the version title that was copied
                        ' into Titel above, so Titel and TitelGesamt both carry the dates.
                        If strNew <> "" Then
                            dtRow1.Item("Titel") &= " (" & strNew & ")"
                        End If

                        ' TitelGesamt is the prefix and number from strBuch followed by the full
                        ' title, for example "RVS 12 " plus the bracketed title.
                        If Not IsDBNull(dtRow1.Item("Titel")) Then
                            dtRow1.Item("TitelGesamt") = strBuch & dtRow1.Item("Titel")
                        End If


                        ' The version filter already excluded any ErsetztAm on or before
                        ' datStichdatumAlt. ersetzt therefore becomes True only when ErsetztAm
                        ' falls within the current window, and a later ErsetztAm leaves it False.
                        If Not IsDBNull(dtRowInfo.Item("ErsetztAm")) Then
                            If dtRowInfo.Item("ErsetztAm") > datStichdatumAlt And dtRowInfo.Item("ErsetztAm") <= datStichdatum Then
                                dtRow1.Item("ersetzt") = True
                            End If
                        End If

                        ' The same window rule applies to withdrawal: geloescht is True only when
                        ' Ausserkraftdatum lies after datStichdatumAlt and on or before
                        ' datStichdatum.
                        If Not IsDBNull(dtRowInfo.Item("Ausserkraftdatum")) Then
                            If dtRowInfo.Item("Ausserkraftdatum") > datStichdatumAlt And dtRowInfo.Item("Ausserkraftdatum") <= datStichdatum Then
                                dtRow1.Item("geloescht") = True
                            End If
                        End If


                        '--- Artikeldateiname
                        If Not IsDBNull(dtRowInfo.Item("DateiLink")) Then
                            ' The file columns fall back to "" and, below, the page columns to 0.
                            ' This way every extract row carries non-null file and page values,
                            ' unlike the rows of kinds 1 to 3 and 5.
                            dtRow1.Item("DateiLink") = dtRowInfo.Item("DateiLink")
                        Else
                            dtRow1.Item("DateiLink") = ""
                        End If

                        If Not IsDBNull(dtRowInfo.Item("DateiDatei")) Then
                            dtRow1.Item("DateiDatei") = dtRowInfo.Item("DateiDatei")
                        Else
                            dtRow1.Item("DateiDatei") = ""
                        End If

                        If Not IsDBNull(dtRowInfo.Item("DateiExt")) Then
                            dtRow1.Item("DateiExt") = dtRowInfo.Item("DateiExt")
                        Else
                            dtRow1.Item("DateiExt") = ""
                        End If

                        '--- md5FGD
                        If Not IsDBNull(dtRowInfo.Item("md5FGD")) Then
                            dtRow1.Item("md5FGD") = dtRowInfo.Item("md5FGD")
                        Else
                            dtRow1.Item("md5FGD") = ""
                        End If

                        '--- PDFSeiten
                        If Not IsDBNull(dtRowInfo.Item("PDFSeiten")) Then
                            dtRow1.Item("PDFSeiten") = dtRowInfo.Item("PDFSeiten")
                        Else
                            dtRow1.Item("PDFSeiten") = 0
                        End If

                        '--- StartSeite
                        If Not IsDBNull(dtRowInfo.Item("StartSeite")) Then
                            dtRow1.Item("StartSeite") = dtRowInfo.Item("StartSeite")
                        Else
                            dtRow1.Item("StartSeite") = 0
                        End If

                        dtRow1.EndEdit()
                        dtInhaltsverzeichnis.Rows.Add(dtRow1)
                    End If
            End Select
        Next

        '- Artikelgruppen ------------------------------------------------------------------------------------------------------------------
        arrRows = dtProduktgruppenArtikelgruppen.Select("", "Bezeichnung")
        '30.11.2011 - Code angepasst, nicht generiert, Effizienter Code
        For Each dtRow In arrRows
            '--- NEUE zeile aufbauen 
            dtRow1 = dtInhaltsverzeichnis.NewRow()

            dtRow1.BeginEdit()
            ' IDStruktur and IDStrukturParent carry the article group hierarchy here, so one tree
            ' can be built from this pass in the same way as from the structure rows.
            dtRow1.Item("IDStruktur") = dtRow.Item("IDArtikelgruppe")
            dtRow1.Item("IDStrukturParent") = dtRow.Item("IDArtikelgruppeParent")
            dtRow1.Item("IDProduktgruppenStruktur") = ""
            dtRow1.Item("IDProduktgruppe") = dtRow.Item("IDProduktgruppe")
            dtRow1.Item("NUMMER") = ""
            dtRow1.Item("NUMMERAlt") = ""
            dtRow1.Item("Titel") = dtRow.Item("Bezeichnung")
            '--- Daten aus dtRow
            dtRow1.Item("IDArt") = 1            'Titel

            dtRow1.Item("IDQuelle") = 2         'Artikelgruppen
            dtRow1.Item("Sortierung") = dtRow.Item("Sortierung")
            ' OrdnungDESC is copied onto group heading rows only; article rows leave it DBNull.
            dtRow1.Item("OrdnungDESC") = dtRow.Item("OrdnungDESC")
            dtRow1.EndEdit()
            dtInhaltsverzeichnis.Rows.Add(dtRow1)

            '--- Artikel zu Artikelgruppe ermitteln
            strFilter = "IDArtikelgruppe ='" & dtRow.Item("IDArtikelgruppe") & "'"
            ' An article qualifies when it was issued on or before datStichdatum and is not yet
            ' withdrawn at datStichdatum. This differs from the structure pass, which compares
            ' Ausserkraftdatum with the previous Stichtag instead. A NULL Ausgabedatum fails the
            ' first comparison.
            strFilter = strFilter & "  AND Ausgabedatum <= #" & datStichdatum.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#"
            strFilter = strFilter & "  AND (Ausserkraftdatum IS NULL OR (Ausserkraftdatum > #" & datStichdatum.ToString("MM/dd/yyyy", New System.Globalization.DateTimeFormatInfo) & "#))"

            Dim arrRowsGruppe() As DataRow
            ' Articles are taken in Sortierung order, then by Bezeichnung, and each one is added
            ' directly after its group heading in that order.
            arrRowsGruppe = dtProduktgruppenArtikelgruppenArtikel.Select(strFilter, "Sortierung, Bezeichnung")
            '30.11.2011 - Code angepasst, nicht generiert, Effizienter Code
            For Each dtRowInfo In arrRowsGruppe
                '--- Daten aus dtRow
                strBuch = ""
                '--- NEUE zei aufbauen -----------------------------------------------------------------------------------------------------------
                dtRow1 = dtInhaltsverzeichnis.NewRow()
                dtRow1.BeginEdit()
                ' IDStruktur holds the article ID and IDStrukturParent the group ID, so each
                ' article hangs under the heading row added just above it.
                dtRow1.Item("IDStruktur") = dtRowInfo.Item("IDArtikel")
                dtRow1.Item("IDStrukturParent") = dtRow.Item("IDArtikelgruppe")
                dtRow1.Item("IDProduktgruppenStruktur") = ""
                dtRow1.Item("IDProduktgruppe") = dtRow.Item("IDProduktgruppe")
                dtRow1.Item("NUMMER") = ""
                dtRow1.Item("NUMMERAlt") = ""
                dtRow1.Item("Titel") = dtRowInfo.Item("Bezeichnung")
                dtRow1.Item("IDArt") = 4            'Block
                dtRow1.Item("IDQuelle") = 2         'Artikelgruppen
                ' Sortierung is 0 for every article row. Their order within a group therefore
                ' comes only from the sequence in which they are added, which follows the sorted
                ' Select above.
                dtRow1.Item("Sortierung") = 0       '2.12.2011 - Sortierung erst sortieren dann ausgeben

                ' The prefix is chosen from the group's product group with the same rule as in the
                ' structure pass. NUMMER stays "", so strBuch is at most "RVS " or "RVE ".
                If Not IsDBNull(dtRow.Item("IDProduktgruppe")) Then
                    Select Case dtRow.Item("IDProduktgruppe")
                        Case strSYSIDRVS
                            strBuch = "RVS "
                        Case strSYSIDRVE
                            strBuch = "RVE "
                    End Select
                End If

                ' LizenzOK comes from the article row's own joined IDLizenzen, which was looked up
                ' in MakeStart through the group's product group.
                If Not IsDBNull(dtRowInfo.Item("IDLizenzen")) Then
                    dtRow1.Item("LizenzOK") = True
                Else
                    dtRow1.Item("LizenzOK") = False
                End If

                dtRow1.Item("neu") = False
                dtRow1.Item("geaendert") = False
                dtRow1.Item("ersetzt") = False
                dtRow1.Item("geloescht") = False

                ' Article titles get only the issue month in brackets. No change month is added
                ' here, unlike extract rows.
                If Not IsDBNull(dtRowInfo.Item("Ausgabedatum")) Then
                    dtRow1.Item("Titel") &= " (" & Format(dtRowInfo.Item("Ausgabedatum"), "MMMM yyyy") & ")"
                End If

                If Not IsDBNull(dtRow1.Item("Titel")) Then
                    dtRow1.Item("TitelGesamt") = strBuch & dtRow1.Item("Titel")
                End If


                ' neu uses the same window as extract rows: an issue date after datStichdatumAlt
                ' and on or before datStichdatum.
                If Not IsDBNull(dtRowInfo.Item("Ausgabedatum")) Then
                    If dtRowInfo.Item("Ausgabedatum") > datStichdatumAlt And dtRowInfo.Item("Ausgabedatum") <= datStichdatum Then
                        dtRow1.Item("neu") = True
                    End If
                End If

                If Not IsDBNull(dtRowInfo.Item("Ausserkraftdatum")) Then
                    If dtRowInfo.Item("Ausserkraftdatum") <= datStichdatum Then
                        dtRow1.Item("geloescht") = True
                    End If
                End If

                '--- Artikeldateiname
                If Not IsDBNull(dtRowInfo.Item("ArtikelLink")) Then
                    ' The file names come from the Artikel* columns and are stored in the shared
                    ' Datei* columns, with "" and 0 used when a value is missing.
                    dtRow1.Item("DateiLink") = dtRowInfo.Item("ArtikelLink")
                Else
                    dtRow1.Item("DateiLink") = ""   'no value available
                End If

                If Not IsDBNull(dtRowInfo.Item("ArtikelDatei")) Then
                    dtRow1.Item("DateiDatei") = dtRowInfo.Item("ArtikelDatei")
                Else
                    dtRow1.Item("DateiDatei") = ""   'no value available
                End If

                If Not IsDBNull(dtRowInfo.Item("ArtikelExt")) Then
                    dtRow1.Item("DateiExt") = dtRowInfo.Item("ArtikelExt")
                Else
                    dtRow1.Item("DateiExt") = ""   'no value available
                End If

                '--- md5FGD
                If Not IsDBNull(dtRowInfo.Item("md5FGD")) Then
                    dtRow1.Item("md5FGD") = dtRowInfo.Item("md5FGD")
                Else
                    dtRow1.Item("md5FGD") = ""   'no value available
                End If

                '--- PDFSeiten
                If Not IsDBNull(dtRowInfo.Item("PDFSeiten")) Then
                    dtRow1.Item("PDFSeiten") = dtRowInfo.Item("PDFSeiten")
                Else
                    dtRow1.Item("PDFSeiten") = 0   'no value available
                End If

                '--- StartSeite
                If Not IsDBNull(dtRowInfo.Item("StartSeite")) Then
                    dtRow1.Item("StartSeite") = dtRowInfo.Item("StartSeite")
                Else
                    dtRow1.Item("StartSeite") = 0   'no value available
                End If

                ' The row is appended after its group heading and after any earlier articles of
                ' the same group, which keeps headings and their articles together.
                dtInhaltsverzeichnis.Rows.Add(dtRow1)
            Next
        Next

        'Post-Change
        dtInhaltsverzeichnis.AcceptChanges()

        ' The app table of contents is rebuilt every time and is independent of datStichdatum. Its
        ' return value is not used.
        Call MakeAppInhaltsverzeichnis()

        ' strFehler is never changed in this function, so the result is always "".
        Return strFehler
    End Function

    'C --- Erstellt die Inhalts Datei für App ----------------------------------------------------------------------------------------------------------
    Public Function MakeAppInhaltsverzeichnis() As String
        ' The function fills the shared dtPubAppInhaltsverzeichnis in three passes: app articles
        ' get IDArt 1, app products IDArt 2 and app product versions IDArt 3, each from the tables
        ' filled by MakeStart. Date flags are measured against the current time, not against a
        ' supplied cut-off, and the result is always "".
        Dim dtRow, dtRow1, dtRowInfo As DataRow
        Dim strFehler As String
        Dim arrRows() As DataRow
        Dim datStichdatumAlt As DateTime
        Dim datAenderungsdatumAlt As DateTime       'Neue Artikel als Neu anzeigen

        strFehler = ""

        '--- Tabellendefinition
        dtPubAppInhaltsverzeichnis.Dispose()
        ' The shared table must already exist before this first Dispose. After it, the table is
        ' recreated with the column set below.
        dtPubAppInhaltsverzeichnis = New DataTable

        dtPubAppInhaltsverzeichnis.Columns.Add("IDStruktur", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("IDArtikelgruppe", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("IDProduktgruppenStruktur", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("NUMMER", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("Titel", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("IDArt", Type.GetType("System.Int16"))
        dtPubAppInhaltsverzeichnis.Columns.Add("neu", Type.GetType("System.Boolean"))
        dtPubAppInhaltsverzeichnis.Columns.Add("geaendert", Type.GetType("System.Boolean"))
        dtPubAppInhaltsverzeichnis.Columns.Add("geloescht", Type.GetType("System.Boolean"))
        dtPubAppInhaltsverzeichnis.Columns.Add("ersetzt", Type.GetType("System.Boolean"))
        dtPubAppInhaltsverzeichnis.Columns.Add("DateiLink", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("DateiDatei", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("DateiExt", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("md5FGD", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("PDFSeiten", Type.GetType("System.Int64"))
        dtPubAppInhaltsverzeichnis.Columns.Add("StartSeite", Type.GetType("System.Int64"))
        dtPubAppInhaltsverzeichnis.Columns.Add("IDWoerterbuchProduktion", Type.GetType("System.String"))
        dtPubAppInhaltsverzeichnis.Columns.Add("Ausgabedatum", Type.GetType("System.DateTime"))
        dtPubAppInhaltsverzeichnis.Columns.Add("drucken", Type.GetType("System.Boolean"))

        'Stichtag festlegen
        datStichdatumAlt = Now

        '------------------------------------------------------------------------------------------------------------------------------------------
        '- Berechtigte Artikel ------------------------------------------------------------------------------------------------------------
        For Each dtRow In dtAppArtikel.Rows
            Dim lngZusatzWert As Long
            ' Each row of dtAppArtikel becomes one entry. Since that table holds one row per
            ' license link, an article granted twice appears twice in this table as well.
            dtRow1 = dtPubAppInhaltsverzeichnis.NewRow()
            dtRow1.BeginEdit()
            '--- grundlegende Festlegungen
            dtRow1.Item("neu") = False
            ' Every entry starts with all flags False, an empty IDWoerterbuchProduktion and
            ' drucken False, so the later checks only ever switch values on.
            dtRow1.Item("geaendert") = False
            dtRow1.Item("ersetzt") = False
            dtRow1.Item("geloescht") = False
            dtRow1.Item("IDWoerterbuchProduktion") = ""
            dtRow1.Item("drucken") = False

            '--- Artikel
            dtRow1.Item("IDStruktur") = dtRow.Item("IDArtikel")
            '-- Artikelgruppe
            If Not IsDBNull(dtRow.Item("IDArtikelgruppe")) Then
                dtRow1.Item("IDArtikelgruppe") = dtRow.Item("IDArtikelgruppe")
            Else
                dtRow1.Item("IDArtikelgruppe") = ""
            End If
            '-- Produktgruppenstruktur (leer-Felder wegen fehlender Spaltendefinition)
            dtRow1.Item("IDProduktgruppenStruktur") = ""
            ' App articles have no structure position, so IDProduktgruppenStruktur and NUMMER are
            ' set to "" instead of being left DBNull.
            dtRow1.Item("NUMMER") = ""
            '-- Titel
            dtRow1.Item("Titel") = dtRow.Item("Bezeichnung")
            ' In this table IDArt marks the source of the entry: 1 for an article, 2 for a
            ' product, 3 for a product version. This differs from the structure kinds used in
            ' MakeInhaltsverzeichnis.
            dtRow1.Item("IDArt") = 1            'Titel
            '-- Ausgabedatum
            If Not IsDBNull(dtRow.Item("Ausgabedatum")) Then
                ' The issue month and year are appended in brackets to the title, using the same
                ' "MMMM yyyy" format as the other tables of contents.
                dtRow1.Item("Titel") &= " (" & Format(dtRow.Item("Ausgabedatum"), "MMMM yyyy") & ")"
            End If

            '--- Datums
            If Not IsDBNull(dtRow.Item("Ausgabedatum")) Then
                dtRow1.Item("Ausgabedatum") = dtRow.Item("Ausgabedatum")
                'Neue Artikel als Neu anzeigen
                datAenderungsdatumAlt = CDate(dtRow.Item("Ausgabedatum"))
                ' An entry counts as neu from its issue date until six months later. For example,
                ' one issued three months ago is new, one issued eight months ago is not, and one
                ' with a future issue date is not new yet because the first comparison fails.
                datAenderungsdatumAlt = datAenderungsdatumAlt.AddMonths(6)
                If dtRow.Item("Ausgabedatum") <= datStichdatumAlt And datAenderungsdatumAlt > datStichdatumAlt Then
                    dtRow1.Item("neu") = True
                End If
            End If

            ' The entry is marked geloescht as soon as its Ausserkraftdatum has been reached.
            ' There is no lower bound here, so a withdrawal long in the past still sets the flag.
            If Not IsDBNull(dtRow.Item("Ausserkraftdatum")) Then
                If dtRow.Item("Ausserkraftdatum") <= datStichdatumAlt Then
                    dtRow1.Item("geloescht") = True
                End If
            End If

            '--- Artikeldateiname
            If Not IsDBNull(dtRow.Item("ArtikelLink")) Then
                dtRow1.Item("DateiLink") = dtRow.Item("ArtikelLink")
            Else
                dtRow1.Item("DateiLink") = ""
            End If

            If Not IsDBNull(dtRow.Item("ArtikelDatei")) Then
                dtRow1.Item("DateiDatei") = dtRow.Item("ArtikelDatei")
            Else
                dtRow1.Item("DateiDatei") = ""
            End If

            If Not IsDBNull(dtRow.Item("ArtikelExt")) Then
                dtRow1.Item("DateiExt") = dtRow.Item("ArtikelExt")
            Else
                dtRow1.Item("DateiExt") = ""
            End If

            '--- md5FGD
            If Not IsDBNull(dtRow.Item("md5FGD")) Then
                dtRow1.Item("md5FGD") = dtRow.Item("md5FGD")
            Else
                dtRow1.Item("md5FGD") = ""
            End If

            '--- PDFSeiten
            If Not IsDBNull(dtRow.Item("PDFSeiten")) Then
                dtRow1.Item("PDFSeiten") = dtRow.Item("PDFSeiten")
            Else
                dtRow1.Item("PDFSeiten") = 0
            End If

            '--- StartSeite
            If Not IsDBNull(dtRow.Item("StartSeite")) Then
                dtRow1.Item("StartSeite") = dtRow.Item("StartSeite")
            Else
                dtRow1.Item("StartSeite") = 0
            End If

            ' IDWoerterbuchProduktion is copied only when present, otherwise it keeps the "" set
            ' above. Only app articles carry this value; products and versions always keep "".
            If Not IsDBNull(dtRow.Item("IDWoerterbuchProduktion")) Then
                dtRow1.Item("IDWoerterbuchProduktion") = dtRow.Item("IDWoerterbuchProduktion")
            End If

            '--- Drucken
            If Not IsDBNull(dtRow.Item("ZusatzWert")) Then
                ' This is a threshold test on the whole value, not a bit test. For example, 8192
                ' or 9000 gives drucken True and 8191 gives False; a NULL ZusatzWert keeps the
                ' False set at the start.
                If dtRow.Item("ZusatzWert") >= 8192 Then        'Drucken
                    dtRow1.Item("drucken") = True
                    lngZusatzWert = lngZusatzWert - 8192
                Else
                    dtRow1.Item("drucken") = False
                End If
            End If

            dtRow1.EndEdit()
            ' Each article entry is added straight away, and AcceptChanges after the loop marks
            ' all added rows as unchanged.
            dtPubAppInhaltsverzeichnis.Rows.Add(dtRow1)

        Next
        'Post - Change
        dtPubAppInhaltsverzeichnis.AcceptChanges()


        '------------------------------------------------------------------------------------------------------------------------------------------
        '- Berechtigte Produkte ------------------------------------------------------------------------------------------------------------
        For Each dtRow In dtAppProdukt.Rows
            Dim lngZusatzWert As Long
            ' Product entries follow the article entries in the same table and reuse the same
            ' column rules. One entry is created per product license link.
            dtRow1 = dtPubAppInhaltsverzeichnis.NewRow()
            dtRow1.BeginEdit()

            '--- grundlegende Festlegungen
            dtRow1.Item("neu") = False
            dtRow1.Item("geaendert") = False
            dtRow1.Item("ersetzt") = False
            dtRow1.Item("geloescht") = False
            dtRow1.Item("IDWoerterbuchProduktion") = ""
            dtRow1.Item("drucken") = False

            '--- Artikel
            dtRow1.Item("IDStruktur") = dtRow.Item("IDArtikel")
            '-- Artikelgruppe
            If Not IsDBNull(dtRow.Item("IDArtikelgruppe")) Then
                dtRow1.Item("IDArtikelgruppe") = dtRow.Item("IDArtikelgruppe")
            Else
                dtRow1.Item("IDArtikelgruppe") = ""
            End If
            '-- Produktgruppenstruktur (leer-Felder wegen fehlender Spaltendefinition)
            If Not IsDBNull(dtRow.Item("IDProduktgruppenStruktur")) Then
                ' A product may be linked to a structure position, and that position's NUMMER is
                ' looked up below.
                dtRow1.Item("IDProduktgruppenStruktur") = dtRow.Item("IDProduktgruppenStruktur")
            Else
                dtRow1.Item("IDProduktgruppenStruktur") = ""
            End If
            dtRow1.Item("NUMMER") = ""
            ' NUMMER is taken from the first structure row with this ID. dtProduktgruppenstruktur
            ' holds only rows that are active and shown, so a product pointing to any other row
            ' keeps NUMMER "".
            If dtRow1.Item("IDProduktgruppenStruktur") <> "" Then
                arrRows = dtProduktgruppenstruktur.Select("IDProduktgruppenStruktur='" & dtRow1.Item("IDProduktgruppenStruktur") & "'", "")
                If arrRows.Length > 0 Then
                    dtRowInfo = arrRows(0)
                    If Not IsDBNull(dtRowInfo.Item("NUMMER")) Then
                        dtRow1.Item("NUMMER") = dtRowInfo.Item("NUMMER")
                    End If
                End If
            End If
            '-- Titel
            dtRow1.Item("Titel") = dtRow.Item("Bezeichnung")
            ' Products are IDArt 2 and take their title from Bezeichnung, followed by the
            ' bracketed issue month.
            dtRow1.Item("IDArt") = 2            'Produkt (Titel)
            '-- Ausgabedatum
            If Not IsDBNull(dtRow.Item("Ausgabedatum")) Then
                dtRow1.Item("Titel") &= " (" & Format(dtRow.Item("Ausgabedatum"), "MMMM yyyy") & ")"
            End If

            '--- Datums
            If Not IsDBNull(dtRow.Item("Ausgabedatum")) Then
                'neu als neu anzeigen
                datAenderungsdatumAlt = CDate(dtRow.Item("Ausgabedatum"))
                datAenderungsdatumAlt = datAenderungsdatumAlt.AddMonths(6)
                ' This is the same six-month rule as for articles: neu lasts from the issue date
                ' until six months afterwards.
                If dtRow.Item("Ausgabedatum") <= datStichdatumAlt And datAenderungsdatumAlt > datStichdatumAlt Then
                    dtRow1.Item("neu") = True
                End If
            End If

            ' geaendert is set by any Aenderungsdatum up to now, however old, so it is not limited
            ' to recent changes.
            If Not IsDBNull(dtRow.Item("Aenderungsdatum")) Then
                If dtRow.Item("Aenderungsdatum") <= datStichdatumAlt Then
                    dtRow1.Item("geaendert") = True
                End If
            End If

            If Not IsDBNull(dtRow.Item("Ausserkraftdatum")) Then
                If dtRow.Item("Ausserkraftdatum") <= datStichdatumAlt Then
                    dtRow1.Item("geloescht") = True
                End If
            End If

            '--- Artikeldateiname
            If Not IsDBNull(dtRow.Item("KomplettLink")) Then
                ' For products, the file comes from the Komplett columns and is stored in the
                ' shared Datei columns.
                dtRow1.Item("DateiLink") = dtRow.Item("KomplettLink")
            Else
                dtRow1.Item("DateiLink") = ""
            End If

            If Not IsDBNull(dtRow.Item("KomplettDatei")) Then
                dtRow1.Item("DateiDatei") = dtRow.Item("KomplettDatei")
            Else
                dtRow1.Item("DateiDatei") = ""
            End If

            If Not IsDBNull(dtRow.Item("KomplettExt")) Then
                dtRow1.Item("DateiExt") = dtRow.Item("KomplettExt")
            Else
                dtRow1.Item("DateiExt") = ""
            End If

            '--- md5FGD
            If Not IsDBNull(dtRow.Item("md5FGD")) Then
                dtRow1.Item("md5FGD") = dtRow.Item("md5FGD")
            Else
                dtRow1.Item("md5FGD") = ""
            End If

            '--- PDFSeiten
            If Not IsDBNull(dtRow.Item("PDFSeiten")) Then
                dtRow1.Item("PDFSeiten") = dtRow.Item("PDFSeiten")
            Else
                dtRow1.Item("PDFSeiten") = 0
            End If

            '--- StartSeite
            If Not IsDBNull(dtRow.Item("StartSeite")) Then
                dtRow1.Item("StartSeite") = dtRow.Item("StartSeite")
            Else
                dtRow1.Item("StartSeite") = 0
            End If

            '--- Drucken
            If Not IsDBNull(dtRow.Item("ZusatzWert")) Then
                ' This is the same threshold as for articles: a ZusatzWert of 8192 or more sets
                ' drucken.
                If dtRow.Item("ZusatzWert") >= 8192 Then        'Drucken
                    dtRow1.Item("drucken") = True
                    lngZusatzWert = lngZusatzWert - 8192
                Else
                    dtRow1.Item("drucken") = False
                End If
            End If


            dtRow1.EndEdit()
            dtPubAppInhaltsverzeichnis.Rows.Add(dtRow1)
        Next


        '------------------------------------------------------------------------------------------------------------------------------------------
        '- Berechtigte ProduktVersionen -------------------------------------------------------------------------------------------------------
        For Each dtRow In dtAppProduktVersionen.Rows
            Dim lngZusatzWert As Long
            ' Version entries are the third block in the table. They are built from
            ' dtAppProduktVersionen, one entry per license link.
            dtRow1 = dtPubAppInhaltsverzeichnis.NewRow()
            dtRow1.BeginEdit()
            '--- grundlegende Festlegungen
            dtRow1.Item("neu") = False
            dtRow1.Item("geaendert") = False
            dtRow1.Item("ersetzt") = False
            dtRow1.Item("geloescht") = False
            dtRow1.Item("IDWoerterbuchProduktion") = ""
            dtRow1.Item("drucken") = False

            '--- Artikel
            dtRow1.Item("IDStruktur") = dtRow.Item("IDArtikel")
            '-- Artikelgruppe
            If Not IsDBNull(dtRow.Item("IDArtikelgruppe")) Then
                dtRow1.Item("IDArtikelgruppe") = dtRow.Item("IDArtikelgruppe")
            Else
                dtRow1.Item("IDArtikelgruppe") = ""
            End If
            '-- Produktgruppenstruktur (leer-Felder wegen fehlender Spaltendefinition)
            If Not IsDBNull(dtRow.Item("IDProduktgruppenStruktur")) Then
                dtRow1.Item("IDProduktgruppenStruktur") = dtRow.Item("IDProduktgruppenStruktur")
            Else
                dtRow1.Item("IDProduktgruppenStruktur") = ""
            End If
            dtRow1.Item("NUMMER") = ""
            ' NUMMER is looked up exactly as for products, through IDProduktgruppenStruktur in the
            ' loaded structure rows, and stays "" when no row matches.
            If dtRow1.Item("IDProduktgruppenStruktur") <> "" Then
                arrRows = dtProduktgruppenstruktur.Select("IDProduktgruppenStruktur='" & dtRow1.Item("IDProduktgruppenStruktur") & "'", "")
                If arrRows.Length > 0 Then
                    dtRowInfo = arrRows(0)
                    If Not IsDBNull(dtRowInfo.Item("NUMMER")) Then
                        dtRow1.Item("NUMMER") = dtRowInfo.Item("NUMMER")
                    End If
                End If
            End If
            '-- Titel
            dtRow1.Item("Titel") = dtRow.Item("Titel")
            ' Versions are IDArt 3 and use their Titel column rather than a Bezeichnung.
            dtRow1.Item("IDArt") = 3            'Produkt Version (Titel)
            '-- Ausgabedatum
            If Not IsDBNull(dtRow.Item("Ausgabedatum")) Then
                dtRow1.Item("Titel") &= " (" & Format(dtRow.Item("Ausgabedatum"), "MMMM yyyy") & ")"
            End If

            '--- Datums
            If Not IsDBNull(dtRow.Item("Ausgabedatum")) Then
                datAenderungsdatumAlt = CDate(dtRow.Item("Ausgabedatum"))
                datAenderungsdatumAlt = datAenderungsdatumAlt.AddMonths(6)

                ' The same six-month neu rule applies here, with the window starting at the
                ' version's Ausgabedatum.
                If dtRow.Item("Ausgabedatum") <= datStichdatumAlt And datAenderungsdatumAlt > datStichdatumAlt Then
                    dtRow1.Item("neu") = True
                End If
            End If

            If Not IsDBNull(dtRow.Item("Aenderungsdatum")) Then
                If dtRow.Item("Aenderungsdatum") <= datStichdatumAlt Then
                    dtRow1.Item("geaendert") = True
                End If
            End If

            ' ersetzt is set by any replacement date up to now. Products have no such check, so
            ' this flag is set only for version entries.
            If Not IsDBNull(dtRow.Item("ErsetztAm")) Then
                If dtRow.Item("ErsetztAm") <= datStichdatumAlt Then
                    dtRow1.Item("ersetzt") = True
                End If
            End If


            If Not IsDBNull(dtRow.Item("Ausserkraftdatum")) Then
                ' geloescht is set by any Ausserkraftdatum up to now, with no lower bound.
                If dtRow.Item("Ausserkraftdatum") <= datStichdatumAlt Then
                    dtRow1.Item("geloescht") = True
                End If
            End If

            '--- Artikeldateiname
            If Not IsDBNull(dtRow.Item("DateiLink")) Then
                dtRow1.Item("DateiLink") = dtRow.Item("DateiLink")
            Else
                dtRow1.Item("DateiLink") = ""
            End If

            If Not IsDBNull(dtRow.Item("DateiDatei")) Then
                dtRow1.Item("DateiDatei") = dtRow.Item("DateiDatei")
            Else
                dtRow1.Item("DateiDatei") = ""
            End If

            If Not IsDBNull(dtRow.Item("DateiExt")) Then
                dtRow1.Item("DateiExt") = dtRow.Item("DateiExt")
            Else
                dtRow1.Item("DateiExt") = ""
            End If

            '--- md5FGD
            If Not IsDBNull(dtRow.Item("md5FGD")) Then
                dtRow1.Item("md5FGD") = dtRow.Item("md5FGD")
            Else
                dtRow1.Item("md5FGD") = ""
            End If

            '--- PDFSeiten
            If Not IsDBNull(dtRow.Item("PDFSeiten")) Then
                dtRow1.Item("PDFSeiten") = dtRow.Item("PDFSeiten")
            Else
                dtRow1.Item("PDFSeiten") = 0
            End If

            '--- StartSeite
            If Not IsDBNull(dtRow.Item("StartSeite")) Then
                dtRow1.Item("StartSeite") = dtRow.Item("StartSeite")
            Else
                dtRow1.Item("StartSeite") = 0
            End If

            '--- Drucken
            If Not IsDBNull(dtRow.Item("ZusatzWert")) Then
                ' The drucken threshold here is the same as in the article and product loops: 8192
                ' or more gives True.
                If dtRow.Item("ZusatzWert") >= 8192 Then        'Drucken
                    dtRow1.Item("drucken") = True
                    lngZusatzWert = lngZusatzWert - 8192
                Else
                    dtRow1.Item("drucken") = False
                End If
            End If


            dtRow1.EndEdit()
            ' Rows added in the product and version loops are committed together by the final
            ' AcceptChanges.
            dtPubAppInhaltsverzeichnis.Rows.Add(dtRow1)
        Next
        'Post - Change
        dtPubAppInhaltsverzeichnis.AcceptChanges()

        ' strFehler is never changed in this function, so the result is always "".
        Return strFehler
    End Function

    'D --- Datenaufbereitung - Zusatzlizenz -----------------------------------------------------------------------------------------------------------------
    Private Sub MakeAuswertungLizenzenZusatz(ByRef dtAkt As DataTable)
        ' For each license row, the function defaults the rights columns, asks
        ' GetLizenzGesamtDetail to evaluate the six key fields, and sets Gueltig, the PDF and
        ' print rights and Schulversion from the result. It relies on MakeStart having replaced
        ' null text columns with "" first, and it commits all edits with AcceptChanges at the end.
        Dim dtRow As DataRow
        Dim tmpLizenz As LizenzDetail
        Dim tmpZusatzWertPDF As LizenzkeyZusatzWert
        Dim tmpZusatzWert As LizenzkeyZusatzWert

        For Each dtRow In dtAkt.Rows
            ' The defaults are Schulversion True and every right and Gueltig False. GueltigAb
            ' stays DBNull unless a non-empty LizenzkeyZusatz sets it below, and
            ' PDFSeitenSpeichern is not written at all.
            dtRow.Item("Schulversion") = True
            dtRow.Item("PDFDrucken") = False
            dtRow.Item("PDFSpeichern") = False
            dtRow.Item("PDFTextKopieren") = False
            dtRow.Item("Drucken") = False
            dtRow.Item("Gueltig") = False

            Dim bolZusatz As Boolean = False

            '--- Zentraler Datendurchlauf je Lizenzart
            tmpLizenz = GetLizenzGesamtDetail(dtRow.Item("Name"), dtRow.Item("Ort"), dtRow.Item("Lizenzkey"), dtRow.Item("Registrierung"), dtRow.Item("Freischaltung"), dtRow.Item("LizenzkeyZusatz")) '11.11.2011 - Analyse neuer Lizenzkey

            '11.11.2011 - Analyse neuer Lizenzkey
            If tmpLizenz.strMeldung = "" Then
                ' Rights are evaluated only when there is no message and bolGueltig is True. Any
                ' other result leaves the defaults, so such a row stays Gueltig False with
                ' Schulversion True.
                If tmpLizenz.bolGueltig = True Then
                    ' License kinds 1, 2, 5 and 6 are bound to a machine, while kinds 3, 4, 7 and
                    ' 8 are not. Any other value matches no case and keeps the defaults.
                    Select Case tmpLizenz.intLizenzart
                        Case 1, 2, 5, 6
                            '--- Hardwarekey pruefen
                            If tmpLizenz.intHDNrGesamt = CLng(strSYSMachineID) Then
                                ' Rights are read only from a non-empty LizenzkeyZusatz. A
                                ' matching key without one is still Gueltig but grants no PDF or
                                ' print rights.
                                If tmpLizenz.LizenzkeyZusatz <> "" Then
                                    tmpZusatzWertPDF.intZusatzWert = tmpLizenz.intZusatzWert
                                    Call GetLizenzZusatzWert(tmpZusatzWertPDF)
                                    dtRow.Item("PDFDrucken") = tmpZusatzWertPDF.bolPDFDrucken
                                    dtRow.Item("PDFSpeichern") = tmpZusatzWertPDF.bolPDFSpeichern
                                    dtRow.Item("PDFTextKopieren") = tmpZusatzWertPDF.bolPDFTextKopieren
                                    dtRow.Item("Drucken") = tmpZusatzWertPDF.bolDrucken
                                    dtRow.Item("GueltigAb") = tmpLizenz.datGueltigAb

                                End If
                                dtRow.Item("Gueltig") = True
                            End If

                        Case 3, 4, 7, 8
                            ' The same extra-rights decoding is used as above, but without a
                            ' machine check: every valid key of these kinds makes the row Gueltig.
                            If tmpLizenz.LizenzkeyZusatz <> "" Then
                                'Aufbereitung Zusätzliche Lizenzdaten
                                tmpZusatzWert.intZusatzWert = tmpLizenz.intZusatzWert
                                Call GetLizenzZusatzWert(tmpZusatzWert)

                                'Auslesen Zusatzlizenzdaten
                                dtRow.Item("PDFDrucken") = tmpZusatzWert.bolPDFDrucken
                                dtRow.Item("PDFSpeichern") = tmpZusatzWert.bolPDFSpeichern
                                dtRow.Item("PDFTextKopieren") = tmpZusatzWert.bolPDFTextKopieren
                                dtRow.Item("Drucken") = tmpZusatzWert.bolDrucken
                                dtRow.Item("GueltigAb") = tmpLizenz.datGueltigAb
                            End If
                            dtRow.Item("Gueltig") = True
                    End Select

                    ' Odd kinds 1, 3, 5 and 7 switch Schulversion to False, while even kinds keep
                    ' True. Schulversion changes only for valid keys, whether or not the machine
                    ' ID matched.
                    Select Case tmpLizenz.intLizenzart
                        Case 1, 3, 5, 7
                            'Schulversion auf False
                            dtRow.Item("Schulversion") = False
                    End Select

                End If
            End If
        Next
        'Post - Change
        dtAkt.AcceptChanges()

    End Sub

    ''' <summary>
    ''' This follows the same procedure as MakeAuswertungLizenzenZusatz, but for app licenses and
    ''' through GetAppLizenzGesamtDetail with five fields and no LizenzkeyZusatz. Every PDF and
    ''' print right stays False here, so only Gueltig and Schulversion vary. The text columns are
    ''' passed as loaded, including any DBNull values.
    ''' </summary>
    Private Sub MakeAuswertungAppLizenzenZusatz(ByRef dtAkt As DataTable)
        Dim dtRow As DataRow

        For Each dtRow In dtAkt.Rows
            dtRow.Item("Schulversion") = True
            dtRow.Item("PDFDrucken") = False
            dtRow.Item("PDFSpeichern") = False
            dtRow.Item("PDFTextKopieren") = False
            dtRow.Item("Drucken") = False
            dtRow.Item("Gueltig") = False

            Dim tmpLizenz As AppLizenzDetail
            Dim bolZusatz As Boolean = False

            '--- Zentraler Datendurchlauf je Lizenzart
            tmpLizenz = GetAppLizenzGesamtDetail(dtRow.Item("Name"), dtRow.Item("Ort"), dtRow.Item("Lizenzkey"), dtRow.Item("Registrierung"), dtRow.Item("Freischaltung")) '11.11.2011 - Analyse neuer Lizenzkey

            '11.11.2011 - Analyse neuer Lizenzkey
            If tmpLizenz.strMeldung = "" Then
                If tmpLizenz.bolGueltig = True Then
                    Select Case tmpLizenz.intLizenzart
                        Case 1, 2, 5, 6
                            '--- Hardwarekey pruefen
                            If tmpLizenz.intHDNrGesamt = CLng(strSYSMachineID) Then
                                dtRow.Item("PDFDrucken") = False
                                dtRow.Item("PDFSpeichern") = False
                                dtRow.Item("PDFTextKopieren") = False
                                dtRow.Item("Drucken") = False
                                dtRow.Item("Gueltig") = True
                            End If

                        Case 3, 4, 7, 8
                            dtRow.Item("PDFDrucken") = False
                            dtRow.Item("PDFSpeichern") = False
                            dtRow.Item("PDFTextKopieren") = False
                            dtRow.Item("Drucken") = False
                            dtRow.Item("Gueltig") = True
                    End Select

                    ' The same rule as for product licenses applies: odd license kinds clear
                    ' Schulversion for valid keys.
                    Select Case tmpLizenz.intLizenzart
                        Case 1, 3, 5, 7
                            'Schulversion auf False
                            dtRow.Item("Schulversion") = False
                    End Select

                End If
            End If
        Next
        'Post - Change
        dtAkt.AcceptChanges()

    End Sub

    'E --- Erstellt das zentrale Datenset
    Public Function MakeDSWoerterbuch(ByVal strIDWoerterbuchProduktion As String) As String
        ' The function loads one dictionary production into dsWoerterbuch: the production row, its
        ' contents, an empty staBegriffListe with a fixed schema, and its links. It returns "" on
        ' success, "Conn" when the connection fails and "Fehler" when any later step throws; later
        ' steps still run after an error.
        Dim strSQL, strFehler As String
        Dim dtRow As DataRow
        strFehler = ""

        'Prüfen ob Dataset bereits geladen ist? 
        If dsWoerterbuch.Tables.Contains("staWoerterbuchProduktionInhalt") = True AndAlso strWoerterbuchGeladen = If(strIDWoerterbuchProduktion, "") Then
            ' The early return requires both a matching ID and the content table. Calling twice
            ' with the same ID loads only once. After MakeStart replaces dsWoerterbuch, the table
            ' is missing and the data are loaded again even for the same ID. A Nothing argument is
            ' treated as "".
            Return strFehler
        End If

        '--- Zugriff auf das Wörterbuch-File
        myConn = New OleDb.OleDbConnection(strConnectionWBRead)

        Try
            ' If the connection fails to open, the function returns "Conn" before touching
            ' dsWoerterbuch, so the previously loaded dictionary and strWoerterbuchGeladen stay
            ' unchanged.
            myConn.Open()
        Catch ex As Exception
            strFehler = "Conn"
            MsgBox(ex.Message)
            myConn.Dispose()
            Return strFehler
        Finally
        End Try

        dsWoerterbuch.Dispose()
        ' The old data set is dropped only after the connection has opened. From here on, an error
        ' can leave some tables empty or missing.
        dsWoerterbuch = New DataSet

        '017.2 --- 1. Produktion ------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDWoerterbuchProduktion, Bezeichnung, Stichdatum, Aenderungsdatum, CountBegriffe, CountLink, nAktiv"
        strSQL = strSQL & " FROM staWoerterbuchProduktion"
        ' OLE DB uses positional ? placeholders, so the parameter name is ignored and the order in
        ' which parameters are added must follow the placeholders. Each query here has exactly one
        ' placeholder.
        strSQL = strSQL & " WHERE IDWoerterbuchProduktion=?"

        Dim cmdRox As New OleDb.OleDbCommand(strSQL, myConn)
        cmdRox.Parameters.AddWithValue("@IDWoerterbuchProduktion", If(strIDWoerterbuchProduktion, ""))
        Dim datRox As OleDb.OleDbDataAdapter
        Try
            'Neue Tabelle aufbauen
            dsWoerterbuch.Tables.Add("staWoerterbuchProduktion")

            'Originaltabelle füllen
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            ' The empty table is added first and Fill then creates its columns from the result, so
            ' the table exists even when Fill throws.
            datRox.Fill(dsWoerterbuch, "staWoerterbuchProduktion")

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
            strFehler = "Fehler"
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        '017.2 --- 1. Produktion ------------------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDWoerterbuchProduktionInhalt, IDBegriff, IDProduktVersion, IDWeiterePublikationen, IDOrganisation, Begriff, BegriffRTF, Kurz, KurzRTF, Abkuerzung, Definition, DefinitionRTF, Veraltet, nAktiv, BegriffBook, BegriffMitKurz, strInhaltNummer, PubArt, Sortierung, Seite"
        strSQL = strSQL & " FROM staWoerterbuchProduktionInhalt"
        strSQL = strSQL & " WHERE IDWoerterbuchProduktion=?"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        ' A new command with its own parameter is created for each query, because the previous
        ' command was disposed after its fill.
        cmdRox.Parameters.AddWithValue("@IDWoerterbuchProduktion", If(strIDWoerterbuchProduktion, ""))
        Try
            'Neue Tabelle aufbauen
            dsWoerterbuch.Tables.Add("staWoerterbuchProduktionInhalt")

            'Originaltabelle füllen
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            ' staWoerterbuchProduktionInhalt is the table that the cache check at the start looks
            ' for.
            datRox.Fill(dsWoerterbuch, "staWoerterbuchProduktionInhalt")

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
            strFehler = "Fehler"
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        'Neue Tabelle aufbauen
        Try
            ' staBegriffListe receives only a schema here and no rows. It repeats most content
            ' fields, without the RTF and ID-key columns, and adds the search columns that follow.
            dsWoerterbuch.Tables.Add("staBegriffListe")
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("IDBegriff", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("IDProduktVersion", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("IDWeiterePublikationen", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("IDOrganisation", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Begriff", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Kurz", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Abkuerzung", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Definition", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Veraltet", Type.GetType("System.Boolean"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("nAktiv", Type.GetType("System.Boolean"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("BegriffBook", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("BegriffMitKurz", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("strInhaltNummer", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("PubArt", Type.GetType("System.Int64"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Sortierung", Type.GetType("System.String"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("Seite", Type.GetType("System.Int64"))

            ' These are the search-state columns: whether a row is a search term, whether it
            ' matched in Begriff or Definition, a position and an open-button text. Nothing in
            ' this function fills them.
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("bolIstSuchBegriff", Type.GetType("System.Boolean"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("bolAusBegriff", Type.GetType("System.Boolean"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("bolAusDefinition", Type.GetType("System.Boolean"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("intPos", Type.GetType("System.Int64"))
            dsWoerterbuch.Tables("staBegriffListe").Columns.Add("butOeffnen", Type.GetType("System.String"))
        Catch ex As Exception
            MsgBox(ex.Message)
            strFehler = "Fehler"
        Finally
        End Try

        '017.2 --- 1. Produktion - Links ----------------------------------------------------------------------------------------------------------
        strSQL = "SELECT IDWoerterbuchProduktionLinks, IDBegriffLinks, IDBegriff, IDBegriffZU, BStart, BEnde"
        strSQL = strSQL & " FROM staWoerterbuchProduktionLinks"
        strSQL = strSQL & " WHERE IDWoerterbuchProduktion=?"

        cmdRox = New OleDb.OleDbCommand(strSQL, myConn)
        cmdRox.Parameters.AddWithValue("@IDWoerterbuchProduktion", If(strIDWoerterbuchProduktion, ""))
        Try
            'Neue Tabelle aufbauen
            dsWoerterbuch.Tables.Add("staWoerterbuchProduktionLinks")

            'Originaltabelle füllen
            datRox = New OleDb.OleDbDataAdapter(cmdRox)
            ' Links are loaded into their own table in the same way as the other two queries,
            ' filtered by the same production ID.
            datRox.Fill(dsWoerterbuch, "staWoerterbuchProduktionLinks")

            datRox.Dispose()
            cmdRox.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
            strFehler = "Fehler"
        Finally
            datRox.Dispose()
            cmdRox.Dispose()
        End Try

        ' The connection is closed after the last query. The link fill has already run, whether or
        ' not it succeeded.
        myConn.Close()
        myConn.Dispose()

        ' The cache ID is recorded even when strFehler is "Fehler". Because the content table is
        ' added before its Fill, a later call with the same ID then returns early without loading
        ' the data again.
        strWoerterbuchGeladen = If(strIDWoerterbuchProduktion, "")

        ' The result is "" only when all three fills and the list definition succeeded; otherwise
        ' it is "Fehler".
        Return strFehler
    End Function


#End Region
End Module
