' An information window: the constructor sets the icon and puts the running version into a label,
' two link labels pass a mail address and a web address to the shell, a button closes the window,
' and a toolbar tool keyed butInfo starts FSVQS.exe from the startup folder.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc

Public Class frmInfo

#Region "Variablendeklaration"

#End Region

#Region "Form-Methoden"
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


        Me.Icon = My.Resources.RENBEDORIcon


        ' The designer title is replaced so it shows the running version, e.g. version 2.1 shows
        ' "RENBEDOR Reader V2.1".
        Label6.Text = "RENBEDOR Reader V" & strSYSQuabeNorVersion

    End Sub

#End Region

#Region "Form-Element-Methoden"
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' A mailto URI makes the shell open the default mail program instead of a file.
        System.Diagnostics.Process.Start("mailto:office@company.example")
    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://www.company.example")
    End Sub

#End Region

    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, _
                                                   ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Only the butInfo key is handled, so any other tool key does nothing.
        Select Case e.Tool.Key

            Case "butInfo"

                ' Dir returns an empty string when the file is absent, so the program is started
                ' only if it lies beside the application.
                If Dir(Application.StartupPath & "\FSVQS.exe") <> "" Then System.Diagnostics.Process.Start(Application.StartupPath & "\FSVQS.exe")

        End Select


    End Sub

End Class
