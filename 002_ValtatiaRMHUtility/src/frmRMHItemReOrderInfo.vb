' Shows each item with its last-year quantity and a suggested restock level over a twelve-month
' window, optionally limited to suppliers ticked in a list, and lets the user filter the grid,
' export it or write the suggestions back. LoadData fills the shared m_dtData table that the grid
' binds to. The load, Refresh, Apply and Reset actions all go through LoadData, and
' ShowTotalRecords puts its row count on the MDI parent's status strip. Clicking a string column
' header picks the column that the Find box filters. Fix ReStock Level hands the filtered rows to
' a BackgroundWorker that writes them in one transaction, while a modal wait form shows progress
' until RunWorkerCompleted closes it and reports the outcome.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid

Public Class frmRMHItemReOrderInfo 
#Region "Constant"
    Private Const SELECT_COLUMN_NAME As String = "colSelect"
#End Region

#Region "Private Variable"
    ''' <summary>
    ''' Table from the last LoadData call; the grid binds to it, and the export checks it for rows.
    ''' </summary>
    Private m_dtData As DataTable
    ''' <summary>
    ''' Key of the grid column that the Find box filters on; a click on a string column header
    ''' changes it, and it keeps its value across reloads.
    ''' </summary>
    Private m_strFilterColumnName As String = "ItemLookupCode"
    Private m_intTotalRecords As Integer = 0
    ''' <summary>
    ''' Wait dialog for the current restock run; it is created before the worker starts and closed
    ''' in RunWorkerCompleted.
    ''' </summary>
    Private m_frmWatingStatus   As frmWaitingStatus
    ''' <summary>
    ''' Row last double-clicked, exposed through SelectedRow.
    ''' </summary>
    Private m_SelectedRow As DataRowView


    ''' <summary>
    ''' Load, Refresh and Reset pass an empty list, and btnApplyFilter only calls this with at least
    ''' one supplier ID.
    ''' </summary>
    Private Sub LoadData(lstSupplierID As List (Of Integer))
        Dim dtCurrentTime As DateTime = DateTime.Now       
        ' For a run on any day of month M, the window starts on day 1 of the month eleven months
        ' before M at 00:00:01 and ends on the last day of M at 23:59:59. That is twelve whole
        ' calendar months, including the current one.
        Dim dtStartMonth As DateTime = dtCurrentTime.AddMonths(-11)
        Dim dtStartDate As DateTime = New DateTime(dtStartMonth.Year, dtStartMonth.Month, 1, 0, 0, 1)        
        Dim dtEndDate As DateTime = New DateTime(dtCurrentTime.Year, dtCurrentTime.Month, dateTime.DaysInMonth(dtCurrentTime.Year, dtCurrentTime.Month), 23, 59, 59)         
        m_dtData = clsDbItem.GetItemStockReOrderList(dtStartDate, dtEndDate, lstSupplierID)           
      
        gvData.DataSource = m_dtData
        'Hide 4 columns: ID, TaxGroupID, DepartmentID, TotalQtyOnHand
        gvData.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("TaxGroupID").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("DepartmentID").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("TotalQtyOnHand").Hidden = True
        m_intTotalRecords = m_dtData.Rows.Count.ToString()

        ShowTotalRecords()
    End Sub

    ''' <summary>
    ''' Each item in the checked list is a DataRowView of this table, which is why btnApplyFilter
    ''' reads its ID column.
    ''' </summary>
    Private Sub LoadSupplierList()
        Dim dtSupplier As DataTable
        dtSupplier = clsDbSupplier.GetSupplierList()        
        chkSupplierList.DataSource = dtSupplier
        chkSupplierList.DisplayMember = "SupplierName"
        chkSupplierList.ValueMember = "ID"
        lblTotalSupplier.Text = dtSupplier.Rows.Count.ToString()
    End Sub

    Private Sub ShowTotalRecords()
        'Show to mdiParent toolstatus
        Dim mainFrm As frmMain = MdiParent
        mainFrm.tssTotalRecords.Text = "Total records: " & m_intTotalRecords.ToString()
    End Sub

