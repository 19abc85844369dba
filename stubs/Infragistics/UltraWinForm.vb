' Stand-in for the Infragistics UltraFormManager (Infragistics.Win.UltraWinForm), DockableWindow
' (Infragistics.Win.UltraWinDock) and UltraExplorerBar (Infragistics.Win.UltraWinExplorerBar), built on
' WinForms: the form keeps its window frame, the form manager's dock areas are plain edge bands, the
' dockable window and the explorer bar are panels. Only the members the reader's code uses are here.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinForm

    Public Enum DockedPosition
        Left = 0
        Right = 1
        Top = 2
        Bottom = 3
    End Enum

    ''' <summary>Draws the form's frame in the vendor's look; the stand-in leaves the window frame to the system.</summary>
    Public Class UltraFormManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal objContainer As IContainer)
            If objContainer IsNot Nothing Then objContainer.Add(Me)
        End Sub

        Public Property Form As Form

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An edge band of the form, docked to its side.</summary>
    Public Class UltraFormDockArea
        Inherits Control

        Private enmPosition As DockedPosition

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

        Public Property FormManager As UltraFormManager
        Public Property InitialResizeAreaExtent As Integer
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinDock

    Public Class DockableWindowSettings
        Public Property AllowSizing As DefaultableBoolean
        Public Property Appearance As Appearance
        Public Property AutoHideDelay As Integer
        Public Property PaneFlyoutWidth As Integer
    End Class

    ''' <summary>A dockable pane; here a panel holding its controls.</summary>
    Public Class DockableWindow
        Inherits Panel

        Public Property AllowFloating As DefaultableBoolean
        Public ReadOnly Property Settings As New DockableWindowSettings
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinExplorerBar

    Public Enum SpecialGroupButtons
        [Default] = 0
        None = 1
    End Enum

    Public NotInheritable Class Resources
        Private Shared ReadOnly objCustomizer As New Infragistics.Shared.ResourceCustomizer

        Public Shared ReadOnly Property Customizer As Infragistics.Shared.ResourceCustomizer
            Get
                Return objCustomizer
            End Get
        End Property
    End Class

    ''' <summary>An explorer bar; the reader defines no groups for it, so it is an empty panel.</summary>
    Public Class UltraExplorerBar
        Inherits Panel
        Implements ISupportInitialize

        Public Property Expandable As Boolean
        Public Property GroupSpacing As Integer
        Public Property GroupSpecialGroupsDefault As SpecialGroupButtons

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
