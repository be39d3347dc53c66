Imports System.Data.SqlClient


''' <summary>
''' The data-access layer (clsDb* classes) against the SQL Server stand-in, each test on a new catalog.
''' </summary>
Public Class DataAccessTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test here starts on its own empty
    ''' catalog; the consecutive-identity check and the customer count further down depend on that.
    ''' </summary>
    Public Sub New()
        UseNewCatalog("dal")
    End Sub

    <Fact>
    Public Sub InsertReturnsNewIdentity_UpdateByIdSetsOnlyTheNamedColumn()
        ' As frmRMHImporting inserts a hold: on one connection inside a transaction.
        Dim intFirst, intSecond As Integer
        ' Both holds go in on one open connection inside one transaction. Without the Commit,
        ' disposing the connection would roll both inserts back.
        Using cn As New SqlConnection(g_strConnectionString)
            cn.Open()
            Dim tX = cn.BeginTransaction()
            intFirst = clsDbTransactionHold.Insert(cn, tX, 0, 1, "first", 0, "", 0, 0, 0, True, 7, 0, False, 0, 0, 0, 0, 0, Now, Now, False, "R1", 0, False, 0, "", "", 0, 0, 0, 0, 0, 0, 0, Guid.NewGuid)
            intSecond = clsDbTransactionHold.Insert(cn, tX, 0, 1, "second", 0, "", 0, 0, 0, True, 7, 0, False, 0, 0, 0, 0, 0, Now, Now, False, "R2", 0, False, 0, "", "", 0, 0, 0, 0, 0, 0, 0, Guid.NewGuid)
            tX.Commit()
        End Using
        ' The identities are consecutive only because nothing else inserts into TransactionHold
        ' between the two calls on this new catalog.
        Assert.Equal(intFirst + 1, intSecond)

        ' Update takes the row ID and a parameter named after the column to set. The checks below
        ' show that HoldComment and ReferenceNumber keep their inserted values, and that the
        ' second row's Comment stays empty.
        clsDbTransactionHold.Update(intFirst, New SqlParameter("@Comment", "changed"))

        Dim ds As New DataSet
        Using cn As New SqlConnection(g_strConnectionString)
            ' FillSort takes the sort text, the connection and an ID filter. It puts its rows in a
            ' table named "TransactionHold".
            clsDbTransactionHold.FillSort(ds, "[ID]", cn, intFirst)
        End Using
        Dim row = ds.Tables("TransactionHold").Rows(0)
        Assert.Equal(New Object() {intFirst, "first", "changed", "R1"}, New Object() {row("ID"), row("HoldComment"), row("Comment"), row("ReferenceNumber")})
        ' A direct SQL read of the other row proves Update touched only the row whose ID it was
        ' given.
        Assert.Equal("", Query("SELECT [Comment] FROM [TransactionHold] WHERE [ID] = " & intSecond).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub OrderInsertReturnsItsIdentity_UpdateSetsTotalOnly()
        ' The values that clsEDIFileImportingHelper passes for a new order.
        Dim dtNow As New Date(2024, 5, 1, 10, 0, 0)
        Dim intID As Integer
        Using cn As New SqlConnection(g_strConnectionString)
            cn.Open()
            ' InsertOrder is passed Nothing for the transaction and returns the new order's
            ' identity. By the later assertion, 3 lands in StoreID, 7 in CustomerID, "PO-1" in
            ' ReferenceNumber and True in Taxable.
            intID = clsDbOrder.InsertOrder(cn, Nothing, 3, False, dtNow, 2, "1 Main St", 7, 0, False, 0, 0, 0, dtNow, dtNow.AddDays(760), True, 0, "PO-1", 0, False, 0, "", "", 0, 0, 0, 0, 0, 0, 0, Guid.NewGuid())

            ' Only @Total is passed, so every other column must keep its inserted value.
            clsDbOrder.Update(cn, Nothing, intID, New SqlParameter() {New SqlParameter("@Total", 110D)})
        End Using

        Dim row = Query("SELECT [StoreID], [CustomerID], [ReferenceNumber], [Taxable], [Tax], [Total] FROM [Order] WHERE [ID] = " & intID).Rows(0)
        Assert.Equal(New Object() {3, 7, "PO-1", True, 0D, 110D}, row.ItemArray)
    End Sub

    <Fact>
    Public Sub GetDataTableAndGetDataTableLikeFilterByTheirParameters()
        ' The typed customer table supplies the column layout that InsertRow fills from the column
        ' and value pairs after it.
        Dim dt As New clsDbCustomer.clsDtCustomer
        InsertRow(dt, "AccountNumber", "C1", "Company", "Acme Hardware Ltd")
        InsertRow(dt, "AccountNumber", "C2", "Company", "Acme Tools")
        InsertRow(dt, "AccountNumber", "C3", "Company", "Bolt Supplies")

        ' GetDataTable matches the parameter exactly, so only the C2 row comes back.
        Dim dtExact = clsDbCustomer.GetDataTable({New SqlParameter("@AccountNumber", "C2")})
        ' GetDataTableLike uses the value as a LIKE pattern. "Acme%" matches both Acme companies
        ' and not "Bolt Supplies".
        Dim dtLike = clsDbCustomer.GetDataTableLike(New SqlParameter("@Company", "Acme%"))

        Assert.Equal({"Acme Tools"}, dtExact.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Company"))))
        ' The LIKE result is sorted before comparing, because the query's row order is not part of
        ' what is tested.
        Assert.Equal({"C1", "C2"}, dtLike.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("AccountNumber"))).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub OrderByCheckPassesAColumnListAndRejectsOtherText()
        Dim dt As New clsDbCustomer.clsDtCustomer
        InsertRow(dt, "LastName", "Adams")
        InsertRow(dt, "LastName", "Young")
        Dim ds As New DataSet
        ' A sort with a direction and a second column passes the check. Young coming before Adams
        ' shows the DESC was applied.
        clsDbCustomer.FillSort(ds, "[LastName] DESC, ID", New SqlParameter("@Company", ""))
        Assert.Equal("Young", ds.Tables("Customer").Rows(0)("LastName"))

        ' The one CheckOrderBy kept in each class that had several copies.
        Const strBad As String = "ID; DELETE FROM [Customer]"
        ' Each of the four classes must check the sort text before running it.
        For Each actCall As Action In {
                Sub() clsDbCustomer.FillSort(New DataSet, strBad, New SqlParameter("@Company", "")),
                Sub() clsDbOrderEntry.GetDataTableSort(strBad),
                Sub() clsDbTransactionHoldEntry.GetDataSetSort(strBad),
                Sub() clsDbWorksheetHeader_MasterPO.GetDataTableSort(strBad)}
            ' ThrowsAny accepts any exception type. ToString includes inner exceptions, so the
            ' text is found even when it is wrapped.
            Assert.Contains("Invalid sort", Assert.ThrowsAny(Of Exception)(actCall).ToString())
        Next
        ' Both customers are still there, so the DELETE after the semicolon never ran.
        Assert.Equal(2, CInt(Query("SELECT COUNT(*) FROM [Customer]").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub TypedDataSetsFillTheirTypedTableUnderTheTableName()
        ' InsertRow with only a typed table adds one row to that table.
        InsertRow(New clsDbSupplierList.clsDtSupplierList)
        InsertRow(New clsDbSupplier.clsDtSupplier)
        InsertRow(New clsDbPOD_Receipt.clsDtPOD_Receipt)

        ' Each tuple holds the filled DataSet, the table name expected in it and the typed table
        ' class expected under that name.
        For Each pair In {New Tuple(Of DataSet, String, Type)(clsDbSupplierList.GetDataSet(), "SupplierList", GetType(clsDbSupplierList.clsDtSupplierList)),
                          New Tuple(Of DataSet, String, Type)(clsDbSupplier.GetDataSet(), "Supplier", GetType(clsDbSupplier.clsDtSupplier)),
                          New Tuple(Of DataSet, String, Type)(clsDbPOD_Receipt.GetDataSet(), "POD_Receipt", GetType(clsDbPOD_Receipt.clsDtPOD_Receipt))}
            Assert.Equal(1, pair.Item1.Tables.Count)
            Assert.IsType(pair.Item3, pair.Item1.Tables(pair.Item2))
            Assert.Equal(1, pair.Item1.Tables(pair.Item2).Rows.Count)
        Next
    End Sub


End Class
