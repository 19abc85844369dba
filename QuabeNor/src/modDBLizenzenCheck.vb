Imports System.IO
Imports System.Data.OleDb

Module modDBLizenzenCheck

    ''' <summary>
    ''' Prüft die Lizenzen der RENBEDOR.fgd (Datenbestand der früheren Version, von
    ''' frmDBLokalEingabe gelesen) in strPath für diesen Rechner, mit denselben Regeln wie
    ''' HauptDatenladen: gültig und ohne Meldung, bei den Lizenzarten 1, 2, 5 und 6 für diese
    ''' Rechner-ID. Ergebnis "Gueltig", wenn mindestens eine Lizenz besteht, "Leer", wenn keine, ""
    ''' wenn die Datenbank fehlt oder nicht zu öffnen ist. Anders als die Prüfung des Dienstes
    ''' (modDatenCheck) löscht sie keine Zeile: die Lizenzprüfung weist zurzeit jeden Schlüssel ab und
    ''' würde sonst alle Lizenzen des alten Bestandes entfernen.
    ''' </summary>
    Public Function CheckDBLizenzen(ByVal strPath As String) As String
        Dim strDatei As String = Path.Combine(strPath, "RENBEDOR.fgd")
        Dim dtLizenzen As New DataTable
        Dim strErgebnis As String

        ' Ohne diese Prüfung legte das Öffnen eine leere Datei an.
        If Not File.Exists(strDatei) Then Return ""

        Try
            Using Verbindung As New OleDbConnection("Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read;Data Source='" & strDatei & "';")
                Verbindung.Open()
                Using da As New OleDbDataAdapter("SELECT Name, Ort, Lizenzkey, Registrierung, Freischaltung FROM staLizenzen", Verbindung)
                    da.Fill(dtLizenzen)
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try

        If strSYSMachineID = "" Then strSYSMachineID = GetMachineID()

        strErgebnis = "Leer"
        For Each dRow As DataRow In dtLizenzen.Rows
            Dim objLizenzDetail As LizenzDetail = GetLizenzGesamtDetail(Wert(dRow, "Name"), Wert(dRow, "Ort"), Wert(dRow, "Lizenzkey"), Wert(dRow, "Registrierung"), Wert(dRow, "Freischaltung"))

            If objLizenzDetail.strMeldung = "" And objLizenzDetail.bolGueltig = True Then
                Select Case objLizenzDetail.intLizenzart
                    Case 1, 2, 5, 6
                        If objLizenzDetail.intHDNrGesamt.ToString = strSYSMachineID Then strErgebnis = "Gueltig"
                    Case 3, 4, 7, 8
                        strErgebnis = "Gueltig"
                End Select
            End If
        Next

        dtLizenzen.Dispose()
        Return strErgebnis
    End Function

    Private Function Wert(ByVal dRow As DataRow, ByVal strSpalte As String) As String
        If IsDBNull(dRow.Item(strSpalte)) Then Return ""
        Return CStr(dRow.Item(strSpalte))
    End Function

End Module
