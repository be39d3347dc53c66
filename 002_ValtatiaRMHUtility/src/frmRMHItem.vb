' Loads an item list into an Infragistics grid and lets the user narrow it, export it to Excel,
' reload it and pick one row. LoadData runs both on form load and on the Refresh tool, and each
' run replaces the grid's data source. The header-click handler sets m_strFilterColumnName, and
' the key-up handler then filters on that column. Double-clicking a row stores its DataRowView and
' sets DialogResult to OK, so a caller that showed the form with ShowDialog can read SelectedRow
' afterwards.
Imports Infragistics.Win.UltraWinGrid
Public Class frmRMHItem
#Region "Private constants"
    Private Const SELECT_COLUMN_NAME = "colSelect"
#End Region
#Region "Private variables"
    Private m_dtData As DataTable
    ''' <summary>
    ''' Column that the filter text box matches against. It stays ItemLookupCode until the user
    ''' clicks a string column's header.
    ''' </summary>
    Private m_strFilterColumnName As String = "ItemLookupCode"
    Private m_intTotalRecords As Integer = 0
    Private m_frmWatingStatus As frmWaitingStatus
    Private m_SelectedRow As DataRowView
#End Region
#Region "Methods"
    Private Sub LoadData()
        ' The full table is fetched again on each call, so a Refresh discards whatever list was
        ' bound before.
        m_dtData = clsDbItem.GetItemList

        Me.gvData.DataSource = m_dtData
        Me.gvData.DisplayLayout.Bands(0).Columns("ID").Hidden = True

        m_intTotalRecords = m_dtData.Rows.Count.ToString
        ShowTotalRecords()
    End Sub

    Private Sub ShowTotalRecords()
    End Sub


    ''' <summary>
    ''' Returns a list of the rows whose checkbox column is checked within the specified UltraGrid.
    ''' </summary>
    ''' <param name="grid"></param>
    ''' <param name="checkBoxColumnKey"></param>
    ''' <returns></returns>
    Private Function GetCheckedRows(ByVal grid As UltraGrid, ByVal checkBoxColumnKey As String) As List(Of UltraGridRow)

        Dim lstCheckedRows As New List(Of UltraGridRow)()
        ' Includes only rows that pass the current column filters and are not group-by rows, so
        ' rows hidden by the text filter are never returned.
        Dim rows As UltraGridRow() = grid.Rows.GetFilteredInNonGroupByRows()
        Dim chkColumn As UltraGridColumn = grid.DisplayLayout.Bands(0).Columns(checkBoxColumnKey)

        Dim cell As UltraGridCell = grid.ActiveCell
        ' Ensure that any value in the currently active cell is reflected in the row
        ' (which we'll be getting below), e.g. when we get the value of that row's cell 
        ' from the underlying data row.
        If Not cell Is Nothing Then
            ' Commits the active row's pending edits before values are read below.
            cell.Row.Update()
        End If
        ' The key match is case-sensitive, because ignoreCase is False. Edit mode is required
        ' because only then can the grid's shown value differ from the bound value.
        Dim activeCellIsCheckBox As Boolean = Not cell Is Nothing AndAlso _
                                              String.Compare(cell.Column.Key, checkBoxColumnKey, False) = 0 AndAlso _
                                              cell.IsInEditMode

        ' Either get the checkbox cell's value from the underlying 
        ' data, or from the grid if it's currently being edited.
        For Each row As UltraGridRow In rows

            Dim chkd As Boolean
            If activeCellIsCheckBox AndAlso cell.Row Is row Then
                ' While the checkbox is being edited, the cell text (for example "True") is read
                ' instead of the bound value, which may not be committed yet.
                chkd = Boolean.Parse(row.GetCellText(chkColumn))
            Else
                chkd = CBool(row.GetCellValue(checkBoxColumnKey))
            End If

            If chkd Then
                lstCheckedRows.Add(row)
            End If
        Next

        Return lstCheckedRows
    End Function
#End Region
#Region "Properties"

    Public Property SelectedRow() As DataRowView
        Get
            Return m_SelectedRow
        End Get
        Set(ByVal value As DataRowView)
            m_SelectedRow = value
        End Set
    End Property
