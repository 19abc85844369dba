Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' Erinnerung an ein fälliges Datenupdate (beim Start). "Update durchführen" setzt
''' aktGeaendert.IDHaupt = "Ja", der Aufrufer startet dann das Online Update. Das Kästchen
''' "An fällige Updates erinnern" ist die Einstellung, die RegDatenlesenUpdateRemember liest
''' (ALLGEMEIN.UpdateRemember in Settings.xml, "Ja"/"Nein"); sie wird beim Schließen gespeichert.
''' </summary>
Public Class frmUpdateInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set by the caller before the form is shown. Only the update button writes to it.
    ''' Closing in any other way leaves IDHaupt as it was, which is how the caller tells the two
    ''' answers apart.
    ''' </summary>
    Public aktGeaendert As clsGeaendert

    Friend WithEvents lblHinweis As Label
    Friend WithEvents chkErinnern As CheckBox
    Friend WithEvents butUpdate As Button
    Friend WithEvents butBeenden As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub InitializeComponent()
        Me.lblHinweis = New Label
        Me.chkErinnern = New CheckBox
        Me.butUpdate = New Button
        Me.butBeenden = New Button
        Me.SuspendLayout()

        Me.lblHinweis.Location = New Point(12, 12)
        Me.lblHinweis.Size = New Size(420, 90)

        Me.chkErinnern.AutoSize = True
        Me.chkErinnern.Location = New Point(12, 110)
        Me.chkErinnern.Text = "An fällige Updates erinnern"

        Me.butUpdate.Location = New Point(206, 140)
        Me.butUpdate.Size = New Size(130, 25)
        Me.butUpdate.Text = "Update durchführen"

        Me.butBeenden.Location = New Point(342, 140)
        Me.butBeenden.Size = New Size(90, 25)
        Me.butBeenden.Text = "Später"

        Me.AcceptButton = Me.butUpdate
        Me.CancelButton = Me.butBeenden
        Me.ClientSize = New Size(444, 177)
        Me.Controls.AddRange(New Control() {Me.lblHinweis, Me.chkErinnern, Me.butUpdate, Me.butBeenden})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Name = "frmUpdateInfo"
        Me.Text = "Datenupdate"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmUpdateInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strLetztes As String = "noch keines"
        ' A Date equal to Nothing is the default value and means no update was recorded yet. Any
        ' other value is shown in the current culture's short date pattern ({0:d}).
        If datPUBLetztesUpdate <> Nothing Then strLetztes = String.Format("{0:d}", datPUBLetztesUpdate)

        lblHinweis.Text = "Ihre RENBEDOR-Daten sind nicht mehr aktuell (letztes Update: " & strLetztes & ")." & vbCrLf & vbCrLf & _
                          "Das Inhaltsverzeichnis und der Stand der Daten entsprechen nur bei durchgehenden, " & _
                          "vollständigen und korrekten Updates den RENBEDOR-Daten!" & vbCrLf & vbCrLf & _
                          "Wollen Sie jetzt ein Online Update durchführen?"
        ' Every stored value other than "Ja", including an empty one, starts the box unchecked.
        chkErinnern.Checked = (RegDatenlesenUpdateRemember() = "Ja")
    End Sub

    Private Sub butUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butUpdate.Click
        ' This is the only place that sets the flag. "Später", Escape and the window's close box
        ' all just close the form.
        aktGeaendert.IDHaupt = "Ja"
        Me.Close()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub frmUpdateInfo_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed runs on every way of closing, so the checkbox is saved whichever button was
        ' used. The file is written only when the value differs from the stored one.
        Dim strWert As String = If(chkErinnern.Checked, "Ja", "Nein")
        If strWert <> RegDatenlesenUpdateRemember() Then UpdateRememberSchreiben(strWert)
    End Sub

    ''' <summary>
    ''' Schreibt ALLGEMEIN.UpdateRemember in CommonApplicationData\QuabeNor\Settings.xml; die
    ''' übrigen Einstellungen der Datei bleiben.
    ''' </summary>
    Private Sub UpdateRememberSchreiben(ByVal strWert As String)
        Try
            Dim oSet As New SettingsManager
            Dim strOrdner As String = Path.Combine(oSet.GetSpecialFolder("CommonApplicationData"), "QuabeNor")
            Dim strDatei As String = Path.Combine(strOrdner, "Settings.xml")
            Dim er As Settings = New Settings
            ' Loading the existing file first keeps its other settings. Without a file, a new
            ' Settings object is written with only this value set here.
            If File.Exists(strDatei) Then er = oSet.Load(strDatei)
            er.ALLGEMEIN.UpdateRemember = strWert
            ' The folder may be missing if no settings file was ever written, so it is created
            ' before Save.
            If Not Directory.Exists(strOrdner) Then Directory.CreateDirectory(strOrdner)
            oSet.Save(er, strDatei)
        Catch ex As Exception
            ' Errors are shown but not rethrown, so closing the form cannot fail because of the
            ' settings file.
            MsgBox("Die Einstellung konnte nicht gespeichert werden:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
