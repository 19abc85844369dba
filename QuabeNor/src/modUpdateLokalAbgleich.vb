Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Abgleich der Update-Daten (Datenträger oder Web-Service) mit dem lokalen Datenbestand. Das
''' Ergebnis ist der Datensatz, den die Schreib-Module erwarten (modUpdateCDClientSchreiben,
''' modUpdateServerClientSchreiben, modUpdateAppServerClientSchreiben): je Tabelle nur die neuen
''' und geänderten Zeilen, mit allen lokalen Spalten und den Merkern upAenderung, upNeu,
''' upDownload und upDelete (nie DBNull).
''' </summary>
Module modUpdateLokalAbgleich

    ''' <summary>
    ''' Tabelle, Schlüsselspalte und Dateispalte (leer: Tabelle ohne Dokumente) der Produktgruppen-
    ''' Tabellen, in der Reihenfolge der Schreib-Module.
    ''' </summary>
    Public ReadOnly arrAboUpdateTabellen(,) As String = {
        {"vgProduktgruppe", "IDProduktgruppe", ""},
        {"staCDProduktion", "IDCDProduktion", "InhaltDatei"},
        {"staProduktgruppenstruktur", "IDProduktgruppenStruktur", ""},
        {"staProduktgruppenstrukturAusnahmen", "IDProduktgruppenStrukturAusnahmen", ""},
        {"staProduktVersionen", "IDProduktVersion", "DateiDatei"},
        {"staProduktVersionenArtikel", "IDProduktArtikel", "ArtikelDatei"},
        {"staProduktgruppenArtikelgruppen", "IDArtikelgruppe", ""},
        {"staProduktgruppenArtikelgruppenArtikel", "IDArtikel", "ArtikelDatei"},
        {"pubRENBEDORAktuellStrasse", "IDArtikel", "ArtikelDatei"},
        {"pubRENBEDORAktuellSchiene", "IDArtikel", "ArtikelDatei"}}

    ''' <summary>
    ''' Die Einzelbezugs-Tabellen (WriteUpdateAppServerClient).
    ''' </summary>
    Public ReadOnly arrAppUpdateTabellen(,) As String = {
        {"staAppLizenzenArtikel", "IDAppLizenzenArtikel", ""},
        {"staAppArtikel", "IDArtikel", "ArtikelDatei"},
        {"staAppArtikelArtikelgruppen", "IDArtikelArtikelgruppen", ""},
        {"staAppProdukt", "IDAppProdukt", "KomplettDatei"},
        {"staAppProduktArtikel", "IDAppProduktArtikel", "ArtikelDatei"},
        {"staAppProduktVersionen", "IDAppProduktVersion", "DateiDatei"},
        {"staAppProduktVersionenArtikel", "IDAppProduktVersionArtikel", "ArtikelDatei"},
        {"pubRENBEDORAktuellStrasse", "IDArtikel", "ArtikelDatei"},
        {"pubRENBEDORAktuellSchiene", "IDArtikel", "ArtikelDatei"}}

    ''' <summary>
    ''' Ordner des Datenträgers, den frmLokalCDUpdate gerade abgleicht. Ist er gesetzt und
    ''' bolMakeMD5Lokal an, bekommen die Dokumente vom Datenträger ihre MD5-Prüfsumme (md5FGD) aus
    ''' der Datei dort, denn RENBEDOR.fgd des Datenträgers führt keine.
    ''' </summary>
    Public strAktCDAbgleichPfad As String = ""

    ''' <summary>
    ''' Datenträger-Abgleich einer Produktgruppe: dsCD kommt von GetUpdateCDDaten, verglichen wird
    ''' mit den Client-Daten (GetUpdateClientDaten über strConnectionRead). "YES", wenn dsResult
    ''' neue oder geänderte Zeilen enthält, sonst "NO".
    ''' </summary>
    Public Function MakeCDClientAbgleich(ByRef dsResult As DataSet, ByRef dsCD As DataSet, ByVal strIDProduktgruppe As String) As String
        Dim dsClient As New DataSet
        GetUpdateClientDaten(dsClient)

        Dim strQuellPfad As String = ""
        If bolMakeMD5Lokal Then strQuellPfad = strAktCDAbgleichPfad

        If MakeLokalAbgleich(dsResult, dsCD, dsClient, arrAboUpdateTabellen, strIDProduktgruppe, strQuellPfad) Then
            Return "YES"
        End If
        Return "NO"
    End Function

    ''' <summary>
    ''' Vergleicht dsQuelle mit dsClient Tabelle für Tabelle über die Schlüsselspalte und baut
    ''' dsUp. Eine Quellzeile ohne lokale Zeile ist neu (upNeu); eine, die sich in einer Spalte der
    ''' Client-Daten unterscheidet, ist geändert. Bei Tabellen mit Dokumenten wird die Datei geholt
    ''' (upDownload), wenn die Zeile neu ist, ihre Datei im Datenordner fehlt, der Dateiname oder
    ''' md5FGD sich geändert hat. Die Zeilen in dsUp tragen alle Spalten der lokalen Tabelle: die
    ''' Werte der lokalen Zeile, darüber die der Quelle. Mit strIDProduktgruppe werden nur die
    ''' Zeilen dieser Produktgruppe verglichen (Spalte IDProduktgruppe, Versionen über ihre
    ''' Struktur, Versionsartikel über ihre Version). Mit bolOhneDateien (Update nur der Inhalte,
    ''' ohne Dokumente) zählen nur geänderte Daten. Gibt True zurück, wenn es etwas zu schreiben
    ''' gibt.
    ''' </summary>
    Public Function MakeLokalAbgleich(ByRef dsUp As DataSet, ByVal dsQuelle As DataSet, ByVal dsClient As DataSet, ByVal arrTabellen(,) As String, ByVal strIDProduktgruppe As String, ByVal strQuellPfad As String, Optional ByVal bolOhneDateien As Boolean = False) As Boolean
        Dim bolAenderung As Boolean = False
        Dim lstStrukturen As New List(Of String)
        Dim lstVersionen As New List(Of String)

        dsUp = New DataSet("dsUpdate")

        Using cnLokal As New OleDbConnection(strConnectionRead)
            cnLokal.Open()

            For intTabelle As Integer = 0 To arrTabellen.GetLength(0) - 1
                Dim strTabelle As String = arrTabellen(intTabelle, 0)
                Dim strSchluessel As String = arrTabellen(intTabelle, 1)
                Dim strDateiSpalte As String = arrTabellen(intTabelle, 2)

                ' Alle lokalen Spalten: Die Schreib-Module übernehmen jede Spalte ihrer Tabelle
                ' aus der Update-Zeile.
                Dim dtLokal As New DataTable(strTabelle)
                Using daLokal As New OleDbDataAdapter("SELECT * FROM " & strTabelle, cnLokal)
                    daLokal.Fill(dtLokal)
                End Using

                Dim dtUp As DataTable = dtLokal.Clone()
                For Each strMerker As String In {"upAenderung", "upNeu", "upDownload", "upDelete"}
                    dtUp.Columns.Add(strMerker, GetType(Boolean))
                Next
                dsUp.Tables.Add(dtUp)

                Dim dtQuelle As DataTable = dsQuelle.Tables(strTabelle)
                If dtQuelle Is Nothing Then Continue For
                Dim dtClient As DataTable = Nothing
                If Not dsClient Is Nothing Then dtClient = dsClient.Tables(strTabelle)

                For Each drQuelle As DataRow In dtQuelle.Rows
                    If drQuelle.RowState = DataRowState.Deleted OrElse IsDBNull(drQuelle(strSchluessel)) Then Continue For

                    ' Nur die Zeilen der Produktgruppe
                    If strIDProduktgruppe <> "" Then
                        If dtQuelle.Columns.Contains("IDProduktgruppe") Then
                            If CStr(drQuelle("IDProduktgruppe").ToString) <> strIDProduktgruppe Then Continue For
                            If strTabelle = "staProduktgruppenstruktur" Then lstStrukturen.Add(CStr(drQuelle(strSchluessel)))
                        ElseIf strTabelle = "staProduktVersionen" Then
                            If Not lstStrukturen.Contains(drQuelle("IDProduktgruppenStruktur").ToString) Then Continue For
                            lstVersionen.Add(CStr(drQuelle(strSchluessel)))
                        ElseIf strTabelle = "staProduktVersionenArtikel" Then
                            If Not lstVersionen.Contains(drQuelle("IDProduktVersion").ToString) Then Continue For
                        End If
                    End If

                    Dim strFilter As String = strSchluessel & " = '" & CStr(drQuelle(strSchluessel)).Replace("'", "''") & "'"
                    Dim arrLokal() As DataRow = dtLokal.Select(strFilter)
                    Dim drLokal As DataRow = Nothing
                    If arrLokal.Length > 0 Then drLokal = arrLokal(0)

                    Dim bolNeu As Boolean = (drLokal Is Nothing)
                    Dim bolGeaendert As Boolean = False
                    Dim bolDownload As Boolean = False

                    If Not bolNeu Then
                        ' Verglichen wird in den Spalten der Client-Daten; ohne Client-Zeile mit der
                        ' lokalen Zeile.
                        Dim drVergleich As DataRow = drLokal
                        If Not dtClient Is Nothing Then
                            Dim arrClient() As DataRow = dtClient.Select(strFilter)
                            If arrClient.Length > 0 Then drVergleich = arrClient(0)
                        End If
                        For Each dcQuelle As DataColumn In dtQuelle.Columns
                            If drVergleich.Table.Columns.Contains(dcQuelle.ColumnName) Then
                                If Not WertGleich(drQuelle(dcQuelle), drVergleich(dcQuelle.ColumnName)) Then
                                    bolGeaendert = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    ' Dokument holen?
                    Dim strDatei As String = ""
                    If strDateiSpalte <> "" AndAlso dtQuelle.Columns.Contains(strDateiSpalte) AndAlso Not IsDBNull(drQuelle(strDateiSpalte)) Then
                        strDatei = CStr(drQuelle(strDateiSpalte))
                    End If
                    Dim strMD5Quelle As String = ""
                    If strDatei <> "" AndAlso Not bolOhneDateien Then
                        If dtQuelle.Columns.Contains("md5FGD") AndAlso Not IsDBNull(drQuelle("md5FGD")) Then
                            strMD5Quelle = CStr(drQuelle("md5FGD"))
                        ElseIf strQuellPfad <> "" AndAlso File.Exists(strQuellPfad & "\" & strDatei) Then
                            strMD5Quelle = MD5FileHash(strQuellPfad & "\" & strDatei)
                        End If

                        If bolNeu OrElse bolGeaendert Then
                            bolDownload = True
                        ElseIf Not File.Exists(strSYSDBPfad & "\" & strDatei) Then
                            bolDownload = True
                        ElseIf strMD5Quelle <> "" AndAlso dtLokal.Columns.Contains("md5FGD") AndAlso UCase(drLokal("md5FGD").ToString) <> UCase(strMD5Quelle) Then
                            bolDownload = True
                        End If
                    End If

                    If Not (bolNeu OrElse bolGeaendert OrElse bolDownload) Then Continue For

                    Dim drUp As DataRow = dtUp.NewRow
                    If Not bolNeu Then
                        For Each dcLokal As DataColumn In dtLokal.Columns
                            drUp(dcLokal.ColumnName) = drLokal(dcLokal)
                        Next
                    End If
                    For Each dcQuelle As DataColumn In dtQuelle.Columns
                        If dtUp.Columns.Contains(dcQuelle.ColumnName) AndAlso Not dcQuelle.ColumnName.StartsWith("up") Then
                            drUp(dcQuelle.ColumnName) = drQuelle(dcQuelle)
                        End If
                    Next
                    If strMD5Quelle <> "" AndAlso dtUp.Columns.Contains("md5FGD") Then drUp("md5FGD") = strMD5Quelle
                    drUp("upAenderung") = True
                    drUp("upNeu") = bolNeu
                    drUp("upDownload") = bolDownload
                    drUp("upDelete") = False
                    dtUp.Rows.Add(drUp)
                    bolAenderung = True
                Next
            Next
        End Using

        dsUp.AcceptChanges()
        Return bolAenderung
    End Function

    ''' <summary>
    ''' Gleich im Sinne des Abgleichs: DBNull gilt wie "" und False, Datumswerte auf die Sekunde,
    ''' Zahlen nach ihrem Wert.
    ''' </summary>
    Private Function WertGleich(ByVal objA As Object, ByVal objB As Object) As Boolean
        Dim bolLeerA As Boolean = IsDBNull(objA) OrElse objA Is Nothing OrElse (TypeOf objA Is String AndAlso CStr(objA) = "") OrElse (TypeOf objA Is Boolean AndAlso CBool(objA) = False)
        Dim bolLeerB As Boolean = IsDBNull(objB) OrElse objB Is Nothing OrElse (TypeOf objB Is String AndAlso CStr(objB) = "") OrElse (TypeOf objB Is Boolean AndAlso CBool(objB) = False)
        If bolLeerA OrElse bolLeerB Then Return bolLeerA = bolLeerB

        Try
            If TypeOf objA Is Date OrElse TypeOf objB Is Date Then
                Return Math.Abs((CDate(objA) - CDate(objB)).TotalSeconds) < 1
            End If
            If TypeOf objA Is Boolean OrElse TypeOf objB Is Boolean Then
                Return CBool(objA) = CBool(objB)
            End If
            If IsNumeric(objA) AndAlso IsNumeric(objB) AndAlso Not TypeOf objA Is String AndAlso Not TypeOf objB Is String Then
                Return CDbl(objA) = CDbl(objB)
            End If
        Catch ex As Exception
        End Try
        Return CStr(objA) = CStr(objB)
    End Function

End Module
