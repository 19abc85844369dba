' Stand-in for the Infragistics editor controls (Infragistics.Win.UltraWinEditors: UltraTextEditor,
' UltraComboEditor, UltraCheckEditor, UltraOptionSet, UltraControlContainerEditor) and the
' UltraCalendarCombo (Infragistics.Win.UltraWinSchedule), built on the WinForms TextBox, ComboBox,
' CheckBox, RadioButtons and DateTimePicker. Editor buttons are small buttons at the editor's right
' edge that raise EditorButtonClick. Only the members the reader's code uses are here.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinEditors

    Public Enum EnterEditModeMouseBehavior
        [Default] = 0
        EnterEditModeAndClick = 1
    End Enum

    Public Class ValidationErrorEventArgs
        Inherits EventArgs

        Public ReadOnly Property InvalidText As String
        Public ReadOnly Property LastValidValue As Object
        Public Property Beep As Boolean
        Public Property RetainFocus As Boolean

        Friend Sub New(ByVal strText As String, ByVal objLetzterWert As Object)
            InvalidText = strText
            LastValidValue = objLetzterWert
        End Sub
    End Class

    Public Class EditorButtonBase
        Public Property Tag As Object
    End Class

    ''' <summary>A button at the right edge of an editor.</summary>
    Public Class EditorButton
        Inherits EditorButtonBase

        Public Property Key As String
        Public Property Width As Integer
        Public Property Appearance As Appearance
        ''' <summary>
        ''' ButtonStyle is stored, but Add never reads it, so every button here is a flat WinForms
        ''' button; the real editor draws the button in the chosen style.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle

        Public Sub New(ByVal strKey As String)
            Key = strKey
        End Sub
    End Class

    Public Class EditorButtonEventArgs
        Inherits EventArgs

        Public ReadOnly Property Button As EditorButtonBase

        Friend Sub New(ByVal objButton As EditorButtonBase)
            Button = objButton
        End Sub
    End Class

    ''' <summary>The editor buttons; each one added shows as a WinForms button at the editor's right edge.</summary>
    Public Class EditorButtonsCollection
        Private ReadOnly ctlEditor As Control
        Private ReadOnly intRand As Integer
        Private ReadOnly aktKlick As Action(Of EditorButton)
        Private ReadOnly lstKnoepfe As New List(Of Button)

        Friend Sub New(ByVal ctlBesitzer As Control, ByVal intRechterRand As Integer, ByVal aktBeiKlick As Action(Of EditorButton))
            ctlEditor = ctlBesitzer
            intRand = intRechterRand
            aktKlick = aktBeiKlick
            AddHandler ctlBesitzer.SizeChanged, Sub() Anordnen()
        End Sub

        Public Sub Add(ByVal objButton As EditorButton)
            Dim btnKnopf As New Button With {.FlatStyle = FlatStyle.Flat, .TabStop = False, .Cursor = Cursors.Default,
                                             .Width = If(objButton.Width > 0, objButton.Width, 20)}
            btnKnopf.FlatAppearance.BorderSize = 0
            If objButton.Appearance IsNot Nothing Then modDarstellung.Anwenden(btnKnopf, objButton.Appearance)
            If btnKnopf.Image Is Nothing Then
                btnKnopf.Text = "..."
                btnKnopf.BackColor = SystemColors.Control
            End If
            AddHandler btnKnopf.Click, Sub() aktKlick(objButton)
            lstKnoepfe.Add(btnKnopf)
            ctlEditor.Controls.Add(btnKnopf)
            Anordnen()
        End Sub

        Private Sub Anordnen()
            Dim intX As Integer = ctlEditor.ClientSize.Width - intRand
            For Each btnKnopf As Button In lstKnoepfe
                intX -= btnKnopf.Width
                btnKnopf.SetBounds(intX, 0, btnKnopf.Width, ctlEditor.ClientSize.Height)
            Next
        End Sub
    End Class

    ''' <summary>A text editor on the TextBox; Value is its text.</summary>
    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Private objAppearance As Appearance

        Public Event EditorButtonClick(ByVal sender As Object, ByVal e As EditorButtonEventArgs)

        Public Sub New()
            ' The designer gives some editors a transparent background.
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            ButtonsRight = New EditorButtonsCollection(Me, 0, Sub(b) RaiseEvent EditorButtonClick(Me, New EditorButtonEventArgs(b)))
        End Sub

        Public ReadOnly Property ButtonsRight As EditorButtonsCollection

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

        ''' <summary>The text; a null value empties it.</summary>
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property

        ''' <summary>
        ''' NullText and NullTextAppearance are stored but never drawn, so an empty editor here
        ''' shows nothing; the real editor shows this text while its value is empty.
        ''' </summary>
        Public Property NullText As String
        Public Property NullTextAppearance As Appearance

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Base of the combo editors: Mono's binding selects the first row of a new list; the real controls show no value until one is set.</summary>
    Public MustInherit Class ComboOhneVorauswahl
        Inherits ComboBox

        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            SelectedIndex = -1
        End Sub

        Protected Overrides Sub OnDisplayMemberChanged(ByVal e As EventArgs)
            Dim intIndex As Integer = SelectedIndex
            MyBase.OnDisplayMemberChanged(e)
            SelectedIndex = intIndex
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            Dim intIndex As Integer = SelectedIndex
            MyBase.OnBindingContextChanged(e)
            SelectedIndex = intIndex
        End Sub
    End Class

    ''' <summary>
    ''' A combo editor on the ComboBox. Items holds fixed entries (value and text); a DataSource
    ''' replaces them. Value is the selected entry's value, else the typed text.
    ''' </summary>
    Public Class UltraComboEditor
        Inherits ComboOhneVorauswahl
        Implements ISupportInitialize

        Private objAppearance As Appearance
        Private enmAutoComplete As Infragistics.Win.AutoCompleteMode
        Private objLetzterWert As Object

        Public Event EditorButtonClick(ByVal sender As Object, ByVal e As EditorButtonEventArgs)
        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            ButtonsRight = New EditorButtonsCollection(Me, SystemInformation.VerticalScrollBarWidth, Sub(b) RaiseEvent EditorButtonClick(Me, New EditorButtonEventArgs(b)))
            Items = New ValueListItemsCollection(AddressOf ElementeUebernehmen)
        End Sub

        Public ReadOnly Property ButtonsRight As EditorButtonsCollection
        Public Shadows ReadOnly Property Items As ValueListItemsCollection
        ''' <summary>
        ''' LimitToList is stored, but nothing here checks it, so any typed text is kept as the
        ''' value; the real combo editor rejects text that matches no list entry when it is
        ''' validated.
        ''' </summary>
        Public Property LimitToList As Boolean
        Public Property NullText As String
        Public Property NullTextAppearance As Appearance
        ''' <summary>
        ''' AutoSuggestFilterMode is stored and ignored here; the real editor uses it to choose how
        ''' the suggested entries are filtered.
        ''' </summary>
        Public Property AutoSuggestFilterMode As AutoSuggestFilterMode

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

        ''' <summary>Suggest offers the list entries that begin with the typed text.</summary>
        Public Shadows Property AutoCompleteMode As Infragistics.Win.AutoCompleteMode
            Get
                Return enmAutoComplete
            End Get
            Set(value As Infragistics.Win.AutoCompleteMode)
                enmAutoComplete = value
                MyBase.AutoCompleteSource = AutoCompleteSource.ListItems
                ' Every mode other than Suggest, such as Append or SuggestAppend, turns
                ' auto-completion off here; the real editor completes or suggests as each of those
                ' modes says.
                MyBase.AutoCompleteMode = If(value = Infragistics.Win.AutoCompleteMode.Suggest, System.Windows.Forms.AutoCompleteMode.Suggest, System.Windows.Forms.AutoCompleteMode.None)
            End Set
        End Property

        Private Sub ElementeUebernehmen()
            If DataSource IsNot Nothing Then DataSource = Nothing
            MyBase.Items.Clear()
            MyBase.Items.AddRange(Items.lstElemente.ToArray)
        End Sub

        ''' <summary>True when the text is the text of a list entry.</summary>
        Public ReadOnly Property IsItemInList As Boolean
            Get
                Return FindStringExact(Text) >= 0
            End Get
        End Property

        ''' <summary>The entry whose text is shown, as value and text.</summary>
        Public Shadows ReadOnly Property SelectedItem As ValueListItem
            Get
                Dim intIndex As Integer = If(SelectedIndex >= 0, SelectedIndex, FindStringExact(Text))
                If intIndex < 0 Then Return Nothing
                Dim objEintrag As Object = MyBase.Items(intIndex)
                If TypeOf objEintrag Is ValueListItem Then Return DirectCast(objEintrag, ValueListItem)
                Return New ValueListItem With {.DataValue = EintragWert(objEintrag), .DisplayText = GetItemText(objEintrag)}
            End Get
        End Property

        Private Function EintragWert(ByVal objEintrag As Object) As Object
            If TypeOf objEintrag Is ValueListItem Then Return DirectCast(objEintrag, ValueListItem).DataValue
            If String.IsNullOrEmpty(ValueMember) Then Return objEintrag
            Return FilterItemOnProperty(objEintrag, ValueMember)
        End Function

        Public Property Value As Object
            Get
                Dim objEintrag As ValueListItem = SelectedItem
                If objEintrag IsNot Nothing Then Return objEintrag.DataValue
                Return If(Text = "", Nothing, Text)
            End Get
            Set(value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    SelectedIndex = -1
                    Text = ""
                    Return
                End If
                For intIndex As Integer = 0 To MyBase.Items.Count - 1
                    If Convert.ToString(EintragWert(MyBase.Items(intIndex))) = Convert.ToString(value) Then
                        SelectedIndex = intIndex
                        Return
                    End If
                Next
                SelectedIndex = -1
                Text = value.ToString
            End Set
        End Property

        Private Sub WertPruefen()
            Dim objWert As Object = Value
            If Object.Equals(objWert, objLetzterWert) Then Return
            objLetzterWert = objWert
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            WertPruefen()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            WertPruefen()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A check box; Style Button shows it as a toggle button.</summary>
    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize

        Private objAppearance As Appearance
        Private enmStyle As EditCheckStyle

        Public Shadows Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then Me.Appearance = New Appearance
                Return objAppearance
            End Get
            Set(value As Appearance)
                objAppearance = value
                If value IsNot Nothing Then value.Binden(Sub() modDarstellung.Anwenden(Me, objAppearance))
            End Set
        End Property

        Public Property Style As EditCheckStyle
            Get
                Return enmStyle
            End Get
            Set(value As EditCheckStyle)
                enmStyle = value
                MyBase.Appearance = If(value = EditCheckStyle.Button, System.Windows.Forms.Appearance.Button, System.Windows.Forms.Appearance.Normal)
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

        ''' <summary>
        ''' CheckedAppearance is stored but never applied; the real check editor uses it while the
        ''' box is checked.
        ''' </summary>
        Public Property CheckedAppearance As Appearance

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A set of option buttons, one RadioButton per entry of Items, one below the other, then in a new column where the height ends.</summary>
    Public Class UltraOptionSet
        Inherits FlowLayoutPanel
        Implements ISupportInitialize

        Private enmBorderStyle As UIElementBorderStyle
        Private intAbstand As Integer

        Public Sub New()
            FlowDirection = FlowDirection.TopDown
            Items = New ValueListItemsCollection(AddressOf KnoepfeAufbauen)
        End Sub

        Public ReadOnly Property Items As ValueListItemsCollection

        Public Property ItemSpacingVertical As Integer
            Get
                Return intAbstand
            End Get
            Set(value As Integer)
                intAbstand = value
                KnoepfeAufbauen()
            End Set
        End Property

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Private Sub KnoepfeAufbauen()
            Dim objWert As Object = Value
            Controls.Clear()
            For Each objEintrag As ValueListItem In Items.lstElemente
                Dim rbKnopf As New RadioButton With {.Text = objEintrag.ToString, .Tag = objEintrag, .AutoSize = True, .Margin = New Padding(2, 2, 8, intAbstand)}
                AddHandler rbKnopf.CheckedChanged, Sub() If rbKnopf.Checked Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
                Controls.Add(rbKnopf)
            Next
            If objWert IsNot Nothing Then Value = objWert
        End Sub

        ''' <summary>The DataValue of the checked entry; Nothing when none is checked.</summary>
        Public Property Value As Object
            Get
                Dim rbGewaehlt As RadioButton = Controls.OfType(Of RadioButton).FirstOrDefault(Function(r) r.Checked)
                Return If(rbGewaehlt Is Nothing, Nothing, DirectCast(rbGewaehlt.Tag, ValueListItem).DataValue)
            End Get
            Set(value As Object)
                For Each rbKnopf As RadioButton In Controls.OfType(Of RadioButton)
                    rbKnopf.Checked = (value IsNot Nothing AndAlso Convert.ToString(DirectCast(rbKnopf.Tag, ValueListItem).DataValue) = Convert.ToString(value))
                Next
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

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Puts a control into grid cells: the grid draws RenderingControl and clicks EditingControl.</summary>
    Public Class UltraControlContainerEditor
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal objContainer As IContainer)
            If objContainer IsNot Nothing Then objContainer.Add(Me)
        End Sub

        Public Property Name As String
        Public Property ContainingControl As ContainerControl
        Public Property EditingControl As Control
        Public Property RenderingControl As Control
        ''' <summary>
        ''' EnterEditModeMouseBehavior is stored and ignored here; the real editor uses it to decide
        ''' how a mouse click enters edit mode.
        ''' </summary>
        Public Property EnterEditModeMouseBehavior As EnterEditModeMouseBehavior

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinSchedule.CalendarCombo

    Public Class DateButton
        Public Property Caption As String
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinSchedule

    Public Class DateButtonsCollection
        Private ReadOnly lstKnoepfe As New List(Of CalendarCombo.DateButton)

        ''' <summary>
        ''' Add only keeps the button, and nothing here ever shows it; the real calendar combo shows
        ''' each date button in its drop-down.
        ''' </summary>
        Public Sub Add(ByVal objKnopf As CalendarCombo.DateButton)
            lstKnoepfe.Add(objKnopf)
        End Sub
    End Class

    ''' <summary>A date field on the DateTimePicker; Format is a date format string.</summary>
    Public Class UltraCalendarCombo
        Inherits DateTimePicker
        Implements ISupportInitialize

        Private objAppearance As Appearance
        Private strFormat As String

        Public ReadOnly Property DateButtons As New DateButtonsCollection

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

        Public Shadows Property Format As String
            Get
                Return strFormat
            End Get
            Set(value As String)
                strFormat = value
                CustomFormat = value
                MyBase.Format = DateTimePickerFormat.Custom
            End Set
        End Property

        ''' <summary>Without a null date the field always holds a date.</summary>
        Public Property AllowNull As Boolean

        ''' <summary>The picker selects its date parts itself when it gets the focus.</summary>
        Public Sub SelectAll()
        End Sub

        ''' <summary>
        ''' These four are stored and ignored: the DateTimePicker draws its own drop-down and height
        ''' and never shows a null-date label, unlike the real calendar combo.
        ''' </summary>
        Public Property MonthScrollButtonsVisible As DefaultableBoolean
        Public Property YearScrollButtonsVisible As DefaultableBoolean
        Public Property NonAutoSizeHeight As Integer
        Public Property NullDateLabel As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
