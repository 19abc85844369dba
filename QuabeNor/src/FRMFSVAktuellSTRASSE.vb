Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc
Imports Infragistics.Win

Public Class frmRENBEDORAktuellStraße

#Region "Funktionen - Form"
    ''' <summary>
    ''' The designer code sets no window icon, so it is assigned here.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.RENBEDORIcon

    End Sub
#End Region

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' The label shows the site root, but clicking opens the journals page in the default
        ' browser.
        System.Diagnostics.Process.Start("http://www.publisher.example/index2.php?selection=zeitschriften")
    End Sub
End Class
