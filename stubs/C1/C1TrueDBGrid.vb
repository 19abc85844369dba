' Stand-in for ComponentOne's C1.Win.C1TrueDBGrid.C1TrueDBGrid on a WinForms DataGridView:
' Splits(0, 0).DisplayColumns(i) (Visible, Locked, AutoSize), Columns(i).CellValue(row),
' SelectedRows (row indexes), Row, Bookmark, the Allow* switches, the HeadClick event and the
' designer-only settings (PropBag, Images, PreviewInfo, PrintInfo, GroupByCaption, AlternatingRows).
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1TrueDBGrid

    Public Enum RowSizingEnum
        None
        AllRows
    End Enum

    Public Class ColEventArgs
        Inherits EventArgs

        Public Sub New(ByVal intSpalte As Integer)
            ColIndex = intSpalte
        End Sub

        Public ReadOnly Property ColIndex As Integer
    End Class

    ''' <summary>
    ''' Unlike the ComponentOne grid, this class inherits DataGridView, so every member it does not
    ''' shadow (Rows, CurrentCell, SelectionMode and the rest) is the WinForms one.
    ''' </summary>
    Public Class C1TrueDBGrid
        Inherits DataGridView

        Private objSplits As SplitCollection
        Private objSpalten As C1DataColumnCollection
        Private objAuswahl As SelectedRowCollection
        Private objBilder As New GridImageCollection
        Private objVorschau As New PrintPreviewInfo
        Private objDruck As New PrintInfo
        Private bolZeilenwahl As Boolean

        ''' <summary>Raised when a column header is pressed (before MouseUp and DoubleClick).</summary>
        Public Event HeadClick(ByVal sender As Object, ByVal e As ColEventArgs)

        Public Sub New()
            objSplits = New SplitCollection(Me)
            objSpalten = New C1DataColumnCollection(Me)
            objAuswahl = New SelectedRowCollection(Me)
            ' The ComponentOne grid shows its record selector column by default; this stub hides
            ' the matching row header column from the start.
            RowHeadersVisible = False
            MultiSelect = True
        End Sub

        ' Designer settings without effect on the stand-in.
        Public Property PropBag As String
        Public Property GroupByCaption As String
        Public Property AllowColSelect As Boolean
        Public Property AllowDrag As Boolean

        Public ReadOnly Property Images As GridImageCollection
            Get
                Return objBilder
            End Get
        End Property

        Public ReadOnly Property PreviewInfo As PrintPreviewInfo
            Get
                Return objVorschau
            End Get
        End Property

        Public ReadOnly Property PrintInfo As PrintInfo
            Get
                Return objDruck
            End Get
        End Property

        Public Property AlternatingRows As Boolean
            Get
                Return AlternatingRowsDefaultCellStyle.BackColor <> Color.Empty
            End Get
            Set(ByVal value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.FromArgb(240, 240, 240), Color.Empty)
            End Set
        End Property

        Public Property AllowAddNew As Boolean
            Get
                Return AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDelete As Boolean
            Get
                Return AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowUpdate As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(ByVal value As Boolean)
                [ReadOnly] = Not value
            End Set
        End Property

        Public Property AllowColMove As Boolean
            Get
                Return AllowUserToOrderColumns
            End Get
            Set(ByVal value As Boolean)
                AllowUserToOrderColumns = value
            End Set
        End Property

        Public Property AllowRowSelect As Boolean
            Get
                Return bolZeilenwahl
            End Get
            Set(ByVal value As Boolean)
                bolZeilenwahl = value
                SelectionMode = If(value, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        Public Property AllowRowSizing As RowSizingEnum
            Get
                Return If(AllowUserToResizeRows, RowSizingEnum.AllRows, RowSizingEnum.None)
            End Get
            Set(ByVal value As RowSizingEnum)
                AllowUserToResizeRows = value <> RowSizingEnum.None
            End Set
        End Property

        Public ReadOnly Property Splits As SplitCollection
            Get
                Return objSplits
            End Get
        End Property

        ''' <summary>The data columns by position (0 = first column of the data source).</summary>
        Public Shadows ReadOnly Property Columns As C1DataColumnCollection
            Get
                Return objSpalten
            End Get
        End Property

        ''' <summary>The selected rows as row indexes.</summary>
        Public Shadows ReadOnly Property SelectedRows As SelectedRowCollection
            Get
                Return objAuswahl
            End Get
        End Property

        ''' <summary>Index of the current row (-1 when there is none).</summary>
        Public ReadOnly Property Row As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex
            End Get
        End Property

        ''' <summary>The current row as a bookmark (its index); setting it moves the current row.</summary>
        Public Property Bookmark As Integer
            Get
                Return Row
            End Get
            Set(ByVal value As Integer)
                If value < 0 Or value >= MyBase.Rows.Count Then Exit Property
                Dim intSpalte As Integer = If(CurrentCell Is Nothing, -1, CurrentCell.ColumnIndex)
                If intSpalte < 0 OrElse Not MyBase.Columns(intSpalte).Visible Then
                    intSpalte = -1
                    For Each objSpalte As DataGridViewColumn In MyBase.Columns
                        If objSpalte.Visible Then
                            intSpalte = objSpalte.Index
                            Exit For
                        End If
                    Next
                End If
                If intSpalte >= 0 Then CurrentCell = MyBase.Rows(value).Cells(intSpalte)
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim objTreffer As HitTestInfo = HitTest(e.X, e.Y)
            If objTreffer.Type = DataGridViewHitTestType.ColumnHeader Then
                RaiseEvent HeadClick(Me, New ColEventArgs(objTreffer.ColumnIndex))
            End If
            MyBase.OnMouseDown(e)
        End Sub

    End Class

    Public Class SplitCollection
        Private objSplit As Split

        Friend Sub New(ByVal objGrid As C1TrueDBGrid)
            objSplit = New Split(objGrid)
        End Sub

        ''' <summary>The grid has one split; (0, 0) is it.</summary>
        Default Public ReadOnly Property Item(ByVal intZeile As Integer, ByVal intSpalte As Integer) As Split
            Get
                ' The ComponentOne grid can hold several splits; this stub has exactly one and
                ' throws ArgumentOutOfRangeException for any index other than (0, 0), including
                ' through the single-index form below.
                If intZeile <> 0 Or intSpalte <> 0 Then Throw New ArgumentOutOfRangeException("intZeile")
                Return objSplit
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As Split
            Get
                Return Item(intIndex, 0)
            End Get
        End Property
    End Class

    Public Class Split
        Private objGrid As C1TrueDBGrid

        Friend Sub New(ByVal objTabelle As C1TrueDBGrid)
            objGrid = objTabelle
        End Sub

        Public ReadOnly Property DisplayColumns(ByVal intIndex As Integer) As C1DisplayColumn
            Get
                ' Each call builds a new wrapper, and only an integer position is accepted,
                ' whereas the ComponentOne DisplayColumns collection can also be indexed by column
                ' name.
                Return New C1DisplayColumn(objGrid, intIndex)
            End Get
        End Property
    End Class

    Public Class C1DisplayColumn
        Private objGrid As DataGridView
        Private intIndex As Integer

        Friend Sub New(ByVal objTabelle As DataGridView, ByVal intSpalte As Integer)
            objGrid = objTabelle
            intIndex = intSpalte
        End Sub

        Public Property Visible As Boolean
            Get
                Return objGrid.Columns(intIndex).Visible
            End Get
            Set(ByVal value As Boolean)
                objGrid.Columns(intIndex).Visible = value
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return objGrid.Columns(intIndex).ReadOnly
            End Get
            Set(ByVal value As Boolean)
                objGrid.Columns(intIndex).ReadOnly = value
            End Set
        End Property

        Public Sub AutoSize()
            objGrid.AutoResizeColumn(intIndex, DataGridViewAutoSizeColumnMode.AllCells)
        End Sub
    End Class

    Public Class C1DataColumnCollection
        Private objGrid As DataGridView

        Friend Sub New(ByVal objTabelle As DataGridView)
            objGrid = objTabelle
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return objGrid.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As C1DataColumn
            Get
                ' Only a position is accepted; the ComponentOne column collection can also be
                ' indexed by column name.
                Return New C1DataColumn(objGrid, intIndex)
            End Get
        End Property
    End Class

    Public Class C1DataColumn
        Private objGrid As DataGridView
        Private intIndex As Integer

        Friend Sub New(ByVal objTabelle As DataGridView, ByVal intSpalte As Integer)
            objGrid = objTabelle
            intIndex = intSpalte
        End Sub

        ''' <summary>The column's value in row intZeile (a row index or bookmark).</summary>
        Public Function CellValue(ByVal intZeile As Integer) As Object
            Return objGrid.Rows(intZeile).Cells(intIndex).Value
        End Function
    End Class

    Public Class SelectedRowCollection
        Private objGrid As DataGridView

        Friend Sub New(ByVal objTabelle As DataGridView)
            objGrid = objTabelle
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return objGrid.SelectedRows.Count
            End Get
        End Property

        ''' <summary>Row index of the n-th selected row.</summary>
        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As Integer
            Get
                Return objGrid.SelectedRows(intIndex).Index
            End Get
        End Property

        Public Sub Clear()
            objGrid.ClearSelection()
        End Sub

        Public Sub Add(ByVal intZeile As Integer)
            If intZeile >= 0 And intZeile < objGrid.Rows.Count Then objGrid.Rows(intZeile).Selected = True
        End Sub
    End Class

    Public Class GridImageCollection
        Private lstBilder As New List(Of Image)

        Public Sub Add(ByVal objBild As Image)
            lstBilder.Add(objBild)
        End Sub
    End Class

    Public Class PrintPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class

End Namespace
