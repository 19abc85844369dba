Imports System.IO

''' <summary>
''' Kopiert die Daten (RENBEDOR.fgd und alle anderen Dateien samt Unterordnern) aus strQuellPfad
''' (Datenträger oder Sicherung) nach strPfad und zeigt dabei den Fortschritt. Vorhandene Dateien
''' werden überschrieben. Das Fenster startet das Kopieren selbst und schließt sich danach; ohne
''' ControlBox gezeigt, kann es nur über Abbrechen vorzeitig enden.
''' </summary>
Public Class frmFileCopy

    Public strPfad As String
    Public strQuellPfad As String

    Private bolAbbruch As Boolean
    Private bolFirstTime As Boolean = True

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub frmFileCopy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblQuelle.Text = "Von: " & strQuellPfad & vbCrLf & "Nach: " & strPfad
        ' Kopiert wird erst im Timer, damit das Fenster vorher steht.
        timStart.Enabled = True
    End Sub

    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirstTime = True Then
            timStart.Enabled = False
            bolFirstTime = False

            Kopieren()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Kopiert Datei für Datei; bei einem Fehler endet das Kopieren mit Meldung. False, wenn nicht
    ''' alles kopiert wurde.
    ''' </summary>
    Friend Function Kopieren() As Boolean
        Dim arrDateien() As String
        Dim strQuelle As String
        Dim strZiel As String
        Dim intNr As Integer

        Try
            arrDateien = Directory.GetFiles(strQuellPfad, "*", SearchOption.AllDirectories)
        Catch ex As Exception
            MsgBox("Die Daten in " & strQuellPfad & " können nicht gelesen werden:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

        strQuelle = Path.GetFullPath(strQuellPfad).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        pgbKopieren.Minimum = 0
        pgbKopieren.Maximum = Math.Max(arrDateien.Length, 1)
        pgbKopieren.Value = 0

        For Each strDatei As String In arrDateien
            If bolAbbruch Then Return False

            strZiel = Path.Combine(strPfad, Path.GetFullPath(strDatei).Substring(strQuelle.Length + 1))
            lblDatei.Text = Path.GetFileName(strDatei)
            lblDatei.Refresh()
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(strZiel))
                File.Copy(strDatei, strZiel, True)
            Catch ex As Exception
                MsgBox("Die Datei " & strDatei & " konnte nicht kopiert werden:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try

            intNr = intNr + 1
            pgbKopieren.Value = intNr
            Application.DoEvents()
        Next

        pgbKopieren.Value = pgbKopieren.Maximum
        Return True
    End Function

    Private Sub butAbbrechen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAbbrechen.Click
        bolAbbruch = True
    End Sub

End Class