#End Region
#Region "Form events"
    Private Sub frmRMHCustomer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing these images stops the row selectors from showing edit and active-row
            ' indicators.
            gvData.DisplayLayout.RowSelectorImages.DataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveAndDataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing

            LoadData()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Export Excel"
                    ' The count comes from the whole loaded table, not from the filtered rows. A
                    ' grid filtered down to no visible rows can still be exported.
                    If m_dtData IsNot Nothing AndAlso m_dtData.Rows.Count > 0 Then
                        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                            Dim strFilePath As String = SaveFileDialog1.FileName
                            UltraGridExcelExporter1.Export(gvData, strFilePath)

                            MessageBox.Show("Exported Successfully!", "Information")
                        End If
                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If

                Case "Refresh"
                    LoadData()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtFilter_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyUp
        Try
            Dim strFilterText As String = txtFilter.Text.Trim()
            Dim ultBand As UltraGridBand = Me.gvData.DisplayLayout.Bands(0)
            ' The filter is rebuilt on every key release. Clearing first keeps at most one
            ' condition, and emptying the box removes filtering entirely.
            ultBand.ColumnFilters.ClearAllFilters()

            If strFilterText.Trim().Length > 0 Then
                ' Contains matches the text anywhere in the column's value. For example, "12"
                ' matches "A120" and "312".
                ultBand.ColumnFilters(m_strFilterColumnName).FilterConditions.Add(FilterComparisionOperator.Contains, strFilterText)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_MouseClick(sender As Object, e As MouseEventArgs) Handles gvData.MouseClick
        ' This will handle if the current element is a valid member of the header element
        Dim theUIElement As Infragistics.Win.UIElement = gvData.DisplayLayout.UIElement.LastElementEntered
        Dim myHeaderUI As HeaderUIElement = TryCast(theUIElement, HeaderUIElement)
        If myHeaderUI Is Nothing Then
            ' Walks up the element tree so that a click anywhere inside a header still finds that
            ' header.
            myHeaderUI = TryCast(theUIElement.GetAncestor(GetType(HeaderUIElement)), HeaderUIElement)
        End If

        If myHeaderUI Is Nothing Then Exit Sub
        Dim muColumn As UltraGridColumn = myHeaderUI.Header.Column
        If muColumn Is Nothing Then Exit Sub

        ' Only string-typed columns become the filter target. Clicking any other header leaves the
        ' filter column and the label unchanged.
        If muColumn.DataType Is GetType(String) Then
            m_strFilterColumnName = muColumn.Key
            lblFind.Text = "<" + muColumn.Header.Caption + ">"
        End If
    End Sub


    Private Sub gvData_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try
            Dim layout As UltraGridLayout = e.Layout
            Dim myBand As UltraGridBand = layout.Bands(0)
            ' Each column key used here must exist in the loaded table. A missing key throws and
            ' is reported through the message box.
            myBand.Columns("ItemLookupCode").Header.Caption = "Item Lookup Code"
            myBand.Columns("PriceA").Header.Caption = "Price A"
            myBand.Columns("PriceA").Style = ColumnStyle.Currency
            myBand.Columns("PriceA").Format = "C2"
            myBand.Columns("PriceB").Header.Caption = "Price B"
            myBand.Columns("PriceB").Style = ColumnStyle.Currency
            myBand.Columns("PriceB").Format = "C2"
            myBand.Columns("PriceC").Header.Caption = "Price C"
            myBand.Columns("PriceC").Style = ColumnStyle.Currency
            myBand.Columns("PriceC").Format = "C2"
            myBand.Columns("LastSold").Header.Caption = "Last Sold"

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles gvData.DoubleClickRow
        Try
            ' ListObject is the DataRowView behind the active row, because the grid is bound to a
            ' DataTable.
            m_SelectedRow = CType(Me.gvData.ActiveRow.ListObject, DataRowView)
            ' Setting DialogResult closes a form shown modally and returns OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
#End Region

End Class
