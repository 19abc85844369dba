' Stand-in for the Infragistics controls of Infragistics.Win.Misc (UltraButton, UltraLabel,
' UltraPanel, UltraSplitter), built on the WinForms Button, Label, Panel and Splitter.
' Only the members the reader's code uses are here.

Namespace Infragistics.Win.Misc

    ''' <summary>A button; Appearance gives its image (scaled to ImageSize), colours and font.</summary>
    Public Class UltraButton
        Inherits Button

        Private objAppearance As Appearance
        Private sizBild As Size
        Private enmButtonStyle As UIElementButtonStyle

        Public Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then Me.Appearance = New Appearance
                Return objAppearance
            End Get
            Set(value As Appearance)
                objAppearance = value
                If value IsNot Nothing Then value.Binden(AddressOf AppearanceAnwenden)
            End Set
        End Property

        Private Sub AppearanceAnwenden()
            modDarstellung.Anwenden(Me, objAppearance, sizBild)
        End Sub

        Public Property ImageSize As Size
            Get
                Return sizBild
            End Get
            Set(value As Size)
                sizBild = value
                AppearanceAnwenden()
            End Set
        End Property

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        ''' <summary>Toolbar and ribbon styles draw flat without a border, the others as a normal button.</summary>
        Public Property ButtonStyle As UIElementButtonStyle
            Get
                Return enmButtonStyle
            End Get
            Set(value As UIElementButtonStyle)
                enmButtonStyle = value
                If value = UIElementButtonStyle.ButtonSoft OrElse value = UIElementButtonStyle.Default Then
                    FlatStyle = FlatStyle.Standard
                Else
                    FlatStyle = FlatStyle.Flat
                    FlatAppearance.BorderSize = 0
                End If
            End Set
        End Property

        Public Property ShowFocusRect As Boolean = True

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return ShowFocusRect AndAlso MyBase.ShowFocusCues
            End Get
        End Property

        ''' <summary>Raises Click even while the button itself is hidden (used by a grid cell that shows this button).</summary>
        Friend Sub KlickAusloesen()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A label; Appearance gives colours, font, image and text alignment.</summary>
    Public Class UltraLabel
        Inherits Label

        Private objAppearance As Appearance

        Public Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then Me.Appearance = New Appearance
                Return objAppearance
            End Get
            Set(value As Appearance)
                objAppearance = value
                If value IsNot Nothing Then value.Binden(Sub() modDarstellung.Anwenden(Me, objAppearance))
            End Set
        End Property

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Property InnerBorderPadding As Size
            Get
                Return New Size(Padding.Left, Padding.Top)
            End Get
            Set(value As Size)
                Padding = New Padding(value.Width, value.Height, value.Width, value.Height)
            End Set
        End Property

        Public Property UseAppStyling As Boolean = True
    End Class

    ''' <summary>A panel; its ClientArea is the panel itself.</summary>
    Public Class UltraPanel
        Inherits Panel

        Private objAppearance As Appearance

        Public Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then Me.Appearance = New Appearance
                Return objAppearance
            End Get
            Set(value As Appearance)
                objAppearance = value
                If value IsNot Nothing Then value.Binden(AddressOf AppearanceAnwenden)
            End Set
        End Property

        Private Sub AppearanceAnwenden()
            modDarstellung.Anwenden(Me, objAppearance)
            If objAppearance.ImageBackground IsNot Nothing Then BackgroundImage = objAppearance.ImageBackground
        End Sub

        ''' <summary>
        ''' In Infragistics the ClientArea is a separate inner panel that holds the child controls;
        ''' here it is the UltraPanel itself, so controls added to ClientArea sit directly on the
        ''' panel.
        ''' </summary>
        Public ReadOnly Property ClientArea As Panel
            Get
                Return Me
            End Get
        End Property
    End Class

    ''' <summary>A splitter bar between docked controls.</summary>
    Public Class UltraSplitter
        Inherits Splitter

        Private objAppearance As Appearance
        Private enmBorderStyle As UIElementBorderStyle

        Public Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then Me.Appearance = New Appearance
                Return objAppearance
            End Get
            Set(value As Appearance)
                objAppearance = value
                If value IsNot Nothing Then value.Binden(Sub() modDarstellung.Anwenden(Me, objAppearance))
            End Set
        End Property

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return enmBorderStyle
            End Get
            Set(value As UIElementBorderStyle)
                enmBorderStyle = value
                MyBase.BorderStyle = modDarstellung.Rahmen(value)
            End Set
        End Property

        Public Property RestoreExtent As Integer
        ''' <summary>
        ''' Only stored, and nothing here reads it, whereas in Infragistics this switch turns
        ''' application styling on or off for the control.
        ''' </summary>
        Public Property UseAppStyling As Boolean = True
        Public Property UseFlatMode As DefaultableBoolean
        Public Property UseOsThemes As DefaultableBoolean
    End Class

End Namespace
