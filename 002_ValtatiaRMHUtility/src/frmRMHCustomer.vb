' A customer picker form that loads the customer list from clsDbCustomer into an Infragistics
' grid. From the grid the user can filter rows, export them to Excel, reload them, and choose one
' customer by double-clicking. Binding the DataTable in LoadData raises InitializeLayout, which
' renames the column captions. The text filter always targets the column in m_strFilterColumnName,
' and clicking a string column's header changes that column. A double-click stores the row's
' DataRowView in SelectedRow and sets DialogResult to OK, so a caller that opened the form with
' ShowDialog can read the chosen customer afterwards.
Imports UltraGridEx = Infragistics.Win.UltraWinGrid

Public Class frmRMHCustomer
    Private Const SELECT_COLUMN_NAME = "colSelect"
    Private m_dtData As DataTable
    ''' <summary>
    ''' The column the filter box searches. It starts as Company and changes only when the user
    ''' clicks the header of a String column.
    ''' </summary>
    Private m_strFilterColumnName As String = "Company"
    Private m_intTotalRecords As Integer = 0
    Private m_frmWatingStatus As frmWaitingStatus
    ''' <summary>
    ''' Set only by a row double-click, so it stays Nothing if the form closes any other way.
    ''' </summary>
    Private m_SelectedRow As DataRowView

    Private Sub LoadData()
        m_dtData = clsDbCustomer.GetCustomerList
        gvData.DataSource = m_dtData
        ' Assumes the query result includes an ID column, which is kept in the data but hidden
        ' from view.
        gvData.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        m_intTotalRecords = CInt(m_dtData.Rows.Count.ToString)
        ShowTotalRecords()
    End Sub

    Private Sub ShowTotalRecords()
    End Sub

    ''' <summary>
    ''' Returns the rows that are visible after filtering and whose checkbox column is true. The
    ''' active row is committed first. If the checkbox cell itself is still being edited, its
    ''' displayed text is parsed, because the unsaved toggle is not yet in the cell value.
    ''' </summary>
    Private Function GetCheckedRows(ByVal grid As UltraGridEx.UltraGrid, ByVal checkBoxColumnKey As String) As List(Of UltraGridEx.UltraGridRow)
        Dim checkedRows As New List(Of UltraGridEx.UltraGridRow)

        ' Returns only rows that pass the current column filters and leaves out group-by header
        ' rows, so rows hidden by the filter box are never returned.
        Dim rows() As UltraGridEx.UltraGridRow = grid.Rows.GetFilteredInNonGroupByRows

        Dim checkBoxColumn As UltraGridEx.UltraGridColumn = grid.DisplayLayout.Bands(0).Columns(checkBoxColumnKey)
        Dim activeCell As UltraGridEx.UltraGridCell = grid.ActiveCell
        If activeCell Is Nothing = False Then
            activeCell.Row.Update()
        End If
        Dim isCheckBoxActive As Boolean = activeCell Is Nothing = False AndAlso _
            String.Compare(activeCell.Column.Key, checkBoxColumnKey, False) = 0 AndAlso _
            activeCell.IsInEditMode
        For Each row As UltraGridEx.UltraGridRow In rows
            Dim isChecked As Boolean
            ' Suppose the user has just ticked the checkbox in the active row without leaving the
            ' cell. That row is read from its cell text, "True". Every other row is read from its
            ' stored value.
            If isCheckBoxActive AndAlso activeCell.Row Is row Then
                isChecked = Boolean.Parse(row.GetCellText(checkBoxColumn))
            Else
                isChecked = CBool(row.GetCellValue(checkBoxColumnKey))
            End If
            If isChecked Then
                checkedRows.Add(row)
            End If
        Next row

        Return checkedRows
    End Function

    Public Property SelectedRow() As DataRowView
        Get
            Return m_SelectedRow
        End Get
        Set(ByVal value As DataRowView)
            m_SelectedRow = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmRMHCustomer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clearing these images leaves the row selector blank for active rows and for rows
            ' with changed data.
            gvData.DisplayLayout.RowSelectorImages.DataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveAndDataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing
            LoadData()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Export Excel"
                    ' Export runs only when data is loaded and has at least one row. Cancelling
                    ' the save dialog does nothing.
                    If m_dtData Is Nothing = False AndAlso m_dtData.Rows.Count > 0 Then
                        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                            Dim fileName As String = SaveFileDialog1.FileName
                            UltraGridExcelExporter1.Export(gvData, fileName)
                            MessageBox.Show("Exported Successfully!", "Information")
                        End If

                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If
                Case "Refresh"
                    ' Requeries the database and rebinds the grid, which raises InitializeLayout
                    ' again.
                    LoadData()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtFilter_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyUp
        Try
            Dim strFilter As String = txtFilter.Text.Trim
            Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand = gvData.DisplayLayout.Bands(0)
            ' The filter is rebuilt on every key release, so at most one Contains condition on one
            ' column is active. If the box is empty, the grid is left unfiltered. For example,
            ' typing "ab" with Company selected shows only rows whose Company contains "ab".
            band.ColumnFilters.ClearAllFilters()
            If strFilter.Trim.Length > 0 Then
                band.ColumnFilters(m_strFilterColumnName).FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Contains, strFilter)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_MouseClick(sender As Object, e As MouseEventArgs) Handles gvData.MouseClick

        ' Determine which ui element was clicked on and
        ' get the Header ui element either by being the
        ' ui element clicked on or being an ancestor of
        ' the ui element clicked on.
        Dim element As Infragistics.Win.UIElement = gvData.DisplayLayout.UIElement.LastElementEntered
        Dim headerElement As Infragistics.Win.UltraWinGrid.HeaderUIElement = TryCast(element, Infragistics.Win.UltraWinGrid.HeaderUIElement)
        If headerElement Is Nothing Then
            headerElement = TryCast(element.GetAncestor(GetType(Infragistics.Win.UltraWinGrid.HeaderUIElement)), _
                Infragistics.Win.UltraWinGrid.HeaderUIElement)
        End If

        ' Bail out if a column header wasn't clicked on.
        If headerElement Is Nothing Then
            Return
        End If

        ' Get the column from the header being clicked on.
        Dim column As Infragistics.Win.UltraWinGrid.UltraGridColumn = headerElement.Header.Column

        ' Bail out if the column is invalid.
        If column Is Nothing Then
            Return
        End If

        ' Only String columns can become the filter target, because the filter uses a Contains
        ' comparison on text. The label shows the target's caption in angle brackets, e.g. "<Last
        ' Name>".
        If column.DataType = GetType(String) Then
            m_strFilterColumnName = column.Key
            lblFind.Text = "<" & column.Header.Caption & ">"
        End If
    End Sub

    ''' <summary>
    ''' Raised when LoadData binds the DataTable. If any of these column keys is missing from the
    ''' result, the exception is shown, and captions after the failing line keep their raw names.
    ''' </summary>
    Private Sub gvData_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try
            Dim objLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout = e.Layout
            Dim objBand As Infragistics.Win.UltraWinGrid.UltraGridBand = objLayout.Bands(0)
            objBand.Columns("AccountNumber").Header.Caption = "Account Number"
            objBand.Columns("FirstName").Header.Caption = "First Name"
            objBand.Columns("LastName").Header.Caption = "Last Name"
            objBand.Columns("LastVisit").Header.Caption = "Last Visit"
            objBand.Columns("PriceLevel").Header.Caption = "Price Level"
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

    Private Sub gvData_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gvData.DoubleClickRow
        Try
            ' ListObject is the DataRowView bound to the active row. Setting DialogResult to OK
            ' ends a modal ShowDialog call.
            m_SelectedRow = CType(gvData.ActiveRow.ListObject, DataRowView)
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try


    End Sub

End Class
