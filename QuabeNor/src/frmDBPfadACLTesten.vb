Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' "Datenpfad testen": prüft, ob im aktuellen Datenpfad (strSYSDBPfad) geschrieben werden kann –
''' eine Datei anlegen und löschen (CheckWriteAble) und die Datenbanken zum Schreiben öffnen –,
''' denn Updates schreiben dorthin.
''' </summary>
Public Class frmDBPfadACLTesten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The label shows the path that was tested on the last run, and it is set again on each call
    ''' of PfadTesten.
    ''' </summary>
    Friend WithEvents lblPfad As Label
    Friend WithEvents txtErgebnis As TextBox
    Friend WithEvents butTesten As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblPfad = New Label
        Me.txtErgebnis = New TextBox
        Me.butTesten = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblPfad.AutoEllipsis = True
        Me.lblPfad.Location = New Point(12, 12)
        Me.lblPfad.Size = New Size(460, 18)

        Me.txtErgebnis.Location = New Point(12, 34)
        Me.txtErgebnis.Size = New Size(460, 120)
        Me.txtErgebnis.Multiline = True
        Me.txtErgebnis.ReadOnly = True
        Me.txtErgebnis.TabStop = False
        Me.txtErgebnis.ScrollBars = ScrollBars.Vertical

        Me.butTesten.Location = New Point(296, 164)
        Me.butTesten.Size = New Size(85, 25)
        Me.butTesten.Text = "Testen"

        Me.butBeenden.Location = New Point(387, 164)
        Me.butBeenden.Size = New Size(85, 25)
        Me.butBeenden.Text = "Beenden"

        Me.AcceptButton = Me.butTesten
        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(484, 201)
        Me.Controls.AddRange(New Control() {Me.lblPfad, Me.txtErgebnis, Me.butTesten, Me.butBeenden})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Name = "frmDBPfadACLTesten"
        Me.Text = "Datenpfad testen"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The test runs as soon as the form loads, so the result is already shown when the dialog
    ''' opens; "Testen" runs it again.
    ''' </summary>
    Private Sub frmDBPfadACLTesten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PfadTesten()
    End Sub

    Private Sub butTesten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTesten.Click
        PfadTesten()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub PfadTesten()
        Dim strPfad As String = strSYSDBPfad
        lblPfad.Text = "Datenpfad: " & strPfad

        ' A missing or unreachable path ends the test before any write attempt, and this message
        ' is then the whole result.
        If String.IsNullOrEmpty(strPfad) OrElse Not Directory.Exists(strPfad) Then
            txtErgebnis.Text = "Der Datenpfad ist nicht vorhanden oder nicht erreichbar!"
            Exit Sub
        End If

        Dim strErgebnis As String
        ' The file-creation check sets the starting verdict, and a database that fails below can
        ' only turn it to False, never back to True.
        Dim bolSchreibbar As Boolean = CheckWriteAble(strPfad, "ACL")
        If bolSchreibbar Then
            strErgebnis = "Im Datenpfad kann geschrieben werden."
        Else
            strErgebnis = "Im Datenpfad können keine Dateien angelegt werden!"
        End If

        ' Die Datenbanken werden zum Schreiben geöffnet, aber nicht geändert.
        For Each strDB As String In New String() {"RENBEDOR3.fgd", "FSVIG.fgd", "FSVIS.fgd", "FSVWB.fgd"}
            Dim strDatei As String = Path.Combine(strPfad, strDB)
            ' A database that is not in the path is skipped without a result line and does not
            ' change the verdict.
            If File.Exists(strDatei) Then
                Try
                    ' The empty Using block opens the file with write access and closes it at
                    ' once, without changing its content; missing rights or an incompatible lock
                    ' raise the exception.
                    Using fsTest As New FileStream(strDatei, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                    End Using
                    strErgebnis &= vbCrLf & strDB & ": beschreibbar"
                Catch ex As Exception
                    bolSchreibbar = False
                    strErgebnis &= vbCrLf & strDB & ": NICHT beschreibbar (" & ex.Message & ")"
                End Try
            End If
        Next

        ' Both checks go into the verdict: if the test file was created but FSVIG.fgd could not be
        ' opened, the administrator hint is still shown.
        If bolSchreibbar Then
            strErgebnis &= vbCrLf & vbCrLf & "Die Berechtigungen im Datenpfad sind in Ordnung."
        Else
            strErgebnis &= vbCrLf & vbCrLf & "Es fehlen Schreibrechte im Datenpfad; Updates sind so nicht möglich." & vbCrLf & _
                           "Bitte lassen Sie die Berechtigungen von Ihrem Administrator prüfen."
        End If
        txtErgebnis.Text = strErgebnis
    End Sub

End Class
