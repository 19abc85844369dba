''' <summary>
''' "Bitte warten"-Fenster: wird nicht modal gezeigt, während die Daten geladen werden; der Aufrufer
''' schreibt den jeweiligen Schritt in lblNachrichten und schließt das Fenster danach selbst.
''' </summary>
Public Class frmSplash

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.RENBEDORIcon
        Me.lblTitel.Text = "RENBEDOR Reader V " & strSYSQuabeNorVersion
    End Sub

    Private Sub frmSplash_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
    End Sub

End Class