#Region "Helper"
    ''' <summary>
    ''' Returns the rows left visible by filtering, group-by rows excluded, whose checkbox column is
    ''' true.
    ''' </summary>
    Private Function GetCheckedRows(ByVal grid As UltraGrid, ByVal checkBoxColumnKey As String) As List(Of UltraGridRow)
        'You can add more conditions to the code to handle the grid sorted state
        Dim checkedRows As List(Of UltraGridRow) = New List(Of UltraGridRow)
        Dim filteredInNonGroupByRows() As UltraGridRow = grid.Rows.GetFilteredInNonGroupByRows()
        Dim checkBoxColumn As UltraGridColumn = grid.DisplayLayout.Bands(0).Columns(checkBoxColumnKey)
        'Commit uncommitted data in case the checkbox cell is active and is in Edit mode
        Dim activeCell As UltraGridCell = grid.ActiveCell
        If Not activeCell Is Nothing Then
            activeCell.Row.Update()
        End If

        ' A checkbox cell still in edit mode holds its newly toggled state in its displayed text,
        ' not yet in its value. That one row is therefore read by parsing the text, "True" or
        ' "False".
        Dim isActiveCheckBoxCell As Boolean = Not activeCell Is Nothing AndAlso String.Compare(activeCell.Column.Key, checkBoxColumnKey, False) = 0 AndAlso activeCell.IsInEditMode
        For Each row As UltraGridRow In filteredInNonGroupByRows
            Dim isRowChecked As Boolean
            If isActiveCheckBoxCell AndAlso activeCell.Row Is row Then
                isRowChecked = Boolean.Parse(row.GetCellText(checkBoxColumn))
            Else
                isRowChecked = CBool(row.GetCellValue(checkBoxColumnKey))
            End If
            If isRowChecked Then
                checkedRows.Add(row)
            End If
        Next row
        Return checkedRows
    End Function
#End Region

#End Region

