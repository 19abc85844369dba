''' <summary>
''' Public fields strIDProdukt and strIDArtikel fill the shop link when set before it is clicked.
''' </summary>
Public Class frmMSGBoxNoLizenz

    Public strIDProdukt As String
    Public strIDArtikel As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.RENBEDORIcon
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        'Fenster schliessen:
        Me.Close()
    End Sub

    Private Sub lnkEmail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEmail.LinkClicked
        Process.Start("mailto:office@shop.example?subject=RENBEDOR Reader Lizenzanfrage")
    End Sub

    Private Sub lnkShop_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkShop.LinkClicked
        'Shop:
        Dim strShop As String
        strShop = "http://www.shop.example/rdirect.aspx?loc=RShop"
        ' Nothing compares equal to "" in VB, so unset IDs are left out of the query.
        If strIDProdukt <> "" Then strShop &= "&ID1=" & strIDProdukt
        If strIDArtikel <> "" Then strShop &= "&ID2=" & strIDArtikel

        'Get Lizenz wegen Suche vor App-Lizenz: (Fehler 602)
        Dim UserLizenz As String = ""
        Dim row As DataRow
        ' Sorted by IDINTProduktgruppe, so the licence of the lowest product group wins; rows with
        ' a null Lizenznummer are skipped.
        For Each row In dtLizenzen.Select("", "IDINTProduktgruppe")
            'Prüfen ob es die Lizenz für das Pdoukt gibt
            If Not IsDBNull(row("Lizenznummer")) Then
                UserLizenz = row("Lizenznummer")
                Exit For
            End If
        Next

        'User Lizenz übergeben als ID3=1
        If UserLizenz <> "" Then
            strShop = strShop & "&ID3=1"
            strShop = strShop & "&ID4=" & UserLizenz
        Else
            'Keine Lizenz gefunden
            For Each row In dtAppLizenzen.Select("", "IDAppLizenzen")
                'Prüfen ob es die Lizenz für das Pdoukt gibt
                If Not IsDBNull(row("AppLizenznummer")) Then
                    UserLizenz = row("AppLizenznummer")
                    Exit For
                End If
            Next

            If UserLizenz <> "" Then
                ' App licences are passed as ID3=2, and are looked up only when no user licence
                ' number was found.
                strShop = strShop & "&ID3=2"
                strShop = strShop & "&ID4=" & UserLizenz
            End If
        End If

        Process.Start(strShop)
        Me.Close()
    End Sub


End Class
