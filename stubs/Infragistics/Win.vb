' Stand-in for the Infragistics base namespaces Infragistics.Shared, Infragistics.Win,
' Infragistics.Win.AppStyling.Runtime and Infragistics.Win.UltraWinScrollBar, built on WinForms:
' Appearance objects, their enums, value lists and the no-op style library and resource customizer.
' Only the members the reader's code uses are here.
Imports System.ComponentModel

Namespace Infragistics.Shared

    ''' <summary>Takes customized UI strings. The stand-in controls show none of these strings, so they are not kept.</summary>
    Public Class ResourceCustomizer
        Public Sub SetCustomizedString(ByVal strName As String, ByVal strText As String)
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum Alpha
        [Default] = 0
        Transparent = 1
    End Enum

    Public Enum AutoCompleteMode
        [Default] = 0
        Suggest = 1
    End Enum

    Public Enum AutoSuggestFilterMode
        [Default] = 0
        Contains = 1
    End Enum

    Public Enum EditCheckStyle
        [Default] = 0
        Button = 1
    End Enum

    Public Enum GradientAlignment
        [Default] = 0
        Element = 1
    End Enum

    Public Enum GradientStyle
        [Default] = 0
        Horizontal = 1
        Vertical = 2
    End Enum

    Public Enum HAlign
        [Default] = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Enum VAlign
        [Default] = 0
        Top = 1
        Middle = 2
    End Enum

    Public Enum HeaderStyle
        [Default] = 0
        WindowsXPCommand = 1
    End Enum

    Public Enum ImageBackgroundOrigin
        [Default] = 0
        Form = 1
    End Enum

    Public Enum ImageBackgroundStyle
        [Default] = 0
        Tiled = 1
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        EllipsisCharacter = 1
        Word = 2
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None = 1
        Solid = 2
        Dotted = 3
    End Enum

    Public Enum UIElementButtonStyle
        [Default] = 0
        Borderless = 1
        ButtonSoft = 2
        Office2003ToolbarButton = 3
        Office2007RibbonButton = 4
    End Enum

    ''' <summary>Drawing steps a draw filter can take over.</summary>
    <Flags>
    Public Enum DrawPhase
        None = 0
        BeforeDrawFocus = 1
    End Enum

    ''' <summary>What a draw filter gets about the element being drawn.</summary>
    Public Structure UIElementDrawParams
    End Structure

    ''' <summary>
    ''' A draw filter (UltraTabControl.DrawFilter). The stand-in asks it about the focus step only:
    ''' a filter that takes over BeforeDrawFocus and returns True hides the focus rectangle.
    ''' </summary>
    Public Interface IUIElementDrawFilter
        Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase
        Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean
    End Interface

    ''' <summary>An integer that may be left at its default.</summary>
    Public Class DefaultableInteger
        Friend ReadOnly intValue As Integer
        Public Sub New(ByVal intWert As Integer)
            intValue = intWert
        End Sub
    End Class

    ''' <summary>
    ''' Font settings of an Appearance. Unset parts (Default, 0, "") leave the control's font as it is.
    ''' </summary>
    Public Class FontData
        Private ReadOnly objAppearance As Appearance
        Private enmBold As DefaultableBoolean
        Private enmItalic As DefaultableBoolean
        Private strName As String = ""
        Private sngGroesse As Single

        Friend Sub New(ByVal objBesitzer As Appearance)
            objAppearance = objBesitzer
        End Sub

        Public Property Bold As DefaultableBoolean
            Get
                Return enmBold
            End Get
            Set(value As DefaultableBoolean)
                enmBold = value
                objAppearance.Geaendert()
            End Set
        End Property

        Public Property Italic As DefaultableBoolean
            Get
                Return enmItalic
            End Get
            Set(value As DefaultableBoolean)
                enmItalic = value
                objAppearance.Geaendert()
            End Set
        End Property

        Public Property BoldAsString As String
            Get
                Return enmBold.ToString
            End Get
            Set(value As String)
                Bold = If(String.Equals(value, "True", StringComparison.OrdinalIgnoreCase), DefaultableBoolean.True,
                          If(String.Equals(value, "False", StringComparison.OrdinalIgnoreCase), DefaultableBoolean.False, DefaultableBoolean.Default))
            End Set
        End Property

        Public Property ItalicAsString As String
            Get
                Return enmItalic.ToString
            End Get
            Set(value As String)
                Italic = If(String.Equals(value, "True", StringComparison.OrdinalIgnoreCase), DefaultableBoolean.True,
                            If(String.Equals(value, "False", StringComparison.OrdinalIgnoreCase), DefaultableBoolean.False, DefaultableBoolean.Default))
            End Set
        End Property

        Public Property Name As String
            Get
                Return strName
            End Get
            Set(value As String)
                strName = If(value, "")
                objAppearance.Geaendert()
            End Set
        End Property

        Public Property SizeInPoints As Single
            Get
                Return sngGroesse
            End Get
            Set(value As Single)
                sngGroesse = value
                objAppearance.Geaendert()
            End Set
        End Property

        ''' <summary>The font that results from the base font and the set parts; Nothing when no part is set.</summary>
        Friend Function Schrift(ByVal fntBasis As Font) As Font
            If enmBold = DefaultableBoolean.Default AndAlso enmItalic = DefaultableBoolean.Default AndAlso strName = "" AndAlso sngGroesse <= 0 Then Return Nothing
            If fntBasis Is Nothing Then fntBasis = Control.DefaultFont
            Dim enmStil As FontStyle = fntBasis.Style
            If enmBold = DefaultableBoolean.True Then enmStil = enmStil Or FontStyle.Bold
            If enmBold = DefaultableBoolean.False Then enmStil = enmStil And Not FontStyle.Bold
            If enmItalic = DefaultableBoolean.True Then enmStil = enmStil Or FontStyle.Italic
            If enmItalic = DefaultableBoolean.False Then enmStil = enmStil And Not FontStyle.Italic
            Dim strFamilie As String = If(strName <> "", strName, fntBasis.FontFamily.Name)
            Dim sngPunkte As Single = If(sngGroesse > 0, sngGroesse, fntBasis.SizeInPoints)
            Return New Font(strFamilie, sngPunkte, enmStil, GraphicsUnit.Point)
        End Function
    End Class

    ''' <summary>
    ''' Look settings of a control, node, cell or tool. Whoever shows the object registers a callback
    ''' and applies the settings again whenever one changes.
    ''' </summary>
    Public Class Appearance
        Friend ReadOnly lstRueckrufe As New List(Of Action)
        Private colBack, colBack2, colFore As Color
        Private objImage As Object
        Private enmImageHAlign As HAlign
        Private enmImageVAlign As VAlign
        Private enmTextHAlign As HAlign
        Private enmTextVAlign As VAlign

        Public ReadOnly Property FontData As FontData

        Public Sub New()
            FontData = New FontData(Me)
        End Sub

        Friend Sub Geaendert()
            For Each aktRueckruf As Action In lstRueckrufe.ToArray
                aktRueckruf()
            Next
        End Sub

        ''' <summary>Registers a callback and runs it once, so the current settings show.</summary>
        Friend Sub Binden(ByVal aktRueckruf As Action)
            lstRueckrufe.Add(aktRueckruf)
            aktRueckruf()
        End Sub

        Public Property BackColor As Color
            Get
                Return colBack
            End Get
            Set(value As Color)
                colBack = value
                Geaendert()
            End Set
        End Property

        Public Property BackColor2 As Color
            Get
                Return colBack2
            End Get
            Set(value As Color)
                colBack2 = value
                Geaendert()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return colFore
            End Get
            Set(value As Color)
                colFore = value
                Geaendert()
            End Set
        End Property

        ''' <summary>An Image, or an Integer index into the owner's ImageList.</summary>
        Public Property Image As Object
            Get
                Return objImage
            End Get
            Set(value As Object)
                objImage = value
                Geaendert()
            End Set
        End Property

        Public Property ImageHAlign As HAlign
            Get
                Return enmImageHAlign
            End Get
            Set(value As HAlign)
                enmImageHAlign = value
                Geaendert()
            End Set
        End Property

        Public Property ImageVAlign As VAlign
            Get
                Return enmImageVAlign
            End Get
            Set(value As VAlign)
                enmImageVAlign = value
                Geaendert()
            End Set
        End Property

        Public Property TextHAlignAsString As String
            Get
                Return enmTextHAlign.ToString
            End Get
            Set(value As String)
                [Enum].TryParse(value, True, enmTextHAlign)
                Geaendert()
            End Set
        End Property

        Public Property TextVAlignAsString As String
            Get
                Return enmTextVAlign.ToString
            End Get
            Set(value As String)
                [Enum].TryParse(value, True, enmTextVAlign)
                Geaendert()
            End Set
        End Property

        ' Look settings that the stand-in controls do not draw.
        Public Property BackColorDisabled As Color
        Public Property BackColorDisabled2 As Color
        Public Property BackGradientAlignment As GradientAlignment
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color
        Public Property BorderColor2 As Color
        Public Property BorderColor3DBase As Color
        Public Property ForeColorDisabled As Color
        Public Property ImageBackground As Image
        Public Property ImageBackgroundOrigin As ImageBackgroundOrigin
        Public Property ImageBackgroundStyle As ImageBackgroundStyle
        Public Property TextTrimming As TextTrimming
        Public Property ThemedElementAlpha As Alpha

        Friend ReadOnly Property TextHAlign As HAlign
            Get
                Return enmTextHAlign
            End Get
        End Property

        Friend ReadOnly Property TextVAlign As VAlign
            Get
                Return enmTextVAlign
            End Get
        End Property
    End Class

    ''' <summary>Applies Appearance settings to WinForms controls.</summary>
    Friend Module modDarstellung

        ''' <summary>Applies the set parts of objApp to ctl: colours, font, and for buttons and labels image and alignment.</summary>
        Friend Sub Anwenden(ByVal ctl As Control, ByVal objApp As Appearance, Optional ByVal sizBild As Size = Nothing)
            If objApp Is Nothing Then Return
            If Not objApp.BackColor.IsEmpty Then
                Try
                    ctl.BackColor = objApp.BackColor
                Catch ex As ArgumentException
                    ' A control without transparent background keeps its colour.
                End Try
            End If
            If Not objApp.ForeColor.IsEmpty Then ctl.ForeColor = objApp.ForeColor
            Dim fntNeu As Font = objApp.FontData.Schrift(ctl.Font)
            If fntNeu IsNot Nothing Then ctl.Font = fntNeu

            Dim imgBild As Image = Bild(objApp.Image, sizBild)
            Dim enmBildLage As ContentAlignment = Ausrichtung(objApp.ImageHAlign, objApp.ImageVAlign, ContentAlignment.MiddleCenter)
            Dim enmTextLage As ContentAlignment = Ausrichtung(objApp.TextHAlign, objApp.TextVAlign, ContentAlignment.MiddleCenter)
            If TypeOf ctl Is ButtonBase Then
                Dim btn As ButtonBase = DirectCast(ctl, ButtonBase)
                If imgBild IsNot Nothing Then btn.Image = imgBild
                btn.ImageAlign = enmBildLage
                If objApp.TextHAlign <> HAlign.Default OrElse objApp.TextVAlign <> VAlign.Default Then btn.TextAlign = enmTextLage
            ElseIf TypeOf ctl Is Label Then
                Dim lbl As Label = DirectCast(ctl, Label)
                If imgBild IsNot Nothing Then lbl.Image = imgBild
                lbl.ImageAlign = enmBildLage
                lbl.TextAlign = Ausrichtung(objApp.TextHAlign, objApp.TextVAlign, ContentAlignment.TopLeft)
            End If
        End Sub

        ''' <summary>The image of an Appearance.Image value (Image or resource object), scaled to sizBild when given.</summary>
        Friend Function Bild(ByVal objBild As Object, Optional ByVal sizBild As Size = Nothing) As Image
            Dim imgBild As Image = TryCast(objBild, Image)
            If imgBild Is Nothing Then Return Nothing
            If sizBild.Width > 0 AndAlso sizBild.Height > 0 AndAlso imgBild.Size <> sizBild Then Return New Bitmap(imgBild, sizBild)
            Return imgBild
        End Function

        Friend Function Ausrichtung(ByVal enmH As HAlign, ByVal enmV As VAlign, ByVal enmStandard As ContentAlignment) As ContentAlignment
            If enmH = HAlign.Default AndAlso enmV = VAlign.Default Then Return enmStandard
            Dim intSpalte As Integer = If(enmH = HAlign.Left, 0, If(enmH = HAlign.Right, 2, 1))
            Dim intZeile As Integer = If(enmV = VAlign.Top, 0, 1)
            Dim arrLagen(,) As ContentAlignment = {{ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight},
                                                   {ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight}}
            Return arrLagen(intZeile, intSpalte)
        End Function

        ''' <summary>WinForms border style for an Infragistics border style.</summary>
        Friend Function Rahmen(ByVal enmStil As UIElementBorderStyle) As BorderStyle
            Return If(enmStil = UIElementBorderStyle.None, BorderStyle.None, BorderStyle.FixedSingle)
        End Function
    End Module

    Public Class ValueList
        Public Property FormatFilteredItems As DefaultableBoolean
    End Class

    ''' <summary>An entry of a combo editor or option set: the value and the text shown for it.</summary>
    Public Class ValueListItem
        Public Property DataValue As Object
        Public Property DisplayText As String

        Public Overrides Function ToString() As String
            If DisplayText IsNot Nothing Then Return DisplayText
            Return If(DataValue Is Nothing, "", DataValue.ToString)
        End Function
    End Class

    ''' <summary>The entries of a combo editor or option set; the owner shows them again after each change.</summary>
    Public Class ValueListItemsCollection
        Friend ReadOnly lstElemente As New List(Of ValueListItem)
        Private ReadOnly aktGeaendert As Action

        Public ReadOnly Property ValueList As New ValueList

        Friend Sub New(ByVal aktBeiAenderung As Action)
            aktGeaendert = aktBeiAenderung
        End Sub

        Public Sub AddRange(ByVal arrElemente As ValueListItem())
            lstElemente.AddRange(arrElemente)
            aktGeaendert()
        End Sub

        Public Sub Clear()
            lstElemente.Clear()
            aktGeaendert()
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.AppStyling.Runtime

    ''' <summary>An application style library. The stand-in draws with WinForms' own look, so a loaded style is read and ignored.</summary>
    Public Class ApplicationStyleLibrary
        Inherits Component

        Public Sub Load(ByVal stmStil As IO.Stream)
        End Sub

        Public Sub UpdateStyleManager()
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinScrollBar

    Public Enum ScrollBarViewStyle
        [Default] = 0
        Windows8 = 1
    End Enum

    ''' <summary>Scroll bar look; the stand-in controls keep WinForms scroll bars.</summary>
    Public Class ScrollBarLook
        Public Property ViewStyle As ScrollBarViewStyle
    End Class

End Namespace
