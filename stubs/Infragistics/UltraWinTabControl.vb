' Stand-in for the Infragistics UltraTabControl (Infragistics.Win.UltraWinTabControl and the enums of
' Infragistics.Win.UltraWinTabs), built on the WinForms TabControl: each UltraTab shows its
' UltraTabPageControl (a TabPage) while the tab is visible, in the order of Tabs; the controls of the
' shared controls page move onto the selected page. Only the members the reader's code uses are here.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinTabs

    Public Enum TabCloseButtonLocation
        [Default] = 0
        Tab = 1
    End Enum

    Public Enum TabCloseButtonVisibility
        [Default] = 0
        Never = 1
    End Enum

    Public Enum TabOrientation
        [Default] = 0
        LeftTop = 1
    End Enum

    Public Enum TextOrientation
        [Default] = 0
        Horizontal = 1
    End Enum

End Namespace

Namespace Infragistics.Win.UltraWinTabControl

    Public Enum UltraTabControlStyle
        [Default] = 0
        Flat = 1
        Office2007Ribbon = 2
    End Enum

    Public Enum ViewStyle
        [Default] = 0
        Standard = 1
        Office2007 = 2
    End Enum

    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Tab As UltraTab

        Friend Sub New(ByVal objTab As UltraTab)
            Tab = objTab
        End Sub
    End Class

    Public Class Margins
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Class

    ''' <summary>A tab page.</summary>
    Public Class UltraTabPageControl
        Inherits TabPage
    End Class

    ''' <summary>Holds the controls shown on every tab; it is not itself a tab.</summary>
    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    Public Class SharedControlsCollection
        Friend ReadOnly lstControls As New List(Of Control)

        Public Sub AddRange(ByVal arrControls As Control())
            lstControls.AddRange(arrControls)
        End Sub
    End Class

    ''' <summary>A tab: key, caption, visibility and its page.</summary>
    Public Class UltraTab
        Friend objControl As UltraTabControl
        Private objPage As UltraTabPageControl
        Private strText As String = ""
        Private bolVisible As Boolean = True
        Private bolEnabled As Boolean = True

        Public Property Key As String
        Public Property Tag As Object

        Public Property TabPage As UltraTabPageControl
            Get
                Return objPage
            End Get
            Set(value As UltraTabPageControl)
                objPage = value
                If value IsNot Nothing Then
                    value.Text = strText
                    value.Enabled = bolEnabled
                End If
            End Set
        End Property

        Public Property Text As String
            Get
                Return strText
            End Get
            Set(value As String)
                strText = If(value, "")
                If objPage IsNot Nothing Then objPage.Text = strText
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                If objControl IsNot Nothing Then objControl.Abgleichen()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return bolEnabled
            End Get
            Set(value As Boolean)
                bolEnabled = value
                If objPage IsNot Nothing Then objPage.Enabled = value
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return objControl IsNot Nothing AndAlso objControl.SelectedTab Is Me
            End Get
            Set(value As Boolean)
                If value AndAlso objControl IsNot Nothing Then objControl.SelectedTab = Me
            End Set
        End Property

        ''' <summary>True while the mouse is over this tab's header.</summary>
        Public ReadOnly Property IsHotTracked As Boolean
            Get
                If objControl Is Nothing OrElse objPage Is Nothing Then Return False
                Dim intIndex As Integer = objControl.TabPages.IndexOf(objPage)
                Return intIndex >= 0 AndAlso objControl.GetTabRect(intIndex).Contains(objControl.PointToClient(Control.MousePosition))
            End Get
        End Property

        ' Look settings the TabControl draws its own way.
        Public Property Appearance As Appearance
        ''' <summary>
        ''' The appearance properties here stay Nothing until assigned, unlike Infragistics, whose
        ''' getters create an appearance object on first use, so code such as
        ''' Tab.ClientAreaAppearance.BackColor = x runs there without assigning one first.
        ''' </summary>
        Public Property ClientAreaAppearance As Appearance
        Public Property HotTrackAppearance As Appearance
        Public Property SelectedAppearance As Appearance
    End Class

    Public Class UltraTabsCollection
        Friend ReadOnly lstTabs As New List(Of UltraTab)
        Private ReadOnly objControl As UltraTabControl

        Friend Sub New(ByVal objBesitzer As UltraTabControl)
            objControl = objBesitzer
        End Sub

        Public Sub AddRange(ByVal arrTabs As UltraTab())
            For Each aktTab As UltraTab In arrTabs
                aktTab.objControl = objControl
                lstTabs.Add(aktTab)
            Next
            objControl.Abgleichen()
        End Sub

        Default Public ReadOnly Property Item(ByVal strKey As String) As UltraTab
            Get
                Dim aktTab As UltraTab = lstTabs.FirstOrDefault(Function(t) t.Key = strKey)
                If aktTab Is Nothing Then Throw New ArgumentException("Es gibt keinen Tab mit dem Key '" & strKey & "'.", NameOf(strKey))
                Return aktTab
            End Get
        End Property
    End Class

    ''' <summary>A tab control on the WinForms TabControl.</summary>
    Public Class UltraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private bolInit As Boolean
        Private bolAbgleich As Boolean
        Private objShared As UltraTabSharedControlsPage
        Private enmTabOrientation As Infragistics.Win.UltraWinTabs.TabOrientation

        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As SelectedTabChangedEventArgs)

        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
        End Sub

        Public ReadOnly Property Tabs As UltraTabsCollection
        Public ReadOnly Property SharedControls As New SharedControlsCollection
        ''' <summary>
        ''' TabPageMargins is only stored and never insets the page area, unlike Infragistics, where
        ''' these margins pad the tab pages inside the control.
        ''' </summary>
        Public ReadOnly Property TabPageMargins As New Margins

        ''' <summary>Accepts tab pages; the shared controls page is kept aside instead of becoming a tab.</summary>
        Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
            Return New SeitenSammlung(Me)
        End Function

        Private Class SeitenSammlung
            Inherits TabControl.ControlCollection

            Private ReadOnly objBesitzer As UltraTabControl

            Public Sub New(ByVal objControl As UltraTabControl)
                MyBase.New(objControl)
                objBesitzer = objControl
            End Sub

            Public Overrides Sub Add(ByVal value As Control)
                If TypeOf value Is UltraTabSharedControlsPage Then
                    objBesitzer.objShared = DirectCast(value, UltraTabSharedControlsPage)
                Else
                    MyBase.Add(value)
                End If
            End Sub
        End Class

        Public Property SharedControlsPage As UltraTabSharedControlsPage
            Get
                Return objShared
            End Get
            Set(value As UltraTabSharedControlsPage)
                objShared = value
            End Set
        End Property

        Public Shadows Property SelectedTab As UltraTab
            Get
                Return Tabs.lstTabs.FirstOrDefault(Function(t) t.TabPage IsNot Nothing AndAlso t.TabPage Is MyBase.SelectedTab)
            End Get
            Set(value As UltraTab)
                If value IsNot Nothing AndAlso value.TabPage IsNot Nothing AndAlso TabPages.Contains(value.TabPage) Then MyBase.SelectedTab = value.TabPage
            End Set
        End Property

        ''' <summary>Tabs on the left become tab headers on the left.</summary>
        Public Property TabOrientation As Infragistics.Win.UltraWinTabs.TabOrientation
            Get
                Return enmTabOrientation
            End Get
            Set(value As Infragistics.Win.UltraWinTabs.TabOrientation)
                enmTabOrientation = value
                ' Any other value leaves Multiline and Alignment as they were, so setting Default
                ' after LeftTop keeps the headers on the left, unlike Infragistics, where the
                ' header position follows the property each time it is set.
                If value = Infragistics.Win.UltraWinTabs.TabOrientation.LeftTop Then
                    Multiline = True
                    Alignment = TabAlignment.Left
                End If
            End Set
        End Property

        ''' <summary>Shows the pages of the visible tabs in the order of Tabs.</summary>
        Friend Sub Abgleichen()
            If bolInit OrElse bolAbgleich Then Return
            bolAbgleich = True
            Try
                Dim lstSoll As List(Of TabPage) = Tabs.lstTabs.Where(Function(t) t.Visible AndAlso t.TabPage IsNot Nothing).Select(Function(t) CType(t.TabPage, TabPage)).ToList
                For intIndex As Integer = TabPages.Count - 1 To 0 Step -1
                    If Not lstSoll.Contains(TabPages(intIndex)) Then
                        ' A hidden tab's controls keep binding their data (e.g. a combo's DataSource).
                        Dim tpVerborgen As TabPage = TabPages(intIndex)
                        TabPages.RemoveAt(intIndex)
                        tpVerborgen.BindingContext = New BindingContext
                    End If
                Next
                For intIndex As Integer = 0 To lstSoll.Count - 1
                    If intIndex < TabPages.Count AndAlso TabPages(intIndex) Is lstSoll(intIndex) Then Continue For
                    If TabPages.Contains(lstSoll(intIndex)) Then TabPages.Remove(lstSoll(intIndex))
                    TabPages.Insert(intIndex, lstSoll(intIndex))
                Next
            Finally
                bolAbgleich = False
            End Try
            ' Mono keeps the selected index but neither shows the page now under it nor hides the
            ' pages that passed through it (TabPage's own Visible does nothing there, Control's does).
            For Each tpSeite As TabPage In TabPages
                CType(tpSeite, Control).Visible = tpSeite Is MyBase.SelectedTab
            Next
            GemeinsameVerschieben()
        End Sub

        ''' <summary>Moves the shared controls onto the selected page.</summary>
        Private Sub GemeinsameVerschieben()
            Dim tpZiel As TabPage = MyBase.SelectedTab
            If tpZiel Is Nothing Then Return
            Dim lstGemeinsam As New List(Of Control)(SharedControls.lstControls)
            If objShared IsNot Nothing Then lstGemeinsam.AddRange(objShared.Controls.Cast(Of Control).Where(Function(c) Not lstGemeinsam.Contains(c)))
            For Each ctlGemeinsam As Control In lstGemeinsam
                If ctlGemeinsam.Parent IsNot tpZiel Then
                    tpZiel.Controls.Add(ctlGemeinsam)
                    ctlGemeinsam.BringToFront()
                End If
            Next
        End Sub

        ''' <summary>The pages take the new size at once, so the designer's anchored positions on them hold.</summary>
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdateTabSelection(False)
        End Sub

        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            ' The tab's own Enabled, not the page's, which is False too while the form is disabled.
            If e.TabPage IsNot Nothing AndAlso Tabs.lstTabs.Any(Function(t) t.TabPage Is e.TabPage AndAlso Not t.Enabled) Then e.Cancel = True
            MyBase.OnSelecting(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If bolInit Then Return
            GemeinsameVerschieben()
            RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs(SelectedTab))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            bolInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            bolInit = False
            Abgleichen()
        End Sub

        ''' <summary>A filter that takes over the focus step hides the focus rectangle of the selected tab.</summary>
        Public Property DrawFilter As IUIElementDrawFilter

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                If DrawFilter IsNot Nothing Then
                    Dim objParams As New UIElementDrawParams
                    ' Only the BeforeDrawFocus phase is consulted, with a freshly created
                    ' UIElementDrawParams, and the filter is never asked to draw anything. In
                    ' Infragistics, the filter is called while the control paints, for each
                    ' element and each phase it asks for.
                    If (DrawFilter.GetPhasesToFilter(objParams) And DrawPhase.BeforeDrawFocus) <> DrawPhase.None AndAlso
                       DrawFilter.DrawElement(DrawPhase.BeforeDrawFocus, objParams) Then Return False
                End If
                Return MyBase.ShowFocusCues
            End Get
        End Property

        ' Look settings the TabControl draws its own way.
        Public Shadows Property Appearance As Appearance
        Public Property ClientAreaAppearance As Appearance
        Public Property HotTrackAppearance As Appearance
        Public Property SelectedTabAppearance As Appearance
        ''' <summary>
        ''' ImageSize, MinTabWidth, TabPadding, TabSize, TabsPerRow and the space settings are only
        ''' stored and change no header layout, unlike Infragistics, where they size and arrange the
        ''' tab headers.
        ''' </summary>
        Public Property ImageSize As Size
        Public Property MinTabWidth As Integer
        Public Property ShowTabListButton As DefaultableBoolean
        Public Property SpaceAfterTabs As DefaultableInteger
        Public Property SpaceBeforeTabs As DefaultableInteger
        Public Property Style As UltraTabControlStyle
        Public Property TabCloseButtonVisibility As Infragistics.Win.UltraWinTabs.TabCloseButtonVisibility
        Public Property TabPadding As Size
        Public Property TabSize As Size
        Public Property TabsPerRow As Integer
        Public Property TextOrientation As Infragistics.Win.UltraWinTabs.TextOrientation
        Public Property UseAppStyling As Boolean = True
        Public Property UseHotTracking As DefaultableBoolean
        Public Property UseOsThemes As DefaultableBoolean
        Public Property ViewStyle As ViewStyle
    End Class

End Namespace
