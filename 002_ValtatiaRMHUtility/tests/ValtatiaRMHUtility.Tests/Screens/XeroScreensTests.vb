Imports Xero.NetStandard.OAuth2.Model.Accounting

''' <summary>
''' Batches and PO Receipts: the forms' own search, upload workers and completion
''' handlers against the SQL Server stand-in and the Xero routes of the API stand-in.
''' </summary>
Public Class XeroScreensTests
    ''' <summary>
    ''' Ticks the select box of every row whose cell in the key column, read as a string, equals one
    ''' of the values. A value that matches no row ticks nothing, and rows already ticked stay
    ''' ticked.
    ''' </summary>
    Private Shared Sub Ticked(grid As Infragistics.Win.UltraWinGrid.UltraGrid, key As String, ParamArray values() As String)
        For Each r In FormDriver.Rows(grid).Where(Function(x) values.Contains(CStr(x.Cells(key).Value)))
            r.Cells("colSelect").Value = True
        Next
    End Sub

    <Fact>
    Public Sub Batches_SearchThenUploadMarksTheTickedBatchExported()
        ScreensData.NewSeededCatalog()
        XeroStandIn.Prepare()
        ' Set after Prepare, which writes "MS" into this same setting, so this order is what keeps
        ' the suffix off the reference.
        g_AppSettings.XeroStoreInitialName = "" ' the default: the reference is the batch number alone
        Dim messages As List(Of String) = Nothing
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHBatchView())
                Assert.Empty(FormDriver.Rows(f.gvData)) ' it opens on the batches closed today
                ' Unticking the closing-date box drops the date filter, and the grid then lists
                ' the unexported batches with the highest number first.
                f.chkClosingDate.Checked = False : f.btnSearch.PerformClick()
                Assert.Equal({"102", "101"}, FormDriver.Column(f.gvData, "BatchNumber"))
                f.txtBatchNumber.Text = "101" : f.btnSearch.PerformClick()
                Assert.Equal({"101"}, FormDriver.Column(f.gvData, "BatchNumber"))
                ' With the box ticked again and the picker moved off today, only batch 102
                ' matches, so the filter goes by the picker's day.
                f.txtBatchNumber.Text = "" : f.chkClosingDate.Checked = True : f.dtPickerClosingDate.Value = New Date(2026, 12, 2, 9, 0, 0)
                f.btnSearch.PerformClick()
                Assert.Equal({"102"}, FormDriver.Column(f.gvData, "BatchNumber"))
                ' Showing exported batches adds 104, which the seed already has exported, and the
                ' list keeps its descending order.
                f.chkClosingDate.Checked = False : f.chkShowExportedBatch.Checked = True : f.btnSearch.PerformClick()
                Assert.Equal({"104", "102", "101"}, FormDriver.Column(f.gvData, "BatchNumber"))
                f.chkShowExportedBatch.Checked = False : f.btnSearch.PerformClick()
                ' Nothing is ticked yet, so this click gives the first expected error and uploads
                ' nothing.
                FormDriver.ClickTool(f, "Upload To Xero")
                Ticked(f.gvData, "BatchNumber", "102")
                ' This click gives the confirmation as the second message; batch 102 ending up
                ' exported shows the run goes on past it.
                FormDriver.ClickTool(f, "Upload To Xero")
                ' The list is searched again after the upload, so the now exported batch 102 drops
                ' out while exported batches stay hidden.
                Assert.Equal({"101"}, FormDriver.Column(f.gvData, "BatchNumber"))
                ' No batch 999 exists, so the grid is empty and Export Excel gives the third
                ' message.
                f.txtBatchNumber.Text = "999" : f.btnSearch.PerformClick()
                FormDriver.ClickTool(f, "Export Excel")
                messages = d.Messages
            End Sub)
        Assert.Equal({"Error: Please select a record", "Confirmation: Uploading data to Xero!" & vbCrLf & vbCrLf & "Are you sure you want to continue?",
                      "Error: There is no record in the gridview!"}, messages)
        ' Only the ticked batch is marked exported; 101 was listed but left unticked.
        Assert.Equal(1, CInt(ScreensData.Scalar("SELECT COUNT(*) FROM [Batch] WHERE [ValtatiaExported]=1 AND [BatchNumber]=102")))
        Assert.Equal(0, CInt(ScreensData.Scalar("SELECT COUNT(*) FROM [Batch] WHERE [ValtatiaExported]=1 AND [BatchNumber]=101")))
    End Sub

    <Fact>
    Public Sub BatchInvoice_OneLinePerAmountTenderAndDepartment_BalancedByRounding()
        ScreensData.NewSeededCatalog()
        XeroStandIn.Prepare()
        Dim sent As Invoices = Nothing
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHBatchView())
                f.chkClosingDate.Checked = False : f.btnSearch.PerformClick()
                Ticked(f.gvData, "BatchNumber", "101")
                FormDriver.ClickTool(f, "Upload To Xero")
                ' The invoices built by the upload are read from the form's private
                ' m_lstReturnInvoices once the click has finished.
                sent = FormDriver.GetPrivate(f, "m_lstReturnInvoices")
            End Sub)
        ' One ticked batch gives exactly one invoice.
        Dim inv = sent._Invoices.Single()
        Assert.Equal(Invoice.TypeEnum.ACCREC, inv.Type.Value)
        ' With Prepare's store initial, the reference is the batch number followed by "MS".
        Assert.Equal("101MS", inv.Reference)
        ' Batch invoices go to the end-of-day customer named in settings.
        Assert.Equal(XeroStandIn.EndOfDayCustomer, inv.Contact.Name)
        Assert.Equal(New Date(2026, 12, 1, 17, 30, 0), CDate(inv.Date))
        Assert.Equal("RMH 01/12/2026 Reg#1 Batch#101", inv.LineItems(0).Description)
        ' paid on/to account, deposits made/redeemed; cash shift error; collected per tender; COGS pair per department
        ' (Garden, Hardware); revenue per department; rounding (a positive TenderRoundingError takes the credit GL account)
        Assert.Equal({"611 -5.00", "620 20.00", "640 30.00", "641 -10.00", "870 1.50", "090 -101.50", "091 -44.98",
                      "631 15.00", "501 -15.00", "630 28.00", "500 -28.00", "201 30.00", "200 70.00", "861 -0.02"},
                     inv.LineItems.Select(Function(l) l.AccountCode & " " & CDec(l.LineAmount).ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
        Assert.Equal(New Decimal() {3D, 7D}, inv.LineItems.Skip(11).Take(2).Select(Function(l) CDec(l.TaxAmount)).ToArray())
        ' Worked: the line amounts add up to -10.00 and the taxes to 3 + 7 = 10.00, so the -0.02
        ' rounding line is what brings the invoice to zero. A missing tax counts as 0.
        Assert.Equal(0D, inv.LineItems.Sum(Function(l) CDec(l.LineAmount) + CDec(If(l.TaxAmount, 0D))))
    End Sub

    <Fact>
    Public Sub POReceipts_ListFilterAndUpload_SkipsIgnoredAndReportsMissingContact()
        ScreensData.NewSeededCatalog()
        XeroStandIn.Prepare()
        Dim messages As List(Of String) = Nothing
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHPOView())
                ' By default only unexported receipts are listed, with the highest receipt number
                ' first.
                Assert.Equal({"RC-4", "RC-3", "RC-2", "RC-1"}, FormDriver.Column(f.gvData, "ReceiptNo"))
                f.chkShowExportedPO.Checked = True
                ' Showing exported receipts adds one more row, a receipt that is already exported.
                Assert.Equal(5, FormDriver.Rows(f.gvData).Length)
                f.chkShowExportedPO.Checked = False
                ' The filter runs in the form's private KeyUp handler, so the test calls it with a
                ' key event after setting the text. "1002" leaves only RC-2, whose purchase order
                ' is PO-1002 in the bill test.
                f.txtFilter.Text = "1002" : FormDriver.CallPrivate(f, "txtFilter_KeyUp", f.txtFilter, New KeyEventArgs(Keys.D2))
                Assert.Equal({"RC-2"}, FormDriver.Column(f.gvData, "ReceiptNo"))
                ' Clearing the text and raising KeyUp again brings back the full list before
                ' anything is ticked.
                f.txtFilter.Text = "" : FormDriver.CallPrivate(f, "txtFilter_KeyUp", f.txtFilter, New KeyEventArgs(Keys.Back))
                ' With sorting off, a header click selects; the check box switches this to
                ' multi-column sort.
                Assert.Equal(Infragistics.Win.UltraWinGrid.HeaderClickAction.Select, f.gvData.DisplayLayout.Override.HeaderClickAction)
                f.chkAllowSorting.Checked = True
                Assert.Equal(Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti, f.gvData.DisplayLayout.Override.HeaderClickAction)
                Ticked(f.gvData, "ReceiptNo", "RC-1", "RC-3", "RC-4")
                FormDriver.ClickTool(f, "Upload To Xero")
                ' RC-1 is exported and drops out, while RC-3 and RC-4 were ticked but stay listed.
                Assert.Equal({"RC-4", "RC-3", "RC-2"}, FormDriver.Column(f.gvData, "ReceiptNo"))
                messages = d.Messages
            End Sub)
        ' The last message names the receipt and the contact that is not in Xero; TrimEnd drops
        ' any trailing whitespace from the message.
        Assert.Equal("Error: ***PO Receipt (RC-3). Contact - 'Unknown Traders' does not exist in Xero.", messages.Last().TrimEnd())
        ' Of the receipts with IDs below 5, only one is marked exported after the upload, and the
        ' next check shows it is ID 1.
        Assert.Equal(1, CInt(ScreensData.Scalar("SELECT COUNT(*) FROM [POD_Receipt] WHERE [ValtatiaExported]=1 AND [ID]<5")))
        Assert.Equal(1, CInt(ScreensData.Scalar("SELECT COUNT(*) FROM [POD_Receipt] WHERE [ValtatiaExported]=1 AND [ID]=1")))
    End Sub

    <Fact>
    Public Sub POBill_NumberIsCommentElseReceipt_DateIsDeliveryElsePosted_ContactIsSupplier()
        ScreensData.NewSeededCatalog()
        XeroStandIn.Prepare()
        Dim sent As Invoices = Nothing
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHPOView())
                Ticked(f.gvData, "ReceiptNo", "RC-1", "RC-2")
                FormDriver.ClickTool(f, "Upload To Xero")
                sent = FormDriver.GetPrivate(f, "m_lstReturnInvoices")
            End Sub)
        ' Bills are ordered by Reference, so the check does not depend on upload order. RC-1 takes
        ' INV-5501 as its number while RC-2 falls back to its receipt number, and each bill has a
        ' single line on account 300 as an ACCPAY bill.
        Assert.Equal({"INV-5501 2026-12-02 Hardware Supplies Pty RMH PO#PO-1001 250.00 300 ACCPAY",
                      "RC-2 2026-12-04 Garden Wholesale RMH PO#PO-1002 99.95 300 ACCPAY"},
                     sent._Invoices.OrderBy(Function(b) b.Reference).Select(Function(b) String.Join(" ", b.InvoiceNumber, CDate(b.Date).ToString("yyyy-MM-dd"),
                         b.Contact.Name, b.LineItems.Single().Description, CDec(b.LineItems.Single().UnitAmount).ToString("0.00", Globalization.CultureInfo.InvariantCulture),
                         b.LineItems.Single().AccountCode, b.Type)))
    End Sub
End Class
