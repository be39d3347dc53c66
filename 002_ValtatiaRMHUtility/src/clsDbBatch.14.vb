' Reads and deletes rows of the SQL Server Batch table. It also runs reporting queries that total
' a closed batch's tender totals and its transaction entries per department, alongside their
' Accounting ledger accounts. Methods that take an SqlConnection, with or without an
' SqlTransaction, run inside the caller's unit of work. Methods without one open their own
' connection from mdlDeclaration.g_strConnectionString and close it before returning. The
' ParamArray overloads turn each SqlParameter's name into a column filter, so callers pick columns
' by how they name parameters. The nested typed table is named Batch, so adapter fills into a
' DataSet that already holds it load into it by that name.
Option Explicit On
Option Strict Off

Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbBatch
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            ' The column list is spelled out in the same order as the typed table's column fields.
            ' The identical text is repeated in FillLikeSort and Fill, so a new Batch column has
            ' to be added to all three.
            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam In aspParams
                ' The same name is used both as the SQL placeholder and, with the @ trimmed, as
                ' the bracketed column name. Checking it here fails early with the offending name
                ' instead of sending a malformed statement to the server.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Only the column name enters the SQL text; the value itself always travels in
                    ' the parameter.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Nothing or DBNull is not a String, so such a value lands here and yields "=
                    ' NULL", which matches no row under SQL Server's default ANSI_NULLS setting.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Join concatenates with the separator, so two parameters give "WHERE [StoreID] =
            ' @StoreID AND [Status] LIKE @Status".
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The command runs on the caller's connection, inside stTransaction when one is given.
            ' Fill opens and closes a closed connection by itself, but a non-Nothing transaction
            ' requires the connection to be open already.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The caller's own parameter objects are attached, supplying the values for the
                ' placeholders built above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Rows go into the DataSet table named Batch, which the adapter creates if it
                    ' is absent. A second call appends more rows, or refreshes matching rows when
                    ' that table has a primary key.
                    sdaAdapter.Fill(dsDataSet, "Batch")
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            ' Rethrown before the general handler so the abort keeps its own type instead of being
            ' wrapped in an ApplicationException.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters exactly as FillLike does, then appends an optional ORDER BY after the WHERE clause,
    ''' once the sort text has passed the pattern check.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' The sort text is spliced into the SQL. Only a comma-separated list of column names,
            ' each optionally followed by ASC or DESC, is accepted, so "[ClosingTime] DESC,
            ' [BatchNumber]" passes, while quotes, semicolons, parentheses and hyphens are rejected.
            ' A null sort is treated as empty for this check.
            If Not Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' Empty or whitespace-only sort text adds no ORDER BY, so rows come back in whatever
            ' order the server chooses.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Batch")
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads only the rows whose BatchNumber equals intBatchNumber. A number with no matching row
    ''' adds no rows to the target table.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intBatchNumber As Integer)
        Try
            Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers the SQL type from the Integer argument, so the parameter is
                ' sent as int.
                scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "Batch")
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens and closes its own connection, so the delete commits by itself and cannot take part in
    ''' a caller's transaction. Use the overload taking a connection and transaction for that.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intBatchNumber As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                    ' The affected-row count is discarded, so deleting a batch number that does
                    ' not exist completes silently.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Delete: Error deleting data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters by equality for every value type, strings included, unlike FillLike. With no
    ''' parameters no WHERE is added, so every row of Batch is removed.
    ''' </summary>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "DELETE FROM [Batch]"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next
                ' Two parameters give "DELETE FROM [Batch] WHERE [StoreID] = @StoreID AND [Status]
                ' = @Status".
                If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Delete: Error deleting data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the caller's connection, which must already be open because ExecuteNonQuery does not
    ''' open it. If that connection has a pending local transaction, SqlClient rejects a command not
    ''' enlisted in it, and the overload taking stTransaction is needed.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intBatchNumber As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Delete: Error deleting data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same column-per-parameter equality filter as the ParamArray overload above, but
    ''' on the caller's open connection and without a transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "DELETE FROM [Batch]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Delete: Error deleting data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enlisting in stTransaction makes the delete commit or roll back together with the caller's
    ''' other work on that transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intBatchNumber As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [Batch] WHERE [BatchNumber] = @BatchNumber"
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Delete: Error deleting data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Combines the column-per-parameter equality filter with the caller's connection and
    ''' transaction. An empty parameter list still deletes every row, but within the transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSQL = "DELETE FROM [Batch]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.Delete: Error deleting data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a ledger account from the Accounting row matched by table and field names. It picks
    ''' CreditAccount when blnIsCreditAccount is True and DebitAccount otherwise, and falls back to
    ''' the empty string.
    ''' </summary>
    Public Shared Function GetAccountGL(ByVal strTableName As String, ByVal strFieldName As String, ByVal blnIsCreditAccount As Boolean) As String
        Dim strAccount As String = ""
        Try
            Dim strSQL As String
            If blnIsCreditAccount Then
                ' TOP 1 has no ORDER BY, so if several Accounting rows share the same table and
                ' field names, the server decides which one is read.
                strSQL = "SELECT Top 1 [CreditAccount]"
            Else
                strSQL = "SELECT Top 1 [DebitAccount]"
            End If
            strSQL &= " FROM [Accounting]"
            strSQL &= " WHERE [TableName]=@TableName AND [FieldName]=@FieldName"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add(New SqlParameter("@TableName", strTableName))
                    scCommand.Parameters.Add(New SqlParameter("@FieldName", strFieldName))
                    ' ExecuteScalar reads only the first column of the first row, the single
                    ' account column selected above.
                    Dim objResult As Object = scCommand.ExecuteScalar()
                    ' A matching row whose chosen account is NULL leaves the empty default in
                    ' place.
                    If objResult IsNot DBNull.Value Then strAccount = CStr(objResult)
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetAccountGL: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
        Return strAccount
    End Function

    ''' <summary>
    ''' Returns closed batches only, those with ClosingTime set, highest batch number first, with
    ''' register and store details joined in. The flag and the optional arguments narrow the list
    ''' further.
    ''' </summary>
    Friend Shared Function GetBatches(ByVal blnIncludedExported As Boolean, Optional ByVal intBatchNumber As Integer = -1, Optional ByVal dtmClosingDate As Nullable(Of DateTime) = Nothing) As DataTable
        Dim dtBatches As DataTable
        Try
            ' The INNER JOIN to Store drops batches whose StoreID has no Store row. The LEFT JOIN
            ' to Register keeps batches without a register, with RegisterNumber and RegisterName
            ' left NULL.
            Dim strSQL As String = "SELECT b.[BatchNumber], b.[Status], r.[Number] AS [RegisterNumber], r.[Description] AS [RegisterName] , b.[OpeningTime], b.[ClosingTime], b.[OpeningTotal], b.[ClosingTotal], b.[TotalTendered], b.[TenderRoundingError], b.[PaidOnAccount], b.[PaidToAccount], b.[CustomerDepositMade], b.[CustomerDepositRedeemed], isnull(b.[ValtatiaExported],0) AS [ValtatiaExported], s.[Name] AS [StoreName] FROM [Batch] AS b INNER JOIN [Store] AS s ON b.[StoreID] = s.[ID] LEFT JOIN [Register] AS r ON b.[RegisterID] = r.[ID] WHERE b.[ClosingTime] IS NOT NULL"
            ' A NULL ValtatiaExported counts as not exported, matching the isnull(...,0) in the
            ' select list.
            If Not blnIncludedExported Then strSQL &= " AND (b.[ValtatiaExported] IS NULL OR b.[ValtatiaExported]=0)"
            ' A batch number of zero or below, including the default -1, applies no batch filter.
            If intBatchNumber > 0 Then strSQL &= " AND b.[BatchNumber]=@BatchNumber"
            ' The date filter applies only when the batch number is left at exactly -1. A positive
            ' number ignores the date, and 0 or another negative value drops both filters. Casting
            ' to Date compares calendar days only, so a batch closed at 23:10 matches a parameter
            ' holding that day at 00:00.
            If dtmClosingDate.HasValue AndAlso intBatchNumber = -1 Then strSQL &= " AND CAST(b.[ClosingTime] AS Date)= CAST(@ClosingTime AS Date)"
            strSQL &= " ORDER BY b.[BatchNumber] DESC"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    If intBatchNumber > 0 Then scCommand.Parameters.Add(New SqlParameter("@BatchNumber", intBatchNumber))
                    ' The parameter is added whenever a date is supplied, even when its clause was
                    ' not appended; SQL Server accepts an unreferenced parameter. CObj boxes the
                    ' Nullable, which holds a value here, as a plain DateTime, so the parameter is
                    ' sent as a date-time.
                    If dtmClosingDate.HasValue Then scCommand.Parameters.Add(New SqlParameter("@ClosingTime", CObj(dtmClosingDate)))
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' The table is named Batch, but its columns are this query's aliases, such
                        ' as RegisterName and StoreName, not the typed Batch layout.
                        dtBatches = New DataTable("Batch")
                        sdaAdapter.Fill(dtBatches)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetBatches: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
        Return dtBatches
    End Function

    ''' <summary>
    ''' Returns one row per tender total recorded for the batch, with the opening, shift and closing
    ''' amounts. Each row also carries the tender's OverShort credit account and Collected debit
    ''' account, found in Accounting by tender ID as DetailID.
    ''' </summary>
    Friend Shared Function GetBatchTenderTotal(ByVal intBatchNumber As Integer) As DataTable
        Dim dtBatches As DataTable
        Try
            Dim strSQL As String = "SELECT b.[BatchNumber], tt.[Open] AS [OpeningTotal], tt.[Shift] AS [ShiftTotal], tt.[Close] AS [ClosingTotal], [AccountingOverShort].CreditAccount, [AccountingCollected].[DebitAccount] AS [TenderTotalCollectedDebitAccount]"
            strSQL &= " FROM [TenderTotals] AS tt"
            strSQL &= " INNER JOIN [Batch] AS b ON tt.[BatchNumber] = b.[BatchNumber]"
            strSQL &= " INNER JOIN [Tender] AS t ON tt.[TenderID] = t.[ID]"
            ' Both Accounting joins are INNER, so a tender lacking either its OverShort or its
            ' Collected Accounting row is left out of the result entirely.
            strSQL &= " INNER JOIN [Accounting] AS [AccountingOverShort] ON tt.TenderID = [AccountingOverShort].DetailID AND [AccountingOverShort].TableName='TenderTotals' AND [AccountingOverShort].FieldName='OverShort'"
            strSQL &= " INNER JOIN [Accounting] AS [AccountingCollected] ON tt.TenderID = [AccountingCollected].DetailID AND [AccountingCollected].TableName='TenderTotals' AND [AccountingCollected].FieldName='Collected'"
            strSQL &= " WHERE tt.[BatchNumber]=@BatchNumber"
            ' Rows are sorted by tender description, though the description itself is not
            ' returned.
            strSQL &= " ORDER BY t.[Description]"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add(New SqlParameter("@BatchNumber", intBatchNumber))
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dtBatches = New DataTable("Batch")
                        sdaAdapter.Fill(dtBatches)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetBatches: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
        Return dtBatches
    End Function

    ''' <summary>
    ''' Totals a batch's transaction entries per item department. Each row carries the department's
    ''' Sales debit and credit accounts, and its Commission credit account returned as
    ''' TrackingCategory.
    ''' </summary>
    Friend Shared Function GetBatchSalesGroupByDepartment(ByVal intBatchNumber As Integer) As DataTable
        Dim dtBatches As DataTable
        Try
            ' Amounts are summed per line as price times quantity. Lines of 11 x 2 with tax 2 and
            ' 5.5 x 1 with tax 0.5 give SalesAmountIncGST 27.5, SalesTax 2.5 and SalesAmountExGST
            ' 25. CostOfGoodsSold sums cost times quantity the same way.
            Dim strSQL As String = "select  Item.DepartmentID , [Department].Name, [Accounting].DebitAccount, [Accounting].CreditAccount, [Accounting2].CreditAccount AS [TrackingCategory], SUM(TransactionEntry.SalesTax) AS [SalesTax] ,(SUM (TransactionEntry.Price * TransactionEntry.Quantity) - SUM(TransactionEntry.SalesTax)) AS [SalesAmountExGST], SUM (TransactionEntry.Price * TransactionEntry.Quantity) AS [SalesAmountIncGST], SUM(TransactionEntry.Cost * TransactionEntry.Quantity) AS [CostOfGoodsSold] FROM [TransactionEntry] LEFT JOIN [Transaction] ON TransactionEntry.TransactionNumber = [Transaction].TransactionNumber LEFT JOIN [Item] ON TransactionEntry.ItemID = Item.ID LEFT JOIN [Department] ON [Item].DepartmentID = [Department].ID LEFT JOIN [Accounting] ON [Department].ID = [Accounting].DetailID AND [Accounting].TableName='Department'"
            ' This text continues the ON clause of the Accounting join rather than a WHERE.
            ' Departments without a Sales Accounting row therefore still appear, with NULL
            ' accounts, instead of being dropped.
            strSQL &= " AND [Accounting].FieldName='Sales'"
            strSQL &= " LEFT JOIN [Accounting] AS [Accounting2] ON [Department].ID = [Accounting2].DetailID AND [Accounting2].TableName='Department' AND [Accounting2].FieldName='Commission'"
            strSQL &= " WHERE BatchNumber=@BatchNumber"
            ' The account columns are grouped on as well, because they are selected unaggregated.
            ' Entries whose item is not found all group together under a NULL DepartmentID.
            strSQL &= " GROUP BY Item.DepartmentID, [Department].Name, [Accounting].DebitAccount, [Accounting].CreditAccount, [Accounting2].CreditAccount"
            strSQL &= " ORDER BY [Department].[Name]"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add(New SqlParameter("@BatchNumber", intBatchNumber))
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dtBatches = New DataTable("Batch")
                        sdaAdapter.Fill(dtBatches)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetBatches: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
        Return dtBatches
    End Function

    ''' <summary>
    ''' Produces the same per-department totals as GetBatchSalesGroupByDepartment, and the amount
    ''' columns do not change with the flag. Only the Accounting row joined for the debit and credit
    ''' columns changes: FieldName Sales when blnIsGettingSales is True, which builds the identical
    ''' query, or Cost otherwise.
    ''' </summary>
    Friend Shared Function GetBatchDataGroupByDepartment(ByVal intBatchNumber As Integer, ByVal blnIsGettingSales As Boolean) As DataTable
        Dim dtBatches As DataTable
        Try
            Dim strSQL As String = "select  Item.DepartmentID , [Department].Name, [Accounting].DebitAccount, [Accounting].CreditAccount, [Accounting2].CreditAccount AS [TrackingCategory], SUM(TransactionEntry.SalesTax) AS [SalesTax] ,(SUM (TransactionEntry.Price * TransactionEntry.Quantity) - SUM(TransactionEntry.SalesTax)) AS [SalesAmountExGST], SUM (TransactionEntry.Price * TransactionEntry.Quantity) AS [SalesAmountIncGST], SUM(TransactionEntry.Cost * TransactionEntry.Quantity) AS [CostOfGoodsSold] FROM [TransactionEntry] LEFT JOIN [Transaction] ON TransactionEntry.TransactionNumber = [Transaction].TransactionNumber LEFT JOIN [Item] ON TransactionEntry.ItemID = Item.ID LEFT JOIN [Department] ON [Item].DepartmentID = [Department].ID LEFT JOIN [Accounting] ON [Department].ID = [Accounting].DetailID AND [Accounting].TableName='Department'"
            If blnIsGettingSales Then
                ' Like the Sales text in GetBatchSalesGroupByDepartment, both branches extend the
                ' join's ON clause, so departments missing the chosen Accounting row keep NULL
                ' accounts rather than vanishing.
                strSQL &= " AND [Accounting].FieldName='Sales'"
            Else
                strSQL &= " AND [Accounting].FieldName='Cost'"
            End If
            strSQL &= " LEFT JOIN [Accounting] AS [Accounting2] ON [Department].ID = [Accounting2].DetailID AND [Accounting2].TableName='Department' AND [Accounting2].FieldName='Commission'"
            strSQL &= " WHERE BatchNumber=@BatchNumber"
            strSQL &= " GROUP BY Item.DepartmentID, [Department].Name, [Accounting].DebitAccount, [Accounting].CreditAccount, [Accounting2].CreditAccount"
            strSQL &= " ORDER BY [Department].[Name]"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add(New SqlParameter("@BatchNumber", intBatchNumber))
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        dtBatches = New DataTable("Batch")
                        sdaAdapter.Fill(dtBatches)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbBatch.GetBatches: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
        Return dtBatches
    End Function

    Partial Friend Class clsDtBatch
        Inherits TypedTableBase(Of clsDrBatch)
        ''' <summary>
        ''' Each field holds the reference to one table column, in the same order as the columns
        ''' selected by the Fill methods.
        ''' </summary>
        Private m_dcCustomerDepositMade As System.Data.DataColumn
        Private m_dcCustomerDepositRedeemed As System.Data.DataColumn
        Private m_dcLastUpdated As System.Data.DataColumn
        Private m_dcStoreID As System.Data.DataColumn
        Private m_dcBatchNumber As System.Data.DataColumn
        Private m_dcStatus As System.Data.DataColumn
        Private m_dcRegisterID As System.Data.DataColumn
        Private m_dcOpeningTime As System.Data.DataColumn
        Private m_dcClosingTime As System.Data.DataColumn
        Private m_dcOpeningTotal As System.Data.DataColumn
        Private m_dcClosingTotal As System.Data.DataColumn
        Private m_dcSales As System.Data.DataColumn
        Private m_dcReturns As System.Data.DataColumn
        Private m_dcTax As System.Data.DataColumn
        Private m_dcSalesPlusTax As System.Data.DataColumn
        Private m_dcCommission As System.Data.DataColumn
        Private m_dcPaidOut As System.Data.DataColumn
        Private m_dcDropped As System.Data.DataColumn
        Private m_dcPaidOnAccount As System.Data.DataColumn
        Private m_dcPaidToAccount As System.Data.DataColumn
        Private m_dcCustomerCount As System.Data.DataColumn
        Private m_dcNoSalesCount As System.Data.DataColumn
        Private m_dcAbortedTransCount As System.Data.DataColumn
        Private m_dcTotalTendered As System.Data.DataColumn
        Private m_dcTotalChange As System.Data.DataColumn
        Private m_dcDiscounts As System.Data.DataColumn
        Private m_dcCostOfGoods As System.Data.DataColumn
        Private m_dcLayawayPaid As System.Data.DataColumn
        Private m_dcLayawayClosed As System.Data.DataColumn
        Private m_dcShipping As System.Data.DataColumn
        Private m_dcDBTimeStamp As System.Data.DataColumn
        Private m_dcTenderRoundingError As System.Data.DataColumn
        Private m_dcDebitSurcharge As System.Data.DataColumn
        Private m_dcCashBackSurcharge As System.Data.DataColumn
        Private m_dcVouchers As System.Data.DataColumn
        Private m_dcSyncGuid As System.Data.DataColumn
        ''' <summary>
        ''' TableName is set to Batch, the same source table name the Fill methods pass to the
        ''' adapter. An adapter filling a DataSet that already holds this typed table therefore
        ''' loads into it by name instead of creating an untyped table.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Batch"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Row change events typed with the Batch row handler, giving subscribers the Batch row
        ''' type instead of a plain DataRow.
        ''' </summary>
        Public Event BatchRowChanging As BatchRowChangeEventHandler
        Public Event BatchRowChanged As BatchRowChangeEventHandler
        Public Event BatchRowDeleting As BatchRowChangeEventHandler
        Public Event BatchRowDeleted As BatchRowChangeEventHandler
    End Class
End Class
