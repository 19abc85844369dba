Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmLokalCDUpdate

    ''' <summary>
    ''' "Datenträger Update": der Datenträger ist ein Ordner mit RENBEDOR.fgd (dazu FSVIG.fgd,
    ''' FSVIS.fgd und die Dokumente). Hat der Aufrufer strCDROMPfad gesetzt, wird dieser Ordner
    ''' genommen; sonst wird ein Laufwerk mit Daten\RENBEDOR.fgd angeboten oder der Ordner erfragt.
    ''' Der Abgleich selbst ist derselbe wie beim Datenträger-Import (ImportDurchfuehren).
    ''' </summary>
    Friend Sub UpdateDurchfuehren()
        Dim bolPfadGewaehlt As Boolean = False

        If String.IsNullOrEmpty(strCDROMPfad) Then
            strCDROMPfad = CDPfadWaehlen()
            If strCDROMPfad = "" Then Exit Sub
            bolPfadGewaehlt = True
        End If

        ' MakeCDClientAbgleich braucht den Ordner für die Prüfsummen der Dokumente.
        strAktCDAbgleichPfad = strCDROMPfad
        Try
            ImportDurchfuehren()
        Finally
            strAktCDAbgleichPfad = ""
            If bolPfadGewaehlt Then strCDROMPfad = ""
        End Try

        ' Ohne neue Daten (z. B. falscher Ordner) kann das Update erneut gestartet werden.
        butAutomatischeAktivierung.Visible = Not bolNeueDaten
    End Sub

    ''' <summary>
    ''' Genau ein Wechsel- oder CD-Laufwerk mit Daten\RENBEDOR.fgd wird zur Auswahl angeboten,
    ''' sonst (oder bei "Nein") wird der Ordner im Dialog gewählt. "" = abgebrochen.
    ''' </summary>
    Private Function CDPfadWaehlen() As String
        Dim strCD As String = ""
        Dim intAnzahl As Integer = 0

        Try
            Dim dtCDROMS As New DataTable
            GetCDROMS(dtCDROMS)
            For Each drCD As DataRow In dtCDROMS.Rows
                If File.Exists(drCD("Drive") & "Daten\RENBEDOR.fgd") Then
                    strCD = drCD("Drive") & "Daten"
                    intAnzahl += 1
                End If
            Next
            dtCDROMS.Dispose()
        Catch ex As Exception
            ' Laufwerke, die sich nicht abfragen lassen, werden nicht angeboten.
            intAnzahl = 0
        End Try

        If intAnzahl = 1 Then
            If MsgBox("Wollen Sie das Update vom Datenträger " & strCD & " durchführen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Return strCD
            End If
        End If

        Using dlgOrdner As New FolderBrowserDialog
            dlgOrdner.ShowNewFolderButton = False
            dlgOrdner.Description = "Bitte wählen Sie den Ordner des Datenträgers aus, in dem die Datei RENBEDOR.fgd liegt."
            If dlgOrdner.ShowDialog(Me) = DialogResult.OK Then
                Return dlgOrdner.SelectedPath
            End If
        End Using
        Return ""
    End Function

End Class
