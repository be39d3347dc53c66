' Shows the lines of one purchase-order worksheet in a grid and lets the user replace their
' quantities with reorder suggestions. The worksheet row passed to the constructor supplies the
' worksheet, supplier and store keys. LoadData fills m_dtData from the database and binds it, and
' InitializeRow colours each line by its suggestion. Recalculate fills the SuggestedOrderQty
' column from a twelve-month reorder report for the supplier and adds missing items as new rows.
' Process writes those suggestions back as deletes, updates and inserts, then reloads, so Process
' is only enabled between a Recalculate and the next load.
Imports Infragistics.Win.UltraWinGrid

Public Class frmRMHWS_PODetail
    Private Const SELECT_COLUMN_NAME As String = "colSelect"

    ''' <summary>
    ''' Table bound to gvData; LoadData replaces it, Recalculate edits and extends it, and Process
    ''' reads it to decide which database calls to make.
    ''' </summary>
    Private m_dtData As DataTable
    ''' <summary>
    ''' Key of the string column that the filter box searches; a header click in gvData_MouseClick
    ''' changes it.
    ''' </summary>
    Private m_strFilterColumnName As String = "ItemLookupCode"

    Private m_intTotalRecords As Integer = 0
    Private m_frmWatingStatus As frmWaitingStatus
    Private m_wsRow As DataRowView
    ''' <summary>
    ''' True only after a Recalculate has filled suggestions; LoadData sets it back to False because
    ''' a reload drops them.
    ''' </summary>
    Private m_blnReadyToProcess As Boolean = False

    Private Sub LoadData()
        ' These fields, with SupplierID and StoreID read later, must exist in the row given to the
        ' constructor or the cast throws.
        Dim worksheetID As Integer = CInt(m_wsRow.Row.Item("WorksheetID"))
        Dim strTitle As String = CStr(m_wsRow.Row.Item("Title"))
        Dim strPONumber As String = CStr(m_wsRow.Row.Item("PONumber"))

        lblTitle.Text = strTitle
        lblReference.Text = strPONumber

        m_dtData = clsDbWorksheet_PurchaseOrder.GetWSPODetails(worksheetID)
        ' The added column starts as DBNull for every line, which InitializeRow and Process both
        ' treat as "no suggestion". It must exist before binding because gvData_InitializeLayout
        ' sets its caption.
        m_dtData.Columns.Add("SuggestedOrderQty", GetType(Integer))

        gvData.DataSource = m_dtData

        ' The key columns and pricing columns stay in the table for Process and inserts but are
        ' not shown.
        gvData.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("ItemID").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("Price").Hidden = True
        gvData.DisplayLayout.Bands(0).Columns("TaxRate").Hidden = True

        Call ShowTotalRecords()

        m_blnReadyToProcess = False
        btnProcess.Enabled = m_blnReadyToProcess
    End Sub

    Private Sub ShowTotalRecords()
        ' Counts every table row, including lines Recalculate added that are not yet saved.
        m_intTotalRecords = m_dtData.Rows.Count.ToString()
        lblTotalRecords.Text = "Total records: " & m_intTotalRecords.ToString()
    End Sub

    Private Function GetCheckedRows(ByVal grid As UltraGrid, ByVal checkBoxColumnKey As String) As List(Of UltraGridRow)
        Dim checked As New List(Of UltraGridRow)
        Dim rows() As UltraGridRow = grid.Rows.GetFilteredInNonGroupByRows
        Dim column As UltraGridColumn = grid.DisplayLayout.Bands(0).Columns(checkBoxColumnKey)
        Dim cell As UltraGridCell = grid.ActiveCell

        If cell IsNot Nothing Then
            cell.Row.Update()
        End If

        Dim cellInEdit As Boolean = Not (cell Is Nothing) AndAlso String.Compare(cell.Column.Key, checkBoxColumnKey, False) = 0 AndAlso cell.IsInEditMode

        For Each row As UltraGridRow In rows
            Dim checkState As Boolean

            If cellInEdit AndAlso cell.Row Is row Then
                checkState = Boolean.Parse(row.GetCellText(column))
            Else
                checkState = CBool(row.GetCellValue(checkBoxColumnKey))
            End If

            If checkState Then
                checked.Add(row)
            End If
        Next

        Return checked
    End Function


    ''' <summary>
    ''' The row is kept rather than copied into fields, so its values are read each time Load,
    ''' Recalculate or Process runs.
    ''' </summary>
    Sub New(wsRow As DataRowView)
        InitializeComponent()
        m_wsRow = wsRow
    End Sub

    Private Sub frmRMHWS_PODetail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clearing these images leaves the row selectors free to show only the background
            ' colours set in gvData_InitializeRow, without the grid's own markers for active or
            ' edited rows.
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
                    ' Export is offered only when the table has rows; cancelling the save dialog
                    ' does nothing.
                    If m_dtData IsNot Nothing AndAlso m_dtData.Rows.Count > 0 Then
                        Dim dlgResult As DialogResult = SaveFileDialog1.ShowDialog()

                        If dlgResult = DialogResult.OK Then
                            Dim filePath = SaveFileDialog1.FileName
                            UltraGridExcelExporter1.Export(gvData, filePath)
                            MessageBox.Show("Exported Successfully!", "Information")
                        End If
                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If

                Case "Refresh"
                    ' Reloading discards any suggestions not yet processed and disables Process
                    ' again.
                    LoadData()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub txtFilter_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyUp
        Try
            Dim strFilter As String = txtFilter.Text.Trim()
            Dim ultraBand As UltraGridBand = gvData.DisplayLayout.Bands(0)
            ' Every keystroke rebuilds the filter from scratch, so an empty or blank box removes
            ' all filtering and shows every line.
            ultraBand.ColumnFilters.ClearAllFilters()

            If strFilter.Trim().Length > 0 Then
                ' Matches rows whose chosen column contains the text anywhere; typing "12" keeps
                ' codes such as "A120" and "312B".
                ultraBand.ColumnFilters(m_strFilterColumnName).FilterConditions.Add(FilterComparisionOperator.Contains, strFilter)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_MouseClick(sender As Object, e As MouseEventArgs) Handles gvData.MouseClick
        Dim element As Infragistics.Win.UIElement = gvData.DisplayLayout.UIElement.LastElementEntered
        Dim headerElement As Infragistics.Win.UltraWinGrid.HeaderUIElement = TryCast(element, Infragistics.Win.UltraWinGrid.HeaderUIElement)

        ' If the UIElement was not a HeaderUIElement, look for a HeaderUIElement ancestor
        If headerElement Is Nothing Then headerElement = TryCast(element.GetAncestor(GetType(Infragistics.Win.UltraWinGrid.HeaderUIElement)), Infragistics.Win.UltraWinGrid.HeaderUIElement)
        ' If you couldn't find a header, leave methods.
        If headerElement Is Nothing Then Return

        Dim column As UltraGridColumn = headerElement.Header.Column
        If column Is Nothing Then Return
        ' Only string columns can become the filter column; clicks on numeric headers leave the
        ' choice unchanged. The filter already applied stays on the old column until the next
        ' keystroke.
        If column.DataType Is GetType(String) Then
            m_strFilterColumnName = column.Key
            lblFind.Text = "<" + column.Header.Caption + ">"
        End If
    End Sub

    Private Sub gvData_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try
            Dim Layout As Infragistics.Win.UltraWinGrid.UltraGridLayout = e.Layout
            Dim Band As UltraGridBand = Layout.Bands(0)
            ' The last visible column stretches to fill leftover width, while the MaxWidth limits
            ' keep code and quantity columns narrow.
            Layout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

            Band.Columns("ItemLookupCode").Header.Caption = "Item Lookup Code"
            Band.Columns("ItemLookupCode").MaxWidth = 250

            Band.Columns("OrderNumber").Header.Caption = "Order Number"
            Band.Columns("OrderNumber").MaxWidth = 250

            Band.Columns("ItemDescription").Header.Caption = "Description"

            Band.Columns("QuantityOrdered").Header.Caption = "Ordered Qty"
            Band.Columns("QuantityOrdered").MaxWidth = 250

            Band.Columns("SuggestedOrderQty").Header.Caption = "Suggested Order Qty"
            Band.Columns("SuggestedOrderQty").MaxWidth = 250
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles gvData.InitializeRow
        ' Appending an empty string turns DBNull into "", so lines Recalculate has not touched get
        ' no colour.
        Dim strSuggestedOrderQty As String = e.Row.Cells("SuggestedOrderQty").Value & ""
        If strSuggestedOrderQty.Trim.Length > 0 Then
            Dim intQtyOrdered As Integer = CInt(e.Row.Cells("QuantityOrdered").Value)
            Dim intSuggestedOrderQty As Integer = CInt(strSuggestedOrderQty)
            Dim ID As String = CStr(e.Row.Cells("ID").Value)
            ' A suggestion of 0 means stock is at or above the reorder level; Process deletes such
            ' saved lines, so they are shown in salmon.
            If intSuggestedOrderQty = 0 Then
                e.Row.RowSelectorAppearance.BackColor = System.Drawing.Color.LightSalmon
                e.Row.RowSelectorAppearance.BackColorAlpha = Infragistics.Win.Alpha.Opaque
                e.Row.RowSelectorAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
                e.Row.Cells("SuggestedOrderQty").Appearance.BackColor = System.Drawing.Color.LightSalmon
            Else
                ' Lines with ID -1 were added by Recalculate and will be inserted by Process, so
                ' they are shown in green.
                If ID <= 0 Then
                    e.Row.RowSelectorAppearance.BackColor = System.Drawing.Color.LightGreen
                    e.Row.RowSelectorAppearance.BackColorAlpha = Infragistics.Win.Alpha.Opaque
                    e.Row.RowSelectorAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
                    e.Row.Cells("SuggestedOrderQty").Appearance.BackColor = System.Drawing.Color.LightGreen
                ElseIf intQtyOrdered <> intSuggestedOrderQty Then
                    e.Row.RowSelectorAppearance.BackColor = System.Drawing.Color.LightBlue
                    e.Row.RowSelectorAppearance.BackColorAlpha = Infragistics.Win.Alpha.Opaque
                    e.Row.RowSelectorAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None
                    e.Row.Cells("SuggestedOrderQty").Appearance.BackColor = System.Drawing.Color.LightBlue
                End If
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the form when it is shown as a modal dialog and tells the
        ' caller nothing was done.
        Me.DialogResult = DialogResult.No
    End Sub

    Private Sub btnRecalculate_Click(sender As Object, e As EventArgs) Handles btnRecalculate.Click
        Try
            Dim blnUpdateReOrderLevel As Boolean = False

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                Dim trans As Data.SqlClient.SqlTransaction

                Dim intSupplierID As Integer = CInt(m_wsRow.Row.Item("SupplierID"))

                ' Get last 12 months.
                Dim tfromDate As Date = Date.Now
                ' The window is the current month plus the eleven before it, from the first of the
                ' earliest month to the last second of this month. Run in June, it covers the
                ' first of July a year earlier through the last day of June.
                Dim dteStart As Date = tfromDate.AddMonths(-11)
                Dim fromDate As New Date(dteStart.Year, dteStart.Month, 1, 0, 0, 1)
                Dim toDate As New Date(tfromDate.Year, tfromDate.Month, Date.DaysInMonth(tfromDate.Year, tfromDate.Month), 23, 59, 59)

                Dim lstSupplierID As New List(Of Integer)
                lstSupplierID.Add(intSupplierID)

                ' The report is limited to this worksheet's supplier and gives each item's stock
                ' on hand and suggested restock level.
                Dim dtReOrderReport As DataTable = clsDbItem.GetItemStockReOrderList(fromDate, toDate, lstSupplierID)

                For Each dr As DataRow In dtReOrderReport.Rows
                    Dim intItemID As Integer = CInt(dr("ID"))
                    ' Appending "" turns DBNull text fields into empty strings so the row can
                    ' still be added.
                    Dim strItemLookupCode As String = dr("ItemLookupCode") & ""
                    Dim strDescription As String = dr("Description") & ""
                    Dim strOrderNumber As String = dr("ReorderNumber") & ""
                    Dim decTaxRate As Decimal = clsMethods.ParseInteger(dr("TaxGroupID") & "", 0)
                    Dim decPrice As Decimal = dr("Cost") & ""
                    Dim intQtyInHand As Integer = CInt(dr("TotalQtyOnHand"))
                    Dim intReorderLevel As Integer = CInt(dr("SuggestedRestockLevel"))

                    If blnUpdateReOrderLevel Then
                        'Set item.ReOrderLevel = 0
                        clsDbItemDynamic.UpdateRestockLevel(sqlConn, trans, -1, intItemID, 0, 0)
                        'Set item.ReOrderLevel = ReOrderLevel
                        Dim intIntervalMths As Integer = 1
                        clsDbItemDynamic.UpdateRestockLevel(sqlConn, trans, intIntervalMths, intItemID, intReorderLevel, intReorderLevel)
                    End If

                    ' A worksheet may hold several lines for the same item; each one found gets
                    ' the same suggestion.
                    Dim drArr() As DataRow = m_dtData.Select("[ItemID]=" & intItemID.ToString)
                    If intQtyInHand < intReorderLevel Then
                        ' The suggestion tops stock up to the reorder level: level 20 with 8 on
                        ' hand gives 12.
                        Dim intSuggestOrderQty As Integer = intReorderLevel - intQtyInHand

                        If drArr.Length > 0 Then
                            For Each el As DataRow In drArr
                                el("SuggestedOrderQty") = intSuggestOrderQty
                            Next
                        Else
                            ' ID -1 marks a line that is not yet in the database; it starts with 0
                            ' ordered so the grid shows only the suggested amount.
                            Dim drNew As DataRow = m_dtData.NewRow()
                            drNew("ID") = -1
                            drNew("ItemID") = intItemID
                            drNew("ItemLookupCode") = strItemLookupCode
                            drNew("ItemDescription") = strDescription
                            drNew("OrderNumber") = strOrderNumber
                            drNew("Price") = decPrice
                            drNew("TaxRate") = decTaxRate
                            drNew("QuantityOrdered") = 0
                            drNew("SuggestedOrderQty") = intSuggestOrderQty

                            m_dtData.Rows.Add(drNew)
                        End If
                    Else
                        ' Stock at or above the level gives existing lines a suggestion of 0, and
                        ' no new line is added. Items missing from the report keep a null
                        ' suggestion.
                        If drArr.Length > 0 Then
                            For Each el As DataRow In drArr
                                el("SuggestedOrderQty") = 0
                            Next
                        End If
                    End If
                Next

                If blnUpdateReOrderLevel Then
                    Try
                        trans.Commit()
                        sqlConn.Close()
                    Catch ex As Exception
                        Try
                            trans.Rollback()
                        Catch ex2 As Exception

                        End Try
                    End Try
                End If
            End Using

            ' The table is bound again so the grid picks up the new rows and calls InitializeRow
            ' for the colours.
            gvData.DataSource = m_dtData
            Call ShowTotalRecords()

            ' Process becomes available only now that suggestions exist.
            m_blnReadyToProcess = True
            btnProcess.Enabled = m_blnReadyToProcess

            MessageBox.Show("Done", "Information")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click
        Try
            Dim strMsg As String = "Updating PO!!!" & vbNewLine & vbNewLine
            strMsg += "Are you sure you want to continue?"

            Dim dlgResult As DialogResult = MessageBox.Show(strMsg, "Confirmation", MessageBoxButtons.YesNo)
            If dlgResult = DialogResult.Yes Then
                ' Worksheet and store are taken from the row given to the constructor and used for
                ' any inserted lines.
                Dim WorksheetID As Integer = m_wsRow.Row.Item("WorksheetID")

                Dim StoreID As Integer = CInt(m_wsRow.Row.Item("StoreID"))

                For Each dr As DataRow In m_dtData.Rows
                    ' Lines whose item was not in the reorder report have no suggestion and are
                    ' left as they are.
                    If dr.IsNull("SuggestedOrderQty") Then Continue For
                    Dim ID = CInt(dr("ID"))
                    Dim ItemID = CInt(dr("ItemID"))
                    Dim ItemLookupCode As String = CStr(dr("ItemLookupCode"))
                    Dim ItemDescription As String = CStr(dr("ItemDescription"))
                    Dim OrderNumber As String = CStr(dr("OrderNumber"))
                    Dim Price As Decimal = CDec(dr("Price"))
                    Dim TaxRate As Decimal = CDec(dr("TaxRate"))
                    Dim QuantityOrdered As Integer = dr("QuantityOrdered")
                    Dim SuggestedOrderQty As Integer = dr("SuggestedOrderQty")

                    ' Saved lines (positive ID) are deleted when the suggestion is 0 and otherwise
                    ' get the suggestion as their new ordered quantity.
                    If ID > 0 Then
                        If SuggestedOrderQty = 0 Then
                            clsDbWorksheet_PurchaseOrder.Delete(ID)
                        Else
                            Dim arrParams(0) As SqlClient.SqlParameter
                            arrParams(0) = New SqlClient.SqlParameter("@QuantityOrdered", SuggestedOrderQty)
                            clsDbWorksheet_PurchaseOrder.Update(ID, arrParams)
                        End If
                    Else
                        ' Unsaved lines are inserted with the suggestion as their quantity and a
                        ' fresh GUID. Recalculate only creates them with a positive suggestion, so
                        ' this test skips nothing it added.
                        If SuggestedOrderQty > 0 Then
                            clsDbWorksheet_PurchaseOrder.Insert(WorksheetID, ItemDescription, SuggestedOrderQty, ItemID, 0, OrderNumber, Price, StoreID, TaxRate, System.Guid.NewGuid)
                        End If
                    End If
                Next

                ' Reloading replaces the table with what the database now holds, which clears all
                ' suggestions and disables Process until the next Recalculate.
                Call LoadData()

                MessageBox.Show("Done", "Information")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
End Class
