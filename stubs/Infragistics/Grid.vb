' Stand-in replacement for Infragistics.Win.UltraWinGrid.UltraGrid: a virtual-mode DataGridView over a DataTable, with its own row list
' (filtered and sorted here, not by the DataGridView) so that worker threads can read rows and cells without the control's handle.
Namespace Win.UltraWinGrid
    ''' <summary>
    ''' Imitates the grid control on top of a virtual-mode DataGridView. Binding a DataTable builds
    ''' band 0's columns, wraps each DataRowView in a row object and raises the layout and row
    ''' events. Table events then keep that row list current, marshalled to the UI thread.
    ''' RefreshRows filters and sorts the list into the shown array, which OnCellValueNeeded and
    ''' OnCellValuePushed read and write by index. RebuildColumns and SyncColumns copy band and
    ''' override settings onto the DataGridView columns, each tagged with its band column. While
    ''' m_binding is set, the refresh, rebuild and sync calls return at once, so Bind runs them
    ''' itself after raising its events.
    ''' </summary>
    Public Class UltraGrid
        Inherits DataGridView
        Implements ISupportInitialize

        Private m_table As DataTable
        Private m_view As DataView
        Private m_all As New List(Of UltraGridRow)
        Private m_shown As UltraGridRow() = {}
        Private m_sortColumn As UltraGridColumn
        Private m_sortDescending As Boolean
        Private m_binding As Boolean

        Public Sub New()
            DisplayLayout = New UltraGridLayout(Me)
            Rows = New RowsCollection(Me)
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            MultiSelect = False
            BackgroundColor = SystemColors.Window
        End Sub

        Public Event InitializeLayout(sender As Object, e As InitializeLayoutEventArgs)
        Public Event InitializeRow(sender As Object, e As InitializeRowEventArgs)
        Public Event DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs)

        Public ReadOnly Property DisplayLayout As UltraGridLayout
        Public Shadows ReadOnly Property Rows As RowsCollection

        Friend ReadOnly Property ShownRows As UltraGridRow()
            Get
                Return m_shown
            End Get
        End Property

        Private ReadOnly Property Band As UltraGridBand
            Get
                Return If(DisplayLayout.Bands.Count > 0, DisplayLayout.Bands(0), Nothing)
            End Get
        End Property

        ''' <summary>Binding a DataTable builds band 0 from its columns, raises InitializeLayout, then InitializeRow for every row.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return m_table
            End Get
            Set(value As Object)
                Bind(TryCast(value, DataTable))
            End Set
        End Property

        Private Sub Bind(table As DataTable)
            If m_table IsNot Nothing Then
                RemoveHandler m_table.RowChanged, AddressOf OnTableRowChanged
                RemoveHandler m_table.RowDeleted, AddressOf OnTableStructureChanged
                RemoveHandler m_table.TableCleared, AddressOf OnTableStructureChanged
            End If
            m_table = table
            m_binding = True
            Try
                RowCount = 0
                Columns.Clear()
                m_all = New List(Of UltraGridRow)
                m_shown = {}
                If table Is Nothing Then Return
                ' A new data source keeps band 0 as the forms expect on a reload: its columns keep their settings and positions,
                ' unbound columns, filters and sort stay; bound columns the table lacks are dropped and its new columns go last.
                Dim band = Me.Band
                If band Is Nothing Then
                    band = New UltraGridBand(DisplayLayout)
                    DisplayLayout.Bands.Add(band)
                End If
                For Each col In band.Columns.Where(Function(c) c.IsBound AndAlso Not table.Columns.Contains(c.Key)).ToList()
                    band.Columns.Remove(col)
                    band.DisplayOrder.Remove(col)
                    If m_sortColumn Is col Then m_sortColumn = Nothing
                Next
                For Each dc As DataColumn In table.Columns
                    If band.Columns.Exists(dc.ColumnName) Then
                        If band.Columns(dc.ColumnName).DataType IsNot dc.DataType Then band.Columns(dc.ColumnName).DataType = dc.DataType
                    Else
                        Dim col As New UltraGridColumn(band, dc.ColumnName, dc.DataType, True)
                        band.Columns.Add(col)
                        band.DisplayOrder.Add(col)
                    End If
                Next
                m_view = New DataView(table)
                For Each drv As DataRowView In m_view
                    m_all.Add(New UltraGridRow(Me, band, drv))
                Next
                RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(DisplayLayout))
                For Each r In m_all
                    RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(r))
                Next
            Finally
                m_binding = False
            End Try
            AddHandler table.RowChanged, AddressOf OnTableRowChanged
            AddHandler table.RowDeleted, AddressOf OnTableStructureChanged
            AddHandler table.TableCleared, AddressOf OnTableStructureChanged
            RebuildColumns()
            RefreshRows()
        End Sub

        ''' <summary>Rows added or deleted in the table: the row list is rebuilt, keeping the unbound values of rows that stay.</summary>
        Private Sub OnTableStructureChanged(sender As Object, e As EventArgs)
            If InvokeRequired Then
                BeginInvoke(New EventHandler(AddressOf OnTableStructureChanged), sender, e)
                Return
            End If
            Dim old = m_all.ToDictionary(Function(r) r.DataRow)
            Dim fresh As New List(Of UltraGridRow)
            For Each drv As DataRowView In m_view
                Dim r As UltraGridRow = Nothing
                If Not old.TryGetValue(drv.Row, r) Then
                    r = New UltraGridRow(Me, Band, drv)
                    RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(r))
                End If
                fresh.Add(r)
            Next
            m_all = fresh
            RefreshRows()
        End Sub

        Private Sub OnTableRowChanged(sender As Object, e As DataRowChangeEventArgs)
            If e.Action = DataRowAction.Add Then
                OnTableStructureChanged(sender, e)
            ElseIf e.Action = DataRowAction.Change Then
                If InvokeRequired Then
                    BeginInvoke(New Action(Of Object, DataRowChangeEventArgs)(AddressOf OnTableRowChanged), sender, e)
                    Return
                End If
                Dim r = m_all.FirstOrDefault(Function(x) x.DataRow Is e.Row)
                If r IsNot Nothing Then RowValuesChanged(r)
            End If
        End Sub

        ''' <summary>A row's values changed: InitializeRow is raised again and the row is redrawn.</summary>
        Friend Sub RowValuesChanged(row As UltraGridRow)
            If m_binding Then Return
            RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(row))
            Invalidate()
        End Sub

        ''' <summary>Applies the column filters and the sort to build the shown rows.</summary>
        Friend Sub RefreshRows()
            If m_binding OrElse Band Is Nothing Then Return
            Dim rows = m_all.Where(Function(r) Band.ColumnFilters.Passes(r))
            If m_sortColumn IsNot Nothing Then
                Dim col = m_sortColumn
                rows = If(m_sortDescending, rows.OrderByDescending(Function(r) r.GetCellValue(col), ValueComparer.Instance),
                                            rows.OrderBy(Function(r) r.GetCellValue(col), ValueComparer.Instance))
            End If
            m_shown = rows.ToArray()
            If Columns.Count > 0 Then
                If IsCurrentCellInEditMode Then EndEdit()
                RowCount = m_shown.Length
            End If
            Invalidate()
        End Sub

        ''' <summary>Recreates the DataGridView columns from band 0 in display order.</summary>
        Friend Sub RebuildColumns()
            If m_binding OrElse Band Is Nothing Then Return
            RowCount = 0
            Columns.Clear()
            For Each col In Band.DisplayOrder
                Dim dc As DataGridViewColumn
                If col.IsCheckBox Then
                    dc = New DataGridViewCheckBoxColumn With {.ValueType = GetType(Boolean)}
                Else
                    dc = New DataGridViewTextBoxColumn With {.ValueType = col.DataType}
                End If
                dc.Name = col.Key
                dc.Tag = col
                dc.SortMode = DataGridViewColumnSortMode.Programmatic
                Columns.Add(dc)
            Next
            SyncColumns()
            RowCount = m_shown.Length
        End Sub

        ''' <summary>Copies the column and override settings onto the DataGridView columns.</summary>
        Friend Sub SyncColumns()
            If m_binding OrElse Band Is Nothing Then Return
            If Columns.Count <> Band.Columns.Count Then
                RebuildColumns()
                Return
            End If
            Dim ov = DisplayLayout.Override
            RowHeadersVisible = ov.RowSelectors <> DefaultableBoolean.False
            SelectionMode = If(ov.CellClickAction = CellClickAction.RowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.RowHeaderSelect)
            For Each dc As DataGridViewColumn In Columns
                Dim col = CType(dc.Tag, UltraGridColumn)
                dc.HeaderText = col.Header.Caption
                dc.Visible = Not col.Hidden
                ' Editable only where the grid allows updates, the click does not just select the row, and the column is AllowEdit.
                dc.ReadOnly = ov.AllowUpdate = DefaultableBoolean.False OrElse ov.CellClickAction = CellClickAction.RowSelect OrElse col.CellActivation <> Activation.AllowEdit
                dc.DefaultCellStyle.ForeColor = If(col.CellActivation = Activation.Disabled, SystemColors.GrayText, Color.Empty)
                dc.DefaultCellStyle.Format = If(col.Format = "" AndAlso col.Style = ColumnStyle.Date, "d", col.Format)
                Select Case col.CellAppearance.TextHAlign
                    Case HAlign.Left : dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case HAlign.Right : dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End Select
                dc.MinimumWidth = Math.Max(2, col.MinWidth)
                dc.AutoSizeMode = If(col.AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand, DataGridViewAutoSizeColumnMode.DisplayedCells, DataGridViewAutoSizeColumnMode.NotSet)
                dc.HeaderCell.SortGlyphDirection = If(col Is m_sortColumn, If(m_sortDescending, SortOrder.Descending, SortOrder.Ascending), SortOrder.None)
            Next
            FitColumns()
            Invalidate()
        End Sub

        ''' <summary>ResizeAllColumns shares the width among the visible columns; ExtendLastColumn widens the last one to the edge.</summary>
        Private Sub FitColumns()
            Dim visible = Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToList()
            If visible.Count = 0 Then Return
            Dim avail = ClientSize.Width - If(RowHeadersVisible, RowHeadersWidth, 0) - SystemInformation.VerticalScrollBarWidth - 2
            Dim fit = DisplayLayout.AutoFitStyle
            If fit = AutoFitStyle.ResizeAllColumns Then
                For Each dc In visible
                    dc.Width = Math.Max(dc.MinimumWidth, avail \ visible.Count)
                Next
            ElseIf fit = AutoFitStyle.ExtendLastColumn Then
                Dim rest = avail - visible.Take(visible.Count - 1).Sum(Function(c) c.Width)
                If rest > visible.Last().Width Then visible.Last().Width = rest
            End If
            For Each dc In visible
                Dim max = CType(dc.Tag, UltraGridColumn).MaxWidth
                If max > 0 AndAlso dc.Width > max Then dc.Width = Math.Max(dc.MinimumWidth, max)
            Next
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If Not m_binding AndAlso Band IsNot Nothing Then FitColumns()
        End Sub

        Private Function ColumnAt(index As Integer) As UltraGridColumn
            Return If(index >= 0 AndAlso index < Columns.Count, CType(Columns(index).Tag, UltraGridColumn), Nothing)
        End Function

        Private Function RowAt(index As Integer) As UltraGridRow
            Dim shown = m_shown
            Return If(index >= 0 AndAlso index < shown.Length, shown(index), Nothing)
        End Function

        Public ReadOnly Property ActiveRow As UltraGridRow
            Get
                Return RowAt(CurrentCellAddress.Y)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As UltraGridCell
            Get
                Dim r = RowAt(CurrentCellAddress.Y)
                Dim c = ColumnAt(CurrentCellAddress.X)
                Return If(r Is Nothing OrElse c Is Nothing, Nothing, r.Cells(c))
            End Get
        End Property

        Friend Function IsEditing(cell As UltraGridCell) As Boolean
            Return cell IsNot Nothing AndAlso IsCurrentCellInEditMode AndAlso RowAt(CurrentCellAddress.Y) Is cell.Row AndAlso ColumnAt(CurrentCellAddress.X) Is cell.Column
        End Function

        Friend Function EditedText() As String
            Return Convert.ToString(CurrentCell.EditedFormattedValue)
        End Function

        Friend Shadows Sub CommitEdit()
            If IsCurrentCellInEditMode Then EndEdit()
        End Sub

        Protected Overrides Sub OnCellValueNeeded(e As DataGridViewCellValueEventArgs)
            Dim r = RowAt(e.RowIndex)
            Dim c = ColumnAt(e.ColumnIndex)
            If r IsNot Nothing AndAlso c IsNot Nothing Then
                Dim v = r.GetCellValue(c)
                If c.IsCheckBox AndAlso (v Is Nothing OrElse v Is DBNull.Value) Then v = False
                e.Value = v
            End If
            MyBase.OnCellValueNeeded(e)
        End Sub

        Protected Overrides Sub OnCellValuePushed(e As DataGridViewCellValueEventArgs)
            Dim r = RowAt(e.RowIndex)
            Dim c = ColumnAt(e.ColumnIndex)
            If r IsNot Nothing AndAlso c IsNot Nothing Then r.Cells(c).Value = e.Value
            MyBase.OnCellValuePushed(e)
        End Sub

        ''' <summary>A ticked checkbox is committed at once, as in the original grid.</summary>
        Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If IsCurrentCellDirty AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then MyBase.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            Dim r = RowAt(e.RowIndex)
            Dim c = ColumnAt(e.ColumnIndex)
            If r IsNot Nothing AndAlso c IsNot Nothing Then
                Dim cell = r.Cells.Peek(c)
                If cell IsNot Nothing AndAlso Not cell.Appearance.BackColor.IsEmpty Then e.CellStyle.BackColor = cell.Appearance.BackColor
            End If
            MyBase.OnCellFormatting(e)
        End Sub

        ''' <summary>Paints the row-selector colours and the select-all box of a checkbox column's header.</summary>
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            If e.ColumnIndex = -1 AndAlso e.RowIndex >= 0 Then
                Dim r = RowAt(e.RowIndex)
                If r IsNot Nothing AndAlso Not r.RowSelectorAppearance.BackColor.IsEmpty Then
                    Using b As New SolidBrush(r.RowSelectorAppearance.BackColor)
                        e.Graphics.FillRectangle(b, e.CellBounds)
                    End Using
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width - 1, e.CellBounds.Height - 1)
                    e.Handled = True
                End If
            ElseIf e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
                Dim c = ColumnAt(e.ColumnIndex)
                If c IsNot Nothing AndAlso c.IsCheckBox AndAlso c.Header.CheckBoxVisibility = HeaderCheckBoxVisibility.WhenUsingCheckEditor Then
                    e.Paint(e.CellBounds, DataGridViewPaintParts.All)
                    Dim box As New Rectangle(e.CellBounds.X + 4, e.CellBounds.Y + (e.CellBounds.Height - 13) \ 2, 13, 13)
                    ControlPaint.DrawCheckBox(e.Graphics, box, If(AllChecked(c), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                    e.Handled = True
                End If
            End If
            MyBase.OnCellPainting(e)
        End Sub

        Private Function AllChecked(c As UltraGridColumn) As Boolean
            Return m_shown.Length > 0 AndAlso m_shown.All(Function(r) Equals(r.GetCellValue(c), True))
        End Function

        ''' <summary>A header click ticks or unticks every shown row of a select-all column, or sorts when HeaderClickAction allows it.</summary>
        Protected Overrides Sub OnColumnHeaderMouseClick(e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            Dim c = ColumnAt(e.ColumnIndex)
            If c Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
            If c.IsCheckBox AndAlso c.Header.CheckBoxVisibility = HeaderCheckBoxVisibility.WhenUsingCheckEditor Then
                CommitEdit()
                Dim value = Not AllChecked(c)
                For Each r In m_shown
                    r.Cells(c).Value = value
                Next
                Invalidate()
                Return
            End If
            Dim action = DisplayLayout.Override.HeaderClickAction
            ' SortMulti is handled like SortSingle here: a header click replaces the one sort
            ' column, and a repeat click on the same column flips the direction. The library's
            ' SortMulti also lets the user keep several sort columns by holding Ctrl while
            ' clicking.
            If (action = HeaderClickAction.SortMulti OrElse action = HeaderClickAction.SortSingle) AndAlso c.SortIndicator <> SortIndicator.Disabled Then
                m_sortDescending = (m_sortColumn Is c) AndAlso Not m_sortDescending
                m_sortColumn = c
                RefreshRows()
                SyncColumns()
            End If
        End Sub

        ''' <summary>A value the column cannot take is refused with a message, and the cell keeps its old value.</summary>
        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            e.Cancel = True
            MessageBox.Show(FindForm(), "Unable to update the data value: " & e.Exception.Message, "Data Error")
        End Sub

        Protected Overrides Sub OnCellDoubleClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            Dim r = RowAt(e.RowIndex)
            If r IsNot Nothing Then RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(r))
        End Sub

        Private m_lastMouseDown As DateTime

        ''' <summary>A click on the current cell of an editable column starts editing, so the second click of a double click
        ''' reaches the editing control; that (or a double click inside it) still double-clicks the row, as in the original grid.</summary>
        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            RemoveHandler e.Control.MouseDown, AddressOf OnEditorMouseDown
            AddHandler e.Control.MouseDown, AddressOf OnEditorMouseDown
        End Sub

        Private Sub OnEditorMouseDown(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse (e.Clicks < 2 AndAlso (DateTime.Now - m_lastMouseDown).TotalMilliseconds > SystemInformation.DoubleClickTime) Then Return
            m_lastMouseDown = DateTime.MinValue
            Dim cell = CurrentCellAddress
            BeginInvoke(New MethodInvoker(Sub()
                                              CommitEdit()
                                              OnCellDoubleClick(New DataGridViewCellEventArgs(cell.X, cell.Y))
                                          End Sub))
        End Sub

        ''' <summary>The Del key deletes the active row from the bound table when AllowDelete is True.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            ' The active row is deleted at once with no confirmation. The library by default first
            ' asks the user to confirm deleting the selected rows.
            If e.KeyCode = Keys.Delete AndAlso DisplayLayout.Override.AllowDelete = DefaultableBoolean.True AndAlso Not IsCurrentCellInEditMode AndAlso ActiveRow IsNot Nothing Then
                DirectCast(ActiveRow.ListObject, DataRowView).Delete()
                e.Handled = True
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub TrackElement(x As Integer, y As Integer)
            Dim root = DisplayLayout.UIElement
            Dim hit = HitTest(x, y)
            Dim c = ColumnAt(hit.ColumnIndex)
            If hit.Type = DataGridViewHitTestType.ColumnHeader AndAlso c IsNot Nothing Then
                root.LastElementEntered = New HeaderUIElement(root, c.Header)
            Else
                root.LastElementEntered = New UIElement(root)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            TrackElement(e.X, e.Y)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            TrackElement(e.X, e.Y)
            m_lastMouseDown = DateTime.Now
            MyBase.OnMouseDown(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Orders cell values for sorting: empty values first, same-typed values by their own order, others by text.</summary>
        Private Class ValueComparer
            Implements IComparer(Of Object)
            Public Shared ReadOnly Instance As New ValueComparer
            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
                Dim xNull = x Is Nothing OrElse x Is DBNull.Value
                Dim yNull = y Is Nothing OrElse y Is DBNull.Value
                If xNull OrElse yNull Then Return If(xNull, 0, 1) - If(yNull, 0, 1)
                If x.GetType() Is y.GetType() AndAlso TypeOf x Is IComparable Then Return DirectCast(x, IComparable).CompareTo(y)
                Return String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCultureIgnoreCase)
            End Function
        End Class
    End Class
End Namespace
