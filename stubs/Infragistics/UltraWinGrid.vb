' Stand-in for the Infragistics UltraGrid and UltraCombo controls (Infragistics.Win.UltraWinGrid),
' built on the WinForms DataGridView and ComboBox. Setting DataSource raises InitializeLayout, whose
' Layout.Bands(0).Columns("name") and Layout.Override settings go onto the DataGridView's columns and
' styles; rows, cells and the selection wrap DataGridView rows and cells. The combo lists its rows in a
' drop-down with one column per visible band column. Only the members the reader's code uses are here.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors

Namespace Infragistics.Win.UltraWinGrid

    Public Enum AllowAddNew
        [Default] = 0
        No = 1
    End Enum

    Public Enum CellClickAction
        [Default] = 0
        Edit = 1
        EditAndSelectText = 2
        RowSelect = 3
    End Enum

    Public Enum FixedHeaderIndicator
        [Default] = 0
        None = 1
    End Enum

    Public Enum HeaderClickAction
        [Default] = 0
        SortMulti = 1
    End Enum

    Public Enum RowConnectorStyle
        [Default] = 0
        Solid = 1
    End Enum

    Public Enum RowSizing
        [Default] = 0
        AutoFixed = 1
    End Enum

    Public Enum ScrollBounds
        [Default] = 0
        ScrollToFill = 1
    End Enum

    Public Enum ScrollStyle
        [Default] = 0
        Immediate = 1
    End Enum

    Public Enum SelectType
        [Default] = 0
        [Single] = 1
    End Enum

    Public Enum ViewStyle
        [Default] = 0
        SingleBand = 1
    End Enum

    Public Enum ViewStyleBand
        [Default] = 0
        OutlookGroupBy = 1
    End Enum

    Public NotInheritable Class Resources
        Private Shared ReadOnly objCustomizer As New Infragistics.Shared.ResourceCustomizer

        Public Shared ReadOnly Property Customizer As Infragistics.Shared.ResourceCustomizer
            Get
                Return objCustomizer
            End Get
        End Property
    End Class

    Public Class AfterSelectChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits EventArgs

        Public ReadOnly Property Row As UltraGridRow

        Friend Sub New(ByVal objRow As UltraGridRow)
            Row = objRow
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs

        Public ReadOnly Property Layout As UltraGridLayout

        Friend Sub New(ByVal objLayout As UltraGridLayout)
            Layout = objLayout
        End Sub
    End Class

    Public Class ColumnHeader
        Private ReadOnly objSpalte As UltraGridColumn

        Friend Sub New(ByVal objBesitzer As UltraGridColumn)
            objSpalte = objBesitzer
        End Sub

        Public Property Caption As String
            Get
                Return If(objSpalte.dgvSpalte Is Nothing, "", objSpalte.dgvSpalte.HeaderText)
            End Get
            Set(value As String)
                If objSpalte.dgvSpalte IsNot Nothing Then objSpalte.dgvSpalte.HeaderText = value
            End Set
        End Property
    End Class

    ''' <summary>A column of the band; in a grid it sets up the DataGridView column of that name.</summary>
    Public Class UltraGridColumn
        Friend ReadOnly dgvSpalte As DataGridViewColumn
        Private bolHidden As Boolean
        Private intWidth As Integer = 100

        Public ReadOnly Property Header As ColumnHeader
        ''' <summary>
        ''' CellClickAction is stored per column but never read here; the real grid uses it for
        ''' clicks in that column.
        ''' </summary>
        Public Property CellClickAction As CellClickAction

        Friend Sub New(ByVal dgvBasis As DataGridViewColumn)
            dgvSpalte = dgvBasis
            Header = New ColumnHeader(Me)
            If dgvBasis IsNot Nothing Then intWidth = dgvBasis.Width
        End Sub

        Public Property Hidden As Boolean
            Get
                Return bolHidden
            End Get
            Set(value As Boolean)
                bolHidden = value
                If dgvSpalte IsNot Nothing Then dgvSpalte.Visible = Not value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return intWidth
            End Get
            Set(value As Integer)
                intWidth = value
                If dgvSpalte IsNot Nothing Then dgvSpalte.Width = value
            End Set
        End Property

        Public Property Format As String
            Get
                Return If(dgvSpalte Is Nothing, "", dgvSpalte.DefaultCellStyle.Format)
            End Get
            Set(value As String)
                If dgvSpalte IsNot Nothing Then dgvSpalte.DefaultCellStyle.Format = value
            End Set
        End Property

        Public Property FormatInfo As IFormatProvider
            Get
                Return If(dgvSpalte Is Nothing, Nothing, dgvSpalte.DefaultCellStyle.FormatProvider)
            End Get
            Set(value As IFormatProvider)
                If dgvSpalte IsNot Nothing Then dgvSpalte.DefaultCellStyle.FormatProvider = value
            End Set
        End Property

        Public Property CellMultiLine As DefaultableBoolean
            Get
                If dgvSpalte Is Nothing Then Return DefaultableBoolean.Default
                Return If(dgvSpalte.DefaultCellStyle.WrapMode = DataGridViewTriState.True, DefaultableBoolean.True, DefaultableBoolean.False)
            End Get
            Set(value As DefaultableBoolean)
                If dgvSpalte IsNot Nothing Then dgvSpalte.DefaultCellStyle.WrapMode = If(value = DefaultableBoolean.True, DataGridViewTriState.True, DataGridViewTriState.False)
            End Set
        End Property
    End Class

    Public Class ColumnsCollection
        Private ReadOnly dgvGrid As DataGridView
        Private ReadOnly dicSpalten As New Dictionary(Of String, UltraGridColumn)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal dgvBesitzer As DataGridView)
            dgvGrid = dgvBesitzer
        End Sub

        ''' <summary>The column of this key. In a grid the column must exist in the bound data.</summary>
        Default Public ReadOnly Property Item(ByVal strKey As String) As UltraGridColumn
            Get
                Dim objSpalte As UltraGridColumn = Nothing
                If dgvGrid Is Nothing Then
                    If Not dicSpalten.TryGetValue(strKey, objSpalte) Then
                        objSpalte = New UltraGridColumn(Nothing)
                        dicSpalten.Add(strKey, objSpalte)
                    End If
                    Return objSpalte
                End If
                Dim dgvSpalte As DataGridViewColumn = dgvGrid.Columns(strKey)
                If dgvSpalte Is Nothing Then Throw New ArgumentException("Die Spalte '" & strKey & "' gibt es nicht.", NameOf(strKey))
                If Not dicSpalten.TryGetValue(strKey, objSpalte) OrElse objSpalte.dgvSpalte IsNot dgvSpalte Then
                    objSpalte = New UltraGridColumn(dgvSpalte)
                    dicSpalten(strKey) = objSpalte
                End If
                Return objSpalte
            End Get
        End Property

        Friend Function Suchen(ByVal strKey As String) As UltraGridColumn
            Dim objSpalte As UltraGridColumn = Nothing
            dicSpalten.TryGetValue(strKey, objSpalte)
            Return objSpalte
        End Function
    End Class

    Public Class UltraGridBand
        Public ReadOnly Property Columns As ColumnsCollection

        Friend Sub New(ByVal dgvBesitzer As DataGridView)
            Columns = New ColumnsCollection(dgvBesitzer)
        End Sub
    End Class

    Public Class BandsCollection
        Private ReadOnly objBand As UltraGridBand

        Friend Sub New(ByVal dgvBesitzer As DataGridView)
            objBand = New UltraGridBand(dgvBesitzer)
        End Sub

        ''' <summary>The data has one band, number 0.</summary>
        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraGridBand
            Get
                ' Any index but 0 throws here, while the real grid gives each related child list
                ' of the data its own band.
                If intIndex <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(intIndex))
                Return objBand
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The group-by settings are only stored, and no group-by area is ever shown here, even when
    ''' Hidden is False; the real grid shows such an area above the rows unless it is hidden.
    ''' </summary>
    Public Class GroupByBox
        Public Property Hidden As Boolean
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property PromptAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
    End Class

    ''' <summary>Grid-wide settings; in a grid they go onto the DataGridView at once.</summary>
    Public Class UltraGridOverride
        Private ReadOnly dgvGrid As DataGridView
        Private enmAllowAddNew As AllowAddNew
        Private enmAllowDelete, enmAllowUpdate, enmRowSelectors As DefaultableBoolean
        Private intMaxSelectedRows As Integer
        Private enmSelectTypeRow As SelectType
        Private enmRowSizing As RowSizing
        Private objRowAppearance, objRowAlternateAppearance As Appearance

        Friend Sub New(ByVal dgvBesitzer As DataGridView)
            dgvGrid = dgvBesitzer
        End Sub

        Public Property AllowAddNew As AllowAddNew
            Get
                Return enmAllowAddNew
            End Get
            Set(value As AllowAddNew)
                enmAllowAddNew = value
                If dgvGrid IsNot Nothing Then dgvGrid.AllowUserToAddRows = (value <> AllowAddNew.No)
            End Set
        End Property

        Public Property AllowDelete As DefaultableBoolean
            Get
                Return enmAllowDelete
            End Get
            Set(value As DefaultableBoolean)
                enmAllowDelete = value
                If dgvGrid IsNot Nothing Then dgvGrid.AllowUserToDeleteRows = (value <> DefaultableBoolean.False)
            End Set
        End Property

        Public Property AllowUpdate As DefaultableBoolean
            Get
                Return enmAllowUpdate
            End Get
            Set(value As DefaultableBoolean)
                enmAllowUpdate = value
                If dgvGrid IsNot Nothing Then dgvGrid.ReadOnly = (value = DefaultableBoolean.False)
            End Set
        End Property

        Public Property RowSelectors As DefaultableBoolean
            Get
                Return enmRowSelectors
            End Get
            Set(value As DefaultableBoolean)
                enmRowSelectors = value
                If dgvGrid IsNot Nothing Then dgvGrid.RowHeadersVisible = (value <> DefaultableBoolean.False)
            End Set
        End Property

        Public Property MaxSelectedRows As Integer
            Get
                Return intMaxSelectedRows
            End Get
            Set(value As Integer)
                intMaxSelectedRows = value
                ' Only 1 versus any other number matters here: 1 turns multi-select off, and any
                ' other value allows any number of selected rows, while the real grid caps the
                ' selection at this count.
                If dgvGrid IsNot Nothing Then dgvGrid.MultiSelect = (value <> 1)
            End Set
        End Property

        Public Property SelectTypeRow As SelectType
            Get
                Return enmSelectTypeRow
            End Get
            Set(value As SelectType)
                enmSelectTypeRow = value
                If dgvGrid IsNot Nothing AndAlso value = SelectType.Single Then dgvGrid.MultiSelect = False
            End Set
        End Property

        Public Property RowSizing As RowSizing
            Get
                Return enmRowSizing
            End Get
            Set(value As RowSizing)
                enmRowSizing = value
                If dgvGrid IsNot Nothing AndAlso value = RowSizing.AutoFixed Then
                    dgvGrid.AllowUserToResizeRows = False
                    dgvGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                End If
            End Set
        End Property

        Public Property RowAppearance As Appearance
            Get
                If objRowAppearance Is Nothing Then Me.RowAppearance = New Appearance
                Return objRowAppearance
            End Get
            Set(value As Appearance)
                objRowAppearance = value
                If value IsNot Nothing AndAlso dgvGrid IsNot Nothing Then value.Binden(Sub() StilSetzen(dgvGrid.RowsDefaultCellStyle, objRowAppearance))
            End Set
        End Property

        Public Property RowAlternateAppearance As Appearance
            Get
                If objRowAlternateAppearance Is Nothing Then Me.RowAlternateAppearance = New Appearance
                Return objRowAlternateAppearance
            End Get
            Set(value As Appearance)
                objRowAlternateAppearance = value
                If value IsNot Nothing AndAlso dgvGrid IsNot Nothing Then value.Binden(Sub() StilSetzen(dgvGrid.AlternatingRowsDefaultCellStyle, objRowAlternateAppearance))
            End Set
        End Property

        Friend Shared Sub StilSetzen(ByVal dgvStil As DataGridViewCellStyle, ByVal objApp As Appearance)
            If Not objApp.BackColor.IsEmpty Then dgvStil.BackColor = objApp.BackColor
            If Not objApp.ForeColor.IsEmpty Then dgvStil.ForeColor = objApp.ForeColor
        End Sub

        ''' <summary>Clicking a cell selects its row; editing happens only where the data allows it.</summary>
        Public Property CellClickAction As CellClickAction

        ' Look settings the DataGridView draws its own way.
        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property CellPadding As Integer
        Public Property FixedHeaderIndicator As FixedHeaderIndicator
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowSelectorAppearance As Appearance
        Public Property SelectedRowAppearance As Appearance
        Public Property TemplateAddRowAppearance As Appearance
    End Class

    Public Class UltraGridLayout
        Public ReadOnly Property Bands As BandsCollection
        Public ReadOnly Property Override As UltraGridOverride
        Public ReadOnly Property GroupByBox As New GroupByBox

        Friend Sub New(ByVal dgvBesitzer As DataGridView)
            Bands = New BandsCollection(dgvBesitzer)
            Override = New UltraGridOverride(dgvBesitzer)
        End Sub

        ''' <summary>
        ''' ViewStyle and UseFixedHeaders are stored and ignored; the DataGridView here shows one
        ''' flat band and offers no header pinning, unlike the real grid.
        ''' </summary>
        Public Property ViewStyle As ViewStyle
        Public Property UseFixedHeaders As Boolean

        ' Look settings the grid draws its own way.
        Public Property Appearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property InterBandSpacing As Integer
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property RowConnectorColor As Color
        Public Property RowConnectorStyle As RowConnectorStyle
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property ViewStyleBand As ViewStyleBand
    End Class

    ''' <summary>A cell of a grid row.</summary>
    Public Class UltraGridCell
        Friend ReadOnly dgvZelle As DataGridViewCell
        Private ReadOnly dgGrid As UltraGrid
        Private objAppearance As Appearance

        Friend Sub New(ByVal dgBesitzer As UltraGrid, ByVal dgvBasis As DataGridViewCell)
            dgGrid = dgBesitzer
            dgvZelle = dgvBasis
        End Sub

        ''' <summary>
        ''' Value is read-only here; the real cell's Value can also be set to change the underlying
        ''' data.
        ''' </summary>
        Public ReadOnly Property Value As Object
            Get
                Return dgvZelle.Value
            End Get
        End Property

        ''' <summary>The value as the column formats it; empty for a null value.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim objWert As Object = dgvZelle.Value
                If objWert Is Nothing OrElse IsDBNull(objWert) Then Return ""
                Dim dgvStil As DataGridViewCellStyle = dgvZelle.OwningColumn.DefaultCellStyle
                If Not String.IsNullOrEmpty(dgvStil.Format) AndAlso TypeOf objWert Is IFormattable Then
                    Return DirectCast(objWert, IFormattable).ToString(dgvStil.Format, dgvStil.FormatProvider)
                End If
                Return Convert.ToString(objWert, dgvStil.FormatProvider)
            End Get
        End Property

        ''' <summary>Font and colours of this cell; only the parts set are changed.</summary>
        Public ReadOnly Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then
                    objAppearance = New Appearance
                    objAppearance.Binden(AddressOf AppearanceAnwenden)
                End If
                Return objAppearance
            End Get
        End Property

        Private Sub AppearanceAnwenden()
            Dim fntNeu As Font = objAppearance.FontData.Schrift(If(dgvZelle.Style.Font, dgGrid.Font))
            If fntNeu IsNot Nothing Then dgvZelle.Style.Font = fntNeu
            UltraGridOverride.StilSetzen(dgvZelle.Style, objAppearance)
        End Sub

        ''' <summary>An editor whose rendering control is drawn in the cell and whose editing control is clicked with it.</summary>
        Public Property EditorComponent As UltraControlContainerEditor
            Get
                Return dgGrid.EditorVon(dgvZelle)
            End Get
            Set(value As UltraControlContainerEditor)
                dgGrid.EditorSetzen(dgvZelle, value)
            End Set
        End Property

        Public Sub Activate()
            dgGrid.CurrentCell = dgvZelle
        End Sub
    End Class

    Public Class CellsCollection
        Private ReadOnly objZeile As UltraGridRow

        Friend Sub New(ByVal objBesitzer As UltraGridRow)
            objZeile = objBesitzer
        End Sub

        Default Public ReadOnly Property Item(ByVal strKey As String) As UltraGridCell
            Get
                Dim dgvSpalte As DataGridViewColumn = objZeile.dgGrid.Columns(strKey)
                If dgvSpalte Is Nothing Then Throw New ArgumentException("Die Spalte '" & strKey & "' gibt es nicht.", NameOf(strKey))
                Return New UltraGridCell(objZeile.dgGrid, objZeile.dgvZeile.Cells(dgvSpalte.Index))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraGridCell
            Get
                Return New UltraGridCell(objZeile.dgGrid, objZeile.dgvZeile.Cells(intIndex))
            End Get
        End Property
    End Class

    ''' <summary>A row: of a grid (with cells), or of a combo's list (by position).</summary>
    Public Class UltraGridRow
        Friend ReadOnly dgGrid As UltraGrid
        Friend ReadOnly dgvZeile As DataGridViewRow
        Friend ReadOnly intIndex As Integer

        Friend Sub New(ByVal dgBesitzer As UltraGrid, ByVal dgvBasis As DataGridViewRow)
            dgGrid = dgBesitzer
            dgvZeile = dgvBasis
            intIndex = dgvBasis.Index
        End Sub

        Friend Sub New(ByVal intPosition As Integer)
            intIndex = intPosition
        End Sub

        Public ReadOnly Property Cells As CellsCollection
            Get
                ' A combo row carries only its list position, so Cells throws here; rows of the
                ' real combo have cells like grid rows.
                If dgvZeile Is Nothing Then Throw New NotSupportedException("Eine Zeile der Combo-Liste hat keine Zellen.")
                Return New CellsCollection(Me)
            End Get
        End Property
    End Class

    Public Class RowsCollection
        Implements IEnumerable(Of UltraGridRow)

        Private ReadOnly fnAnzahl As Func(Of Integer)
        Private ReadOnly fnZeile As Func(Of Integer, UltraGridRow)

        Friend Sub New(ByVal fnZeilenAnzahl As Func(Of Integer), ByVal fnZeileAn As Func(Of Integer, UltraGridRow))
            fnAnzahl = fnZeilenAnzahl
            fnZeile = fnZeileAn
        End Sub

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraGridRow
            Get
                If intIndex < 0 OrElse intIndex >= fnAnzahl() Then Throw New ArgumentOutOfRangeException(NameOf(intIndex))
                Return fnZeile(intIndex)
            End Get
        End Property

        Public Iterator Function GetEnumerator() As IEnumerator(Of UltraGridRow) Implements IEnumerable(Of UltraGridRow).GetEnumerator
            For intIndex As Integer = 0 To fnAnzahl() - 1
                Yield fnZeile(intIndex)
            Next
        End Function

        Private Function GetEnumeratorAlt() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class SelectedRowsCollection
        Private ReadOnly dgGrid As UltraGrid

        Friend Sub New(ByVal dgBesitzer As UltraGrid)
            dgGrid = dgBesitzer
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return dgGrid.SelectedRows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraGridRow
            Get
                Return New UltraGridRow(dgGrid, dgGrid.SelectedRows(intIndex))
            End Get
        End Property

        Public Sub Add(ByVal objZeile As UltraGridRow)
            objZeile.dgvZeile.Selected = True
        End Sub

        Public Sub Clear()
            dgGrid.ClearSelection()
        End Sub
    End Class

    Public Class SelectedCellsCollection
        Private ReadOnly dgGrid As UltraGrid

        Friend Sub New(ByVal dgBesitzer As UltraGrid)
            dgGrid = dgBesitzer
        End Sub

        Public Sub Clear()
            For Each dgvZelle As DataGridViewCell In dgGrid.SelectedCells
                dgvZelle.Selected = False
            Next
        End Sub
    End Class

    Public Class SelectedColsCollection
        Private ReadOnly dgGrid As UltraGrid

        Friend Sub New(ByVal dgBesitzer As UltraGrid)
            dgGrid = dgBesitzer
        End Sub

        Public Sub Clear()
            For Each dgvSpalte As DataGridViewColumn In dgGrid.SelectedColumns
                dgvSpalte.Selected = False
            Next
        End Sub
    End Class

    Public Class Selected
        Public ReadOnly Property Rows As SelectedRowsCollection
        Public ReadOnly Property Cells As SelectedCellsCollection
        Public ReadOnly Property Columns As SelectedColsCollection

        Friend Sub New(ByVal dgBesitzer As UltraGrid)
            Rows = New SelectedRowsCollection(dgBesitzer)
            Cells = New SelectedCellsCollection(dgBesitzer)
            Columns = New SelectedColsCollection(dgBesitzer)
        End Sub
    End Class

    ''' <summary>
    ''' A grid on the DataGridView. Rows are selected whole; new rows are not offered. Each new
    ''' DataSource raises InitializeLayout once its columns exist.
    ''' </summary>
    Public Class UltraGrid
        Inherits DataGridView

        Private objLayout As UltraGridLayout
        Private bolLayoutOffen As Boolean
        Private ReadOnly dicEditoren As New Dictionary(Of DataGridViewCell, UltraControlContainerEditor)

        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
        Public Event DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs)
        Public Event AfterSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs)

        Public Sub New()
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            AllowUserToAddRows = False
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                If objLayout Is Nothing Then objLayout = New UltraGridLayout(Me)
                Return objLayout
            End Get
        End Property

        Public Shadows ReadOnly Property Rows As RowsCollection
            Get
                Return New RowsCollection(Function() MyBase.Rows.Count, Function(i) New UltraGridRow(Me, MyBase.Rows(i)))
            End Get
        End Property

        Public ReadOnly Property Selected As Selected
            Get
                Return New Selected(Me)
            End Get
        End Property

        Public Property ActiveRow As UltraGridRow
            Get
                Return If(CurrentRow Is Nothing, Nothing, New UltraGridRow(Me, CurrentRow))
            End Get
            Set(value As UltraGridRow)
                If value Is Nothing Then
                    CurrentCell = Nothing
                Else
                    Dim dgvZelle As DataGridViewCell = value.dgvZeile.Cells.Cast(Of DataGridViewCell).FirstOrDefault(Function(c) c.Visible)
                    If dgvZelle IsNot Nothing Then CurrentCell = dgvZelle
                End If
            End Set
        End Property

        Public Property ActiveCell As UltraGridCell
            Get
                Return If(CurrentCell Is Nothing, Nothing, New UltraGridCell(Me, CurrentCell))
            End Get
            Set(value As UltraGridCell)
                CurrentCell = If(value Is Nothing, Nothing, value.dgvZelle)
            End Set
        End Property

        Friend Function EditorVon(ByVal dgvZelle As DataGridViewCell) As UltraControlContainerEditor
            Dim objEditor As UltraControlContainerEditor = Nothing
            dicEditoren.TryGetValue(dgvZelle, objEditor)
            Return objEditor
        End Function

        Friend Sub EditorSetzen(ByVal dgvZelle As DataGridViewCell, ByVal objEditor As UltraControlContainerEditor)
            If objEditor Is Nothing Then dicEditoren.Remove(dgvZelle) Else dicEditoren(dgvZelle) = objEditor
            If dgvZelle.RowIndex >= 0 Then InvalidateCell(dgvZelle)
        End Sub

        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            dicEditoren.Clear()
            bolLayoutOffen = True
            MyBase.OnDataSourceChanged(e)
            LayoutPruefen()
        End Sub

        ' Columns made again (e.g. when the form leaves its MDI parent) get the layout again.
        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            bolLayoutOffen = True
            MyBase.OnColumnAdded(e)
        End Sub

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            LayoutPruefen()
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            LayoutPruefen()
        End Sub

        Private Sub LayoutPruefen()
            If Not bolLayoutOffen OrElse DataSource Is Nothing OrElse Columns.Count = 0 Then Return
            bolLayoutOffen = False
            RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(DisplayLayout))
        End Sub

        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex >= 0 Then RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(New UltraGridRow(Me, MyBase.Rows(e.RowIndex))))
        End Sub

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            RaiseEvent AfterSelectChange(Me, New AfterSelectChangeEventArgs)
        End Sub

        ' A cell with an editor shows the editor's rendering button; a click on it clicks the editing button.
        Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim objEditor As UltraControlContainerEditor = EditorVon(MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex))
            If objEditor IsNot Nothing Then
                ' Only an UltraButton as editing or rendering control is clicked; any other hosted
                ' control does nothing here, while the real editor lets the user work with the
                ' hosted control in the cell.
                Dim btnKnopf As Misc.UltraButton = TryCast(If(objEditor.EditingControl, objEditor.RenderingControl), Misc.UltraButton)
                If btnKnopf IsNot Nothing Then btnKnopf.KlickAusloesen()
            End If
        End Sub

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim objEditor As UltraControlContainerEditor = EditorVon(MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex))
            If objEditor Is Nothing Then Return
            ' Only a ButtonBase's image or text is drawn, on top of a plain system button; the
            ' real editor draws the rendering control itself, whatever kind of control it is.
            Dim btnBild As ButtonBase = TryCast(If(objEditor.RenderingControl, objEditor.EditingControl), ButtonBase)
            e.PaintBackground(e.ClipBounds, True)
            Dim rctKnopf As Rectangle = Rectangle.Inflate(e.CellBounds, -2, -2)
            ControlPaint.DrawButton(e.Graphics, rctKnopf, ButtonState.Normal)
            If btnBild IsNot Nothing AndAlso btnBild.Image IsNot Nothing Then
                Dim sizBild As Size = btnBild.Image.Size
                If sizBild.Height > rctKnopf.Height - 2 Then sizBild = New Size(rctKnopf.Height - 2, rctKnopf.Height - 2)
                e.Graphics.DrawImage(btnBild.Image, New Rectangle(rctKnopf.X + (rctKnopf.Width - sizBild.Width) \ 2, rctKnopf.Y + (rctKnopf.Height - sizBild.Height) \ 2, sizBild.Width, sizBild.Height))
            ElseIf btnBild IsNot Nothing Then
                TextRenderer.DrawText(e.Graphics, btnBild.Text, Font, rctKnopf, ForeColor)
            End If
            e.Handled = True
        End Sub
    End Class

    ''' <summary>
    ''' A combo on the ComboBox. Its list draws each entry as the visible band columns of the bound
    ''' rows; Value is the ValueMember value; with LimitToList a text that is no entry raises ItemNotInList.
    ''' </summary>
    Public Class UltraCombo
        Inherits ComboOhneVorauswahl
        Implements ISupportInitialize

        Private objLetzterWert As Object
        Private objLetzterGueltig As Object
        Private bolAutoEdit As Boolean

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ItemNotInList(ByVal sender As Object, ByVal e As ValidationErrorEventArgs)

        Public Sub New()
            DrawMode = DrawMode.OwnerDrawFixed
        End Sub

        ''' <summary>
        ''' This layout is never handed out through an InitializeLayout event, which this combo does
        ''' not declare; the real combo raises one when its data source is set.
        ''' </summary>
        Public ReadOnly Property DisplayLayout As New UltraGridLayout(Nothing)
        ''' <summary>
        ''' DataMember is stored but never passed to the ComboBox binding; the real combo uses it to
        ''' pick the list within the data source.
        ''' </summary>
        Public Property DataMember As String
        Public Property LimitToList As Boolean
        ''' <summary>
        ''' MinDropDownItems is stored and ignored, so the ComboBox's own drop-down height applies;
        ''' the real combo shows at least this many rows.
        ''' </summary>
        Public Property MinDropDownItems As Integer

        ''' <summary>Completes the typed text from the list entries.</summary>
        Public Property AutoEdit As Boolean
            Get
                Return bolAutoEdit
            End Get
            Set(value As Boolean)
                bolAutoEdit = value
                AutoCompleteSource = AutoCompleteSource.ListItems
                AutoCompleteMode = If(value, System.Windows.Forms.AutoCompleteMode.Append, System.Windows.Forms.AutoCompleteMode.None)
            End Set
        End Property

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return New RowsCollection(Function() Items.Count, Function(i) New UltraGridRow(i))
            End Get
        End Property

        Public Property SelectedRow As UltraGridRow
            Get
                Return If(SelectedIndex < 0, Nothing, New UltraGridRow(SelectedIndex))
            End Get
            Set(value As UltraGridRow)
                SelectedIndex = If(value Is Nothing, -1, value.intIndex)
            End Set
        End Property

        Public Property Value As Object
            Get
                If SelectedIndex >= 0 Then Return If(String.IsNullOrEmpty(ValueMember), SelectedItem, SelectedValue)
                Return If(Text = "", Nothing, Text)
            End Get
            Set(value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    SelectedIndex = -1
                ElseIf String.IsNullOrEmpty(ValueMember) Then
                    SelectedItem = value
                Else
                    SelectedValue = value
                End If
            End Set
        End Property

        Private Sub WertPruefen()
            Dim objWert As Object = Value
            If SelectedIndex >= 0 Then objLetzterGueltig = objWert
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

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            MyBase.OnValidating(e)
            If Not LimitToList OrElse Text = "" OrElse FindStringExact(Text) >= 0 Then Return
            Dim objArgs As New ValidationErrorEventArgs(Text, objLetzterGueltig)
            RaiseEvent ItemNotInList(Me, objArgs)
            If objArgs.Beep Then Media.SystemSounds.Beep.Play()
            If objArgs.RetainFocus Then e.Cancel = True
        End Sub

        ''' <summary>A list entry shows the visible band columns side by side; without column settings its display text.</summary>
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index < 0 Then Return
            Dim objEintrag As Object = Items(e.Index)
            Dim drvZeile As DataRowView = TryCast(objEintrag, DataRowView)
            Dim colText As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, ForeColor)
            Dim intX As Integer = e.Bounds.X + 2
            Dim bolSpalten As Boolean = False
            If drvZeile IsNot Nothing AndAlso (e.State And DrawItemState.ComboBoxEdit) <> DrawItemState.ComboBoxEdit Then
                For Each dcSpalte As DataColumn In drvZeile.DataView.Table.Columns
                    Dim objSpalte As UltraGridColumn = DisplayLayout.Bands(0).Columns.Suchen(dcSpalte.ColumnName)
                    If objSpalte Is Nothing OrElse objSpalte.Hidden Then Continue For
                    bolSpalten = True
                    TextRenderer.DrawText(e.Graphics, Convert.ToString(drvZeile(dcSpalte.ColumnName)), e.Font,
                                          New Rectangle(intX, e.Bounds.Y, objSpalte.Width - 4, e.Bounds.Height), colText,
                                          TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    intX += objSpalte.Width
                Next
            End If
            If Not bolSpalten Then
                TextRenderer.DrawText(e.Graphics, GetItemText(objEintrag), e.Font, e.Bounds, colText, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End If
            e.DrawFocusRectangle()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
