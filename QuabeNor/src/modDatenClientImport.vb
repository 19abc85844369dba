Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.OleDb

''' <summary>
''' Prüfung der Client-Daten im Datenpfad beim Start und nach dem Anmelden einer Abo-Lizenz.
''' </summary>
Module modDatenClientImport

    ''' <summary>
    ''' Bringt die Client-Daten im Datenpfad strDBPfad in Ordnung und setzt bolSSYSSTARTNeuLaden,
    ''' wenn sich dabei etwas geändert hat (der Aufrufer baut die Daten dann neu auf):
    ''' 1. Fehlende Index- und Wörterbuch-Datenbanken (FSVIG.fgd, FSVIS.fgd, FSVWB.fgd) werden leer
    '''    aus den Ressourcen angelegt.
    ''' 2. Liegt im Datenpfad noch die Datenbank der Vorversion (RENBEDOR.fgd) und hat RENBEDOR3.fgd
    '''    für die Produktgruppe lngIDINTProduktgruppe noch keine Inhalte, werden deren Daten in eine
    '''    neue, leere RENBEDOR3.fgd übernommen. Die Lizenzen aus dtAktLizenzen/dtAktAppLizenzen, die
    '''    die Vorversion nicht hat, kommen dazu. Die bisherige RENBEDOR3.fgd bleibt als
    '''    RENBEDOR3_vor_Import.fgd liegen, RENBEDOR.fgd bleibt unverändert.
    ''' </summary>
    Public Sub CheckDatenClientImport(ByVal strDBPfad As String, ByVal lngIDINTProduktgruppe As Long, ByVal dtAktLizenzen As DataTable, ByVal dtAktAppLizenzen As DataTable, ByVal frm As frmHaupt)

        If IsNothing(strDBPfad) OrElse strDBPfad = "" Then Exit Sub
        If Not Directory.Exists(strDBPfad) Then Exit Sub

        '1. Index- und Wörterbuch-Datenbanken
        For Each strName As String In New String() {"FSVIG", "FSVIS", "FSVWB"}
            If Not File.Exists(Path.Combine(strDBPfad, strName & ".fgd")) Then
                If MakeExtractDB(strName, strDBPfad, strName & ".fgd") Then
                    bolSSYSSTARTNeuLaden = True
                End If
            End If
        Next

        '2. Daten der Vorversion
        Dim strAltDB As String = Path.Combine(strDBPfad, "RENBEDOR.fgd")
        If Not File.Exists(strAltDB) Then Exit Sub
        If ProduktgruppeHatDaten(lngIDINTProduktgruppe) Then Exit Sub

        Dim strAktDB As String = Path.Combine(strDBPfad, "RENBEDOR3.fgd")
        Dim strNeuDatei As String = "RENBEDOR3_Import.fgd"
        Dim strNeuDB As String = Path.Combine(strDBPfad, strNeuDatei)
        Dim strSicherung As String = Path.Combine(strDBPfad, "RENBEDOR3_vor_Import.fgd")

        Dim frmWarten As New frmSplash
        Try
            frmWarten.Show(frm)
            frmWarten.lblNachrichten.Text = "Bitte warten, die Daten der Vorversion werden übernommen"
            frmWarten.lblNachrichten.Refresh()
            Application.DoEvents()

            If Not MakeExtractDB("RENBEDOR3", strDBPfad, strNeuDatei) Then Exit Sub

            If Not MakeDatenimportRENBEDOR01(strAltDB, strNeuDB) Then
                File.Delete(strNeuDB)
                Exit Sub
            End If

            LizenzenUebernehmen(strNeuDB, "staLizenzen", "IDLizenzen", dtAktLizenzen)
            LizenzenUebernehmen(strNeuDB, "staAppLizenzen", "IDAppLizenzen", dtAktAppLizenzen)

            If File.Exists(strSicherung) Then File.Delete(strSicherung)
            If File.Exists(strAktDB) Then File.Move(strAktDB, strSicherung)
            File.Move(strNeuDB, strAktDB)

            bolSSYSSTARTNeuLaden = True

        Catch ex As Exception
            MsgBox("Die Daten der Vorversion konnten nicht übernommen werden:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "RENBEDOR Reader")
            Try
                If File.Exists(strNeuDB) Then File.Delete(strNeuDB)
            Catch ex2 As Exception
            End Try
        Finally
            frmWarten.Close()
            frmWarten.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' True, wenn die geladenen Daten (dtProduktgruppen, dtProduktgruppenstruktur) für die
    ''' Produktgruppe schon Inhalte haben.
    ''' </summary>
    Private Function ProduktgruppeHatDaten(ByVal lngIDINTProduktgruppe As Long) As Boolean
        If IsNothing(dtProduktgruppen) OrElse IsNothing(dtProduktgruppenstruktur) Then Return False
        If Not dtProduktgruppen.Columns.Contains("IDINTProduktgruppe") Then Return False
        If Not dtProduktgruppenstruktur.Columns.Contains("IDProduktgruppe") Then Return False

        For Each rowPG As DataRow In dtProduktgruppen.Select("IDINTProduktgruppe = " & lngIDINTProduktgruppe.ToString(Globalization.CultureInfo.InvariantCulture))
            If Not IsDBNull(rowPG("IDProduktgruppe")) Then
                If dtProduktgruppenstruktur.Select("IDProduktgruppe = '" & Replace(CStr(rowPG("IDProduktgruppe")), "'", "''") & "'").Length > 0 Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Schreibt die Zeilen aus dtQuelle, deren Schlüssel in der Tabelle der Datenbank strDB fehlt,
    ''' dorthin. Es werden nur die Spalten übernommen, die die Tabelle hat (dtQuelle trägt auch
    ''' berechnete Spalten wie Gueltig).
    ''' </summary>
    Private Sub LizenzenUebernehmen(ByVal strDB As String, ByVal strTabelle As String, ByVal strSchluessel As String, ByVal dtQuelle As DataTable)
        If IsNothing(dtQuelle) OrElse dtQuelle.Rows.Count = 0 Then Exit Sub
        If Not dtQuelle.Columns.Contains(strSchluessel) Then Exit Sub

        Dim strCon As String = "Provider='Microsoft.Jet.OLEDB.4.0';" & _
                               "Jet OLEDB:Database Password='<database-password>';" & _
                               "Jet OLEDB:Database Locking Mode=0;" & _
                               "Data Source='" & strDB & "';"

        Dim myConn As New OleDbConnection(strCon)
        Dim myDA As OleDbDataAdapter = Nothing
        Dim myCB As OleDbCommandBuilder = Nothing
        Try
            myConn.Open()

            Dim dtZiel As New DataTable
            myDA = New OleDbDataAdapter("SELECT * FROM " & strTabelle, myConn)
            myDA.Fill(dtZiel)

            Dim dtNeu As DataTable = dtZiel.Clone()
            For Each rowQuelle As DataRow In dtQuelle.Rows
                If IsDBNull(rowQuelle(strSchluessel)) Then Continue For
                Dim bolVorhanden As Boolean = False
                For Each rowZiel As DataRow In dtZiel.Rows
                    If Not IsDBNull(rowZiel(strSchluessel)) AndAlso CStr(rowZiel(strSchluessel)) = CStr(rowQuelle(strSchluessel)) Then
                        bolVorhanden = True
                        Exit For
                    End If
                Next
                If Not bolVorhanden Then
                    Dim rowNeu As DataRow = dtNeu.NewRow
                    For Each colZiel As DataColumn In dtNeu.Columns
                        If dtQuelle.Columns.Contains(colZiel.ColumnName) Then
                            rowNeu(colZiel.ColumnName) = rowQuelle(colZiel.ColumnName)
                        End If
                    Next
                    dtNeu.Rows.Add(rowNeu)
                End If
            Next

            If dtNeu.Rows.Count > 0 Then
                myCB = New OleDbCommandBuilder(myDA)
                myDA.InsertCommand = myCB.GetInsertCommand
                myDA.Update(dtNeu)
            End If
        Finally
            If Not myCB Is Nothing Then myCB.Dispose()
            If Not myDA Is Nothing Then myDA.Dispose()
            myConn.Close()
            myConn.Dispose()
        End Try
    End Sub

End Module
