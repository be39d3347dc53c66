' Imports a spreadsheet of product lines as an on-hold transaction for one customer in the RMH
' database. Loading a file reads its first sheet and guesses the customer from the top-left cell.
' It then adds six RMH columns and fills each row by matching ProductID against item reorder
' numbers, breaking ties with the customer's latest purchase and choosing the price by the
' customer's price level. The user can correct the customer or any row's item in dialogs before
' confirming. A BackgroundWorker then writes one hold header and one entry per matched row in a
' single SQL transaction while a modal wait form shows progress; m_dtData, the customer fields and
' the wait form are shared across these handlers.
Imports System.Data.SqlClient

Public Class frmRMHImporting
    ''' <summary>
    ''' Rows of the first sheet of the loaded workbook plus the six RMH columns; the grid is bound
    ''' to it and the import loop reads it.
    ''' </summary>
    Private m_dtData As DataTable
    Private m_intTotalRecords As Integer = 0

    ''' <summary>
    ''' -1 means no customer chosen; DetectRMHProduct enables the import button only when this is
    ''' above zero.
    ''' </summary>
    Private m_intCustomerID As Integer = -1
    ''' <summary>
    ''' Selects the price column in DetectRMHProduct: 1 gives PriceA, 2 PriceB, 3 PriceC, and any
    ''' other value, including the default 0, gives Price.
    ''' </summary>
    Private m_intCustomerPriceLevel As Integer = 0
    ''' <summary>
    ''' Set to the loaded file's name and written as the hold's comment.
    ''' </summary>
    Private m_strHoldComment As String = ""

    ''' <summary>
    ''' Created per import and closed by RunWorkerCompleted; ProgressChanged updates its bar only
    ''' while it is set.
    ''' </summary>
    Private m_frmWatingStatus As frmWaitingStatus
    Private m_strCompany As String = "<Unknown>"

    Public Enum FromType
        ExternalSales = 0
    End Enum
    ''' <summary>
    ''' Copied into lblTitle on Load, so it must be set before the form is shown.
    ''' </summary>
    Public Property FormTitle As String

    ''' <summary>
    ''' Fills the RMH columns of every row, then rebinds the grid; it reruns whenever the customer
    ''' changes, overwriting items reselected by double-click.
    ''' </summary>
    Private Sub DetectRMHProduct(ByVal dt As DataTable)
        Dim intRecordCount As Integer = dt.Rows.Count

        Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
            cn.Open()
            For intIndex = 0 To intRecordCount - 1 Step 1
                Dim r As DataRow = m_dtData.Rows(intIndex)
                Dim strReOrderNumber As String = r("ProductID") & ""
                Dim intQuantity As Integer = ParseInteger(r("Quantity") & "", 0)
                ' Defaults kept for an unmatched row: item ID -1, tax ID 1, empty lookup code and
                ' description, zero prices, not taxable.
                Dim decPrice As Decimal = 0
                Dim decPriceA As Decimal = 0
                Dim decPriceB As Decimal = 0
                Dim decPriceC As Decimal = 0
                Dim blnTaxable As Boolean = False

                Dim intItemID As Integer = -1
                Dim intTaxID As Integer = 1
                Dim strItemLookupCode As String = ""
                Dim strItemDescription As String = ""

                Dim dtItems As DataTable = clsDbSupplierList.GetItemsByReOrderNumber(cn, strReOrderNumber)
                ' No match leaves the defaults and one match is used directly. With several
                ' matches, the customer's latest sale among them decides, and the defaults stay
                ' unless that query returns exactly one row.
                Select Case dtItems.Rows.Count
                Case 0
                Case 1
                Case Else
                    '2+ items share same reorder number
                    '-----------------------------------------------------------
                    'find the lastest sale of this item by customer 
                    Dim lstItemIDs As New List(Of Integer)
                    For Each dr As DataRow In dtItems.Rows
                        Dim intTestingItemID As Integer = dr("ID")
                        lstItemIDs.Add(intTestingItemID)
                    Next

                    ' With no customer chosen this is called with ID -1.
                    dtItems = clsDbTransaction.GetLastestSoldItemByCustomer(cn, m_intCustomerID, lstItemIDs)
                    'End the found lastest sold item of this customer
                    '-----------------------------------------------------------
                End Select

                If dtItems.Rows.Count = 1 Then
                    'RMH
                    Dim drItem As DataRow = dtItems.Rows(0)
                    intItemID = drItem("ID")
                    strItemLookupCode = drItem("ItemLookupCode")
                    strItemDescription = drItem("Description")
                    decPrice = drItem("Price")
                    decPriceA = drItem("PriceA")
                    decPriceB = drItem("PriceB")
                    decPriceC = drItem("PriceC")

                    intTaxID = drItem("TaxID")
                    blnTaxable = drItem("Taxable")
                End If

                'save back to grid
                r("RMHItemID") = intItemID
                r("RMHItemLookupCode") = strItemLookupCode
                r("RMHItemDescription") = strItemDescription

                ' Example: a customer with PriceLevel 2 gets PriceB; an unmatched row gets 0
                ' whatever the level.
                Select Case m_intCustomerPriceLevel
                Case 1
                    r("RMHItemPrice") = decPriceA
                Case 2
                    r("RMHItemPrice") = decPriceB
                Case 3
                    r("RMHItemPrice") = decPriceC
                Case Else
                    r("RMHItemPrice") = decPrice
                End Select

                r("RMHTaxID") = intTaxID
                r("RMHTaxable") = blnTaxable

            Next
            cn.Close()
        End Using
        ' Binding the table raises InitializeLayout and InitializeRow, which caption the columns
        ' and colour each row.
        Me.gvData.DataSource = m_dtData
        m_intTotalRecords = m_dtData.Rows.Count.ToString
        ' These three columns are only carried for the import, so they are hidden from the user.
        Me.gvData.DisplayLayout.Bands(0).Columns("RMHItemID").Hidden = True
        Me.gvData.DisplayLayout.Bands(0).Columns("RMHTaxID").Hidden = True
        Me.gvData.DisplayLayout.Bands(0).Columns("RMHTaxable").Hidden = True
        ' Without a customer the import stays disabled until one is picked with btnSelectCustomer.
        Me.btnCreateOnHoldTransaction.Enabled = (If(m_intCustomerID > 0, True, False))
        ShowTotalRecords()
    End Sub
    ''' <summary>
    ''' Clears the customer and hold comment left by a previous file so a failed detection cannot
    ''' reuse them.
    ''' </summary>
    Private Sub ResetData()
        m_intCustomerID = -1
        m_intCustomerPriceLevel = 0
        m_strCompany = "<Unknown>"
        m_strHoldComment = ""
        Me.lblCustomer.Text = m_strCompany
    End Sub
    Private Sub LoadData(ByVal strFilePath As String)
        Try
            ResetData()

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(strFilePath)
            ' FileInfo.Name is the file name with its extension but without the folder.
            m_strHoldComment = fi.Name

            m_dtData = New DataTable
            Dim dts As List(Of DataTable) = clsMethods.ReadExcelToDataTables(strFilePath, True)
            If (dts.Count >= 1) Then
                ' Any further sheets are ignored, and a workbook with no sheets leaves an empty
                ' table that still gets the RMH columns below.
                m_dtData = dts(0)          'get the first sheet only
                If m_dtData.Rows.Count > 0 Then
                    'identify and load customer
                    'the first row and first column is customer's name
                    Dim strCustomer As String = m_dtData.Rows(0).Item(0).ToString
                    Dim lstParams As New List(Of SqlParameter)
                    ' Builds a LIKE pattern from the first two space-separated words, so "Alpha
                    ' Beta Gamma" becomes "Alpha%Beta%" and a single word "Alpha" becomes
                    ' "Alpha%".
                    Dim lstSearch = strCustomer.Split(" ")
                    Dim strSearch = lstSearch(0) & "%"
                    If lstSearch.Length > 1 Then
                        strSearch &= lstSearch(1) & "%"
                    End If
                    lstParams.Add(New SqlParameter("@Company", strSearch))
                    Dim dt = clsDbCustomer.GetDataTableLike(lstParams.ToArray)
                    Dim intRecordCount = dt.Rows.Count
                    ' Only a unique match is accepted; zero or several matches leave the customer
                    ' unknown for manual selection.
                    Select Case intRecordCount
                        Case 1
                            Dim r As DataRow = dt.Rows(0)
                            m_intCustomerID = r("ID")
                            m_intCustomerPriceLevel = r("PriceLevel")
                            Dim strCustomerAccount As String = r("AccountNumber") & ""
                            Dim strCustomerName As String = r("Company") & ""

                            Me.lblCustomer.Text = strCustomerAccount & " - " & strCustomerName
                        Case Else
                            MessageBox.Show("Unable to detect the Customer! Please manually select it", "Warning")
                            m_intCustomerID = -1
                            Me.lblCustomer.Text = "<Unknown>"
                            btnSelectCustomer.Enabled = False
                    End Select
                    btnSelectCustomer.Enabled = True
                Else
                    btnSelectCustomer.Enabled = False
                End If
            End If
            ' The RMH columns are added after the customer lookup and before matching, and each
            ' load starts from a new table, so they are never added twice.
            m_dtData.Columns.Add(New DataColumn("RMHItemID", GetType(Integer)))
            m_dtData.Columns.Add(New DataColumn("RMHItemLookupCode", GetType(String)))
            m_dtData.Columns.Add(New DataColumn("RMHItemDescription", GetType(String)))
            m_dtData.Columns.Add(New DataColumn("RMHItemPrice", GetType(Decimal)))
            m_dtData.Columns.Add(New DataColumn("RMHTaxID", GetType(Integer)))
            m_dtData.Columns.Add(New DataColumn("RMHTaxable", GetType(Boolean)))

            DetectRMHProduct(m_dtData)


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
    Private Sub ShowTotalRecords()
        ' Assumes the form is an MDI child of frmMain, whose status strip shows the count.
        Dim frmMain As frmMain = MdiParent
        frmMain.tssTotalRecords.Text = "Total records: " & m_intTotalRecords.ToString
    End Sub
    '----------------------------------------------------------------------------------------