#Region "Properties"  
    ''' <summary>
    ''' Set by double-clicking a grid row; it stays Nothing until then.
    ''' </summary>
    Public Property SelectedRow As DataRowView
        Get
            Return m_SelectedRow
        End Get
        Set(value As DataRowView)
            m_SelectedRow = value
        End Set
    End Property
#End Region

#Region "Constructor"        
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.         
    End Sub
#End Region

#Region "Events"
    Private Sub frmRMHItemReOrderInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clearing these images removes the row-selector icons for the active and edited rows.
            gvData.DisplayLayout.RowSelectorImages.DataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveAndDataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing

            LoadSupplierList()
            LoadData(New List(Of Integer))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
#End Region

    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Select Case e.Tool.Key
                Case "Export Excel"
                    If m_dtData IsNot Nothing AndAlso m_dtData.Rows.Count > 0 Then
                        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim strPath As String = SaveFileDialog1.FileName
                            UltraGridExcelExporter1.Export(gvData, strPath)
                            MessageBox.Show("Exported Successfully!", "Information")
                        End If
                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If
                Case "Refresh"
                    ' Refresh ignores any ticked suppliers and reloads with an empty list.
                    LoadSupplierList()
                    LoadData(New List(Of Integer))
                Case "Fix ReStock Level"
                    Dim strMsg As String = "Recalulating Restock Level!!!" & vbCrLf & vbCrLf
                    strMsg &= "Are you sure you want to continue?"
                    If MessageBox.Show(strMsg, "Confirmation", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        ' The wait form is given the worker. ShowDialog, called after
                        ' RunWorkerAsync, blocks this handler while the UI thread keeps pumping
                        ' messages, so ProgressChanged and RunWorkerCompleted still run.
                        m_frmWatingStatus = New frmWaitingStatus("Processing data. Please wait...", bgwProcess)
                        ' Each visible, non-group-by grid row is mapped through its ListObject to
                        ' its DataRow. ToList fixes the list before the worker starts, so later
                        ' filter changes do not affect it.
                        bgwProcess.RunWorkerAsync(gvData.Rows.GetFilteredInNonGroupByRows().Select(Function(r) CType(r.ListObject, DataRowView).Row).ToList())
                        m_frmWatingStatus.ShowDialog()
                    End If
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    Private Sub txtFilter_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyUp
        Try
            Dim text As String = txtFilter.Text.Trim()
            Dim band As UltraGridBand = gvData.DisplayLayout.Bands(0)
            With band
                ' Each key release clears every column filter and adds one Contains condition on
                ' the chosen column. As a result, only the Find filter is active afterwards, and
                ' an empty box shows all rows.
                .ColumnFilters.ClearAllFilters()
                If text.Trim.Length > 0 Then
                    .ColumnFilters(m_strFilterColumnName).FilterConditions.Add(FilterComparisionOperator.Contains, text)                    
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_MouseClick(sender As Object, e As MouseEventArgs) Handles gvData.MouseClick
        ' LastElementEntered is the element under the mouse. When it is a child of a header, such
        ' as the caption text, GetAncestor finds the header.
        Dim element As UIElement = gvData.DisplayLayout.UIElement.LastElementEntered
        Dim headerElement As HeaderUIElement = TryCast(element, HeaderUIElement)
        If headerElement Is Nothing Then 
            headerElement = TryCast(element.GetAncestor(GetType(HeaderUIElement)), HeaderUIElement)
        End If
        If headerElement Is Nothing Then Return
            Dim column As UltraGridColumn = headerElement.Header.Column           
            If column Is Nothing Then Return
                    
            ' Only string columns become the Find target, matching the text Contains condition;
            ' the label shows that column's caption in angle brackets.
            If column.DataType Is GetType(String) Then
                m_strFilterColumnName = column.Key
                lblFind.Text = "<" & column.Header.Caption & ">"
            End If
    End Sub


    ''' <summary>
    ''' Runs as the grid binds its data, so these three column keys must exist in the returned
    ''' table.
    ''' </summary>
    Private Sub gvData_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try              
            Dim layout As UltraGridLayout = e.Layout
            Dim band0 As UltraGridBand = layout.Bands(0)
            ' The last column stretches to fill the grid, while these three columns are capped at
            ' 150 pixels.
            layout.AutoFitStyle = AutoFitStyle.ExtendLastColumn            
            band0.Columns("ItemLookupCode").Header.Caption = "Item Lookup Code"
            band0.Columns("ItemLookupCode").MaxWidth = 150
            band0.Columns("LastYearQuantity").Header.Caption = "Last Year Quantity"
            band0.Columns("LastYearQuantity").MaxWidth = 150
            band0.Columns("SuggestedRestockLevel").Header.Caption = "Suggested Restock Level"
            band0.Columns("SuggestedRestockLevel").MaxWidth = 150
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles gvData.DoubleClickRow
        Try
            ' ActiveRow is the double-clicked row, and its ListObject is the bound DataRowView.
            m_SelectedRow = CType(gvData.ActiveRow.ListObject, DataRowView)            
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub


    Private Sub btnApplyFilter_Click(sender As Object, e As EventArgs) Handles btnApplyFilter.Click
        Try
            Dim lstSupplierID As New List(Of Integer)
            ' CheckedItems holds DataRowViews from the supplier table bound in LoadSupplierList.
            For Each drvSupplier As DataRowView In chkSupplierList.CheckedItems
                lstSupplierID.Add(drvSupplier.Item("ID"))
            Next
            ' With no supplier ticked, the grid stays as it is.
            If lstSupplierID.Count > 0 Then
                LoadData(lstSupplierID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnResetFilter_Click(sender As Object, e As EventArgs) Handles btnResetFilter.Click
        Try
            ' The indices are copied to a list first, because unchecking an item changes
            ' CheckedIndices during the loop.
            For Each intIndex As Integer In chkSupplierList.CheckedIndices.Cast(Of Integer).ToList()
                chkSupplierList.SetItemCheckState(intIndex, CheckState.Unchecked)
            Next            
            LoadData(New List(Of Integer))            
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub bgwProcess_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwProcess.DoWork
        Try
            Using cnn As New System.Data.SqlClient.SqlConnection(g_strConnectionString)
                cnn.Open()                
                Dim tnsUpdate As System.Data.SqlClient.SqlTransaction
                tnsUpdate = cnn.BeginTransaction("UpdateRestockLevel")

                ' Only rows that passed the grid filter when the button was clicked are written.
                ' The UI thread passes them in as DataRows. Rows hidden by the Find box are left
                ' unchanged.
                Dim lstRow As List(Of DataRow) = e.Argument
                Dim intRowCount As Integer = lstRow.Count
                For i As Integer = 0 To intRowCount - 1
                    Dim row As DataRow = lstRow(i)
                    ' A DBNull in ID or SuggestedRestockLevel makes CType throw. The loop then
                    ' stops before the commit, and the uncommitted transaction is rolled back when
                    ' the connection is disposed.
                    Dim intID As Integer = CType(row("ID"), Integer)
                    Dim strItemLookupCode As String = CType(row("ItemLookupCode"), String)
                    ' Both update calls share one connection and transaction, so the zeroing and
                    ' the new level commit or fail together with every other row.
                    Dim intSuggestRestockLevel As Integer = CType(row("SuggestedRestockLevel"), Integer)
                    'Reset to 0
                    Call clsDbItemDynamic.UpdateRestockLevel(cnn, tnsUpdate, -1, intID, 0, 0)
                    'Update to suggest restocklevel
                    Call clsDbItemDynamic.UpdateRestockLevel(cnn, tnsUpdate, 1, intID, intSuggestRestockLevel, intSuggestRestockLevel)
                    ' i starts at 0, so with 4 rows the reported progress is 0, 25, 50 and 75;
                    ' RunWorkerCompleted sets the bar to 100.
                    bgwProcess.ReportProgress((i * (100 / intRowCount)))
                Next

                ' If the commit throws, a rollback is tried and the error is shown.
                Try
                    tnsUpdate.Commit()
                    cnn.Close()
                Catch ex As Exception
                    Try
                        tnsUpdate.Rollback()
                    Catch ex2 As Exception
                        'Ignore
                    End Try
                    Throw
                End Try
            End Using
        Catch ex As Exception
            ' The exception travels as the result, so RunWorkerCompleted shows it once the wait
            ' form has gone.
            e.Result = ex
        End Try
    End Sub

    Private Sub bgwProcess_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwProcess.ProgressChanged
        ' DoWork reports only a percentage with no UserState, so its reports take the Else branch
        ' and move the wait form's bar.
        If e.UserState IsNot Nothing Then
            Dim ex As Exception = CType(e.UserState, Exception)
            MessageBox.Show(Me, ex.Message, "Error")
        Else
            If m_frmWatingStatus IsNot Nothing Then
                m_frmWatingStatus.UltraProgressBar1.Value = e.ProgressPercentage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It shows "Completed!" briefly, then closes the wait
    ''' form, which lets ShowDialog in the ToolClick handler return.
    ''' </summary>
    Private Sub bgwProcess_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwProcess.RunWorkerCompleted
        If m_frmWatingStatus IsNot Nothing Then
            m_frmWatingStatus.UltraProgressBar1.Value = 100
            m_frmWatingStatus.lblStatus.Text = "Completed!"
            ' DoEvents repaints the bar and label before the half-second pause.
            Application.DoEvents()                
            Threading.Thread.Sleep(500)
            m_frmWatingStatus.Dispose()
            m_frmWatingStatus.Close()
        End If
        ' e.Result is Nothing on success, because DoWork sets it only in its Catch.
        Dim ex As Exception = e.Result
        ' BeginInvoke queues the message box to run after this handler and the dialog's closing
        ' have finished.
        Me.BeginInvoke(New MethodInvoker(Sub() If ex Is Nothing Then MessageBox.Show("Done", "Information") Else MessageBox.Show(ex.Message, "Error")))
    End Sub
End Class
