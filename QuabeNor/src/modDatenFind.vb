' Looks up PDF metadata, license rights, start page and page count for an article ID. It does this
' by running DataTable.Select filters of the form IDStruktur='id' or IDArtikel='id' against shared
' in-memory DataTables. GetArtikelLizenzPDFDaten merges license fields from every product group
' tied to the article. When the article also appears in an app table, it fills the fields still
' empty from the first dtAppLizenzen row. GetArtikelDokumentPDFDaten builds a title and a PDF name
' from table-of-contents rows, and the page functions search several tables in a fixed order,
' returning the first non-null value or 0. All functions only read the shared tables, so these
' must be filled before any call, or Select on a Nothing table throws.
Option Explicit On

Module modDatenFind

    ' ** DS: Metadaten PDF ausgeben
    Public Structure DokumentPDFDaten
        ''' <summary>
        ''' The ID taken from IDStruktur of the last matching table-of-contents row; it stays empty
        ''' when the ID matches nothing.
        ''' </summary>
        Dim strIDArtikel As String
        Dim strNummer As String
        Dim strBezeichnung As String
        ''' <summary>
        ''' NUMMER and Titel joined by one space and trimmed, so it never starts or ends with the
        ''' separator.
        ''' </summary>
        Dim strBezeichnungGesamt As String
        Dim strArtikelDatei As String
        ''' <summary>
        ''' The article ID, followed by a pipe and the file name when DateiDatei is not null, for
        ''' example X|a.pdf.
        ''' </summary>
        Dim strPDFName As String
        Dim strIDProduktgruppe As String
        ''' <summary>
        ''' Set only to an empty string by GetArtikelDokumentPDFDaten, whichever rows match.
        ''' </summary>
        Dim strProduktgruppe As String
    End Structure

    ''' <summary>
    ''' Result of GetArtikelLizenzPDFDaten. Empty strings and False flags mean that no source
    ''' supplied a value, except bolSchulversion, which starts True and can only be switched off.
    ''' </summary>
    Public Structure LizenzPDFDaten
        Dim strKunde As String
        Dim strOrt As String

        Dim Lizenzkey As String
        Dim Registrierkey As String
        Dim Freischaltkey As String
        Dim LizenzkeyZusatz As String
        ''' <summary>
        ''' Kept as text although it is filled from a column that is compared numerically with 0 and
        ''' converted on assignment.
        ''' </summary>
        Dim strIDINTProduktgruppe As String

        Dim bolPDFDrucken As Boolean
        Dim bolPDFSpeichern As Boolean
        Dim bolPDFSeitenSpeichern As Boolean
        Dim bolPDFTextKopieren As Boolean
        Dim bolDrucken As Boolean

        Dim bolSchulversion As Boolean
        ''' <summary>
        ''' Stays at the default Date value from Nothing when no product group row has a non-null
        ''' GueltigAb.
        ''' </summary>
        Dim datGueltigAb As Date
        Dim bolGueltig As Boolean
        ''' <summary>
        ''' Filled only in the second pass, from the app table of contents, so it is empty for
        ''' articles missing from every app table.
        ''' </summary>
        Dim strIDWoerterbuchProduktion As String
    End Structure

    ''' <summary>
    ''' Gathers license data for one article in two passes. The first pass reads every product group
    ''' row linked to the article. The second runs only if the article appears in dtAppArtikel,
    ''' dtAppProdukt or dtAppProduktVersionen, and reads the first dtAppLizenzen row and
    ''' dtPubAppInhaltsverzeichnis. Text fields keep the first non-empty value found and are never
    ''' overwritten. The PDF flags, bolDrucken and bolGueltig become True if any source says True.
    ''' With no matches the defaults set below are returned.
    ''' </summary>
    Public Function GetArtikelLizenzPDFDaten(ByVal strIDArtikel As String) As LizenzPDFDaten
        Dim bolLizenzArtikel As Boolean = False
        Dim LizenzPDFDaten As New LizenzPDFDaten

        ' Every field is set so that callers get empty strings rather than Nothing, and so the
        ' fill-only-if-empty checks below start from a known state.
        LizenzPDFDaten.bolGueltig = False

        LizenzPDFDaten.strKunde = ""
        LizenzPDFDaten.strOrt = ""
        LizenzPDFDaten.Lizenzkey = ""
        LizenzPDFDaten.Registrierkey = ""
        LizenzPDFDaten.Freischaltkey = ""
        LizenzPDFDaten.LizenzkeyZusatz = ""
        LizenzPDFDaten.strIDINTProduktgruppe = ""

        LizenzPDFDaten.bolPDFDrucken = False
        LizenzPDFDaten.bolPDFSpeichern = False
        LizenzPDFDaten.bolPDFSeitenSpeichern = False
        LizenzPDFDaten.bolPDFTextKopieren = False
        LizenzPDFDaten.bolDrucken = False
        ' The opposite default to the other flags: any source with False or a null value clears
        ' it, and nothing sets it back to True.
        LizenzPDFDaten.bolSchulversion = True
        LizenzPDFDaten.datGueltigAb = Nothing
        LizenzPDFDaten.strIDWoerterbuchProduktion = ""

        ' Local scratch table that collects the product group IDs linked to the article from two
        ' sources, before duplicates are dropped.
        Dim dtProduktgruppe As New DataTable
        dtProduktgruppe.Columns.Add("IDProduktgruppe", Type.GetType("System.String"))

        Dim drGefunden() As DataRow
        Dim drPubInhaltsverzeichnis As DataRow
        Dim drProduktgruppenArtikelgruppenArtikel As DataRow
        Dim drNew As DataRow

        Dim drAppArtikel() As DataRow
        Dim drAppProdukt() As DataRow
        Dim drAppProduktVersionen() As DataRow

        Dim drProduktgruppen As DataRow
        Dim drLizenzen As DataRow

        Dim strIDProduktgruppe As String
        Dim strIDProduktgruppeTest As String

        Dim drPubAppInhaltsverzeichnis As DataRow
        strIDProduktgruppeTest = ""

        ' First source: table-of-contents rows whose IDStruktur is the article ID; rows whose
        ' IDProduktgruppe is null or empty add nothing.
        drGefunden = dtPubInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
        For Each drPubInhaltsverzeichnis In drGefunden
            If Not IsDBNull(drPubInhaltsverzeichnis("IDProduktgruppe")) Then
                If drPubInhaltsverzeichnis("IDProduktgruppe") <> "" Then
                    drNew = dtProduktgruppe.NewRow
                    drNew.BeginEdit()
                    drNew("IDProduktgruppe") = drPubInhaltsverzeichnis("IDProduktgruppe")
                    drNew.EndEdit()
                    dtProduktgruppe.Rows.Add(drNew)
                End If
            End If
        Next
        ' Accepting the added rows puts them in the Unchanged state, which the Delete in the
        ' duplicate loop below relies on.
        dtProduktgruppe.AcceptChanges()

        ' ** Produktgruppe in Zuordnungstabelle finden
        drGefunden = dtProduktgruppenArtikelgruppenArtikel.Select("IDArtikel='" + strIDArtikel + "'", "")
        ' Second source: the product group assignment rows for the article, appended after the
        ' table-of-contents IDs with the same null and empty checks.
        For Each drProduktgruppenArtikelgruppenArtikel In drGefunden
            If Not IsDBNull(drProduktgruppenArtikelgruppenArtikel("IDProduktgruppe")) Then
                If drProduktgruppenArtikelgruppenArtikel("IDProduktgruppe") <> "" Then
                    drNew = dtProduktgruppe.NewRow
                    drNew.BeginEdit()
                    drNew("IDProduktgruppe") = drProduktgruppenArtikelgruppenArtikel("IDProduktgruppe")
                    drNew.EndEdit()
                    dtProduktgruppe.Rows.Add(drNew)
                End If
            End If
        Next
        dtProduktgruppe.AcceptChanges()

        ' Drops a row only when its ID equals the ID kept just before it, so only consecutive
        ' duplicates go. For example A, A, B becomes A, B, while A, B, A stays as it is and group
        ' A is merged twice.
        strIDProduktgruppe = ""
        strIDProduktgruppeTest = ""
        For Each drNew In dtProduktgruppe.Rows
            strIDProduktgruppe = drNew("IDProduktgruppe")
            If strIDProduktgruppe <> strIDProduktgruppeTest Then
                strIDProduktgruppeTest = strIDProduktgruppe
            Else
                ' Because the rows were accepted above, Delete only marks this row as Deleted
                ' instead of removing it from the Rows collection being enumerated.
                drNew.Delete()
            End If
        Next
        ' Removes the rows marked Deleted, leaving the list of groups that the merge loop walks.
        dtProduktgruppe.AcceptChanges()

        ' ** ist der Artikel in der Produktgruppe?
        drAppArtikel = dtAppArtikel.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drAppArtikel.Length > 0 Then
            bolLizenzArtikel = True
        End If
        drAppProdukt = dtAppProdukt.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drAppProdukt.Length > 0 Then
            bolLizenzArtikel = True
        End If
        drAppProduktVersionen = dtAppProduktVersionen.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drAppProduktVersionen.Length > 0 Then
            bolLizenzArtikel = True
        End If

        ' Groups are merged in scratch-table order, and within each group the rows are sorted by
        ' IDINTProduktgruppe. For every text field the first non-empty value in that order wins:
        ' if the lowest-numbered row has an empty Name and the next has one, the next row's Name
        ' is used.
        If dtProduktgruppe.Rows.Count > 0 Then
            ' ** Produktgruppe in Kassettenstamm finden
            For Each drNew In dtProduktgruppe.Rows
                For Each drProduktgruppen In dtProduktgruppen.Select("IDProduktgruppe='" & drNew("IDProduktgruppe") & "'", "IDINTProduktgruppe")

                    ' ** Kunde
                    If LizenzPDFDaten.strKunde = "" Then
                        If Not IsDBNull(drProduktgruppen("Name")) Then
                            If drProduktgruppen("Name") <> "" Then
                                LizenzPDFDaten.strKunde = drProduktgruppen("Name")
                            End If
                        End If
                    End If

                    ' ** Ort
                    If LizenzPDFDaten.strOrt = "" Then
                        If Not IsDBNull(drProduktgruppen("Ort")) Then
                            If drProduktgruppen("Ort") <> "" Then
                                LizenzPDFDaten.strOrt = drProduktgruppen("Ort")
                            End If
                        End If
                    End If

                    ' ** Lizenzkey
                    If LizenzPDFDaten.Lizenzkey = "" Then
                        If Not IsDBNull(drProduktgruppen("Lizenzkey")) Then
                            If drProduktgruppen("Lizenzkey") <> "" Then
                                LizenzPDFDaten.Lizenzkey = drProduktgruppen("Lizenzkey")
                            End If
                        End If
                    End If

                    ' ** Registrierkey
                    If LizenzPDFDaten.Registrierkey = "" Then
                        If Not IsDBNull(drProduktgruppen("Registrierung")) Then
                            If drProduktgruppen("Registrierung") <> "" Then
                                LizenzPDFDaten.Registrierkey = drProduktgruppen("Registrierung")
                            End If
                        End If
                    End If

                    ' ** Freischaltkey
                    If LizenzPDFDaten.Freischaltkey = "" Then
                        If Not IsDBNull(drProduktgruppen("Freischaltung")) Then
                            If drProduktgruppen("Freischaltung") <> "" Then
                                LizenzPDFDaten.Freischaltkey = drProduktgruppen("Freischaltung")
                            End If
                        End If
                    End If

                    ' ** LizenzkeyZusatz
                    If LizenzPDFDaten.LizenzkeyZusatz = "" Then
                        If Not IsDBNull(drProduktgruppen("LizenzkeyZusatz")) Then
                            If drProduktgruppen("LizenzkeyZusatz") <> "" Then
                                LizenzPDFDaten.LizenzkeyZusatz = drProduktgruppen("LizenzkeyZusatz")
                            End If
                        End If
                    End If

                    ' ** Produktgrupp-Herkunft
                    If LizenzPDFDaten.strIDINTProduktgruppe = "" Then
                        If Not IsDBNull(drProduktgruppen("IDINTProduktgruppe")) Then
                            ' Only positive values count, so a row with 0 leaves the field empty
                            ' for a later row to fill.
                            If drProduktgruppen("IDINTProduktgruppe") > 0 Then
                                LizenzPDFDaten.strIDINTProduktgruppe = drProduktgruppen("IDINTProduktgruppe")
                            End If
                        End If
                    End If

                    ' ** PDFDrucken
                    If LizenzPDFDaten.bolPDFDrucken = False Then
                        ' Each permission flag works as an OR across rows: one True sets it, and
                        ' False or null never resets it.
                        If Not IsDBNull(drProduktgruppen("PDFDrucken")) Then
                            If drProduktgruppen("PDFDrucken") = True Then
                                LizenzPDFDaten.bolPDFDrucken = True
                            End If
                        End If
                    End If

                    ' ** PDFSpeichern
                    If LizenzPDFDaten.bolPDFSpeichern = False Then
                        If Not IsDBNull(drProduktgruppen("PDFSpeichern")) Then
                            If drProduktgruppen("PDFSpeichern") = True Then
                                LizenzPDFDaten.bolPDFSpeichern = True
                            End If
                        End If
                    End If

                    ' ** PDFSeitenSpeichern
                    If LizenzPDFDaten.bolPDFSeitenSpeichern = False Then
                        If Not IsDBNull(drProduktgruppen("PDFSeitenSpeichern")) Then
                            If drProduktgruppen("PDFSeitenSpeichern") = True Then
                                LizenzPDFDaten.bolPDFSeitenSpeichern = True
                            End If
                        End If
                    End If

                    ' ** PDFTextKopieren
                    If LizenzPDFDaten.bolPDFTextKopieren = False Then
                        If Not IsDBNull(drProduktgruppen("PDFTextKopieren")) Then
                            If drProduktgruppen("PDFTextKopieren") = True Then
                                LizenzPDFDaten.bolPDFTextKopieren = True
                            End If
                        End If
                    End If

                    ' ** Drucken
                    If LizenzPDFDaten.bolDrucken = False Then
                        If Not IsDBNull(drProduktgruppen("Drucken")) Then
                            If drProduktgruppen("Drucken") = True Then
                                LizenzPDFDaten.bolDrucken = True
                            End If
                        End If
                    End If

                    ' ** Schulversion
                    If LizenzPDFDaten.bolSchulversion = True Then
                        If Not IsDBNull(drProduktgruppen("Schulversion")) Then
                            If drProduktgruppen("Schulversion") = False Then
                                LizenzPDFDaten.bolSchulversion = False
                            End If
                        Else
                            LizenzPDFDaten.bolSchulversion = False
                        End If
                    End If

                    ' ** GueltigAb
                    If Not IsDBNull(drProduktgruppen("GueltigAb")) Then
                        LizenzPDFDaten.datGueltigAb = drProduktgruppen("GueltigAb")
                    End If

                    ' ** Gueltig
                    If LizenzPDFDaten.bolGueltig = False Then
                        If Not IsDBNull(drProduktgruppen("Gueltig")) Then
                            If drProduktgruppen("Gueltig") = True Then
                                LizenzPDFDaten.bolGueltig = True
                            End If
                        End If
                    End If
                Next
            Next
        End If

        ' ** Artikel, Produkt oder Version gefunden?
        If bolLizenzArtikel = True Then
            ' Only the first dtAppLizenzen row is read, and only fields still empty or False are
            ' filled, so product group values take precedence. LizenzkeyZusatz,
            ' strIDINTProduktgruppe and datGueltigAb are not touched here, and an empty
            ' dtAppLizenzen skips the whole second pass.
            If dtAppLizenzen.Rows.Count > 0 Then
                ' ** Lizenzen bearbeiten
                drLizenzen = dtAppLizenzen.Rows(0)

                ' ** Kunde
                If LizenzPDFDaten.strKunde = "" Then
                    If Not IsDBNull(drLizenzen("Name")) Then
                        If drLizenzen("Name") <> "" Then
                            LizenzPDFDaten.strKunde = drLizenzen("Name")
                        End If
                    End If
                End If

                ' ** Ort
                If LizenzPDFDaten.strOrt = "" Then
                    If Not IsDBNull(drLizenzen("Ort")) Then
                        If drLizenzen("Ort") <> "" Then
                            LizenzPDFDaten.strOrt = drLizenzen("Ort")
                        End If
                    End If
                End If

                ' ** Lizenzkey
                If LizenzPDFDaten.Lizenzkey = "" Then
                    If Not IsDBNull(drLizenzen("Lizenzkey")) Then
                        If drLizenzen("Lizenzkey") <> "" Then
                            LizenzPDFDaten.Lizenzkey = drLizenzen("Lizenzkey")
                        End If
                    End If
                End If

                ' ** Registrierkey
                If LizenzPDFDaten.Registrierkey = "" Then
                    If Not IsDBNull(drLizenzen("Registrierung")) Then
                        If drLizenzen("Registrierung") <> "" Then
                            LizenzPDFDaten.Registrierkey = drLizenzen("Registrierung")
                        End If
                    End If
                End If

                ' ** Freischaltkey
                If LizenzPDFDaten.Freischaltkey = "" Then
                    If Not IsDBNull(drLizenzen("Freischaltung")) Then
                        If drLizenzen("Freischaltung") <> "" Then
                            LizenzPDFDaten.Freischaltkey = drLizenzen("Freischaltung")
                        End If
                    End If
                End If

                ' ** PDFDrucken
                If LizenzPDFDaten.bolPDFDrucken = False Then
                    If Not IsDBNull(drLizenzen("PDFDrucken")) Then
                        If drLizenzen("PDFDrucken") = True Then
                            LizenzPDFDaten.bolPDFDrucken = True
                        End If
                    End If
                End If

                ' ** PDFSpeichern
                If LizenzPDFDaten.bolPDFSpeichern = False Then
                    If Not IsDBNull(drLizenzen("PDFSpeichern")) Then
                        If drLizenzen("PDFSpeichern") = True Then
                            LizenzPDFDaten.bolPDFSpeichern = True
                        End If
                    End If
                End If

                ' ** PDFSeitenSpeichern
                If LizenzPDFDaten.bolPDFSeitenSpeichern = False Then
                    If Not IsDBNull(drLizenzen("PDFSeitenSpeichern")) Then
                        If drLizenzen("PDFSeitenSpeichern") = True Then
                            LizenzPDFDaten.bolPDFSeitenSpeichern = True
                        End If
                    End If
                End If

                ' ** PDFTextKopieren
                If LizenzPDFDaten.bolPDFTextKopieren = False Then
                    If Not IsDBNull(drLizenzen("PDFTextKopieren")) Then
                        If drLizenzen("PDFTextKopieren") = True Then
                            LizenzPDFDaten.bolPDFTextKopieren = True
                        End If
                    End If
                End If

                ' ** Drucken
                If LizenzPDFDaten.bolDrucken = False Then
                    If Not IsDBNull(drLizenzen("Drucken")) Then
                        If drLizenzen("Drucken") = True Then
                            LizenzPDFDaten.bolDrucken = True
                        End If
                    End If
                End If

                ' ** Schulversion
                If LizenzPDFDaten.bolSchulversion = True Then
                    ' Same rule as in the first pass: a False or null Schulversion in the license
                    ' row clears the flag.
                    If Not IsDBNull(drLizenzen("Schulversion")) Then
                        If drLizenzen("Schulversion") = False Then
                            LizenzPDFDaten.bolSchulversion = False
                        End If
                    Else
                        LizenzPDFDaten.bolSchulversion = False
                    End If
                End If


                ' ** Gueltig
                If LizenzPDFDaten.bolGueltig = False Then
                    ' AndAlso keeps the True comparison from running on a DBNull value.
                    If Not IsDBNull(drLizenzen("Gueltig")) AndAlso drLizenzen("Gueltig") = True Then
                        LizenzPDFDaten.bolGueltig = True
                    End If
                End If

                ' If no earlier source granted printing, the drucken column of the first matching
                ' app table-of-contents row can still grant it.
                If LizenzPDFDaten.bolDrucken = False Then
                    drGefunden = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
                    If drGefunden.Length > 0 Then
                        drPubAppInhaltsverzeichnis = drGefunden(0)
                        If Not IsDBNull(drPubAppInhaltsverzeichnis("drucken")) Then
                            If drPubAppInhaltsverzeichnis("drucken") = True Then
                                LizenzPDFDaten.bolDrucken = True
                            End If
                        End If
                    End If
                End If

                ' Reads the same first app table-of-contents row as the print check above; an
                ' empty or null IDWoerterbuchProduktion leaves the field empty.
                If LizenzPDFDaten.strIDWoerterbuchProduktion = "" Then
                    drGefunden = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
                    If drGefunden.Length > 0 Then
                        drPubAppInhaltsverzeichnis = drGefunden(0)
                        If Not IsDBNull(drPubAppInhaltsverzeichnis("IDWoerterbuchProduktion")) Then
                            If drPubAppInhaltsverzeichnis("IDWoerterbuchProduktion") <> "" Then
                                LizenzPDFDaten.strIDWoerterbuchProduktion = drPubAppInhaltsverzeichnis("IDWoerterbuchProduktion")
                            End If
                        End If
                    End If
                End If

            End If
        End If


        ' Returns the merged structure, which is just the defaults when the ID matched nothing.
        GetArtikelLizenzPDFDaten = LizenzPDFDaten
    End Function

    ''' <summary>
    ''' Fills document metadata from the table-of-contents rows for the ID, first from
    ''' dtPubInhaltsverzeichnis and then from dtPubAppInhaltsverzeichnis. Every matching row
    ''' overwrites the fields, so the last matching row decides, with app rows last. A null column
    ''' keeps the value from an earlier row, while strPDFName is rebuilt on every row. With no
    ''' matching row, all fields stay empty.
    ''' </summary>
    Public Function GetArtikelDokumentPDFDaten(ByVal strIDArtikel As String) As DokumentPDFDaten
        Dim drPubInhaltsverzeichnis As DataRow
        Dim dtDokumentPDFDaten As New DokumentPDFDaten
        dtDokumentPDFDaten.strIDArtikel = ""
        dtDokumentPDFDaten.strNummer = ""
        dtDokumentPDFDaten.strBezeichnung = ""
        dtDokumentPDFDaten.strBezeichnungGesamt = ""
        dtDokumentPDFDaten.strArtikelDatei = ""
        dtDokumentPDFDaten.strPDFName = ""
        dtDokumentPDFDaten.strIDProduktgruppe = ""
        dtDokumentPDFDaten.strProduktgruppe = ""

        For Each drPubInhaltsverzeichnis In dtPubInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
            dtDokumentPDFDaten.strIDArtikel = drPubInhaltsverzeichnis("IDStruktur")
            If Not IsDBNull(drPubInhaltsverzeichnis("NUMMER")) Then
                dtDokumentPDFDaten.strNummer = drPubInhaltsverzeichnis("NUMMER")
            End If
            If Not IsDBNull(drPubInhaltsverzeichnis("Titel")) Then
                dtDokumentPDFDaten.strBezeichnung = drPubInhaltsverzeichnis("Titel")
            End If
            ' Trim drops the separator when one part is empty. NUMMER 12 and Titel Intro give 12
            ' Intro, and an empty NUMMER gives Intro.
            dtDokumentPDFDaten.strBezeichnungGesamt = Trim(dtDokumentPDFDaten.strNummer + " " + dtDokumentPDFDaten.strBezeichnung)
            ' Rebuilt from the ID on every row. A row with a null DateiDatei therefore leaves only
            ' the ID, even though strArtikelDatei still holds a file name from an earlier row.
            dtDokumentPDFDaten.strPDFName = dtDokumentPDFDaten.strIDArtikel
            If Not IsDBNull(drPubInhaltsverzeichnis("DateiDatei")) Then
                dtDokumentPDFDaten.strArtikelDatei = drPubInhaltsverzeichnis("DateiDatei")
                ' For example, ID X and DateiDatei a.pdf give X|a.pdf.
                dtDokumentPDFDaten.strPDFName = dtDokumentPDFDaten.strPDFName + "|" + dtDokumentPDFDaten.strArtikelDatei
            End If
            ' The only place the product group ID is set; a matching app row in the next loop
            ' clears it again.
            If Not IsDBNull(drPubInhaltsverzeichnis("IDProduktgruppe")) Then
                dtDokumentPDFDaten.strIDProduktgruppe = drPubInhaltsverzeichnis("IDProduktgruppe")
            End If
            dtDokumentPDFDaten.strProduktgruppe = ""
        Next
        ' Same steps for the app table of contents, except that product group fields are cleared
        ' rather than read.
        For Each drPubInhaltsverzeichnis In dtPubAppInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
            dtDokumentPDFDaten.strIDArtikel = drPubInhaltsverzeichnis("IDStruktur")
            If Not IsDBNull(drPubInhaltsverzeichnis("NUMMER")) Then
                dtDokumentPDFDaten.strNummer = drPubInhaltsverzeichnis("NUMMER")
            End If
            If Not IsDBNull(drPubInhaltsverzeichnis("Titel")) Then
                dtDokumentPDFDaten.strBezeichnung = drPubInhaltsverzeichnis("Titel")
            End If
            dtDokumentPDFDaten.strBezeichnungGesamt = Trim(dtDokumentPDFDaten.strNummer + " " + dtDokumentPDFDaten.strBezeichnung)
            dtDokumentPDFDaten.strPDFName = dtDokumentPDFDaten.strIDArtikel
            If Not IsDBNull(drPubInhaltsverzeichnis("DateiDatei")) Then
                dtDokumentPDFDaten.strArtikelDatei = drPubInhaltsverzeichnis("DateiDatei")
                dtDokumentPDFDaten.strPDFName = dtDokumentPDFDaten.strPDFName + "|" + dtDokumentPDFDaten.strArtikelDatei
            End If
            ' A match in the app table of contents overrides any product group taken from the
            ' first loop with an empty value.
            dtDokumentPDFDaten.strIDProduktgruppe = ""
            dtDokumentPDFDaten.strProduktgruppe = ""
        Next

        GetArtikelDokumentPDFDaten = dtDokumentPDFDaten

    End Function

    ''' <summary>
    ''' Returns the StartSeite of the first source that has one, searching in this order: table of
    ''' contents, product group assignment, app articles, app products, app product versions,
    ''' dtAktuellStrasse, then dtAktuellSchiene. Only the first matching row of each table is
    ''' checked. A table without a match, or whose first row has a null StartSeite, passes the
    ''' search on to the next table.
    ''' </summary>
    Public Function GetArtikelSeite(ByVal strIDArtikel As String) As Long
        Dim drArtikel() As DataRow
        Dim drNew As DataRow
        ' Default result, returned when no source supplies a StartSeite.
        GetArtikelSeite = 0
        drArtikel = dtPubInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        End If
        ' Tables other than the table of contents are matched on IDArtikel instead of IDStruktur.
        drArtikel = dtProduktgruppenArtikelgruppenArtikel.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        End If
        drArtikel = dtAppArtikel.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        End If
        drArtikel = dtAppProdukt.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        End If
        drArtikel = dtAppProduktVersionen.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        End If
        drArtikel = dtAktuellStrasse.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        End If
        ' Last source: if it also has no usable row, the function ends with the default 0.
        drArtikel = dtAktuellSchiene.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelSeite = drNew("StartSeite")
                Exit Function
            End If
        Else
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Same search order and rules as GetArtikelSeite, but it reads PDFSeiten instead of StartSeite
    ''' and returns 0 when no source has a value.
    ''' </summary>
    Public Function GetArtikelSeitenAnzahl(ByVal strIDArtikel As String) As Long
        Dim drArtikel() As DataRow
        Dim drNew As DataRow
        ' Default result, so an unknown article reports zero pages.
        GetArtikelSeitenAnzahl = 0
        drArtikel = dtPubInhaltsverzeichnis.Select("IDStruktur='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        End If
        ' Reached only when the table-of-contents row is missing or its PDFSeiten is null.
        drArtikel = dtProduktgruppenArtikelgruppenArtikel.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        End If
        drArtikel = dtAppArtikel.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        End If
        drArtikel = dtAppProdukt.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        End If
        drArtikel = dtAppProduktVersionen.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        End If
        drArtikel = dtAktuellStrasse.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        End If
        ' Last source: no match or a null PDFSeiten here leaves the result at 0.
        drArtikel = dtAktuellSchiene.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("PDFSeiten")) Then
                GetArtikelSeitenAnzahl = drNew("PDFSeiten")
                Exit Function
            End If
        Else
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Returns True when the article's first row in dtAktuellStrasse, or failing that in
    ''' dtAktuellSchiene, has a non-null StartSeite. An article absent from both tables, or present
    ''' only with null StartSeite, gives False. No license table is consulted.
    ''' </summary>
    Public Function GetArtikelOhneLizenz(ByVal strIDArtikel As String) As Boolean
        Dim drArtikel() As DataRow
        Dim drNew As DataRow
        ' False unless one of the two tables below proves otherwise.
        GetArtikelOhneLizenz = False
        drArtikel = dtAktuellStrasse.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelOhneLizenz = True
                Exit Function
            End If
        End If
        ' Checked only when dtAktuellStrasse had no row, or its first row had a null StartSeite.
        drArtikel = dtAktuellSchiene.Select("IDArtikel='" + strIDArtikel + "'", "")
        If drArtikel.Length > 0 Then
            drNew = drArtikel(0)
            If Not IsDBNull(drNew("StartSeite")) Then
                GetArtikelOhneLizenz = True
                Exit Function
            End If
        Else
            Exit Function
        End If
    End Function

End Module
