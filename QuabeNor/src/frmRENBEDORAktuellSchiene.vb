Public Class frmRENBEDORAktuellSchiene

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.RENBEDORIcon

    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' The target is fixed here rather than read from the link text, and it opens in the
        ' default browser.
        System.Diagnostics.Process.Start("http://www.eurailpress.com/zeitschriften/zeitschrift_ausgabe.php3?id=23")
    End Sub
End Class
