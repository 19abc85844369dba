' Stand-in for the Infragistics UltraToolbarsManager with its ribbon (Infragistics.Win.UltraWinToolbars),
' built on WinForms ToolStrips. The ribbon shows as two strips at the top of the managed form (in its
' top dock area): one button per ribbon tab, and the selected tab's groups with their tools. Tools("key")
' gives the root tools the designer added; tools in groups, menus and toolbars are instances that share
' the root tool's SharedProps and Checked state. A click, a shortcut key, or a changed Checked state
' raises ToolClick with the tool. Only the members the reader's code uses are here.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinToolbars

    ''' <summary>
    ''' Imitates the library's toolbars and ribbon with plain WinForms strips: tools, tabs, groups
    ''' and toolbars are collected in lists, and the manager turns them into strip items once, when
    ''' EndInit runs after the designer code. Each item built by ElementErzeugen keeps its tool in
    ''' Tag, so Darstellen can copy the root tool's caption, enabled, visible and checked state onto
    ''' it after any change; before that build, Darstellen does nothing. A shared dictionary maps
    ''' each container to its manager, so an MDI child's tab can find the parent's tab and a parent
    ''' can find the active child's manager. ToolClick stays silent between BeginInit and EndInit.
    ''' </summary>
    Public Enum DockedPosition
        Left = 0
        Right = 1
        Top = 2
        Bottom = 3
    End Enum

    Public Enum FileMenuStyle
        [Default] = 0
        None = 1
    End Enum

    Public Enum MdiWindowListCommandDisplayStyle
        [Default] = 0
        Hide = 1
    End Enum

    Public Enum MenuAnimationStyle
        [Default] = 0
        Slide = 1
    End Enum

    Public Enum MenuMergeType
        [Default] = 0
        MergeItems = 1
    End Enum

    Public Enum RibbonToolSize
        [Default] = 0
        ImageOnly = 1
        Large = 2
    End Enum

    Public Enum ToolbarStyle
        [Default] = 0
        Office2007 = 1
        Office2013 = 2
    End Enum

    Public NotInheritable Class Resources
        Private Shared ReadOnly objCustomizer As New Infragistics.Shared.ResourceCustomizer

        Public Shared ReadOnly Property Customizer As Infragistics.Shared.ResourceCustomizer
            Get
                Return objCustomizer
            End Get
        End Property
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Tool As ToolBase

        Friend Sub New(ByVal objTool As ToolBase)
            Tool = objTool
        End Sub
    End Class

    Public Class AppearancesHolder
        Public Property Appearance As Appearance
    End Class

    ''' <summary>Settings shared by all instances of a tool key; changes show at once.</summary>
    Public Class SharedProps
        Private ReadOnly objTool As ToolBase
        Private strCaption As String
        Private bolEnabled As Boolean = True
        Private bolVisible As Boolean = True

        Friend Sub New(ByVal objBesitzer As ToolBase)
            objTool = objBesitzer
        End Sub

        Private Sub Geaendert()
            If objTool.objManager IsNot Nothing Then objTool.objManager.Darstellen()
        End Sub

        Public Property Caption As String
            Get
                Return strCaption
            End Get
            Set(value As String)
                strCaption = value
                Geaendert()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return bolEnabled
            End Get
            Set(value As Boolean)
                bolEnabled = value
                Geaendert()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                Geaendert()
            End Set
        End Property

        ''' <summary>Key combination that clicks the tool while its form has the focus.</summary>
        Public Property Shortcut As Shortcut

        Public ReadOnly Property AppearancesLarge As New AppearancesHolder
        Public ReadOnly Property AppearancesSmall As New AppearancesHolder
        Public Property MergeOrder As Integer
        Public Property MergeType As MenuMergeType
    End Class

    Public Class ToolInstanceProps
        Public Property IsFirstInGroup As Boolean
        Public Property MinimumSizeOnRibbon As RibbonToolSize
        Public Property PreferredSizeOnRibbon As RibbonToolSize
    End Class

    ''' <summary>A tool. A root tool (in the manager's Tools) owns the shared settings; an instance uses its root's.</summary>
    Public MustInherit Class ToolBase
        Friend objManager As UltraToolbarsManager
        Friend bolWurzel As Boolean
        Private objInstanceProps As ToolInstanceProps

        Public ReadOnly Property Key As String
        Public ReadOnly Property SharedPropsInternal As SharedProps

        Protected Sub New(ByVal strKey As String)
            Key = strKey
            SharedPropsInternal = New SharedProps(Me)
        End Sub

        Public ReadOnly Property SharedProps As SharedProps
            Get
                Return Wurzel().SharedPropsInternal
            End Get
        End Property

        Public ReadOnly Property InstanceProps As ToolInstanceProps
            Get
                If objInstanceProps Is Nothing Then objInstanceProps = New ToolInstanceProps
                Return objInstanceProps
            End Get
        End Property

        ''' <summary>The root tool with this key, or the tool itself.</summary>
        Friend Function Wurzel() As ToolBase
            If bolWurzel OrElse objManager Is Nothing Then Return Me
            Dim objRoot As ToolBase = objManager.Tools.Suchen(Key)
            Return If(objRoot, Me)
        End Function
    End Class

    Public Class ButtonTool
        Inherits ToolBase

        Public Sub New(ByVal strKey As String)
            MyBase.New(strKey)
        End Sub
    End Class

    ''' <summary>A button that stays checked; the state belongs to the root tool.</summary>
    Public Class StateButtonTool
        Inherits ToolBase

        Friend bolChecked As Boolean

        ''' <summary>
        ''' The option set key is ignored, so state buttons of one OptionSet are not mutually
        ''' exclusive here. In the library, checking one button of an option set unchecks the
        ''' others.
        ''' </summary>
        Public Sub New(ByVal strKey As String, ByVal strOptionSetKey As String)
            MyBase.New(strKey)
        End Sub

        ''' <summary>Setting a different value raises the manager's ToolClick, as a click does.</summary>
        Public Property Checked As Boolean
            Get
                Return DirectCast(Wurzel(), StateButtonTool).bolChecked
            End Get
            Set(value As Boolean)
                Dim objRoot As StateButtonTool = DirectCast(Wurzel(), StateButtonTool)
                If objRoot.bolChecked = value Then Return
                objRoot.bolChecked = value
                If objManager IsNot Nothing Then
                    objManager.Darstellen()
                    objManager.ToolClickAusloesen(Me)
                End If
            End Set
        End Property
    End Class

    Public Class PopupMenuTool
        Inherits ToolBase

        Public ReadOnly Property Tools As New ToolsCollection(Nothing)

        Public Sub New(ByVal strKey As String)
            MyBase.New(strKey)
        End Sub
    End Class

    ''' <summary>A list of entries in a menu; the reader adds none, so it shows nothing.</summary>
    Public Class ListTool
        Inherits ToolBase

        Public Property DisplayCheckmark As Boolean
        Public Property MaxItemsToDisplay As Integer
        Public Property MoreItemsText As String

        Public Sub New(ByVal strKey As String)
            MyBase.New(strKey)
        End Sub
    End Class

    ''' <summary>A submenu listing the open MDI child windows of the managed form.</summary>
    Public Class MdiWindowListTool
        Inherits ToolBase

        Public Property DisplayArrangeIconsCommand As MdiWindowListCommandDisplayStyle
        Public Property DisplayCascadeCommand As MdiWindowListCommandDisplayStyle
        Public Property DisplayCloseWindowsCommand As MdiWindowListCommandDisplayStyle
        Public Property DisplayMinimizeCommand As MdiWindowListCommandDisplayStyle
        Public Property DisplayTileHorizontalCommand As MdiWindowListCommandDisplayStyle
        Public Property DisplayTileVerticalCommand As MdiWindowListCommandDisplayStyle

        Public Sub New(ByVal strKey As String)
            MyBase.New(strKey)
        End Sub
    End Class

    ''' <summary>Tools of the manager (root tools), of a menu, ribbon group or toolbar.</summary>
    Public Class ToolsCollection
        Friend ReadOnly lstTools As New List(Of ToolBase)
        Private ReadOnly objManager As UltraToolbarsManager

        Friend Sub New(ByVal objWurzelManager As UltraToolbarsManager)
            objManager = objWurzelManager
        End Sub

        Public Sub AddRange(ByVal arrTools As ToolBase())
            For Each aktTool As ToolBase In arrTools
                lstTools.Add(aktTool)
                If objManager IsNot Nothing Then
                    aktTool.objManager = objManager
                    aktTool.bolWurzel = True
                End If
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal strKey As String) As ToolBase
            Get
                Dim aktTool As ToolBase = Suchen(strKey)
                If aktTool Is Nothing Then Throw New ArgumentException("Es gibt kein Tool mit dem Key '" & strKey & "'.", NameOf(strKey))
                Return aktTool
            End Get
        End Property

        Friend Function Suchen(ByVal strKey As String) As ToolBase
            Return lstTools.FirstOrDefault(Function(t) t.Key = strKey)
        End Function
    End Class

    Public Class OptionSet
        Friend ReadOnly strKey As String

        Public Sub New(ByVal strSetKey As String)
            strKey = strSetKey
        End Sub
    End Class

    Public Class OptionSetsCollection
        Private ReadOnly lstSets As New List(Of OptionSet)

        Public Sub Add(ByVal objSet As OptionSet)
            lstSets.Add(objSet)
        End Sub
    End Class

    ''' <summary>A group of tools on a ribbon tab.</summary>
    Public Class RibbonGroup
        Friend ReadOnly strKey As String
        Friend objTab As RibbonTab
        Friend ReadOnly lstElemente As New List(Of ToolStripItem)
        Private strCaption As String
        Private bolVisible As Boolean = True

        Public ReadOnly Property Tools As New ToolsCollection(Nothing)
        Public Property MergeOrder As Integer

        Public Sub New(ByVal strGruppenKey As String)
            strKey = strGruppenKey
        End Sub

        Private Sub Geaendert()
            If objTab IsNot Nothing AndAlso objTab.objManager IsNot Nothing Then objTab.objManager.Darstellen()
        End Sub

        Public Property Caption As String
            Get
                Return strCaption
            End Get
            Set(value As String)
                strCaption = value
                Geaendert()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                Geaendert()
            End Set
        End Property
    End Class

    Public Class RibbonGroupCollection
        Friend ReadOnly lstGruppen As New List(Of RibbonGroup)
        Private ReadOnly objTab As RibbonTab

        Friend Sub New(ByVal objBesitzer As RibbonTab)
            objTab = objBesitzer
        End Sub

        Public Sub AddRange(ByVal arrGruppen As RibbonGroup())
            For Each aktGruppe As RibbonGroup In arrGruppen
                aktGruppe.objTab = objTab
                lstGruppen.Add(aktGruppe)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal strKey As String) As RibbonGroup
            Get
                Dim aktGruppe As RibbonGroup = lstGruppen.FirstOrDefault(Function(g) g.strKey = strKey)
                If aktGruppe Is Nothing Then Throw New ArgumentException("Es gibt keine Gruppe mit dem Key '" & strKey & "'.", NameOf(strKey))
                Return aktGruppe
            End Get
        End Property
    End Class

    ''' <summary>A ribbon tab, shown as a button in the tab strip.</summary>
    Public Class RibbonTab
        Friend ReadOnly strKey As String
        Friend objManager As UltraToolbarsManager
        Friend tsbReiter As ToolStripButton
        Private bolVisible As Boolean = True

        Public Property Caption As String

        Public Sub New(ByVal strTabKey As String)
            strKey = strTabKey
            Groups = New RibbonGroupCollection(Me)
        End Sub

        Public ReadOnly Property Groups As RibbonGroupCollection

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                If objManager IsNot Nothing Then objManager.Darstellen()
            End Set
        End Property

        ''' <summary>For a tab of an MDI child's ribbon: the tab with the same key in the MDI parent's ribbon.</summary>
        Public ReadOnly Property AttachedParentTab As RibbonTab
            Get
                Dim frmKind As Form = If(objManager Is Nothing, Nothing, TryCast(objManager.DockWithinContainer, Form))
                If frmKind Is Nothing OrElse frmKind.MdiParent Is Nothing Then Return Nothing
                Dim objEltern As UltraToolbarsManager = UltraToolbarsManager.ManagerVon(frmKind.MdiParent)
                If objEltern Is Nothing Then Return Nothing
                Return objEltern.Ribbon.Tabs.lstTabs.FirstOrDefault(Function(t) t.strKey = strKey)
            End Get
        End Property

        ''' <summary>Scrolls the tab strip so that this tab's button can be seen.</summary>
        Public Sub BringIntoView()
            ' Only lays out the tab strip again. Unlike the library, which scrolls the ribbon so
            ' the tab can be seen, nothing is scrolled here.
            If tsbReiter IsNot Nothing AndAlso tsbReiter.Owner IsNot Nothing Then tsbReiter.Owner.PerformLayout()
        End Sub
    End Class

    Public Class RibbonTabCollection
        Friend ReadOnly lstTabs As New List(Of RibbonTab)
        Private ReadOnly objManager As UltraToolbarsManager

        Friend Sub New(ByVal objBesitzer As UltraToolbarsManager)
            objManager = objBesitzer
        End Sub

        Public Sub AddRange(ByVal arrTabs As RibbonTab())
            For Each aktTab As RibbonTab In arrTabs
                aktTab.objManager = objManager
                lstTabs.Add(aktTab)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal strKey As String) As RibbonTab
            Get
                Dim aktTab As RibbonTab = lstTabs.FirstOrDefault(Function(t) t.strKey = strKey)
                If aktTab Is Nothing Then Throw New ArgumentException("Es gibt keinen Ribbon-Tab mit dem Key '" & strKey & "'.", NameOf(strKey))
                Return aktTab
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Only holds the flag. Neither this toolbar nor the application menu below is ever drawn in
    ''' this stub, whatever Visible says.
    ''' </summary>
    Public Class QuickAccessToolbar
        Public Property Visible As Boolean
    End Class

    Public Class ApplicationMenu
        Public Property Visible As Boolean
    End Class

    Public Class Ribbon
        Private ReadOnly objManager As UltraToolbarsManager
        Private objSelectedTab As RibbonTab

        Friend Sub New(ByVal objBesitzer As UltraToolbarsManager)
            objManager = objBesitzer
            Tabs = New RibbonTabCollection(objBesitzer)
        End Sub

        Public ReadOnly Property Tabs As RibbonTabCollection

        Public ReadOnly Property NonInheritedRibbonTabs As RibbonTabCollection
            Get
                Return Tabs
            End Get
        End Property

        Public Property SelectedTab As RibbonTab
            Get
                Return objSelectedTab
            End Get
            Set(value As RibbonTab)
                objSelectedTab = value
                objManager.Darstellen()
            End Set
        End Property

        Public Property Visible As Boolean
        Public ReadOnly Property QuickAccessToolbar As New QuickAccessToolbar
        Public ReadOnly Property ApplicationMenu As New ApplicationMenu
        Public Property FileMenuStyle As FileMenuStyle
        Public Property RibbonAreaAppearance As Appearance
    End Class

    ''' <summary>A toolbar; a visible one shows as its own ToolStrip below the ribbon.</summary>
    Public Class UltraToolbar
        Friend ReadOnly strKey As String
        Public ReadOnly Property NonInheritedTools As New ToolsCollection(Nothing)
        Public Property Text As String
        Public Property Visible As Boolean = True
        Public Property DockedColumn As Integer
        Public Property DockedRow As Integer

        Public Sub New(ByVal strToolbarKey As String)
            strKey = strToolbarKey
        End Sub
    End Class

    Public Class UltraToolbarsCollection
        Friend ReadOnly lstToolbars As New List(Of UltraToolbar)

        Public Sub AddRange(ByVal arrToolbars As UltraToolbar())
            lstToolbars.AddRange(arrToolbars)
        End Sub
    End Class

    ''' <summary>An edge of the managed form; the top one holds the ribbon and toolbar strips.</summary>
    Public Class UltraToolbarsDockArea
        Inherits Control

        Private enmPosition As DockedPosition
        Private objManager As UltraToolbarsManager

        Public Property DockedPosition As DockedPosition
            Get
                Return enmPosition
            End Get
            Set(value As DockedPosition)
                enmPosition = value
                Select Case value
                    Case DockedPosition.Left : Dock = DockStyle.Left
                    Case DockedPosition.Right : Dock = DockStyle.Right
                    Case DockedPosition.Top : Dock = DockStyle.Top
                    Case Else : Dock = DockStyle.Bottom
                End Select
            End Set
        End Property

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return objManager
            End Get
            Set(value As UltraToolbarsManager)
                objManager = value
                If value IsNot Nothing AndAlso enmPosition = DockedPosition.Top Then value.dockOben = Me
            End Set
        End Property

        Public Property InitialResizeAreaExtent As Integer
    End Class

    ''' <summary>
    ''' The toolbars manager of a form. After EndInit it builds the strips for the ribbon and the
    ''' visible toolbars and keeps them in step with the tools' settings.
    ''' </summary>
    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private Shared ReadOnly dicManager As New Dictionary(Of Control, UltraToolbarsManager)
        Friend dockOben As UltraToolbarsDockArea
        Private ctlContainer As Control
        Private bolInit, bolAufgebaut As Boolean
        Private tsReiter, tsGruppen As ToolStrip
        Private ReadOnly lstElemente As New List(Of ToolStripItem)

        Public Event ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs)

        Public Sub New(ByVal objContainer As IContainer)
            If objContainer IsNot Nothing Then objContainer.Add(Me)
            Tools = New ToolsCollection(Me)
            Ribbon = New Ribbon(Me)
        End Sub

        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Ribbon As Ribbon
        Public ReadOnly Property Toolbars As New UltraToolbarsCollection
        Public ReadOnly Property OptionSets As New OptionSetsCollection

        ' Look settings the ToolStrips draw their own way.
        Public Property DesignerFlags As Integer
        Public Property DockWithinContainerBaseType As Type
        Public Property ImageTransparentColor As Color
        Public Property LockToolbars As Boolean
        Public Property MenuAnimationStyle As MenuAnimationStyle
        Public Property Office2007UICompatibility As Boolean
        Public Property SettingsKey As String
        Public Property ShowFullMenusDelay As Integer
        Public Property ShowMenuShadows As DefaultableBoolean
        Public Property Style As ToolbarStyle
        Public Property UseLargeImagesOnToolbar As Boolean

        ''' <summary>The form (or control) whose toolbars this manager shows.</summary>
        Public Property DockWithinContainer As Control
            Get
                Return ctlContainer
            End Get
            Set(value As Control)
                If ctlContainer IsNot Nothing Then dicManager.Remove(ctlContainer)
                ctlContainer = value
                If value IsNot Nothing Then dicManager(value) = Me
            End Set
        End Property

        Friend Shared Function ManagerVon(ByVal ctl As Control) As UltraToolbarsManager
            Dim objManager As UltraToolbarsManager = Nothing
            dicManager.TryGetValue(ctl, objManager)
            Return objManager
        End Function

        ''' <summary>The toolbars manager of the active MDI child of the managed form, if it has one.</summary>
        Public ReadOnly Property ActiveMdiChildManager As UltraToolbarsManager
            Get
                Dim frmEltern As Form = TryCast(ctlContainer, Form)
                If frmEltern Is Nothing OrElse frmEltern.ActiveMdiChild Is Nothing Then Return Nothing
                Return ManagerVon(frmEltern.ActiveMdiChild)
            End Get
        End Property

        Friend Sub ToolClickAusloesen(ByVal objTool As ToolBase)
            If Not bolInit Then RaiseEvent ToolClick(Me, New ToolClickEventArgs(objTool))
        End Sub

        Private Sub ToolGeklickt(ByVal objTool As ToolBase)
            If TypeOf objTool Is StateButtonTool Then
                Dim sbt As StateButtonTool = DirectCast(objTool, StateButtonTool)
                sbt.Checked = Not sbt.Checked
            Else
                ToolClickAusloesen(objTool)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            bolInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            bolInit = False
            Aufbauen()
        End Sub

        ''' <summary>Links every tool instance to this manager, so it finds its root tool.</summary>
        Private Sub Verknuepfen(ByVal colTools As ToolsCollection)
            For Each aktTool As ToolBase In colTools.lstTools
                aktTool.objManager = Me
                If TypeOf aktTool Is PopupMenuTool Then Verknuepfen(DirectCast(aktTool, PopupMenuTool).Tools)
            Next
        End Sub

        Private Sub Aufbauen()
            Dim ctlZiel As Control = If(CType(dockOben, Control), ctlContainer)
            If ctlZiel Is Nothing OrElse bolAufgebaut Then Return
            bolAufgebaut = True

            Verknuepfen(Tools)
            For Each aktTab As RibbonTab In Ribbon.Tabs.lstTabs
                For Each aktGruppe As RibbonGroup In aktTab.Groups.lstGruppen
                    Verknuepfen(aktGruppe.Tools)
                Next
            Next
            For Each aktToolbar As UltraToolbar In Toolbars.lstToolbars
                Verknuepfen(aktToolbar.NonInheritedTools)
            Next
            ' A Checked state the designer gave an instance belongs to its root tool.
            For Each aktTool As ToolBase In AlleInstanzen()
                If TypeOf aktTool Is StateButtonTool AndAlso DirectCast(aktTool, StateButtonTool).bolChecked Then
                    DirectCast(aktTool.Wurzel(), StateButtonTool).bolChecked = True
                End If
            Next

            Dim lstStrips As New List(Of ToolStrip)
            If Ribbon.Visible AndAlso Ribbon.Tabs.lstTabs.Count > 0 Then
                tsReiter = New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top}
                tsGruppen = New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top}
                For Each aktTab As RibbonTab In Ribbon.Tabs.lstTabs
                    Dim objTab As RibbonTab = aktTab
                    aktTab.tsbReiter = New ToolStripButton(aktTab.Caption)
                    AddHandler aktTab.tsbReiter.Click, Sub() Ribbon.SelectedTab = objTab
                    tsReiter.Items.Add(aktTab.tsbReiter)
                    For Each aktGruppe As RibbonGroup In aktTab.Groups.lstGruppen
                        aktGruppe.lstElemente.Add(New ToolStripLabel With {.ForeColor = SystemColors.GrayText})
                        For Each aktTool As ToolBase In aktGruppe.Tools.lstTools
                            If aktTool.InstanceProps.IsFirstInGroup Then aktGruppe.lstElemente.Add(New ToolStripSeparator)
                            Dim tsiTool As ToolStripItem = ElementErzeugen(aktTool, False)
                            If tsiTool IsNot Nothing Then aktGruppe.lstElemente.Add(tsiTool)
                        Next
                        aktGruppe.lstElemente.Add(New ToolStripSeparator)
                        tsGruppen.Items.AddRange(aktGruppe.lstElemente.ToArray)
                    Next
                Next
                lstStrips.Add(tsReiter)
                lstStrips.Add(tsGruppen)
            End If
            For Each aktToolbar As UltraToolbar In Toolbars.lstToolbars.Where(Function(t) t.Visible)
                ' DockedRow and DockedColumn are ignored. Every visible toolbar becomes its own
                ' full-width strip at the top, in list order below the ribbon, unlike the library,
                ' which places toolbars by row and column and on any edge.
                Dim tsLeiste As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top, .Text = aktToolbar.Text}
                For Each aktTool As ToolBase In aktToolbar.NonInheritedTools.lstTools
                    Dim tsiTool As ToolStripItem = ElementErzeugen(aktTool, False)
                    If tsiTool IsNot Nothing Then tsLeiste.Items.Add(tsiTool)
                Next
                lstStrips.Add(tsLeiste)
            Next

            ' Strips docked at the top: the one added last lies highest.
            For intIndex As Integer = lstStrips.Count - 1 To 0 Step -1
                ctlZiel.Controls.Add(lstStrips(intIndex))
                If ctlZiel Is ctlContainer Then ctlZiel.Controls.SetChildIndex(lstStrips(intIndex), ctlZiel.Controls.Count - 1)
            Next

            Dim frmForm As Form = TryCast(ctlContainer, Form)
            If frmForm IsNot Nothing Then
                frmForm.KeyPreview = True
                AddHandler frmForm.KeyDown, AddressOf FormKeyDown
            End If
            Darstellen()
        End Sub

        Private Iterator Function AlleInstanzen() As IEnumerable(Of ToolBase)
            Dim lstSammlungen As New List(Of ToolsCollection)
            For Each aktTab As RibbonTab In Ribbon.Tabs.lstTabs
                lstSammlungen.AddRange(aktTab.Groups.lstGruppen.Select(Function(g) g.Tools))
            Next
            lstSammlungen.AddRange(Toolbars.lstToolbars.Select(Function(t) t.NonInheritedTools))
            lstSammlungen.AddRange(Tools.lstTools.OfType(Of PopupMenuTool).Select(Function(p) p.Tools))
            For Each colTools As ToolsCollection In lstSammlungen
                For Each aktTool As ToolBase In colTools.lstTools
                    Yield aktTool
                Next
            Next
        End Function

        ''' <summary>The strip item for a tool instance (a menu item inside a menu); Nothing for a list tool.</summary>
        Private Function ElementErzeugen(ByVal objTool As ToolBase, ByVal bolImMenu As Boolean) As ToolStripItem
            ' A ListTool gives no item, so it never appears in a menu, on the ribbon or on a
            ' toolbar, unlike the library, which shows the list's entries.
            If TypeOf objTool Is ListTool Then Return Nothing
            Dim objRoot As ToolBase = objTool.Wurzel()
            Dim tsiNeu As ToolStripItem
            If TypeOf objTool Is PopupMenuTool Then
                Dim tsdMenu As ToolStripDropDownItem = If(bolImMenu, CType(New ToolStripMenuItem, ToolStripDropDownItem), New ToolStripDropDownButton)
                For Each aktTool As ToolBase In DirectCast(objRoot, PopupMenuTool).Tools.lstTools
                    If aktTool.InstanceProps.IsFirstInGroup AndAlso tsdMenu.DropDownItems.Count > 0 Then tsdMenu.DropDownItems.Add(New ToolStripSeparator)
                    Dim tsiUnter As ToolStripItem = ElementErzeugen(aktTool, True)
                    If tsiUnter IsNot Nothing Then tsdMenu.DropDownItems.Add(tsiUnter)
                Next
                tsiNeu = tsdMenu
            ElseIf TypeOf objTool Is MdiWindowListTool Then
                ' Only the open MDI children are listed, each activating its form on click. The
                ' Display…Command properties are ignored, so the cascade, tile, arrange, minimize
                ' and close-windows commands the library can add never appear. The placeholder
                ' item keeps the arrow shown until the first opening fills the list.
                Dim tsmFenster As New ToolStripMenuItem
                tsmFenster.DropDownItems.Add(New ToolStripMenuItem)
                AddHandler tsmFenster.DropDownOpening, Sub() FensterlisteFuellen(tsmFenster)
                tsiNeu = tsmFenster
            Else
                tsiNeu = If(bolImMenu, CType(New ToolStripMenuItem, ToolStripItem), New ToolStripButton)
                AddHandler tsiNeu.Click, Sub() ToolGeklickt(objTool)
            End If

            ' Large size only chooses the large image. The item keeps the strip's normal size,
            ' unlike the library's ribbon, where a large tool gets a tall button with its caption
            ' under the image.
            Dim bolGross As Boolean = Not bolImMenu AndAlso (objTool.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large OrElse objTool.InstanceProps.MinimumSizeOnRibbon = RibbonToolSize.Large)
            Dim objApp As Appearance = If(bolGross, objRoot.SharedPropsInternal.AppearancesLarge.Appearance, Nothing)
            If objApp Is Nothing OrElse objApp.Image Is Nothing Then objApp = objRoot.SharedPropsInternal.AppearancesSmall.Appearance
            If objApp Is Nothing OrElse objApp.Image Is Nothing Then objApp = objRoot.SharedPropsInternal.AppearancesLarge.Appearance
            If objApp IsNot Nothing Then tsiNeu.Image = modDarstellung.Bild(objApp.Image)
            If Not bolImMenu AndAlso tsiNeu.Image IsNot Nothing AndAlso
               (objTool.InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.ImageOnly OrElse objTool.InstanceProps.MinimumSizeOnRibbon = RibbonToolSize.ImageOnly) Then
                tsiNeu.DisplayStyle = ToolStripItemDisplayStyle.Image
            End If
            tsiNeu.Tag = objTool
            lstElemente.Add(tsiNeu)
            Return tsiNeu
        End Function

        Private Sub FensterlisteFuellen(ByVal tsmFenster As ToolStripMenuItem)
            tsmFenster.DropDownItems.Clear()
            Dim frmEltern As Form = TryCast(ctlContainer, Form)
            If frmEltern Is Nothing Then Return
            For Each frmKind As Form In frmEltern.MdiChildren
                Dim frmZiel As Form = frmKind
                Dim tsmKind As New ToolStripMenuItem(frmKind.Text) With {.Checked = frmKind Is frmEltern.ActiveMdiChild}
                AddHandler tsmKind.Click, Sub() frmZiel.Activate()
                tsmFenster.DropDownItems.Add(tsmKind)
            Next
        End Sub

        ''' <summary>Shows the current state: selected and visible tabs and groups, captions, enabled, visible and checked tools.</summary>
        Friend Sub Darstellen()
            If Not bolAufgebaut Then Return
            ' One layout of the ribbon row at the end: one per shown item would see every tab's tools at once and overflow them.
            If tsGruppen IsNot Nothing Then tsGruppen.SuspendLayout()
            For Each tsiTool As ToolStripItem In lstElemente
                Dim objShared As SharedProps = DirectCast(tsiTool.Tag, ToolBase).SharedProps
                tsiTool.Text = If(objShared.Caption, DirectCast(tsiTool.Tag, ToolBase).Key)
                tsiTool.Enabled = objShared.Enabled
                tsiTool.Visible = objShared.Visible
                Dim sbt As StateButtonTool = TryCast(tsiTool.Tag, StateButtonTool)
                If sbt IsNot Nothing Then
                    If TypeOf tsiTool Is ToolStripButton Then DirectCast(tsiTool, ToolStripButton).Checked = sbt.Checked
                    If TypeOf tsiTool Is ToolStripMenuItem Then DirectCast(tsiTool, ToolStripMenuItem).Checked = sbt.Checked
                End If
            Next
            If tsGruppen Is Nothing Then Return

            Dim lstSichtbar As List(Of RibbonTab) = Ribbon.Tabs.lstTabs.Where(Function(t) t.Visible).ToList
            Dim objAuswahl As RibbonTab = Ribbon.SelectedTab
            If objAuswahl Is Nothing OrElse Not lstSichtbar.Contains(objAuswahl) Then objAuswahl = lstSichtbar.FirstOrDefault
            tsReiter.Visible = (objAuswahl IsNot Nothing)
            tsGruppen.Visible = (objAuswahl IsNot Nothing)
            For Each aktTab As RibbonTab In Ribbon.Tabs.lstTabs
                aktTab.tsbReiter.Text = aktTab.Caption
                aktTab.tsbReiter.Visible = aktTab.Visible
                aktTab.tsbReiter.Checked = (aktTab Is objAuswahl)
                For Each aktGruppe As RibbonGroup In aktTab.Groups.lstGruppen
                    Dim bolZeigen As Boolean = (aktTab Is objAuswahl) AndAlso aktGruppe.Visible
                    aktGruppe.lstElemente(0).Text = aktGruppe.Caption
                    For Each tsiElement As ToolStripItem In aktGruppe.lstElemente
                        If Not bolZeigen Then
                            tsiElement.Visible = False
                        ElseIf tsiElement.Tag Is Nothing Then
                            tsiElement.Visible = True
                        End If
                    Next
                Next
            Next
            tsGruppen.ResumeLayout()
            ' The top dock area is as high as the strips it shows.
            If dockOben IsNot Nothing Then
                dockOben.Height = If(objAuswahl Is Nothing, 0, tsReiter.PreferredSize.Height + tsGruppen.PreferredSize.Height) +
                                  dockOben.Controls.OfType(Of ToolStrip).Where(Function(t) t IsNot tsReiter AndAlso t IsNot tsGruppen).Sum(Function(t) t.PreferredSize.Height)
            End If
        End Sub

        ''' <summary>A key combination that is a visible, enabled tool's shortcut clicks that tool.</summary>
        Private Sub FormKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            For Each aktTool As ToolBase In Tools.lstTools
                Dim objShared As SharedProps = aktTool.SharedPropsInternal
                If objShared.Shortcut <> Shortcut.None AndAlso CInt(objShared.Shortcut) = CInt(e.KeyData) AndAlso objShared.Visible AndAlso objShared.Enabled Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    ToolGeklickt(aktTool)
                    Return
                End If
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso ctlContainer IsNot Nothing Then
                dicManager.Remove(ctlContainer)
                Dim frmForm As Form = TryCast(ctlContainer, Form)
                If frmForm IsNot Nothing Then RemoveHandler frmForm.KeyDown, AddressOf FormKeyDown
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
