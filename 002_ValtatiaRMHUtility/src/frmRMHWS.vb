' Lists the purchase-order worksheets that are waiting for approval in a grid. The user can filter
' them by a chosen text column, export them to Excel, open one row's details, and recalculate
' restock levels for the rows that pass the filter. LoadData fills m_dtData and binds it to the
' grid. A header click picks the column that the filter box searches. The restock command hands
' the filtered DataRows to bgwProcess and blocks on a modal wait form; its progress and completion
' handlers update and then close that form.
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports System.Text.RegularExpressions
Imports Infragistics.Win.UltraWinToolbars
Imports System.Threading

Public Class frmRMHWS
    Private Const SELECT_COLUMN_NAME As String = "colSelect"
    ''' <summary>
    ''' Table bound to the grid; LoadData replaces it on every refresh, and the Excel export checks
    ''' it for rows.
    ''' </summary>
    Private m_dtData As DataTable

    ''' <summary>
    ''' Column the filter box searches; starts at PONumber and changes only when a string-typed
    ''' column header is clicked.
    ''' </summary>
    Private m_strFilterColumnName As String = "PONumber"
    Private m_intTotalRecords As Integer = 0

    ''' <summary>
    ''' Created just before the worker starts and read by the progress and completion handlers, so
    ''' both check it for Nothing.
    ''' </summary>
    Private m_frmWatingStatus As frmWaitingStatus
    ''' <summary>
    ''' Set on double click and passed to the detail form.
    ''' </summary>
    Private m_SelectedRow As DataRowView

    ''' <summary>
    ''' Binding the table creates the grid columns and fires InitializeLayout, so the two columns
    ''' can only be hidden afterwards.
    ''' </summary>
    Private Sub LoadData()
        m_dtData = clsDbWorksheetHeader_PurchaseOrder.GetPendingApprovePOPlanner
        gvData.DataSource = m_dtData

        gvData.DisplayLayout.Bands(0).Columns("WorksheetID").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("SupplierID").Hidden = True

        ' Counts every row in the table, not only the filtered ones, so the status bar shows the
        ' unfiltered total.
        m_intTotalRecords = CInt(m_dtData.Rows.Count.ToString)
        ShowTotalRecords()

    End Sub
    Private Sub ShowTotalRecords()
        ' Assumes the form is an MDI child of frmMain; otherwise this line or the next throws, and
        ' Load or Refresh shows the error.
        Dim frm As frmMain = MyBase.MdiParent
        frm.tssTotalRecords.Text = "Total records: " & m_intTotalRecords.ToString
    End Sub

    ''' <summary>
    ''' Returns the filtered, non-group-by rows whose checkbox cell is true. Pending edits in the
    ''' active row are committed first so stored values are current.
    ''' </summary>
    Private Function GetCheckedRows(ByVal grid As UltraGrid, ByVal checkBoxColumnKey As String) As List(Of UltraGridRow)
        Dim checkedRows As New List(Of UltraGridRow)()

        '' [1] Get the filtered non-group-by rows
        Dim filteredNonGroupByrows As UltraGridRow() = grid.Rows.GetFilteredInNonGroupByRows()

        '' [2] Get the checkbox column
        Dim checkBoxColumn As UltraGridColumn = grid.DisplayLayout.Bands(0).Columns(checkBoxColumnKey)

        '' [3] Check if a cell is in edit mode. Also update the active row if it's the row being edited
        Dim activeCell As UltraGridCell = grid.ActiveCell

        If activeCell IsNot Nothing Then
            ' Commits the active row's pending cell changes to the data source, so GetCellValue
            ' below reads them.
            activeCell.Row.Update()
        End If

        Dim isEditing As Boolean = False
        ' A checkbox cell still in edit mode may not be committed, so its displayed text is read
        ' instead. The key comparison is case-sensitive.
        If (activeCell IsNot Nothing) AndAlso (String.Compare(activeCell.Column.Key, checkBoxColumnKey, False) = 0) AndAlso activeCell.IsInEditMode Then
            isEditing = True
        End If

        '' [4] Iterate through the filtered non-group-by rows to add the checked ones to the
        ''     list of checked rows.
        For Each row As UltraGridRow In filteredNonGroupByrows
            Dim isChecked As Boolean
            If (isEditing AndAlso (activeCell.Row Is row)) Then
                ' Boolean.Parse accepts only True or False text, in any letter case; any other
                ' text throws.
                isChecked = Boolean.Parse(row.GetCellText(checkBoxColumn))
            Else
                isChecked = CBool(row.GetCellValue(checkBoxColumnKey))
            End If

            If isChecked Then
                checkedRows.Add(row)
            End If
        Next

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
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Clearing the row-selector images hides the edited and active-row markers. If loading fails,
    ''' the error is shown and the form stays open with an empty grid.
    ''' </summary>
    Private Sub frmRMHWorkSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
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
            Dim strKey As String = e.Tool.Key
            Select Case strKey
                Case "Export Excel"
                    ' The export takes the grid control, not m_dtData; the table is only checked
                    ' for having rows.
                    If m_dtData IsNot Nothing AndAlso m_dtData.Rows.Count > 0 Then
                        If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            Dim strFileName As String = SaveFileDialog1.FileName
                            UltraGridExcelExporter1.Export(Me.gvData, strFileName)
                            MessageBox.Show("Exported Successfully!", "Information")
                        End If
                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If
                Case "Refresh"
                    LoadData()

                Case "Fix ReStock Level"

                    Dim strMessage As String = "Recalulating Restock Level!!!" & vbCrLf & vbCrLf
                    strMessage &= "Are you sure you want to continue?"
                    If MessageBox.Show(strMessage, "Confirmation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        ' The wait form exists before the worker starts, so the worker's events
                        ' can reach it. Its ShowDialog blocks this handler until
                        ' RunWorkerCompleted closes it.
                        m_frmWatingStatus = New frmWaitingStatus("Processing data. Please wait...", bgwProcess)
                        ' The DataRows behind the rows that currently pass the filter are
                        ' collected into a list on the UI thread, so the worker never touches the
                        ' grid. With no rows shown, the worker only opens and commits an empty
                        ' transaction.
                        bgwProcess.RunWorkerAsync(gvData.Rows.GetFilteredInNonGroupByRows().Select(Function(r) CType(r.ListObject, DataRowView).Row).ToList())
                        'Wait
                        m_frmWatingStatus.ShowDialog()
                    End If

            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the filter on every key release. It clears all column filters, including any set
    ''' through the grid itself, then adds one Contains condition on the chosen column. Empty text
    ''' leaves the grid unfiltered.
    ''' </summary>
    Private Sub txtFilter_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyUp
        Try
            Dim strFilterText As String = Me.txtFilter.Text.Trim()
            Dim columnFilters As Infragistics.Win.UltraWinGrid.ColumnFiltersCollection = Me.gvData.DisplayLayout.Bands(0).ColumnFilters
            columnFilters.ClearAllFilters()
            If strFilterText.Trim.Length > 0 Then
                columnFilters(m_strFilterColumnName).FilterConditions.Add(FilterComparisionOperator.Contains, strFilterText)
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Finds the header under the mouse from the last element entered, walking up to an ancestor
    ''' header when a child element was hit. Only string columns become the filter column, since the
    ''' filter uses a text Contains test; for example, PONumber shows as "&lt;PO Number&gt;".
    ''' </summary>
    Private Sub gvData_MouseClick(sender As Object, e As MouseEventArgs) Handles gvData.MouseClick
        'Set header click filter by this column
        Dim elm As UIElement = gvData.DisplayLayout.UIElement.LastElementEntered
        Dim hdrElm As HeaderUIElement = TryCast(elm, HeaderUIElement)
        If hdrElm Is Nothing Then
            hdrElm = TryCast(elm.GetAncestor(GetType(HeaderUIElement)), HeaderUIElement)
        End If
        If hdrElm Is Nothing Then
            Return
        End If
        Dim col As UltraGridColumn = hdrElm.Header.Column
        If col Is Nothing Then
            Return
        End If
        If col.DataType = GetType(String) Then
            m_strFilterColumnName = col.Key
            Me.lblFind.Text = "<" & col.Header.Caption & ">"
        End If
    End Sub

    ''' <summary>
    ''' Runs when the data source is bound, before LoadData hides columns. Each named column must
    ''' exist; a missing one throws, the error is shown, and the settings after it are not applied.
    ''' </summary>
    Private Sub gvData_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles gvData.InitializeLayout

        Try
            Dim objLayout As UltraGridLayout = e.Layout
            Dim objBand As UltraGridBand = objLayout.Bands(0)

            ' The last visible column stretches to fill the width, while the MaxWidth caps keep
            ' the earlier columns narrow.
            objLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

            objBand.Columns("StoreID").Header.Caption = "Store ID"
            objBand.Columns("StoreID").MaxWidth = 100

            objBand.Columns("Name").Header.Caption = "Store Name"
            objBand.Columns("Name").MaxWidth = 250

            objBand.Columns("Style").MaxWidth = 80

            objBand.Columns("PONumber").Header.Caption = "PO Number"
            objBand.Columns("PONumber").MaxWidth = 150

            objBand.Columns("EffectiveDate").Header.Caption = "Effective Date"
            objBand.Columns("EffectiveDate").Style = ColumnStyle.Date
            objBand.Columns("EffectiveDate").MaxWidth = 150
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' The active row's ListObject is the DataRowView behind it. The detail form is disposed when
    ''' its dialog closes.
    ''' </summary>
    Private Sub gvData_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gvData.DoubleClickRow
        Try
            m_SelectedRow = CType(gvData.ActiveRow.ListObject, DataRowView)

            Using frm As New frmRMHWS_PODetail(m_SelectedRow)
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, and every update shares one connection and one transaction. Each
    ''' row must have ID, ItemLookupCode and SuggestedRestockLevel values; a missing column or
    ''' DBNull throws and skips the commit.
    ''' </summary>
    Private Sub bgwProcess_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwProcess.DoWork
        Try
            Using m_SQLcon As New SqlConnection(g_strConnectionString)
                Dim i As Integer
                Dim intTotal As Integer
                m_SQLcon.Open()
                Dim SQLtran As SqlTransaction
                SQLtran = m_SQLcon.BeginTransaction("UpdateRestockLevel")

                ' The rows are the DataRows of the grid's filtered rows, passed in by the UI
                ' thread. Progress is i * (100 / total): with 4 rows it reports 0, 25, 50 and 75,
                ' so it never reaches 100 inside the loop. With no rows the loop is skipped and
                ' nothing is divided.
                Dim lstRow As List(Of DataRow) = e.Argument
                intTotal = lstRow.Count
                For i = 0 To intTotal - 1
                    Dim Row As DataRow = lstRow(i)
                    Dim intID As Integer = CInt(Row("ID"))
                    Dim strItemLookupCode As String = CStr(Row("ItemLookupCode"))
                    Dim intSuggestedRestockLevel As Integer = CInt(Row("SuggestedRestockLevel"))

                    'Reset first
                    clsDbItemDynamic.UpdateRestockLevel(m_SQLcon, SQLtran, -1, intID, 0, 0)

                    Dim intNewID As Integer
                    ' The value is 1 on every pass.
                    intNewID = 1
                    clsDbItemDynamic.UpdateRestockLevel(m_SQLcon, SQLtran, intNewID, intID, intSuggestedRestockLevel, intSuggestedRestockLevel)
                    bgwProcess.ReportProgress(Convert.ToInt32(i * (100.0 / intTotal)))
                Next

                ' All rows are committed together. If the commit throws, the rollback is attempted,
                ' its own failure is ignored, and the commit's error is shown.
                Try
                    SQLtran.Commit()
                    m_SQLcon.Close()
                Catch ex As Exception
                    Try : SQLtran.Rollback() : Catch : End Try
                    Throw
                End Try
            End Using
        Catch ex As Exception
            ' An error inside the loop skips the commit. Disposing the connection then ends the
            ' uncommitted transaction. The exception travels as the result, so RunWorkerCompleted
            ' shows it once the wait form has gone.
            e.Result = ex
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. The worker reports progress without a user state, so its reports only
    ''' move the bar.
    ''' </summary>
    Private Sub bgwProcess_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwProcess.ProgressChanged
        If Not e.UserState Is Nothing Then
            Dim ex As Exception = CType(e.UserState, Exception)
            MessageBox.Show(Me, ex.Message, "Error")
        Else
            If m_frmWatingStatus IsNot Nothing Then
                Me.m_frmWatingStatus.UltraProgressBar1.Value = e.ProgressPercentage
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the bar to 100, because the loop's reports stop below it. DoEvents paints "Completed!"
    ''' before the half-second pause, and closing the form ends its ShowDialog call in the toolbar
    ''' handler.
    ''' </summary>
    Private Sub bgwProcess_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwProcess.RunWorkerCompleted
        If m_frmWatingStatus IsNot Nothing Then
            m_frmWatingStatus.UltraProgressBar1.Value = 100
            m_frmWatingStatus.lblStatus.Text = "Completed!"
            Application.DoEvents()
            Threading.Thread.Sleep(500)
            m_frmWatingStatus.Dispose()
            m_frmWatingStatus.Close()
        End If
        ' DoWork sets Result only on failure, so Nothing means success. BeginInvoke queues the
        ' message so that it appears after this handler and the toolbar handler's ShowDialog have
        ' returned.
        Dim ex As Exception = e.Result
        Me.BeginInvoke(New MethodInvoker(Sub() If ex Is Nothing Then MessageBox.Show("Done", "Information") Else MessageBox.Show(ex.Message, "Error")))
    End Sub

End Class
