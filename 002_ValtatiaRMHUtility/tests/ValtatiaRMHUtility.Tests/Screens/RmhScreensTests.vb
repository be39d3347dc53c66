''' <summary>
''' External Sales Rep Order, Item Re-order Information, PO Planner FixUp and the pickers:
''' the forms' own handlers and workers against the SQL Server stand-in.
''' </summary>
Public Class RmhScreensTests
    ''' <summary>A sales rep's sheet: the customer in the first cell, then reorder numbers and quantities.</summary>
    Private Shared Function RepOrder() As String
        ' The first row is headers. The second row holds only the customer's company in its first
        ' cell. The three item rows follow, and R-999 matches no item.
        Return RepSheet.Write({"ProductID", "Quantity"}, {"Acme Hardware Ltd"}, {"R-100", 3}, {"R-200", 5}, {"R-999", 1})
    End Function

    Private Shared Function Priced(grid As Infragistics.Win.UltraWinGrid.UltraGrid) As List(Of String)
        ' Each shown row becomes "ProductID RMHItemID price", with the price to two decimals in
        ' invariant culture.
        Return FormDriver.Rows(grid).Select(Function(r) CStr(r.Cells("ProductID").Value & " " & r.Cells("RMHItemID").Value & " ") &
            CDec(r.Cells("RMHItemPrice").Value).ToString("0.00", Globalization.CultureInfo.InvariantCulture)).ToList()
    End Function

    <Fact>
    Public Sub ExternalSalesRepOrder_LoadSheetDetectsCustomerAndItems_CreatesOnHoldTransaction()
        ScreensData.NewSeededCatalog()
        Dim sheet = RepOrder()
        Dim messages As List(Of String) = Nothing
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHImporting With {.FormTitle = "Importing External Sales Rep Order"})
                ' FilePath must be set before Watch, because Watch opens the dialog in that path's
                ' folder.
                d.FilePath = sheet : d.Watch(f.OpenFileDialog1)
                ' The dialog this opens is answered with the sheet by the driver's timer.
                f.btnLoadExcel.PerformClick()
                Assert.Equal("C001 - Acme Hardware Ltd", f.lblCustomer.Text)
                Assert.True(f.btnCreateOnHoldTransaction.Enabled)
                f.btnCreateOnHoldTransaction.PerformClick()
                ' The hold is written in the background, so the test waits for the closing message
                ' box. The list is copied out because Run disposes the forms when this block
                ' returns.
                d.WaitFor("Information: Done")
                messages = d.Messages
            End Sub)
        Assert.Equal("Information: Done", messages.Last())
        Dim hold = StandInDatabase.Query("SELECT [ID], [HoldComment], [CustomerID] FROM [TransactionHold]")
        ' Single asserts exactly one hold was created. Its HoldComment is the sheet's file name.
        Assert.Equal({IO.Path.GetFileName(sheet), "1"}, {CStr(hold.Rows.Cast(Of DataRow).Single()("HoldComment")), CStr(hold.Rows(0)("CustomerID"))})
        Dim entries = StandInDatabase.Query("SELECT [ItemID], [QuantityPurchased], [Price] FROM [TransactionHoldEntry] WHERE [TransactionHoldID]=" & CInt(hold.Rows(0)("ID")) & " ORDER BY [ID]")
        ' the customer row and the unknown reorder number come in unmatched and are left out; R-100 is shared by items 1
        ' and 5 and the customer last bought item 5; price level 2 takes PriceB
        Assert.Equal({"5 3 22.50", "2 5 10.00"},
                     entries.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0)) & " " & CDbl(r(1)) & " " & CDec(r(2)).ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
    End Sub

    <Fact>
    Public Sub ItemPrice_FollowsThePickedCustomersLevel_AndAPickedItemTakesItsBasePrice()
        ScreensData.NewSeededCatalog()
        Dim sheet = RepOrder()
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHImporting())
                d.FilePath = sheet : d.Watch(f.OpenFileDialog1)
                f.btnLoadExcel.PerformClick()
                ' The customer row and R-999 show item -1 at 0.00, meaning no match. The company
                ' is stripped so the customer row compares as " -1 0.00".
                Assert.Equal({" -1 0.00", "R-100 5 22.50", "R-200 2 10.00", "R-999 -1 0.00"}, Priced(f.gvData).Select(Function(x) x.Replace("Acme Hardware Ltd", "")))
                ' The picker is modal and PerformClick returns only after it closes, so its action
                ' is registered first and run by the timer.
                d.InDialog(Of frmRMHCustomer)(
                    Sub(c)
                        ' Setting Text alone does not filter. The key-up handler is called
                        ' directly, as a keystroke would call it.
                        c.txtFilter.Text = "Tools" : FormDriver.CallPrivate(c, "txtFilter_KeyUp", c.txtFilter, New KeyEventArgs(Keys.S))
                        ' The filter must leave exactly one customer, which Single asserts, and a
                        ' double-click picks it.
                        FormDriver.DoubleClickRow(c, FormDriver.Rows(c.gvData).Single())
                    End Sub)
                f.btnSelectCustomer.PerformClick()
                ' Acme Tools has price level 1 (PriceA) and last bought item 1 of the two items under R-100
                Assert.Equal("C003 - Acme Tools", f.lblCustomer.Text)
                ' Skip(1) passes over the customer row. The next two rows are repriced for the new
                ' customer.
                Assert.Equal({"R-100 1 21.00", "R-200 2 10.50"}, Priced(f.gvData).Skip(1).Take(2))
                ' Registered before the double-click below opens the item picker.
                d.InDialog(Of frmRMHItem)(Sub(i) FormDriver.DoubleClickRow(i, FormDriver.Rows(i.gvData).Single(Function(r) CStr(r.Cells("ItemLookupCode").Value) = "HW-003")))
                ' Row 3 is the unmatched R-999 line.
                FormDriver.DoubleClickRow(f, FormDriver.Rows(f.gvData)(3))
                ' R-999 now holds item 6 at 15.00, the picked item's base price.
                Assert.Equal("R-999 6 15.00", Priced(f.gvData)(3))
            End Sub)
    End Sub

    <Fact>
    Public Sub ItemReOrderInformation_SupplierAndTextFilters_ExportAndFixRestockLevel()
        ScreensData.NewSeededCatalog()
        Dim export = IO.Path.Combine(IO.Path.GetTempPath(), "reorder-" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".xlsx")
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHItemReOrderInfo())
                ' Before any filter all six items show, each with its suggested restock level.
                Assert.Equal({"GD-001 30", "GD-002 0", "HW-001 12", "HW-001B 0", "HW-002 6", "HW-003 3"},
                             FormDriver.Rows(f.gvData).Select(Function(r) r.Cells("ItemLookupCode").Value & " " & r.Cells("SuggestedRestockLevel").Value))
                ' The second entry of the supplier checklist is ticked.
                f.chkSupplierList.SetItemChecked(1, True) ' Hardware Supplies Pty
                f.btnApplyFilter.PerformClick()
                Assert.Equal({"HW-001", "HW-002", "HW-003"}, FormDriver.Column(f.gvData, "ItemLookupCode"))
                f.txtFilter.Text = "HW-002" : FormDriver.CallPrivate(f, "txtFilter_KeyUp", f.txtFilter, New KeyEventArgs(Keys.D2))
                Assert.Equal({"HW-002"}, FormDriver.Column(f.gvData, "ItemLookupCode"))
                f.txtFilter.Text = "" : FormDriver.CallPrivate(f, "txtFilter_KeyUp", f.txtFilter, New KeyEventArgs(Keys.Back))
                d.FilePath = export : d.Watch(f.SaveFileDialog1)
                ' The export's save dialog is answered with the temp path set just above.
                FormDriver.ClickTool(f, "Export Excel")
                ' the server goes away after the list loaded: the error, not "Done", comes once the wait form has gone
                Dim strConnection = g_strConnectionString
                ' Pointing the connection at an unreachable port with a short timeout makes this
                ' first Fix fail.
                g_strConnectionString = "Data Source=127.0.0.1,1; Initial Catalog=HQ; User ID=sa; Password=standin; Connection Timeout=2"
                FormDriver.ClickTool(f, "Fix ReStock Level")
                ' n marks how many messages came before, so the wait ends on the first new one.
                Dim n = d.Messages.Count
                d.WaitUntil(Function() d.Messages.Count > n)
                ' The connection is restored before the assertions, so the second Fix can succeed.
                g_strConnectionString = strConnection
                ' Exactly one message followed the failed run, and it is the connection error.
                Assert.StartsWith("Error: Snix_Connect", d.Messages.Skip(n).Single())
                FormDriver.ClickTool(f, "Fix ReStock Level")
                d.WaitFor("Information: Done")
                f.btnResetFilter.PerformClick()
                Assert.Equal(6, FormDriver.Rows(f.gvData).Length)
                ' Only one "Done" appears, so the failed run reported only its error.
                Assert.Equal({"Information: Exported Successfully!", "Information: Done"}, d.Messages.Where(Function(m) m.StartsWith("Information")))
            End Sub)
        ' The exported file holds the filtered three items, not all six.
        Dim sheet = clsMethods.ReadExcelToDataTables(export, True)(0)
        Assert.Equal({"HW-001", "HW-002", "HW-003"}, sheet.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Item Lookup Code"))))
        Assert.False(sheet.Columns.Contains("ID"))
        ' After the fix each listed item's RestockLevel equals its ReorderPoint, for example item
        ' 6 with 3 and 3.
        Assert.Equal({"1 12 12", "2 6 6", "3 0 0", "6 3 3"},
                     StandInDatabase.Query("SELECT [ItemID], [ReorderPoint], [RestockLevel] FROM [ItemDynamic] WHERE [ItemID] IN (1,2,3,6) ORDER BY [ItemID]").
                     Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & r(2)))
    End Sub

    <Fact>
    Public Sub POPlannerFixUp_ListOpenDetailRecalculateAndProcess()
        ScreensData.NewSeededCatalog()
        FormDriver.Run(
            Sub(d)
                Dim f = d.OpenChild(New frmRMHWS())
                ' Only worksheet PO-7001 is pending approval.
                Assert.Equal({"PO-7001"}, FormDriver.Column(f.gvData, "PONumber"))
                d.InDialog(Of frmRMHWS_PODetail)(
                    Sub(p)
                        Assert.Equal({"PO-7001", "HW-001 HW-002"}, {p.lblReference.Text, String.Join(" ", FormDriver.Column(p.gvData, "ItemLookupCode"))})
                        p.btnRecalculate.PerformClick()
                        p.btnProcess.PerformClick()
                        ' Cancel closes the detail after Process has run.
                        p.btnCancel.PerformClick()
                    End Sub)
                ' The double-click opens the detail dialog whose action was registered above.
                FormDriver.DoubleClickRow(f, FormDriver.Rows(f.gvData).Single())
            End Sub)
        ' item 1 updated to its suggestion, item 2 (enough stock) deleted, item 6 (missing, below its level) inserted
        Assert.Equal({"1 7 R-100", "6 2 R-600"},
                     StandInDatabase.Query("SELECT [ItemID], [QuantityOrdered], [OrderNumber] FROM [Worksheet_PurchaseOrder] WHERE [WorksheetID]=7 ORDER BY [ItemID]").
                     Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1)) & " " & r(2)))
    End Sub

    <Fact>
    Public Sub POPlannerFixUp_ProcessLeavesALineWithoutSuggestionAsItIs()
        ScreensData.NewSeededCatalog()
        ' item 3 is not this supplier's, so Re-calculate gives its line no suggestion
        StandInDatabase.Execute("INSERT INTO [Worksheet_PurchaseOrder] ([WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate]) VALUES (7, 'Garden Rake', 2, 3, 0, 'R-300', 15, 1, 0)")
        FormDriver.Run(
            Sub(d)
                ' The detail is opened directly on the first pending worksheet, without a main
                ' window.
                Dim p As New frmRMHWS_PODetail(clsDbWorksheetHeader_PurchaseOrder.GetPendingApprovePOPlanner().DefaultView(0))
                p.Show()
                p.btnRecalculate.PerformClick()
                p.btnProcess.PerformClick()
            End Sub)
        Assert.Equal({"1 7 R-100", "3 2 R-300", "6 2 R-600"},
                     StandInDatabase.Query("SELECT [ItemID], [QuantityOrdered], [OrderNumber] FROM [Worksheet_PurchaseOrder] WHERE [WorksheetID]=7 ORDER BY [ItemID]").
                     Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1)) & " " & r(2)))
    End Sub

    <Fact>
    Public Sub SuggestedOrderQuantity_IsLevelLessStock_ZeroAtOrAboveLevel_NewLineForMissingItem()
        ScreensData.NewSeededCatalog()
        FormDriver.Run(
            Sub(d)
                Dim ws = clsDbWorksheetHeader_PurchaseOrder.GetPendingApprovePOPlanner().DefaultView(0)
                Dim p As New frmRMHWS_PODetail(ws)
                p.Show()
                p.btnRecalculate.PerformClick()
                ' Each row reads "lookup code, ordered, suggested, row colour", sorted because
                ' grid order is not tested. HW-003 is the new line with 0 ordered and 2 suggested.
                Assert.Equal({"HW-001 4 7 LightBlue", "HW-002 3 0 LightSalmon", "HW-003 0 2 LightGreen"},
                             FormDriver.Rows(p.gvData).Select(Function(r) r.Cells("ItemLookupCode").Value & " " & r.Cells("QuantityOrdered").Value & " " &
                                 r.Cells("SuggestedOrderQty").Value & " " & r.RowSelectorAppearance.BackColor.Name).OrderBy(Function(x) x))
                ' After a recalculation Process is enabled.
                Assert.True(p.btnProcess.Enabled)
            End Sub)
    End Sub
End Class
