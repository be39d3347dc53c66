' Lists PO receipts from the database in a grid, lets the user filter one text column, export the
' grid to Excel, and upload checked receipts to Xero as bills. An upload starts in the toolbar
' handler, which collects the checked rows, asks for confirmation, starts bgwUpload with their
' DataRows and then blocks on a modal waiting form. DoWork turns each row into one ACCPAY invoice
' and sends all of them in one batch call. RunWorkerCompleted flags each invoice accepted without
' validation errors as exported, closes the waiting form and reloads the grid. m_strMessage
' collects messages from both the worker and the completion handler, and m_lstReturnInvoices
' carries the import result between them.
Imports Xero.NetStandard.OAuth2.Client
Imports Xero.NetStandard.OAuth2.Config
Imports Xero.NetStandard.OAuth2.Model.Accounting
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Valtatia.AI.API

Public Class frmRMHPOView
    ''' <summary>
    ''' Key of the unbound checkbox column that InitializeLayout adds and GetCheckedRows reads to
    ''' find the rows the user picked.
    ''' </summary>
    Private Const SELECT_COLUMN_NAME As String = "colSelect"
    Private m_dtData As DataTable
    ''' <summary>
    ''' Column that the filter box searches. It starts as the PO number and changes when the user
    ''' clicks the header of a String-typed column.
    ''' </summary>
    Private m_strFilterColumnName As String = "PONo"
    Private m_intTotalRecords As Integer = 0
    Private m_frmWatingStatus As frmWaitingStatus
    ''' <summary>
    ''' Set only by a successful batch import in DoWork. If it stays Nothing, RunWorkerCompleted
    ''' flags no receipts and does not reload the grid.
    ''' </summary>
    Private m_lstReturnInvoices As Invoices = Nothing
    ''' <summary>
    ''' Collects per-receipt problems and errors across DoWork and RunWorkerCompleted. It is cleared
    ''' before each upload and shown as one message at the end.
    ''' </summary>
    Private m_strMessage As String = ""

    Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs a new query and rebinds the grid, which replaces any filtered view and checkbox state
    ''' on the old rows. The checkbox decides whether already-exported receipts are included.
    ''' </summary>
    Private Sub LoadData()
        m_dtData = clsDbPOD_Receipt.GetPOReceipts(Me.chkShowExportedPO.Checked)
        gvData.DataSource = m_dtData
        gvData.DisplayLayout.Bands(0).Columns("SupplierID").Hidden = True

        'Get total records.
        m_intTotalRecords = m_dtData.Rows.Count.ToString

        ShowTotalRecords()

    End Sub

    Private Sub ShowTotalRecords()
        ' Requires the form to be shown as an MDI child of frmMain, because the total goes to that
        ' parent's status strip.
        Dim frmMdiParent As frmMain = DirectCast(MdiParent, frmMain)
        frmMdiParent.tssTotalRecords.Text = "Total records: " & m_intTotalRecords.ToString
    End Sub

    ''' <summary>
    ''' Returns the checked rows among those visible after filtering, leaving out group-by rows, so
    ''' a hidden checked row is never uploaded.
    ''' </summary>
    Private Function GetCheckedRows(ByVal grid As UltraGrid, ByVal checkBoxColumnKey As String) As List(Of UltraGridRow)
        Dim checkedRows As List(Of UltraGridRow) = New List(Of UltraGridRow)()

        Dim rows As UltraGridRow() = grid.Rows.GetFilteredInNonGroupByRows()
        Dim cbCol As UltraGridColumn = grid.DisplayLayout.Bands(0).Columns.Item(checkBoxColumnKey)
        ' Commits any pending edit on the active row so that the cell values read below are
        ' current.
        Dim cell As UltraGridCell = grid.ActiveCell
        If cell IsNot Nothing Then
            cell.Row.Update()
        End If

        ' A checkbox cell still in edit mode may hold a value that has not been written back yet,
        ' so for that one row the displayed text is read instead.
        Dim isInEditMode As Boolean = cell IsNot Nothing AndAlso String.Compare(cell.Column.Key, checkBoxColumnKey, False) = 0 AndAlso cell.IsInEditMode

        For Each row As UltraGridRow In rows
            Dim isChecked As Boolean

            If isInEditMode AndAlso cell.Row Is row Then
                ' The text of a checkbox cell is "True" or "False", which Boolean.Parse accepts.
                isChecked = Boolean.Parse(row.GetCellText(cbCol))
            Else
                isChecked = row.GetCellValue(checkBoxColumnKey)
            End If

            If Not isChecked Then
                Continue For
            End If

            checkedRows.Add(row)
        Next
        Return checkedRows
    End Function


    Private Sub frmRMHPOView_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Removes the row selector icons for changed and active rows.
            gvData.DisplayLayout.RowSelectorImages.DataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveAndDataChangedImage = Nothing
            gvData.DisplayLayout.RowSelectorImages.ActiveRowImage = Nothing

            ' A header click selects the column rather than sorting it, unless chkAllowSorting
            ' turns sorting on.
            gvData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select

            LoadData()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            Dim strButtonName As String = e.Tool.Key
            Select Case strButtonName
                Case "Export Excel"
                    ' Exports the grid as shown, only when the query returned at least one row.
                    If (m_dtData IsNot Nothing AndAlso m_dtData.Rows.Count > 0) Then
                        If (SaveFileDialog1.ShowDialog() = DialogResult.OK) Then
                            Dim strFileName As String = SaveFileDialog1.FileName

                            '' Gen excel file
                            Me.UltraGridExcelExporter1.Export(Me.gvData, strFileName)
                            MessageBox.Show("Exported Successfully!", "Information")
                        End If

                    Else
                        MessageBox.Show("There is no record in the gridview!", "Error")
                    End If
                Case "Upload To Xero"
                    ' Cleared here so that messages from an earlier upload are not shown again.
                    m_strMessage = ""

                    Dim lstSelectedRows = GetCheckedRows(Me.gvData, SELECT_COLUMN_NAME)
                    If (lstSelectedRows IsNot Nothing AndAlso lstSelectedRows.Count > 0) Then
                        Dim strCfm As String = "Are you sure you want to continue?"

                        'Add confirmation message if there are receipts that've already been exported.
                        Dim lstPOReceiptDuplicate As List(Of UltraGridRow) = lstSelectedRows.Where(Function(x) x.Cells("ValtatiaExported").Value = True).ToList()

                        ' Changes the prompt when any checked row already has its exported flag
                        ' set, so the user knows the same receipt may be sent again.
                        If (lstPOReceiptDuplicate.Count > 0) Then
                            strCfm = "Some of PO Receipts were exported." & vbCrLf
                            strCfm &= "Are you sure you want to continue?"
                        End If

                        If MessageBox.Show("Uploading data to Xero!" & vbCrLf & vbCrLf & strCfm, "Confirmation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            'Run import data in background
                            m_frmWatingStatus = New frmWaitingStatus("Uploading data. Please wait...", bgwUpload)
                            ' The worker gets the underlying DataRows rather than grid rows.
                            ' RunWorkerAsync must be called before ShowDialog, because ShowDialog
                            ' blocks until RunWorkerCompleted closes the waiting form.
                            bgwUpload.RunWorkerAsync(lstSelectedRows.Select(Function(r) CType(r.ListObject, DataRowView).Row).ToList())

                            'Display Waiting Status
                            m_frmWatingStatus.ShowDialog()
                        End If
                    Else
                        MessageBox.Show("Please select a record", "Error")
                    End If

                    'Refresh data..
                Case "Refresh"
                    LoadData()
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Clears all band filters on each key release, so at most one Contains condition is active, on
    ''' the current filter column. Blank text shows every row.
    ''' </summary>
    Private Sub txtFilter_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyUp
        Try
            Dim strFilter As String = txtFilter.Text.Trim
            Dim ColumnFilters As Infragistics.Win.UltraWinGrid.ColumnFiltersCollection = gvData.DisplayLayout.Bands(0).ColumnFilters
            ColumnFilters.ClearAllFilters()

            If (strFilter.Trim.Length > 0) Then
                ' Add the condition to the column's filter conditions.
                ColumnFilters(m_strFilterColumnName).FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Contains, strFilter)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a header sets the filter column. The click may land on a child element such as the
    ''' caption, so the ancestor header element is looked up too.
    ''' </summary>
    Private Sub gvData_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gvData.MouseClick
        ' Is the mouse over a header?
        Dim elem As Infragistics.Win.UIElement = gvData.DisplayLayout.UIElement.LastElementEntered
        Dim hElem As Infragistics.Win.UltraWinGrid.HeaderUIElement = TryCast(elem, HeaderUIElement)

        If hElem Is Nothing Then

            hElem = TryCast(elem.GetAncestor(GetType(Infragistics.Win.UltraWinGrid.HeaderUIElement)), Infragistics.Win.UltraWinGrid.HeaderUIElement)
        End If

        If hElem Is Nothing Then

            Return
        End If

        ' Is there a column?
        Dim col As UltraGridColumn = hElem.Header.Column
        If col Is Nothing Then
            Return
        End If

        ' Headers of columns that are not strings are ignored, and the filter column stays as it
        ' was. The new column is used from the next key release in the filter box.
        If col.DataType = GetType(String) Then
            m_strFilterColumnName = col.Key
            lblFind.Text = String.Format("<{0}>", col.Header.Caption)
        End If

    End Sub

    Private Sub gvData_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try
            Dim gridLayout As UltraGridLayout = e.Layout
            Dim band As UltraGridBand = gridLayout.Bands(0)

            ' The receipt ID stays in the data as the key for the upload, but it is hidden.
            band.Columns("POD_ReceiptID").Hidden = True

            band.Columns("ReceiptNo").Header.Caption = "Receipt Number"
            band.Columns("ReceiptNo").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand

            band.Columns("PONo").Header.Caption = "PO Number"
            band.Columns("SupplierName").Header.Caption = "Supplier Name"
            band.Columns("SupplierName").MinWidth = 200
            band.Columns("SupplierName").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            band.Columns("DatePosted").Header.Caption = "Posted Date"
            band.Columns("OrderDate").Header.Caption = "Order Date"
            band.Columns("SupplierDelDate").Header.Caption = "Delivery Date"
            band.Columns("PostingComment").Header.Caption = "Comment"

            ' The upload sends this amount as the unit amount of the bill's single line, with the
            ' tax treatment taken from settings.
            band.Columns("TotalAmount").Header.Caption = "Receipt Amount (Excl. GST)"
            band.Columns("TotalAmount").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("TotalAmount").Format = "C2"
            band.Columns("TotalAmount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            band.Columns("ValtatiaExported").Header.Caption = "Exported"
            band.Columns("ValtatiaExported").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            ' Locks every data column, so the select column set up below is the only cell the user
            ' can edit.
            For Each col As UltraGridColumn In band.Columns
                col.CellActivation = Activation.Disabled
            Next

            Dim cb As UltraGridColumn
            Dim key As String = SELECT_COLUMN_NAME
            ' InitializeLayout can run again whenever the grid is rebound, so the column is reused
            ' if it already exists instead of being added twice.
            If Not band.Columns.Exists(key) Then
                cb = band.Columns.Add(key)
            Else
                cb = band.Columns.Item(key)
            End If

            cb.DataType = GetType(System.Boolean)
            cb.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            cb.Header.Caption = ""
            ' Shows a check-all box in the header of the select column.
            cb.Header.CheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.WhenUsingCheckEditor
            cb.Header.VisiblePosition = 0
            cb.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox

            cb.SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled

            cb.CellActivation = Activation.AllowEdit
            cb.MaxWidth = 80

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub bgwUpload_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwUpload.DoWork
        Try
            m_strMessage = ""
            m_lstReturnInvoices = Nothing

            Dim lstInvoices As New List(Of Invoice)

            ' Suppliers to skip are listed in settings separated by "|". For example, "A|B" gives
            ' ["A","B"], and a supplier name is skipped only on an exact, case-sensitive match.
            Dim strXeroPOIgnoreSuplierName As List(Of String) = MyAppSettingsModule.g_AppSettings.XeroPOIgnoreSuplierName.Split("|").ToList

            ''Avoid creating a new contact every time to improve performance..
            Dim lstNewContacts As New List(Of Contact)

            ''Create an API connection to improve performance...
            Dim objConfig As New XeroConfiguration
            ' One API connection is built and connected before the loop and used for every
            ' receipt. Wait blocks the worker thread until the connection is made.
            objConfig.ClientId = MyAppSettingsModule.g_AppSettings.XeroOAuth20ClientID
            objConfig.ClientSecret = MyAppSettingsModule.g_AppSettings.XeroOAuth20ClientSecret
            objConfig.CallbackUri = New Uri(MyAppSettingsModule.g_AppSettings.XeroOAuth20RedirectURL)
            Dim objAPI As New clsXeroAPI(objConfig, "XeroOAuth20Tokens.json")
            objAPI.TenantID = MyAppSettingsModule.g_AppSettings.XeroOAuth20TenantID
            objAPI.ConnectToXero(False, False).Wait()

            Dim lstSelectedItem As List(Of DataRow) = CType(e.Argument, List(Of DataRow))
            Dim intTotalSelectedItems As Integer = lstSelectedItem.Count
            For i As Integer = 0 To intTotalSelectedItems - 1
                '' Create Invoice base on selected PO
                Dim objSelectedRow As DataRow = lstSelectedItem(i)

                'Get field value from selected PO Receipt row
                Dim intReceiptID As Integer = CType(objSelectedRow("POD_ReceiptID"), Integer)
                ' Concatenating with "" turns a null field into an empty string.
                Dim strReceiptNo As String = objSelectedRow("ReceiptNo") & ""
                Dim decAmount As Decimal = CType(objSelectedRow("TotalAmount"), Decimal)
                Dim strPONumber As String = objSelectedRow("PONo") & ""
                Dim dtmInvDate As DateTime = CType(objSelectedRow("DatePosted"), DateTime)
                Dim dtmDueDate As Date? = Nothing
                ' The bill date is the supplier delivery date when that is a valid date, otherwise
                ' the posted date. For example, posted 3rd and delivered 10th gives 10th for both
                ' the date and the due date.
                If clsMethods.IsDateValid(objSelectedRow("SupplierDelDate")) Then
                    dtmDueDate = CType(objSelectedRow("SupplierDelDate"), Date?)
                End If
                Dim strPostingComment As String = objSelectedRow("PostingComment") & ""
                Dim strSupplierInvNo As String = objSelectedRow("Reference") & ""
                Dim strSupplierName As String = objSelectedRow("SupplierName") & ""

                'Create a new Bill info
                Dim objNewInvoice As New Invoice
                ' The trimmed posting comment becomes the bill number when it is not blank, so a
                ' comment of " INV-7 " gives "INV-7". Otherwise the receipt number is used.
                If strPostingComment.Trim.Length > 0 Then
                    objNewInvoice.InvoiceNumber = strPostingComment.Trim
                Else
                    objNewInvoice.InvoiceNumber = strReceiptNo
                End If

                If dtmDueDate.HasValue Then
                    objNewInvoice.Date = dtmDueDate
                Else
                    objNewInvoice.Date = dtmInvDate
                End If
                objNewInvoice.DueDate = objNewInvoice.Date
                ' The receipt ID is stored in Reference so that RunWorkerCompleted can map each
                ' returned bill back to its receipt and set the exported flag.
                objNewInvoice.Reference = intReceiptID


                'Skip ignored suppliers..
                If strXeroPOIgnoreSuplierName.Contains(strSupplierName) Then
                    Continue For
                End If


                ' Contacts already found are cached by name, so each supplier is looked up in Xero
                ' at most once. Names that are not found are not cached and are looked up again
                ' for each of their receipts.
                Dim objContact As Contact = lstNewContacts.Where(Function(c) (c.Name = strSupplierName)).FirstOrDefault
                'NOte: FirstOrDefault will return default value Nothing, if no element is found.

                If objContact Is Nothing Then
                    ' Result blocks the worker until the lookup finishes. If no contact is found,
                    ' the receipt is reported and left out of the batch.
                    objContact = objAPI.GetContactByName(strSupplierName, 1, 3).Result
                    If objContact Is Nothing Then

                        m_strMessage &= "***PO Receipt (" & strReceiptNo & "). Contact - '" & strSupplierName & "' does not exist in Xero." & vbCrLf

                        Continue For
                    Else
                        'Added to improve performance..
                        lstNewContacts.Add(objContact)
                    End If
                End If
                objNewInvoice.Contact = objContact

                ' Get list of item
                Dim lstLineItems As New List(Of LineItem)

                'Create New Line item
                Dim objNewLineItem As New LineItem
                ' Each bill has exactly one line: quantity 1, the receipt total as the unit
                ' amount, and the general ledger account code from settings.
                Dim strAccCode As String = MyAppSettingsModule.g_AppSettings.XeroPOGLAccCode

                objNewLineItem.Description = "RMH PO#" & strPONumber
                objNewLineItem.Quantity = 1
                objNewLineItem.UnitAmount = decAmount
                objNewLineItem.AccountCode = strAccCode

                lstLineItems.Add(objNewLineItem)

                ' Add all line into list
                objNewInvoice.LineItems = lstLineItems
                ' ACCPAY makes the invoice a bill payable to the supplier.
                objNewInvoice.Type = Invoice.TypeEnum.ACCPAY

                ' Maps the tax setting to Xero's line amount type. Any unrecognised value falls
                ' back to NoTax.
                Select Case MyAppSettingsModule.g_AppSettings.XeroPOAmountType
                    Case clsSettings.TransactionAmountType.NoTax
                        objNewInvoice.LineAmountTypes = LineAmountTypes.NoTax
                    Case clsSettings.TransactionAmountType.TaxExclusive
                        objNewInvoice.LineAmountTypes = LineAmountTypes.Exclusive
                    Case clsSettings.TransactionAmountType.TaxInclusive
                        objNewInvoice.LineAmountTypes = LineAmountTypes.Inclusive
                    Case Else
                        objNewInvoice.LineAmountTypes = LineAmountTypes.NoTax
                End Select
                objNewInvoice.Status = Invoice.StatusEnum.SUBMITTED
                ' Add invoice into list
                lstInvoices.Add(objNewInvoice)


                ' Progress is i*(100/n), reported after each receipt is built. For example, n=4
                ' gives 0, 25, 50 and 75, and the completion handler sets the bar to 100.
                bgwUpload.ReportProgress(Convert.ToInt32(i * (100.0 / intTotalSelectedItems)))
            Next

            ' All invoices go up in one call. If every row was skipped, no call is made and
            ' m_lstReturnInvoices stays Nothing.
            If (lstInvoices.Count > 0) Then
                Dim objInvoices As New Invoices()
                objInvoices._Invoices = lstInvoices

                m_lstReturnInvoices = objAPI.ImportInvoices(objInvoices, False, 3).Result

            End If

        Catch ex As AggregateException When TypeOf ex.InnerException Is ApiException

            ' An API error raised through Result or Wait arrives wrapped in an AggregateException.
            ' Only its message is kept, and the run is not marked cancelled.
            m_strMessage &= ex.InnerException.Message

        Catch ex As Exception
            ' Any other failure keeps the full exception text and marks the run as cancelled.
            m_strMessage &= "Error : " & ex.ToString & vbCrLf
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. A non-null UserState is treated as an exception to show, and
    ''' otherwise the percentage moves the waiting form's progress bar.
    ''' </summary>
    Private Sub bgwUpload_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwUpload.ProgressChanged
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
    ''' Runs on the UI thread after DoWork ends, whether it succeeded, failed or skipped every row.
    ''' </summary>
    Private Sub bgwUpload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUpload.RunWorkerCompleted
        If m_frmWatingStatus IsNot Nothing Then

            m_frmWatingStatus.UltraProgressBar1.Value = 100

            If (m_lstReturnInvoices IsNot Nothing) Then
                For Each objBill In m_lstReturnInvoices._Invoices
                    Dim strInvReference As String = objBill.Reference

                    ' A bill with validation errors is listed with each error, and its receipt
                    ' keeps its exported flag unchanged.
                    If (objBill.ValidationErrors IsNot Nothing AndAlso objBill.ValidationErrors.Count > 0) Then
                        m_strMessage &= "***Bill (" & objBill.InvoiceNumber & ") Validation Errors:" & vbCrLf

                        For Each objError In objBill.ValidationErrors
                            m_strMessage &= "    -" & objError.Message & vbCrLf
                        Next
                    Else
                        ' Reference holds the receipt ID set in DoWork, so it converts back to the
                        ' integer key of the row to flag.
                        clsDbPOD_Receipt.Update(CType(strInvReference, Integer), {
                                        New SqlParameter("@ValtatiaExported", True)
                                        })

                    End If
                Next
            End If
            ' Removes trailing CR and LF characters so the message box has no empty last lines.
            m_strMessage = m_strMessage.TrimEnd(vbCrLf.ToCharArray())

            If (m_strMessage.Trim.Length > 0) Then
                MessageBox.Show(m_strMessage, "Error")
            Else
                m_frmWatingStatus.lblStatus.Text = "Completed!"
            End If

            ' DoEvents lets the "Completed!" label repaint, and the 500 ms pause keeps it visible
            ' before the form closes.
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)

            ' Closing the waiting form ends the ShowDialog call in the toolbar handler.
            m_frmWatingStatus.Dispose()
            m_frmWatingStatus.Close()

            ' Reloads only when the import returned a result, so the exported flags just set
            ' appear in the grid.
            If m_lstReturnInvoices IsNot Nothing Then
                'Re-load data automatically
                LoadData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the query again with or without already-exported receipts.
    ''' </summary>
    Private Sub chkShowExportedPO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowExportedPO.CheckedChanged
        LoadData()

    End Sub

    ''' <summary>
    ''' Turns header-click sorting on or off. When it is off, a header click selects the column.
    ''' </summary>
    Private Sub chkAllowSorting_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowSorting.CheckedChanged
        If (chkAllowSorting.Checked) Then
            gvData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Else
            gvData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        End If
    End Sub
End Class
