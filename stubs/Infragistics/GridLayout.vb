' Stand-in replacement for Infragistics.Win.UltraWinGrid (layout side): layout, override, bands, columns, headers, filters, rows and cells.
Imports Infragistics.Shared

Namespace Win.UltraWinGrid
    ''' <summary>
    ''' Holds the layout objects the grid reads: the override and layout settings, band 0 with its
    ''' columns, headers, display order and filters, and the rows and their cells. Setters of the
    ''' settings the grid uses call back into it so changes show at once. Changed leads to
    ''' SyncColumns, while Style, DataType, VisiblePosition and Columns.Add rebuild the columns, and
    ''' filter changes refresh the rows. A cell's value goes to the DataRow for a bound column or to
    ''' the row's own locked dictionary for an unbound one, and cell objects are made on first
    ''' request.
    ''' </summary>
    Public Enum AutoFitStyle
        None
        ResizeAllColumns
        ExtendLastColumn
    End Enum
    Public Enum AllowAddNew
        [Default]
        No
        Yes
    End Enum
    Public Enum CellClickAction
        [Default]
        EditAndSelectText
        RowSelect
    End Enum
    Public Enum HeaderClickAction
        [Default]
        SortMulti
        SortSingle
        [Select]
    End Enum
    Public Enum SelectType
        [Default]
        None
        [Single]
    End Enum
    Public Enum RowSizing
        [Default]
        Fixed
    End Enum
    Public Enum ScrollBounds
        [Default]
        ScrollToFill
    End Enum
    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum
    Public Enum ColumnStyle
        [Default]
        Currency
        CheckBox
        [Date]
    End Enum
    Public Enum Activation
        AllowEdit
        NoEdit
        Disabled
    End Enum
    Public Enum HeaderCheckBoxVisibility
        [Default]
        WhenUsingCheckEditor
    End Enum
    Public Enum SortIndicator
        [Default]
        Disabled
    End Enum
    Public Enum FilterComparisionOperator
        Contains
    End Enum
    Public Enum ColumnAutoSizeMode
        [Default]
        AllRowsInBand
    End Enum

    Public Class GroupByBox
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property PromptAppearance As Appearance
    End Class

    Public Class RowSelectorImages
        Public Property DataChangedImage As Image
        Public Property ActiveAndDataChangedImage As Image
        Public Property ActiveRowImage As Image
    End Class

    ''' <summary>Defaults for the whole grid; AllowUpdate, AllowDelete, CellClickAction, HeaderClickAction and RowSelectors decide what the user can do.</summary>
    Public Class UltraGridOverride
        Private ReadOnly m_layout As UltraGridLayout
        Private m_allowUpdate, m_rowSelectors As DefaultableBoolean
        Private m_cellClick As CellClickAction
        Friend Sub New(layout As UltraGridLayout)
            m_layout = layout
        End Sub

        ''' <summary>
        ''' These properties, and AllowAddNew, HeaderStyle and the SelectType, RowSizing and
        ''' appearance settings among them, are only stored and change nothing here. The library
        ''' applies them to the grid's look and behaviour.
        ''' </summary>
        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property AllowAddNew As AllowAddNew
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property CellPadding As Integer
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowAppearance As Appearance
        Public Property RowSizing As RowSizing
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
        Public Property TemplateAddRowAppearance As Appearance

        Public Property AllowUpdate As DefaultableBoolean
            Get
                Return m_allowUpdate
            End Get
            Set(value As DefaultableBoolean)
                m_allowUpdate = value
                m_layout.Changed()
            End Set
        End Property
        Public Property AllowDelete As DefaultableBoolean
        Public Property RowSelectors As DefaultableBoolean
            Get
                Return m_rowSelectors
            End Get
            Set(value As DefaultableBoolean)
                m_rowSelectors = value
                m_layout.Changed()
            End Set
        End Property
        Public Property CellClickAction As CellClickAction
            Get
                Return m_cellClick
            End Get
            Set(value As CellClickAction)
                m_cellClick = value
                m_layout.Changed()
            End Set
        End Property
    End Class

    Public Class UltraGridUIElement
        Inherits UIElement
        Friend Sub New()
            MyBase.New(Nothing)
            LastElementEntered = Me
        End Sub
        ''' <summary>The element under the mouse at the last move or press; never Nothing.</summary>
        Public Property LastElementEntered As UIElement
    End Class

    Public Class HeaderUIElement
        Inherits UIElement
        Friend Sub New(parent As UIElement, header As ColumnHeader)
            MyBase.New(parent)
            Me.Header = header
        End Sub
        Public ReadOnly Property Header As ColumnHeader
    End Class

    Public Class UltraGridLayout
        Private m_autoFit As AutoFitStyle
        Friend Sub New(grid As UltraGrid)
            Me.Grid = grid
            Override = New UltraGridOverride(Me)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
        Friend Sub Changed()
            Grid.SyncColumns()
        End Sub

        Public ReadOnly Property Bands As New List(Of UltraGridBand)
        Public ReadOnly Property Override As UltraGridOverride
        ''' <summary>
        ''' GroupByBox, RowSelectorImages, Appearance, BorderStyle, CaptionVisible, the
        ''' scroll-region counts and the scroll settings are stored but never read by the grid here,
        ''' so they change nothing on screen. The library draws and scrolls with them.
        ''' </summary>
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public ReadOnly Property RowSelectorImages As New RowSelectorImages
        Public ReadOnly Property UIElement As New UltraGridUIElement
        Public Property Appearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle

        Public Property AutoFitStyle As AutoFitStyle
            Get
                Return m_autoFit
            End Get
            Set(value As AutoFitStyle)
                m_autoFit = value
                Changed()
            End Set
        End Property
    End Class

    Public Class ColumnHeader
        Private m_caption As String
        Private m_checkBox As HeaderCheckBoxVisibility
        Friend Sub New(column As UltraGridColumn)
            Me.Column = column
            m_caption = column.Key
        End Sub

        Public ReadOnly Property Column As UltraGridColumn

        Public Property Caption As String
            Get
                Return m_caption
            End Get
            Set(value As String)
                m_caption = value
                Column.Changed()
            End Set
        End Property

        ''' <summary>Position among the band's columns; setting it moves the column there.</summary>
        Public Property VisiblePosition As Integer
            Get
                Return Column.Band.DisplayOrder.IndexOf(Column)
            End Get
            Set(value As Integer)
                Dim order = Column.Band.DisplayOrder
                order.Remove(Column)
                order.Insert(Math.Max(0, Math.Min(value, order.Count)), Column)
                Column.Band.Layout.Grid.RebuildColumns()
            End Set
        End Property

        Public Property CheckBoxVisibility As HeaderCheckBoxVisibility
            Get
                Return m_checkBox
            End Get
            Set(value As HeaderCheckBoxVisibility)
                m_checkBox = value
                Column.Changed()
            End Set
        End Property
    End Class

    ''' <summary>A column of band 0: bound to a DataTable column, or unbound (added with Columns.Add) with its values kept per row.</summary>
    Public Class UltraGridColumn
        Inherits KeyedSubObjectBase
        Private m_hidden As Boolean
        Private m_format As String = ""
        Private m_style As ColumnStyle
        Private m_activation As Activation
        Private m_dataType As Type
        Private m_maxWidth, m_minWidth As Integer
        Private m_autoSize As ColumnAutoSizeMode

        Friend Sub New(band As UltraGridBand, key As String, dataType As Type, bound As Boolean)
            Me.Band = band
            Me.Key = key
            m_dataType = dataType
            IsBound = bound
            Header = New ColumnHeader(Me)
        End Sub

        Friend ReadOnly Property Band As UltraGridBand
        Friend ReadOnly Property IsBound As Boolean
        Friend Sub Changed()
            Band.Layout.Grid.SyncColumns()
        End Sub

        Public ReadOnly Property Header As ColumnHeader
        Public ReadOnly Property CellAppearance As New Appearance
        Public Property SortIndicator As SortIndicator

        Friend ReadOnly Property IsCheckBox As Boolean
            Get
                Return m_style = ColumnStyle.CheckBox OrElse m_dataType Is GetType(Boolean)
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                Return m_hidden
            End Get
            Set(value As Boolean)
                m_hidden = value
                Changed()
            End Set
        End Property
        Public Property Format As String
            Get
                Return m_format
            End Get
            Set(value As String)
                m_format = If(value, "")
                Changed()
            End Set
        End Property
        Public Property Style As ColumnStyle
            Get
                Return m_style
            End Get
            Set(value As ColumnStyle)
                m_style = value
                Band.Layout.Grid.RebuildColumns()
            End Set
        End Property
        Public Property CellActivation As Activation
            Get
                Return m_activation
            End Get
            Set(value As Activation)
                m_activation = value
                Changed()
            End Set
        End Property
        Public Property DataType As Type
            Get
                Return m_dataType
            End Get
            Set(value As Type)
                m_dataType = value
                Band.Layout.Grid.RebuildColumns()
            End Set
        End Property
        Public Property MaxWidth As Integer
            Get
                Return m_maxWidth
            End Get
            Set(value As Integer)
                m_maxWidth = value
                Changed()
            End Set
        End Property
        Public Property MinWidth As Integer
            Get
                Return m_minWidth
            End Get
            Set(value As Integer)
                m_minWidth = value
                Changed()
            End Set
        End Property
        Public Property AutoSizeMode As ColumnAutoSizeMode
            Get
                Return m_autoSize
            End Get
            Set(value As ColumnAutoSizeMode)
                m_autoSize = value
                Changed()
            End Set
        End Property

        ''' <summary>The value as the grid shows it, with the column's Format.</summary>
        Friend Function FormatValue(value As Object) As String
            If value Is Nothing OrElse value Is DBNull.Value Then Return If(IsCheckBox, "False", "")
            Dim f = If(m_format = "" AndAlso m_style = ColumnStyle.Date, "d", m_format)
            Dim fv = TryCast(value, IFormattable)
            If f <> "" AndAlso fv IsNot Nothing Then Return fv.ToString(f, Globalization.CultureInfo.CurrentCulture)
            Return value.ToString()
        End Function
    End Class

    Public Class ColumnsCollection
        Inherits KeyedList(Of UltraGridColumn)
        Private ReadOnly m_band As UltraGridBand
        Friend Sub New(band As UltraGridBand)
            m_band = band
        End Sub

        ''' <summary>Adds an unbound column (String until its DataType is set).</summary>
        Public Overloads Function Add(key As String) As UltraGridColumn
            Dim c As New UltraGridColumn(m_band, key, GetType(String), False)
            Add(c)
            m_band.DisplayOrder.Add(c)
            m_band.Layout.Grid.RebuildColumns()
            Return c
        End Function
    End Class

    Public Class FilterCondition
        Private ReadOnly m_wanted As String
        Friend Sub New(value As Object)
            m_wanted = If(value, "").ToString()
        End Sub

        ''' <summary>Contains, ignoring case.</summary>
        Friend Function Matches(value As Object) As Boolean
            Dim text = If(value Is Nothing OrElse value Is DBNull.Value, "", value.ToString())
            Return text.IndexOf(m_wanted, StringComparison.CurrentCultureIgnoreCase) >= 0
        End Function
    End Class

    Public Class FilterConditionsCollection
        Inherits List(Of FilterCondition)
        Private ReadOnly m_band As UltraGridBand
        Friend Sub New(band As UltraGridBand)
            m_band = band
        End Sub
        ''' <summary>
        ''' The operator argument is ignored, and every condition is a case-insensitive Contains
        ''' test. The library applies the operator given, such as Equals or StartsWith.
        ''' </summary>
        Public Overloads Function Add(op As FilterComparisionOperator, value As Object) As FilterCondition
            Dim c As New FilterCondition(value)
            Add(c)
            m_band.Layout.Grid.RefreshRows()
            Return c
        End Function
    End Class

    Public Class ColumnFilter
        Friend Sub New(column As UltraGridColumn)
            Me.Column = column
            FilterConditions = New FilterConditionsCollection(column.Band)
        End Sub
        Public ReadOnly Property Column As UltraGridColumn
        Public ReadOnly Property FilterConditions As FilterConditionsCollection
    End Class

    Public Class ColumnFiltersCollection
        Private ReadOnly m_band As UltraGridBand
        Private ReadOnly m_filters As New Dictionary(Of UltraGridColumn, ColumnFilter)
        Friend Sub New(band As UltraGridBand)
            m_band = band
        End Sub

        Default Public ReadOnly Property Item(key As String) As ColumnFilter
            Get
                Dim col = m_band.Columns(key)
                Dim f As ColumnFilter = Nothing
                If Not m_filters.TryGetValue(col, f) Then
                    f = New ColumnFilter(col)
                    m_filters(col) = f
                End If
                Return f
            End Get
        End Property

        Public Sub ClearAllFilters()
            m_filters.Clear()
            m_band.Layout.Grid.RefreshRows()
        End Sub

        ''' <summary>A row passes when every condition of every column filter matches it (a column dropped on a rebind no longer filters).</summary>
        Friend Function Passes(row As UltraGridRow) As Boolean
            Return m_filters.Values.All(Function(f) Not m_band.Columns.Contains(f.Column) OrElse f.FilterConditions.All(Function(c) c.Matches(row.GetCellValue(f.Column))))
        End Function
    End Class

    Public Class UltraGridBand
        Friend Sub New(layout As UltraGridLayout)
            Me.Layout = layout
            Columns = New ColumnsCollection(Me)
            ColumnFilters = New ColumnFiltersCollection(Me)
        End Sub
        Friend ReadOnly Property Layout As UltraGridLayout
        Friend ReadOnly Property DisplayOrder As New List(Of UltraGridColumn)
        Public ReadOnly Property Columns As ColumnsCollection
        Public ReadOnly Property ColumnFilters As ColumnFiltersCollection
    End Class

    ''' <summary>A cell of a row; Value reads and writes the DataRow (bound column) or the row's own store (unbound column).</summary>
    Public Class UltraGridCell
        Friend Sub New(row As UltraGridRow, column As UltraGridColumn)
            Me.Row = row
            Me.Column = column
        End Sub
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property Column As UltraGridColumn
        Public ReadOnly Property Appearance As New Appearance

        Public Property Value As Object
            Get
                Return Row.GetCellValue(Column)
            End Get
            Set(value As Object)
                Row.SetCellValue(Column, value)
            End Set
        End Property

        Public ReadOnly Property IsInEditMode As Boolean
            Get
                Return Row.Grid.IsEditing(Me)
            End Get
        End Property
    End Class

    Public Class CellsCollection
        Private ReadOnly m_row As UltraGridRow
        Private ReadOnly m_cells As New Dictionary(Of UltraGridColumn, UltraGridCell)
        Friend Sub New(row As UltraGridRow)
            m_row = row
        End Sub

        Default Public ReadOnly Property Item(key As String) As UltraGridCell
            Get
                Return Item(m_row.Band.Columns(key))
            End Get
        End Property

        Default Public ReadOnly Property Item(column As UltraGridColumn) As UltraGridCell
            Get
                SyncLock m_cells
                    Dim c As UltraGridCell = Nothing
                    If Not m_cells.TryGetValue(column, c) Then
                        c = New UltraGridCell(m_row, column)
                        m_cells(column) = c
                    End If
                    Return c
                End SyncLock
            End Get
        End Property

        ''' <summary>The cell if it was ever asked for (so it may carry an appearance), without making one.</summary>
        Friend Function Peek(column As UltraGridColumn) As UltraGridCell
            SyncLock m_cells
                Dim c As UltraGridCell = Nothing
                m_cells.TryGetValue(column, c)
                Return c
            End SyncLock
        End Function
    End Class

    ''' <summary>A grid row over one DataRowView of the bound table. Reading it needs no window handle, so worker threads may read it.</summary>
    Public Class UltraGridRow
        Private ReadOnly m_unbound As New Dictionary(Of UltraGridColumn, Object)

        Friend Sub New(grid As UltraGrid, band As UltraGridBand, view As DataRowView)
            Me.Grid = grid
            Me.Band = band
            ListObject = view
            Cells = New CellsCollection(Me)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
        Friend ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property ListObject As Object
        Public ReadOnly Property Cells As CellsCollection
        Public ReadOnly Property RowSelectorAppearance As New Appearance

        Friend ReadOnly Property DataRow As DataRow
            Get
                Return DirectCast(ListObject, DataRowView).Row
            End Get
        End Property

        Public Function GetCellValue(column As UltraGridColumn) As Object
            If column.IsBound Then Return DataRow(column.Key)
            SyncLock m_unbound
                Dim v As Object = Nothing
                m_unbound.TryGetValue(column, v)
                Return v
            End SyncLock
        End Function

        Public Function GetCellValue(key As String) As Object
            Return GetCellValue(Band.Columns(key))
        End Function

        Public Function GetCellText(column As UltraGridColumn) As String
            If Grid.IsEditing(Cells.Peek(column)) Then Return Grid.EditedText()
            Return column.FormatValue(GetCellValue(column))
        End Function

        Friend Sub SetCellValue(column As UltraGridColumn, value As Object)
            If column.IsBound Then
                DataRow(column.Key) = If(value, DBNull.Value)
            Else
                SyncLock m_unbound
                    m_unbound(column) = value
                End SyncLock
                Grid.RowValuesChanged(Me)
            End If
        End Sub

        ''' <summary>Commits a pending edit of the grid's current cell to the data source.</summary>
        Public Sub Update()
            ' Only the grid's current cell is committed, whichever row it belongs to. The
            ' library's Update writes this row's pending changes to the data source.
            Grid.CommitEdit()
        End Sub
    End Class

    Public Class RowsCollection
        Private ReadOnly m_grid As UltraGrid
        Friend Sub New(grid As UltraGrid)
            m_grid = grid
        End Sub
        ''' <summary>The rows that pass the column filters, in display (sorted) order.</summary>
        Public Function GetFilteredInNonGroupByRows() As UltraGridRow()
            Return CType(m_grid.ShownRows.Clone(), UltraGridRow())
        End Function
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Friend Sub New(layout As UltraGridLayout)
            Me.Layout = layout
        End Sub
        Public ReadOnly Property Layout As UltraGridLayout
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Friend Sub New(row As UltraGridRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As UltraGridRow
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits EventArgs
        Friend Sub New(row As UltraGridRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As UltraGridRow
    End Class
End Namespace
