' Stand-in for the Infragistics UltraTabbedMdiManager (Infragistics.Win.UltraWinTabbedMdi), built on
' WinForms MDI: the MDI children are shown maximized and listed as tab buttons in a strip above the
' MDI area; activating a child raises TabSelected and TabActivated. Tabs cannot be dragged out of the
' strip, so TabDropped is never raised. Only the members the reader's code uses are here.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinTabbedMdi

    Public Enum MdiClientBorderStyle
        [Default] = 0
        None = 1
    End Enum

    Public Enum MdiTabNavigationMode
        [Default] = 0
        VisibleOrder = 1
    End Enum

    Public NotInheritable Class Resources
        Private Shared ReadOnly objCustomizer As New Infragistics.Shared.ResourceCustomizer

        Public Shared ReadOnly Property Customizer As Infragistics.Shared.ResourceCustomizer
            Get
                Return objCustomizer
            End Get
        End Property
    End Class

    ''' <summary>The tab of one MDI child form.</summary>
    Public Class MdiTab
        Public ReadOnly Property Form As Form

        Friend Sub New(ByVal frmKind As Form)
            Form = frmKind
        End Sub
    End Class

    Public Class MdiTabEventArgs
        Inherits EventArgs

        Public ReadOnly Property Tab As MdiTab

        Friend Sub New(ByVal objTab As MdiTab)
            Tab = objTab
        End Sub
    End Class

    Public Class MdiTabDroppedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Tab As MdiTab

        Friend Sub New(ByVal objTab As MdiTab)
            Tab = objTab
        End Sub
    End Class

    Public Class MdiTabGroupSettings
        Public Property CloseButtonLocation As Infragistics.Win.UltraWinTabs.TabCloseButtonLocation
        Public Property MaxTabWidth As Integer
    End Class

    Public Class MdiTabSettings
        Public Property ActiveTabAppearance As Appearance
        Public Property SelectedTabAppearance As Appearance
    End Class

    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Private frmEltern As Form
        Private tsTabs As ToolStrip
        Private ReadOnly dicTabs As New Dictionary(Of Form, MdiTab)

        Public Event TabActivated(ByVal sender As Object, ByVal e As MdiTabEventArgs)
        Public Event TabSelected(ByVal sender As Object, ByVal e As MdiTabEventArgs)
        Public Event TabDropped(ByVal sender As Object, ByVal e As MdiTabDroppedEventArgs)

        Public Sub New(ByVal objContainer As IContainer)
            If objContainer IsNot Nothing Then objContainer.Add(Me)
        End Sub

        Public ReadOnly Property TabGroupSettings As New MdiTabGroupSettings
        Public ReadOnly Property TabSettings As New MdiTabSettings

        ' Look settings the strip draws its own way.
        Public Property Appearance As Appearance
        Public Property BorderColor As Color
        Public Property BorderStyle As MdiClientBorderStyle
        Public Property SettingsKey As String
        Public Property TabNavigationMode As MdiTabNavigationMode
        Public Property UseAppStyling As Boolean = True
        Public Property UseFlatMode As DefaultableBoolean
        Public Property UseOsThemes As DefaultableBoolean

        ''' <summary>The MDI parent form whose children are shown as tabs.</summary>
        Public Property MdiParent As Form
            Get
                Return frmEltern
            End Get
            Set(value As Form)
                If frmEltern IsNot Nothing Then RemoveHandler frmEltern.MdiChildActivate, AddressOf KindAktiviert
                frmEltern = value
                If value IsNot Nothing Then AddHandler value.MdiChildActivate, AddressOf KindAktiviert
            End Set
        End Property

        Private Function TabVon(ByVal frmKind As Form) As MdiTab
            Dim objTab As MdiTab = Nothing
            If Not dicTabs.TryGetValue(frmKind, objTab) Then
                objTab = New MdiTab(frmKind)
                dicTabs.Add(frmKind, objTab)
                AddHandler frmKind.FormClosed, Sub()
                                                   dicTabs.Remove(frmKind)
                                                   StreifenAktualisieren()
                                               End Sub
                AddHandler frmKind.TextChanged, Sub() StreifenAktualisieren()
            End If
            Return objTab
        End Function

        Private Sub KindAktiviert(ByVal sender As Object, ByVal e As EventArgs)
            Dim frmKind As Form = frmEltern.ActiveMdiChild
            If frmKind IsNot Nothing Then
                Dim objTab As MdiTab = TabVon(frmKind)
                If frmKind.WindowState <> FormWindowState.Maximized Then frmKind.WindowState = FormWindowState.Maximized
                StreifenAktualisieren()
                RaiseEvent TabSelected(Me, New MdiTabEventArgs(objTab))
                RaiseEvent TabActivated(Me, New MdiTabEventArgs(objTab))
            Else
                StreifenAktualisieren()
            End If
        End Sub

        ''' <summary>One button per open child, the active one checked; the strip lies just above the MDI area.</summary>
        Private Sub StreifenAktualisieren()
            If frmEltern Is Nothing OrElse frmEltern.IsDisposed Then Return
            If tsTabs Is Nothing Then
                tsTabs = New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top, .Visible = False}
                ' Docked last, so it lies on the MDI area's top edge; the MDI area fills what is left.
                frmEltern.Controls.Add(tsTabs)
                frmEltern.Controls.SetChildIndex(tsTabs, 0)
                Dim ctlMdi As Control = frmEltern.Controls.OfType(Of MdiClient).FirstOrDefault
                If ctlMdi IsNot Nothing Then frmEltern.Controls.SetChildIndex(ctlMdi, 0)
                ' A child taken out of the MDI area (MdiParent = Nothing) raises no MdiChildActivate.
                If ctlMdi IsNot Nothing Then AddHandler ctlMdi.ControlRemoved, Sub() StreifenAktualisieren()
            End If
            tsTabs.Items.Clear()
            For Each frmKind As Form In dicTabs.Keys.ToArray
                If frmKind.IsDisposed OrElse frmKind.MdiParent IsNot frmEltern OrElse frmKind.Parent Is Nothing Then Continue For
                Dim frmZiel As Form = frmKind
                Dim tsbTab As New ToolStripButton(frmKind.Text) With {.Checked = (frmKind Is frmEltern.ActiveMdiChild)}
                AddHandler tsbTab.Click, Sub() frmZiel.Activate()
                tsTabs.Items.Add(tsbTab)
            Next
            tsTabs.Visible = (tsTabs.Items.Count > 0)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