#Region "Form Events"
    Private Sub frmRMHImporting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.lblTitle.Text = FormTitle
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
#End Region
#Region "gv Events"
    ''' <summary>
    ''' Captions and formats the RMH columns; they must already exist in the bound table, otherwise
    ''' the lookup fails and the error is shown.
    ''' </summary>
    Private Sub gvData_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles gvData.InitializeLayout
        Try
            Dim layout As Infragistics.Win.UltraWinGrid.UltraGridLayout = e.Layout
            Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand = layout.Bands(0)
            layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

            band.Columns("RMHItemLookupCode").Header.Caption = "RMH Item Lookup Code"
            band.Columns("RMHItemDescription").Header.Caption = "RMH Item Description"
            band.Columns("RMHItemPrice").Header.Caption = "RMH Item Price"

            band.Columns("RMHItemPrice").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
            band.Columns("RMHItemPrice").Format = "C2"
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
    ''' <summary>
    ''' A non-blank lookup code marks a matched item; matched rows are tinted light green and
    ''' unmatched rows light salmon in the selector and the three visible RMH cells.
    ''' </summary>
    Private Sub gvData_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles gvData.InitializeRow
        Dim strItemLookupCode As String = e.Row.Cells("RMHItemLookupCode").Value & ""
        If strItemLookupCode.Trim.Length > 0 Then
            'found
            e.Row.RowSelectorAppearance.BackColor = Drawing.Color.LightGreen
            e.Row.RowSelectorAppearance.BackColorAlpha = Infragistics.Win.Alpha.Opaque
            e.Row.RowSelectorAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None

            e.Row.Cells("RMHItemLookupCode").Appearance.BackColor = Drawing.Color.LightGreen
            e.Row.Cells("RMHItemDescription").Appearance.BackColor = Drawing.Color.LightGreen
            e.Row.Cells("RMHItemPrice").Appearance.BackColor = Drawing.Color.LightGreen
        Else
            'Not found
            e.Row.RowSelectorAppearance.BackColor = Drawing.Color.LightSalmon
            e.Row.RowSelectorAppearance.BackColorAlpha = Infragistics.Win.Alpha.Opaque
            e.Row.RowSelectorAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.None

            e.Row.Cells("RMHItemLookupCode").Appearance.BackColor = Drawing.Color.LightSalmon
            e.Row.Cells("RMHItemDescription").Appearance.BackColor = Drawing.Color.LightSalmon
            e.Row.Cells("RMHItemPrice").Appearance.BackColor = Drawing.Color.LightSalmon
        End If
    End Sub
    ''' <summary>
    ''' Lets the user replace one row's item through frmRMHItem after confirming. It fills the same
    ''' six fields DetectRMHProduct writes, taking the price from the selected row's Price column.
    ''' </summary>
    Private Sub gvData_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gvData.DoubleClickRow
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = e.Row
        'Reselecting Item
        Dim strMsg As String = "Reselecting item!!!" & vbCrLf & vbCrLf
        strMsg = strMsg & "Are you sure you want to continute?"
        If MessageBox.Show(strMsg, "Confirmation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            'invoke the ReConfirm Popup
            Using frm As frmRMHItem = New frmRMHItem
                Dim intResult As Integer = frm.ShowDialog()
                If intResult = Windows.Forms.DialogResult.OK Then
                    Dim r As DataRowView = frm.SelectedRow
                    row.Cells("RMHItemID").Value = r.Row("ID")
                    row.Cells("RMHItemLookupCode").Value = r.Row("ItemLookupCode")
                    row.Cells("RMHItemDescription").Value = r.Row("Description")
                    row.Cells("RMHItemPrice").Value = r.Row("Price")

                    row.Cells("RMHTaxID").Value = r.Row("TaxID")
                    row.Cells("RMHTaxable").Value = r.Row("Taxable")
                End If
            End Using
        End If
    End Sub


#End Region
#Region "Button Click Events"
    Private Sub btnLoadExcel_Click(sender As Object, e As EventArgs) Handles btnLoadExcel.Click
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            Dim strFilePath As String = OpenFileDialog1.FileName
            LoadData(strFilePath)
        End If
    End Sub
    ''' <summary>
    ''' RunWorkerAsync is started before ShowDialog because ShowDialog blocks here until
    ''' RunWorkerCompleted closes the wait form.
    ''' </summary>
    Private Sub btnCreateOnHoldTransaction_Click(sender As Object, e As EventArgs) Handles btnCreateOnHoldTransaction.Click
        Dim strMsg As String = "Importing data for " & lblCustomer.Text.Trim & "!!!" & vbCrLf & vbCrLf
        strMsg = strMsg & "Are you sure you want to continue?"
        If MessageBox.Show(strMsg, "Confirmation", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            m_frmWatingStatus = New frmWaitingStatus("Importing data. Please wait...", bgwImporting)
            bgwImporting.RunWorkerAsync()

            m_frmWatingStatus.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' After choosing a customer, every row is matched again so tie-breaking and prices follow the
    ''' new customer.
    ''' </summary>
    Private Sub btnSelectCustomer_Click(sender As Object, e As EventArgs) Handles btnSelectCustomer.Click
        Using frm As frmRMHCustomer = New frmRMHCustomer
            Dim intResult As Integer = frm.ShowDialog()
            If intResult = Windows.Forms.DialogResult.OK Then
                Dim r As DataRowView = frm.SelectedRow
                m_intCustomerID = r.Row("ID")
                m_intCustomerPriceLevel = r.Row("PriceLevel")
                Dim strCustomerAccount As String = r.Row("AccountNumber") & ""
                Dim strCustomerName As String = r.Row("Company") & ""
                Me.lblCustomer.Text = strCustomerAccount & " - " & strCustomerName

                DetectRMHProduct(m_dtData)

            End If

        End Using
    End Sub
#End Region
#Region "bgw Events"
    '---------------------------------------------------------------------------------------------
    Private Sub bgwImporting_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwImporting.DoWork
        ' Runs on the worker thread; one SQL transaction holds the header and all entries, so the
        ' import is stored completely or not at all.
        Try
            '-------------------------------------------------------
            'create the onhold transaction
            'then creating transaction details
            Dim strHoldComment As String = m_strHoldComment
            Dim datHoldDate As Date = DateTime.Now
            Dim datCreatedDate As Date = DateTime.Now
            Dim strHoldBy As String = ""
            Dim lngUserID As Integer = 9999
            Using cn = New SqlConnection(g_strConnectionString)
                cn.Open()
                Dim tX As SqlTransaction = cn.BeginTransaction("CreateTransactionHold")
                ' Returns the new hold's ID, which every entry below is linked to; the hold
                ' comment is the spreadsheet's file name.
                Dim intHoldID As Integer = clsDbTransactionHold.Insert(cn, tX, 0, 1, strHoldComment, 0, "", 0, 0, 0, True, m_intCustomerID, 0, False, 0, 0, 0, 0, 0, datHoldDate, datCreatedDate, False, strHoldBy, 0, False, 0, "", "", 0, 0, 0, 0, 0, 0, lngUserID, Guid.NewGuid)

                Dim intRecordCount As Integer = m_dtData.Rows.Count
                For intIndex = 0 To intRecordCount - 1 Step 1
                    Dim dr As DataRow = m_dtData.Rows(intIndex)
                    ' Unmatched rows (item ID -1), such as the customer row, are skipped.
                    Dim intRMHItemID As Integer = dr("RMHItemID")
                    If intRMHItemID = -1 Then Continue For
                    Dim strRMHItemDescription As String = dr("RMHItemDescription")
                    ' A blank or unparsable Quantity becomes 0 and is passed as both ordered and
                    ' remaining quantity.
                    Dim intQuantity As Integer = ParseInteger(dr("Quantity") & "", 0)
                    Dim decPrice As Decimal = dr("RMHItemPrice")
                    Dim intTaxID As Integer = dr("RMHTaxID")
                    Dim blnTaxable As Boolean = dr("RMHTaxable")

                    Dim intProductType As Integer = 1   'because inserting into ProductType=1 therefore it dosn't need TaxID (TaxID from Product table)
                    clsDbTransactionHoldEntry.Insert(cn, tX, "", 0, intHoldID, 0, strRMHItemDescription, intQuantity, 0, 0, intQuantity, decPrice, decPrice, intProductType, "", 0, blnTaxable, intRMHItemID, 0, "", "", "", "", Nothing, 0, 0, 0, intTaxID, 0, datHoldDate, False, 0, Guid.NewGuid)

                    ' 100 / intRecordCount is floating division, so with 8 rows row index 3
                    ' reports 37.5, rounded to 38; the bar reaches 100 only in RunWorkerCompleted.
                    bgwImporting.ReportProgress(intIndex * (100 / intRecordCount))
                Next

                ' An exception inside the loop leaves the Using block before Commit, and disposing
                ' the connection rolls back the uncommitted transaction.
                Try
                    tX.Commit()
                    cn.Close()
                Catch ex1 As Exception
                    ' Rollback errors are swallowed so that the rethrow carries the original
                    ' commit exception.
                    Try
                        tX.Rollback()
                    Catch ex2 As Exception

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
    ''' <summary>
    ''' An Exception passed as UserState is shown as a message; otherwise the percentage moves the
    ''' wait form's bar.
    ''' </summary>
    Private Sub bgwImporting_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwImporting.ProgressChanged
        If Not IsNothing(e.UserState) Then
            Dim ex As Exception = e.UserState
            MessageBox.Show(Me, ex.Message, "Error")
        Else
            If Not m_frmWatingStatus Is Nothing Then
                m_frmWatingStatus.UltraProgressBar1.Value = e.ProgressPercentage
            End If
        End If
    End Sub
    ''' <summary>
    ''' This also runs after a failure, and then shows the error in place of "Done".
    ''' </summary>
    Private Sub bgwImporting_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwImporting.RunWorkerCompleted
        ' DoEvents repaints the "Completed!" label and the pause keeps it visible briefly before
        ' the wait form is closed, which ends its modal ShowDialog.
        If Not m_frmWatingStatus Is Nothing Then
            m_frmWatingStatus.UltraProgressBar1.Value = 100
            m_frmWatingStatus.lblStatus.Text = "Completed!"
            Application.DoEvents()
            Threading.Thread.Sleep(500)
            m_frmWatingStatus.Dispose()
            m_frmWatingStatus.Close()
        End If
        ' Result is Nothing when DoWork finished without error. BeginInvoke posts the message so
        ' it appears after this handler returns and the modal wait form has unwound.
        Dim ex As Exception = e.Result
        Me.BeginInvoke(New MethodInvoker(Sub() If ex Is Nothing Then MessageBox.Show("Done", "Information") Else MessageBox.Show(ex.Message, "Error")))
    End Sub

    '---------------------------------------------------------------------------------------------
#End Region


End Class
