' Lists register batches from the local database in an Infragistics grid and posts the ticked
' batches to Xero as sales invoices. LoadData reads the search box, date filter and exported
' checkbox, binds the result to the grid and shows the row count on the parent window. The
' toolbar's upload button gathers ticked rows, asks for confirmation and hands their DataRows to
' bgwUpload while a modal waiting form is shown. DoWork builds one invoice per batch and imports
' them all in one call at the end. RunWorkerCompleted then reads the results through shared
' fields, flags accepted batches as exported, reports messages and reloads the grid.
Imports Infragistics.Win.UltraWinGrid

Public Class frmRMHBatchView
    ''' <summary>
    ''' Key of the unbound tick column that gvData_InitializeLayout adds and GetCheckedRows reads.
    ''' </summary>
    Private Const SELECT_COLUMN_NAME = "colSelect"
    Private m_dtData As DataTable
    ''' <summary>
    ''' Set here and not read anywhere else in this class.
    ''' </summary>
    Private m_strFilterColumnName As String = "BatchNumber"
    Private m_intTotalRecords As Integer = 0
    ''' <summary>
    ''' Created just before each upload starts and disposed in RunWorkerCompleted; both worker event
    ''' handlers check it for Nothing before use.
    ''' </summary>
    Private m_frmWatingStatus As frmWaitingStatus
    ''' <summary>
    ''' Collects warnings and errors from DoWork and RunWorkerCompleted; any text left after
    ''' trimming is shown as an error box instead of the "Completed!" status.
    ''' </summary>
    Private m_strMessage As String = ""
    ''' <summary>
    ''' Suffix added to each invoice Reference in DoWork and stripped again in RunWorkerCompleted to
    ''' get the batch number back.
    ''' </summary>
    Private m_strStoreNameInitial As String = ""
    ''' <summary>
    ''' Result of the Xero import, set only when at least one invoice was sent. Nothing after the
    ''' upload means no batch is flagged as exported and the grid is not reloaded.
    ''' </summary>
    Private m_lstReturnInvoices As Xero.NetStandard.OAuth2.Model.Accounting.Invoices = Nothing
    Private m_intRoundingDecimalPlaces As Integer = 2 'Round all number to 2 decimal places
    ''' <summary>
    ''' Fallback account codes for department lines whose CreditAccount or DebitAccount is blank;
    ''' the credit code also serves revenue lines. Both are loaded from settings at the start of
    ''' each upload.
    ''' </summary>
    Private m_strCOGSDeptCreditAccountCode As String = ""
    Private m_strCOGSDeptDeditAccountCode As String = ""
    Private Sub LoadData()
        ' Rebuilds the grid from the database using the search filters, and resets the total shown
        ' in the parent's status strip.
        Dim strBatchNumber As String = txtBatchNumber.Text.Trim
        Dim dtClosingDate As Nullable(Of DateTime) = Nothing
        ' The closing date filter applies only while its checkbox is ticked; otherwise Nothing is
        ' passed and no date filter is sent.
        If chkClosingDate.Checked Then
            dtClosingDate = dtPickerClosingDate.Value
        End If
        ' A blank box is replaced by -1 before GetBatches, so the query gets this value instead of
        ' an empty batch number.
        If strBatchNumber.Trim = "" Then
            strBatchNumber = -1
        End If
        ' The exported checkbox is passed as the first argument, so it controls whether already
        ' exported batches come back.
        Dim dt As DataTable = clsDbBatch.GetBatches(chkShowExportedBatch.Checked, strBatchNumber, dtClosingDate)
        m_dtData = dt
        m_intTotalRecords = m_dtData.Rows.Count.ToString
        gvData.DataSource = m_dtData
        ShowTotalRecords()
    End Sub
    Private Sub ShowTotalRecords()
        ' The cast needs this form to be an MDI child of frmMain; with no such parent, the next
        ' line fails on Nothing.
        Dim frmMain1 As frmMain = Me.MdiParent
        frmMain1.tssTotalRecords.Text = "Total records: " & m_intTotalRecords.ToString
    End Sub
    ''' <summary>
    ''' Get selected rows in Grid
    ''' </summary>
    ''' <param name="grid">Grid</param>
    ''' <param name="checkBoxColumnKey">Special column for tick checkbox</param>
    ''' <returns></returns>
    Private Function GetCheckedRows(grid As UltraGrid,
                                checkBoxColumnKey As String) As List(Of UltraGridRow)
        ' Reads the tick column only for rows that pass the grid filter and are not group-by rows.
        ' Rows that are ticked but hidden by a filter are not returned.
        Dim lstReturn As New List(Of UltraGridRow)
        Dim rows() As UltraGridRow
        ' GetFilteredInNonGroupByRows excludes filtered-out rows and group-by header rows, so only
        ' visible data rows are checked.
        rows = grid.Rows.GetFilteredInNonGroupByRows()

        ' Taken from band 0 only, so the tick column must belong to the root band.
        Dim checkboxCol As UltraGridColumn = grid.DisplayLayout.Bands(0).Columns(checkBoxColumnKey)

        '// Calling grid.ActiveCell when editing data will cause UltraGridActiveCellFromDifferentRowException.
        '// Here is the pre caculation.
        Dim ae = grid.ActiveCell

        '//The row is filtered out but active cell is still in grid, so we need to update data in current cell
        '//or UltraGridActiveCellFromDifferentRowException will happen!
        If ae IsNot Nothing Then ae.Row.Update()

        ' Records whether the user is still editing the tick cell. That cell's value is not
        ' committed yet, so its displayed text is the only current state.
        Dim ae_col_name As String = Nothing
        Dim is_editing_checkbox As Boolean = False

        If ae IsNot Nothing Then
            ae_col_name = ae.Column.Key
            is_editing_checkbox = (ae_col_name = checkBoxColumnKey AndAlso ae.IsInEditMode)
        End If


        For Each row As UltraGridRow In rows
            Dim is_checked As Boolean

            ' For the row being edited, the cell text (e.g. "True") is parsed; every other row
            ' uses its committed cell value.
            If is_editing_checkbox AndAlso ae.Row Is row Then
                is_checked = Boolean.Parse(row.GetCellText(checkboxCol))
            Else
                ' CBool needs a value it can convert; the tick column is typed Boolean in
                ' gvData_InitializeLayout.
                is_checked = CBool(row.GetCellValue(checkBoxColumnKey))
            End If

            If is_checked Then
                lstReturn.Add(row)
            End If
        Next
        Return lstReturn
    End Function
    Private Sub frmRMHBatchView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clears the grid's row selector icons for changed or active rows before the first load.
        Try
            '//Remove grid's default row selectors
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
            ' Tool keys must match the toolbar's tool keys exactly, including the space in "Upload
            ' To Xero".
            Select Case e.Tool.Key
                Case "ExportExcel"
                    ' Export is allowed only when the last load returned rows; the file is written
                    ' from the grid, so its layout and formats carry over.
                    If Not m_dtData Is Nothing AndAlso m_dtData.Rows.Count > 0 Then
                        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim strFilePath As String = SaveFileDialog1.FileName
                            UltraGridExcelExporter1.Export(gvData, strFilePath)
                            MessageBox.Show("Exported Successfully!", "Information")
                        End If
                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If
                Case "Upload To Xero"
                    ' Only ticked rows that pass the grid's current filter are uploaded.
                    Dim lstRow As List(Of UltraGridRow) = GetCheckedRows(gvData, SELECT_COLUMN_NAME)
                    If Not lstRow Is Nothing AndAlso lstRow.Count > 0 Then
                        Dim strMessage As String = "Are you sure you want to continue?"
                        ' Rows already flagged as exported only change the confirmation text; they
                        ' are still uploaded if the user answers Yes.
                        Dim lstRowExported = lstRow.Where(Function(x) x.Cells("ValtatiaExported").Value = True).ToList
                        If lstRowExported.Count > 0 Then
                            strMessage = "Some of Batches were exported." & vbCrLf
                            strMessage &= "Are you sure you want to continue?"
                        End If

                        If MessageBox.Show("Uploading data to Xero!" & vbCrLf & vbCrLf & strMessage, "Confirmation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            ' The waiting form is given the worker so it can show progress;
                            ' ShowDialog below blocks this handler until RunWorkerCompleted closes
                            ' it.
                            m_frmWatingStatus = New frmWaitingStatus("Uploading data. Please wait...", bgwUpload)
                            ' The worker gets the bound DataRows behind the grid rows, so DoWork
                            ' reads field values without going through the grid.
                            bgwUpload.RunWorkerAsync(lstRow.Select(Function(r) CType(r.ListObject, DataRowView).Row).ToList())
                            m_frmWatingStatus.ShowDialog()
                        End If
                    Else
                        MessageBox.Show("Please select a record", "Error")
                    End If
                Case "Refresh"
                    LoadData()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub gvData_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try
            ' Runs when the grid binds to the batch table. It captions and formats the known
            ' columns, makes every data column read-only, then adds or reuses the tick column.
            Dim layout As UltraGridLayout = e.Layout
            Dim band = layout.Bands(0)
            Dim col As UltraGridColumn
            ' ResizeAllColumns fits all columns to the grid width; the tick column's MaxWidth of
            ' 80 caps how wide it can grow.
            layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            band.Columns("BatchNumber").Header.Caption = "Batch Number"
            band.Columns("RegisterNumber").Header.Caption = "Register Number"
            band.Columns("RegisterName").Header.Caption = "Register Name"
            band.Columns("OpeningTime").Header.Caption = "Opening Time"
            band.Columns("OpeningTime").Format = "dd/MM/yyyy HH:mm:ss"
            band.Columns("ClosingTime").Header.Caption = "Closing Time"
            band.Columns("ClosingTime").Format = "dd/MM/yyyy HH:mm:ss"

            band.Columns("OpeningTotal").Header.Caption = "Opening Total"
            band.Columns("OpeningTotal").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("OpeningTotal").Format = "C2"
            band.Columns("ClosingTotal").Header.Caption = "Closing Total"
            band.Columns("ClosingTotal").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("ClosingTotal").Format = "C2"
            band.Columns("TotalTendered").Header.Caption = "Total Tendered"
            band.Columns("TotalTendered").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("TotalTendered").Format = "C2"
            band.Columns("TenderRoundingError").Header.Caption = "Tender Rounding Error"
            band.Columns("TenderRoundingError").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            ' This column uses four decimal places, while the other money columns use two.
            band.Columns("TenderRoundingError").Format = "C4"
            band.Columns("PaidOnAccount").Header.Caption = "Paid On Account"
            band.Columns("PaidOnAccount").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("PaidOnAccount").Format = "C2"
            band.Columns("PaidToAccount").Header.Caption = "Paid To Account"
            band.Columns("PaidToAccount").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("PaidToAccount").Format = "C2"
            band.Columns("CustomerDepositMade").Header.Caption = "Deposit Made"
            band.Columns("CustomerDepositMade").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("CustomerDepositMade").Format = "C2"
            band.Columns("CustomerDepositRedeemed").Header.Caption = "Deposit Redeemed"
            band.Columns("CustomerDepositRedeemed").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("CustomerDepositRedeemed").Format = "C2"

            band.Columns("ValtatiaExported").Header.Caption = "Exported"
            band.Columns("ValtatiaExported").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox

            band.Columns("StoreName").Header.Caption = "Store Name"

            ' Locks every column, including the tick column when it already exists; the With block
            ' below switches that column back to AllowEdit. Both steps must stay in this order.
            For Each col In band.Columns
                col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            Next
            Dim colCheckBox As UltraGridColumn
            '//Design checkbox columns layout, default column checkbox is not checked
            Dim CHECKBOX_COL_KEY As String = SELECT_COLUMN_NAME
            ' On a fresh bind the tick column is absent and is added as unbound, so every row
            ' starts unticked after each LoadData.
            If Not band.Columns.Exists(CHECKBOX_COL_KEY) Then
                colCheckBox = band.Columns.Add(CHECKBOX_COL_KEY)
            Else
                colCheckBox = band.Columns(CHECKBOX_COL_KEY)
            End If
            With colCheckBox
                .DataType = GetType(Boolean)
                .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                .Header.Caption = ""
                ' Shows a header checkbox that ticks or unticks all rows while the cell editor is
                ' a checkbox.
                .Header.CheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.WhenUsingCheckEditor
                .Header.VisiblePosition = 0
                .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
                .SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                .CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                .MaxWidth = 80
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        LoadData()
    End Sub

    Private Sub bgwUpload_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwUpload.DoWork
        ' Runs on the worker thread and builds one Xero invoice per selected batch. Nothing is
        ' sent until the loop ends, so an exception before the import aborts the whole upload, and
        ' no batch is flagged except those with no value.
        Try
            ' Reset on each run because RunWorkerCompleted reads both fields to decide what to
            ' report and whether to reload.
            m_strMessage = ""
            m_lstReturnInvoices = Nothing
            Dim invoiceLineItem As Xero.NetStandard.OAuth2.Model.Accounting.LineItem

            Dim lstSendInvoices As New List(Of Xero.NetStandard.OAuth2.Model.Accounting.Invoice)
            Dim xeroConfig As New Xero.NetStandard.OAuth2.Config.XeroConfiguration()
            xeroConfig.ClientId = g_AppSettings.XeroOAuth20ClientID
            xeroConfig.ClientSecret = g_AppSettings.XeroOAuth20ClientSecret
            xeroConfig.CallbackUri = New Uri(g_AppSettings.XeroOAuth20RedirectURL)
            ' Credentials and tenant come from g_AppSettings; tokens are kept in the named JSON
            ' file passed to clsXeroAPI.
            Dim xeroApp As New Valtatia.AI.API.clsXeroAPI(xeroConfig, "XeroOAuth20Tokens.json")
            xeroApp.TenantID = g_AppSettings.XeroOAuth20TenantID

            ' Wait blocks the worker thread until the connection task ends; a failure surfaces as
            ' an AggregateException handled by the catches below.
            xeroApp.ConnectToXero(False, False).Wait()

            Dim strStoreContactName As String = g_AppSettings.XeroEndOfDayCustomerName
            m_strStoreNameInitial = g_AppSettings.XeroStoreInitialName
            Dim strDeptTrackingName As String = g_AppSettings.XeroEndOfDayDeptTrackingName.Trim
            Dim trackingCategory As Xero.NetStandard.OAuth2.Model.Accounting.TrackingCategory = Nothing
            ' The tracking category is looked up once per upload, and only when a name is
            ' configured; with none, no line gets tracking.
            If strDeptTrackingName.Length > 0 Then
                trackingCategory = xeroApp.GetTrackingCategoryByName(strDeptTrackingName, 3).Result
            End If

            m_strCOGSDeptCreditAccountCode = g_AppSettings.XeroEndOfDayDeptCreditAccCode
            m_strCOGSDeptDeditAccountCode = g_AppSettings.XeroEndOfDayDeptDeditAccCode
            Dim strCOGSDeptTaxRate As String = g_AppSettings.XeroEndOfDayTaxRateNonRevenueAcc

            Dim taxRate As Xero.NetStandard.OAuth2.Model.Accounting.TaxRate = Nothing
            ' An empty tax rate name leaves taxRate Nothing, so lines are sent without a TaxType.
            If strCOGSDeptTaxRate.Trim.Length > 0 Then
                taxRate = xeroApp.GetTaxRateByName(strCOGSDeptTaxRate, 3).Result
            End If

            ' GL codes are fetched once and reused for every batch. The last argument separates
            ' the two TenderRoundingError lookups, which feed the DR and CR codes used for the
            ' rounding line.
            Dim strGLPaidToAccount As String = clsDbBatch.GetAccountGL("Batch", "PaidToAccount", True)
            Dim strGLPaidOnAccount As String = clsDbBatch.GetAccountGL("Batch", "PaidOnAccount", False)
            Dim strGLDepositMade As String = clsDbBatch.GetAccountGL("Batch", "CustomerDepositMade", True)
            Dim strGLDepositRedeemed As String = clsDbBatch.GetAccountGL("Batch", "CustomerDepositRedeemed", False)
            Dim strGLTenderRoundingAccDR As String = clsDbBatch.GetAccountGL("Batch", "TenderRoundingError", True)
            Dim strGLTenderRoundingAccCR As String = clsDbBatch.GetAccountGL("Batch", "TenderRoundingError", False)

            ' Holds the DataRows passed by RunWorkerAsync in the toolbar handler.
            Dim lstGridViewRow As List(Of DataRow) = e.Argument
            Dim intTotal As Integer = lstGridViewRow.Count

            For intIdx = 0 To intTotal - 1
                ' Sum of every line amount added for this batch; revenue adds only its ex-tax
                ' part. It drives the rounding adjustment line.
                Dim decRunningBalance As Decimal = 0
                Dim grRow As DataRow = lstGridViewRow(intIdx)
                Dim strBatchNumber As String = grRow("BatchNumber") & ""
                Dim dtClosingTime As Date = grRow("ClosingTime")
                Dim strRegisterName As String = grRow("RegisterName") & ""
                Dim strRegisterNumber As String = grRow("RegisterNumber") & ""

                ' All batch amounts are rounded to m_intRoundingDecimalPlaces before use, so every
                ' line and total below works at that precision.
                Dim decOpeningTotal As Decimal = Math.Round(grRow("OpeningTotal"), m_intRoundingDecimalPlaces)
                Dim decClosingTotal As Decimal = Math.Round(grRow("ClosingTotal"), m_intRoundingDecimalPlaces)
                Dim decTotalTendered As Decimal = Math.Round(grRow("TotalTendered"), m_intRoundingDecimalPlaces)
                Dim decPaidOnAccount As Decimal = Math.Round(grRow("PaidOnAccount"), m_intRoundingDecimalPlaces)
                Dim decPaidToAccount As Decimal = Math.Round(grRow("PaidToAccount"), m_intRoundingDecimalPlaces)
                Dim decDepositMade As Decimal = Math.Round(grRow("CustomerDepositMade"), m_intRoundingDecimalPlaces)
                Dim decDepositRedeemed As Decimal = Math.Round(grRow("CustomerDepositRedeemed"), m_intRoundingDecimalPlaces)
                Dim decTenderRoundingError As Decimal = Math.Round(grRow("TenderRoundingError"), m_intRoundingDecimalPlaces)

                Dim batchInvoice As Xero.NetStandard.OAuth2.Model.Accounting.Invoice = New Xero.NetStandard.OAuth2.Model.Accounting.Invoice()
                Dim lstLineItem As New List(Of Xero.NetStandard.OAuth2.Model.Accounting.LineItem)

                batchInvoice.Date = dtClosingTime
                batchInvoice.DueDate = dtClosingTime
                ' The Reference carries the batch number plus the store suffix; RunWorkerCompleted
                ' strips the suffix to find which batch a returned invoice belongs to.
                batchInvoice.Reference = strBatchNumber & m_strStoreNameInitial
                ' The contact is fetched again for each batch. A missing contact throws, which
                ' ends the loop before any invoice is sent.
                Dim contact As Xero.NetStandard.OAuth2.Model.Accounting.Contact = xeroApp.GetContactByName(strStoreContactName, 1, 3).Result
                If contact Is Nothing Then
                    Throw New Exception("Contact '" & strStoreContactName & "' does not exist in Xero.")
                End If
                batchInvoice.Contact = contact

                ' Sign rule for the account and deposit lines: paid on account and deposits
                ' redeemed are negated, while paid to account and deposits made keep their sign. A
                ' zero amount adds no line.
                If decPaidOnAccount <> 0 Then

                    invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                    invoiceLineItem.Description = "."
                    invoiceLineItem.Quantity = 1
                    invoiceLineItem.LineAmount = decPaidOnAccount * -1
                    decRunningBalance += invoiceLineItem.LineAmount
                    ' A blank GL code leaves AccountCode unset on the line.
                    If strGLPaidOnAccount.Length > 0 Then
                        invoiceLineItem.AccountCode = strGLPaidOnAccount
                    End If
                    If Not taxRate Is Nothing Then
                        invoiceLineItem.TaxType = taxRate.TaxType
                    End If
                    lstLineItem.Add(invoiceLineItem)
                End If
                If decPaidToAccount <> 0 Then

                    invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                    invoiceLineItem.Description = "."
                    invoiceLineItem.Quantity = 1
                    invoiceLineItem.LineAmount = decPaidToAccount
                    decRunningBalance += invoiceLineItem.LineAmount
                    If strGLPaidToAccount.Length > 0 Then
                        invoiceLineItem.AccountCode = strGLPaidToAccount
                    End If
                    If Not taxRate Is Nothing Then
                        invoiceLineItem.TaxType = taxRate.TaxType
                    End If
                    lstLineItem.Add(invoiceLineItem)
                End If
                If decDepositMade <> 0 Then

                    invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                    invoiceLineItem.Description = "."
                    invoiceLineItem.Quantity = 1
                    invoiceLineItem.LineAmount = decDepositMade
                    decRunningBalance += invoiceLineItem.LineAmount
                    If strGLDepositMade.Length > 0 Then
                        invoiceLineItem.AccountCode = strGLDepositMade
                    End If
                    If Not taxRate Is Nothing Then
                        invoiceLineItem.TaxType = taxRate.TaxType
                    End If
                    lstLineItem.Add(invoiceLineItem)
                End If
                If decDepositRedeemed <> 0 Then

                    invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                    invoiceLineItem.Description = "."
                    invoiceLineItem.Quantity = 1
                    invoiceLineItem.LineAmount = decDepositRedeemed * -1
                    decRunningBalance += invoiceLineItem.LineAmount
                    If strGLDepositRedeemed.Length > 0 Then
                        invoiceLineItem.AccountCode = strGLDepositRedeemed
                    End If
                    If Not taxRate Is Nothing Then
                        invoiceLineItem.TaxType = taxRate.TaxType
                    End If
                    lstLineItem.Add(invoiceLineItem)
                End If

                '//Shift Error
                Dim decShiftErrorTotal As Decimal = 0
                ' One row per tender for this batch; it is read twice, first for shift error lines
                ' and then for collected totals.
                Dim dtPerCashShift As DataTable = clsDbBatch.GetBatchTenderTotal(strBatchNumber)
                For Each dr As DataRow In dtPerCashShift.Rows
                    Dim strCreditAccount As String = dr("CreditAccount") & ""
                    Dim decBatchOpeningTotal As Decimal = Math.Round(dr("OpeningTotal"), m_intRoundingDecimalPlaces)
                    Dim decBatchTenderedTotal As Decimal = Math.Round(dr("ShiftTotal"), m_intRoundingDecimalPlaces)
                    Dim decBatchClosingTotal As Decimal = Math.Round(dr("ClosingTotal"), m_intRoundingDecimalPlaces)
                    ' Shift error is closing minus tendered, e.g. 200.50 closed against 200.00
                    ' tendered gives a 0.50 line on that row's CreditAccount.
                    Dim decShiftError As Decimal = decBatchClosingTotal - decBatchTenderedTotal
                    If decShiftError <> 0 Then

                        invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                        invoiceLineItem.Description = "."
                        invoiceLineItem.Quantity = 1
                        invoiceLineItem.LineAmount = decShiftError
                        decShiftErrorTotal += invoiceLineItem.LineAmount
                        decRunningBalance += invoiceLineItem.LineAmount
                        invoiceLineItem.AccountCode = strCreditAccount
                        If Not taxRate Is Nothing Then
                            invoiceLineItem.TaxType = taxRate.TaxType
                        End If
                        lstLineItem.Add(invoiceLineItem)
                    End If
                Next

                Dim decTotalCashTendered As Decimal = 0
                For Each dr As DataRow In dtPerCashShift.Rows
                    Dim strCreditAccount As String = dr("CreditAccount") & ""
                    Dim decBatchOpeningTotal As Decimal = Math.Round(dr("OpeningTotal"), m_intRoundingDecimalPlaces)
                    Dim decBatchTenderedTotal As Decimal = Math.Round(dr("ShiftTotal"), m_intRoundingDecimalPlaces)
                    Dim decBatchClosingTotal As Decimal = Math.Round(dr("ClosingTotal"), m_intRoundingDecimalPlaces)
                    Dim strDebitCashAccountCode As String = dr("TenderTotalCollectedDebitAccount") & ""
                    ' Only positive closing totals produce a line, posted negated to the tender's
                    ' collected debit account, e.g. 99.01 becomes -99.01.
                    If decBatchClosingTotal > 0 Then

                        invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                        invoiceLineItem.Description = "."
                        invoiceLineItem.Quantity = 1
                        invoiceLineItem.LineAmount = decBatchClosingTotal * -1
                        decTotalCashTendered += invoiceLineItem.LineAmount
                        decRunningBalance += invoiceLineItem.LineAmount
                        invoiceLineItem.AccountCode = strDebitCashAccountCode
                        If Not taxRate Is Nothing Then
                            invoiceLineItem.TaxType = taxRate.TaxType
                        End If
                        lstLineItem.Add(invoiceLineItem)
                    End If

                Next


                '//LineItem For Cost of Good Sold
                Dim decCostOfGoodSoldTotal As Decimal = 0
                Dim decTotalGSTForCostOfGoodSold As Decimal = 0
                ' With False this query returns per-department cost of goods sold; the revenue
                ' section below calls it with True.
                Dim dtBatchDataGroupByDept As DataTable = clsDbBatch.GetBatchDataGroupByDepartment(strBatchNumber, False)
                For Each dr As DataRow In dtBatchDataGroupByDept.Rows
                    Dim decCostOfGoodsSold As Decimal = Math.Round(dr("CostOfGoodsSold"), m_intRoundingDecimalPlaces)
                    Dim strCreditAccount As String = dr("CreditAccount") & ""
                    Dim strDebitAccount As String = dr("DebitAccount") & ""
                    Dim strTrackingOption As String = dr("TrackingCategory") & ""

                    ' Each non-zero department adds a pair of lines, +|COGS| then -|COGS|, so the
                    ' pair nets to zero in the running balance. E.g. -12.34 gives +12.34 and
                    ' -12.34.
                    If decCostOfGoodsSold <> 0 Then

                        invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                        invoiceLineItem.Description = "."
                        invoiceLineItem.Quantity = 1
                        invoiceLineItem.LineAmount = Math.Abs(decCostOfGoodsSold)
                        decCostOfGoodSoldTotal += invoiceLineItem.LineAmount
                        decRunningBalance += invoiceLineItem.LineAmount
                        ' The department's own account wins when it has non-blank text; otherwise
                        ' the configured default from settings is used.
                        If strCreditAccount.Trim.Length > 0 Then
                            invoiceLineItem.AccountCode = strCreditAccount.Trim
                        Else
                            invoiceLineItem.AccountCode = m_strCOGSDeptCreditAccountCode
                        End If
                        If Not taxRate Is Nothing Then
                            invoiceLineItem.TaxType = taxRate.TaxType
                        End If

                        lstLineItem.Add(invoiceLineItem)

                        '//Debit
                        invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                        invoiceLineItem.Description = "."
                        invoiceLineItem.Quantity = 1
                        invoiceLineItem.LineAmount = Math.Abs(decCostOfGoodsSold) * -1
                        ' Despite its name, this sums the negative halves of the COGS pairs.
                        decTotalGSTForCostOfGoodSold += invoiceLineItem.LineAmount
                        decRunningBalance += invoiceLineItem.LineAmount
                        If strDebitAccount.Trim.Length > 0 Then
                            invoiceLineItem.AccountCode = strDebitAccount.Trim
                        Else
                            invoiceLineItem.AccountCode = m_strCOGSDeptDeditAccountCode
                        End If

                        If Not taxRate Is Nothing Then
                            invoiceLineItem.TaxType = taxRate.TaxType
                        End If

                        ' Only the debit half of each pair gets tracking. The option must match a
                        ' tracking category option name exactly, and with no match the line is
                        ' added without tracking and no error.
                        strTrackingOption = strTrackingOption.Trim

                        If strTrackingOption.Length > 0 AndAlso Not trackingCategory Is Nothing Then
                            Dim trackingOption As Xero.NetStandard.OAuth2.Model.Accounting.TrackingOption

                            trackingOption = trackingCategory.Options.Where(Function(x) x.Name = strTrackingOption).FirstOrDefault
                            If Not trackingOption Is Nothing Then
                                Dim lstTracking As New List(Of Xero.NetStandard.OAuth2.Model.Accounting.LineItemTracking)
                                Dim invoiceTracking As New Xero.NetStandard.OAuth2.Model.Accounting.LineItemTracking()
                                invoiceTracking.Name = strDeptTrackingName
                                invoiceTracking.Option = trackingOption.Name
                                lstTracking.Add(invoiceTracking)
                                invoiceLineItem.Tracking = lstTracking
                            End If
                        End If

                        lstLineItem.Add(invoiceLineItem)
                    End If
                Next

                '//LineItem for Total Revenue
                Dim decSubTotalRevenue As Decimal = 0
                Dim decTotalGSTRevenue As Decimal = 0
                Dim decTotalRevenue As Decimal = 0
                Dim dtBatchDataGroupByDeptForRevenue As DataTable = clsDbBatch.GetBatchDataGroupByDepartment(strBatchNumber, True)
                For Each dr As DataRow In dtBatchDataGroupByDeptForRevenue.Rows
                    ' Ex-tax revenue is inc-tax minus tax, rounded again, e.g. 99.00 - 9.00 =
                    ' 90.00. The tax goes on the line as TaxAmount, and only the ex-tax part
                    ' enters the running balance.
                    Dim decRevenueIncTax As Decimal = Math.Round(dr("SalesAmountIncGST"), m_intRoundingDecimalPlaces)
                    Dim decTax As Decimal = Math.Round(dr("SalesTax"), m_intRoundingDecimalPlaces)
                    Dim decRevenueExTax As Decimal = Math.Round(decRevenueIncTax - decTax, m_intRoundingDecimalPlaces)
                    Dim strCreditAccount As String = dr("CreditAccount") & ""
                    Dim strTrackingOption As String = dr("TrackingCategory") & ""

                    If decRevenueExTax <> 0 Then

                        invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                        invoiceLineItem.Description = "."
                        invoiceLineItem.Quantity = 1
                        invoiceLineItem.LineAmount = decRevenueExTax
                        invoiceLineItem.TaxAmount = decTax
                        decRunningBalance += decRevenueExTax
                        decSubTotalRevenue += decRevenueExTax
                        decTotalGSTRevenue += decTax
                        decTotalRevenue += decRevenueIncTax
                        If strCreditAccount.Trim.Length > 0 Then
                            invoiceLineItem.AccountCode = strCreditAccount.Trim
                        Else
                            ' Blank department credit accounts fall back to the same default code
                            ' as the COGS credit lines.
                            invoiceLineItem.AccountCode = m_strCOGSDeptCreditAccountCode
                        End If

                        '//Tracking Category
                        strTrackingOption = strTrackingOption.Trim
                        If strTrackingOption.Length > 0 AndAlso Not trackingCategory Is Nothing Then
                            Dim trackingOption As Xero.NetStandard.OAuth2.Model.Accounting.TrackingOption

                            trackingOption = trackingCategory.Options.Where(Function(x) x.Name = strTrackingOption).FirstOrDefault
                            If Not trackingOption Is Nothing Then
                                Dim lstTracking As New List(Of Xero.NetStandard.OAuth2.Model.Accounting.LineItemTracking)
                                Dim invoiceTracking As New Xero.NetStandard.OAuth2.Model.Accounting.LineItemTracking()
                                invoiceTracking.Name = strDeptTrackingName
                                invoiceTracking.Option = trackingOption.Name
                                lstTracking.Add(invoiceTracking)
                                invoiceLineItem.Tracking = lstTracking
                            End If
                        End If

                        lstLineItem.Add(invoiceLineItem)
                    End If

                Next

                '//Rouding Error
                Dim decRoundingErrorTotal As Decimal = decRunningBalance + decTotalGSTRevenue
                If decRoundingErrorTotal <> 0 Then

                    invoiceLineItem = New Xero.NetStandard.OAuth2.Model.Accounting.LineItem()
                    invoiceLineItem.Description = "Rounding Adjustment"
                    invoiceLineItem.Quantity = 1
                    invoiceLineItem.LineAmount = decRoundingErrorTotal * -1
                    invoiceLineItem.TaxAmount = Decimal.Zero

                    decRunningBalance += invoiceLineItem.LineAmount
                    ' The account is chosen by the sign of the batch's TenderRoundingError; zero
                    ' or negative uses the CR code.
                    If decTenderRoundingError > 0 Then
                        invoiceLineItem.AccountCode = strGLTenderRoundingAccDR
                    Else
                        invoiceLineItem.AccountCode = strGLTenderRoundingAccCR
                    End If
                    lstLineItem.Add(invoiceLineItem)
                End If

                Dim decTotalRevenueExTax As Decimal = decTotalRevenue
                Dim decTotalRevenueIncTax As Decimal = decSubTotalRevenue
                Dim decTotalTax As Decimal = decTotalGSTRevenue
                Dim decTotalRounding As Decimal = decRoundingErrorTotal
                Dim decTotolBalance As Decimal = decRunningBalance

                ' The first line's "." description is replaced with an identifying text built from
                ' the closing date, register number and batch number.
                If lstLineItem.Count > 0 Then
                    lstLineItem.Item(0).Description = "RMH " & dtClosingTime.ToString("dd/MM/yyyy") & " Reg#" & strRegisterNumber & " Batch#" & strBatchNumber
                Else
                    ' A batch that produced no lines is flagged as exported straight away and
                    ' skipped, so no invoice is built for it and no progress is reported for it.
                    m_strMessage &= "***Batch #" & strBatchNumber & " Warning: " & vbCrLf
                    m_strMessage &= "    - Batch has no value." & vbCrLf
                    clsDbBatch.Update(strBatchNumber, New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ValtatiaExported", True)})
                    Continue For
                End If
                batchInvoice.LineItems = lstLineItem
                batchInvoice.Type = Xero.NetStandard.OAuth2.Model.Accounting.Invoice.TypeEnum.ACCREC

                ' Maps the configured amount type to Xero's line amount types; any unlisted value
                ' falls back to NoTax.
                Select Case g_AppSettings.XeroEndOfDayAmountType
                    Case clsSettings.TransactionAmountType.NoTax
                        batchInvoice.LineAmountTypes = Xero.NetStandard.OAuth2.Model.Accounting.LineAmountTypes.NoTax
                    Case clsSettings.TransactionAmountType.TaxInclusive
                        batchInvoice.LineAmountTypes = Xero.NetStandard.OAuth2.Model.Accounting.LineAmountTypes.Inclusive
                    Case clsSettings.TransactionAmountType.TaxExclusive
                        batchInvoice.LineAmountTypes = Xero.NetStandard.OAuth2.Model.Accounting.LineAmountTypes.Exclusive
                    Case Else
                        batchInvoice.LineAmountTypes = Xero.NetStandard.OAuth2.Model.Accounting.LineAmountTypes.NoTax
                End Select

                batchInvoice.Status = Xero.NetStandard.OAuth2.Model.Accounting.Invoice.StatusEnum.SUBMITTED
                lstSendInvoices.Add(batchInvoice)

                ' Progress is reported after each invoice is built, e.g. with 4 batches it reports
                ' 0, 25, 50 and 75; RunWorkerCompleted sets 100.
                bgwUpload.ReportProgress(Convert.ToInt32(intIdx * (100 / intTotal)))

            Next

            ' All invoices go to Xero in one import call; the returned invoices carry per-invoice
            ' validation errors that RunWorkerCompleted reads.
            If lstSendInvoices.Count > 0 Then
                Dim lstInvoices As New Xero.NetStandard.OAuth2.Model.Accounting.Invoices()
                lstInvoices._Invoices = lstSendInvoices
                m_lstReturnInvoices = xeroApp.ImportInvoices(lstInvoices, False, 3).Result
            End If

        Catch ex As AggregateException When TypeOf ex.InnerException Is Xero.NetStandard.OAuth2.Client.ApiException
            m_strMessage &= ex.InnerException.Message
        Catch ex As Exception
            ' Any other failure adds its message and marks the run as cancelled;
            ' m_lstReturnInvoices stays Nothing unless the import already returned.
            m_strMessage &= "Error : " & ex.Message & vbCrLf
            e.Cancel = True
        End Try
    End Sub

    Private Sub bgwUpload_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwUpload.ProgressChanged
        ' An Exception passed as UserState is shown as an error; otherwise the percentage moves
        ' the waiting form's progress bar.
        If Not e.UserState Is Nothing Then
            Dim ex As Exception = e.UserState
            MessageBox.Show(Me, ex.Message, "Error")
        Else
            If Not m_frmWatingStatus Is Nothing Then m_frmWatingStatus.UltraProgressBar1.Value = e.ProgressPercentage
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It flags batches whose returned invoice has no
    ''' validation errors, adds the rest to the message, then closes the waiting form and reloads
    ''' when an import happened.
    ''' </summary>
    Private Sub bgwUpload_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUpload.RunWorkerCompleted
        If Not m_frmWatingStatus Is Nothing Then
            m_frmWatingStatus.UltraProgressBar1.Value = 100
            If Not m_lstReturnInvoices Is Nothing Then
                For Each item In m_lstReturnInvoices._Invoices
                    ' Turns the Reference back into a batch number by removing the store suffix,
                    ' e.g. "1234" plus suffix "AB" gives "1234AB", which goes back to "1234".
                    Dim strBatchNumber As String = If(m_strStoreNameInitial = "", item.Reference, item.Reference.Replace(m_strStoreNameInitial, ""))
                    If Not item.ValidationErrors Is Nothing AndAlso item.ValidationErrors.Count > 0 Then
                        m_strMessage &= "***Batch #" & strBatchNumber & " Validation Errors:" & vbCrLf
                        For Each err As Xero.NetStandard.OAuth2.Model.Accounting.ValidationError In item.ValidationErrors
                            m_strMessage &= "    - " & err.Message & vbCrLf
                        Next
                    Else
                        ' Only invoices returned without validation errors mark their batch as
                        ' exported.
                        clsDbBatch.Update(strBatchNumber, New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@ValtatiaExported", True)})
                    End If
                Next
            End If
            ' Strips trailing CR and LF characters so a message with only line breaks counts as
            ' empty.
            m_strMessage = m_strMessage.TrimEnd(vbCrLf.ToCharArray())

            If m_strMessage.Trim.Length > 0 Then
                MessageBox.Show(m_strMessage, "Error")
            Else
                m_frmWatingStatus.lblStatus.Text = "Completed!"
            End If

            ' DoEvents lets the status label repaint before the half-second pause keeps it on
            ' screen.
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)

            m_frmWatingStatus.Dispose()
            m_frmWatingStatus.Close()

            ' Reload happens only when the import returned results, so exported flags in the grid
            ' reflect the database.
            If Not m_lstReturnInvoices Is Nothing Then LoadData()

        End If

    End Sub

    Private Sub chkClosingDate_CheckedChanged(sender As Object, e As EventArgs) Handles chkClosingDate.CheckedChanged
        ' The picker is enabled only while its checkbox is ticked, matching the filter rule in
        ' LoadData.
        dtPickerClosingDate.Enabled = chkClosingDate.Checked
    End Sub

End Class
