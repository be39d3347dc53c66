Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

#Region "UPDATE: Batch (9)"

    ''' <summary>
    ''' Update one or more fields in a record in table "Batch".
    ''' </summary>
    ''' <param name="decCustomerDepositMade">Value to store in "CustomerDepositMade" field.</param>
    ''' <param name="decCustomerDepositRedeemed">Value to store in "CustomerDepositRedeemed" field.</param>
    ''' <param name="dtLastUpdated">Value to store in "LastUpdated" field.</param>
    ''' <param name="intStoreID">Value to store in "StoreID" field.</param>
    ''' <param name="intBatchNumber">BatchNumber of the record to update.</param>
    ''' <param name="shtStatus">Value to store in "Status" field.</param>
    ''' <param name="intRegisterID">Value to store in "RegisterID" field.</param>
    ''' <param name="dtOpeningTime">Value to store in "OpeningTime" field. An empty
    ''' "Nullable(Of DateTime)" will insert "DBNull" in the database.</param>
    ''' <param name="dtClosingTime">Value to store in "ClosingTime" field. An empty
    ''' "Nullable(Of DateTime)" will insert "DBNull" in the database.</param>
    ''' <param name="decOpeningTotal">Value to store in "OpeningTotal" field.</param>
    ''' <param name="decClosingTotal">Value to store in "ClosingTotal" field.</param>
    ''' <param name="decSales">Value to store in "Sales" field.</param>
    ''' <param name="decReturns">Value to store in "Returns" field.</param>
    ''' <param name="decTax">Value to store in "Tax" field.</param>
    ''' <param name="decSalesPlusTax">Value to store in "SalesPlusTax" field.</param>
    ''' <param name="decCommission">Value to store in "Commission" field.</param>
    ''' <param name="decPaidOut">Value to store in "PaidOut" field.</param>
    ''' <param name="decDropped">Value to store in "Dropped" field.</param>
    ''' <param name="decPaidOnAccount">Value to store in "PaidOnAccount" field.</param>
    ''' <param name="decPaidToAccount">Value to store in "PaidToAccount" field.</param>
    ''' <param name="intCustomerCount">Value to store in "CustomerCount" field.</param>
    ''' <param name="intNoSalesCount">Value to store in "NoSalesCount" field.</param>
    ''' <param name="intAbortedTransCount">Value to store in "AbortedTransCount" field.</param>
    ''' <param name="decTotalTendered">Value to store in "TotalTendered" field.</param>
    ''' <param name="decTotalChange">Value to store in "TotalChange" field.</param>
    ''' <param name="decDiscounts">Value to store in "Discounts" field.</param>
    ''' <param name="decCostOfGoods">Value to store in "CostOfGoods" field.</param>
    ''' <param name="decLayawayPaid">Value to store in "LayawayPaid" field.</param>
    ''' <param name="decLayawayClosed">Value to store in "LayawayClosed" field.</param>
    ''' <param name="decShipping">Value to store in "Shipping" field.</param>
    ''' <param name="decTenderRoundingError">Value to store in "TenderRoundingError" field.</param>
    ''' <param name="decDebitSurcharge">Value to store in "DebitSurcharge" field.</param>
    ''' <param name="decCashBackSurcharge">Value to store in "CashBackSurcharge" field.</param>
    ''' <param name="decVouchers">Value to store in "Vouchers" field.</param>
    ''' <param name="guidSyncGuid">Value to store in "SyncGuid" field.</param>
    Friend Shared Sub Update(ByVal decCustomerDepositMade As Decimal, _
                             ByVal decCustomerDepositRedeemed As Decimal, _
                             ByVal dtLastUpdated As Date, _
                             ByVal intStoreID As Integer, _
                             ByVal intBatchNumber As Integer, _
                             ByVal shtStatus As Int16, _
                             ByVal intRegisterID As Integer, _
                             ByVal dtOpeningTime As Date?, _
                             ByVal dtClosingTime As Date?, _
                             ByVal decOpeningTotal As Decimal, _
                             ByVal decClosingTotal As Decimal, _
                             ByVal decSales As Decimal, _
                             ByVal decReturns As Decimal, _
                             ByVal decTax As Decimal, _
                             ByVal decSalesPlusTax As Decimal, _
                             ByVal decCommission As Decimal, _
                             ByVal decPaidOut As Decimal, _
                             ByVal decDropped As Decimal, _
                             ByVal decPaidOnAccount As Decimal, _
                             ByVal decPaidToAccount As Decimal, _
                             ByVal intCustomerCount As Integer, _
                             ByVal intNoSalesCount As Integer, _
                             ByVal intAbortedTransCount As Integer, _
                             ByVal decTotalTendered As Decimal, _
                             ByVal decTotalChange As Decimal, _
                             ByVal decDiscounts As Decimal, _
                             ByVal decCostOfGoods As Decimal, _
                             ByVal decLayawayPaid As Decimal, _
                             ByVal decLayawayClosed As Decimal, _
                             ByVal decShipping As Decimal, _
                             ByVal decTenderRoundingError As Decimal, _
                             ByVal decDebitSurcharge As Decimal, _
                             ByVal decCashBackSurcharge As Decimal, _
                             ByVal decVouchers As Decimal, _
                             ByVal guidSyncGuid As Guid)
        ' Overwrites all 34 data columns of the record, so the caller must pass the current value
        ' of every field it does not mean to change; BatchNumber is only the key and is never
        ' changed. If no record has that number, nothing is written and no error is raised, since
        ' the affected-row count is not checked.
        Try
            ' Form SQL
            Dim strSql As String = "UPDATE [Batch] SET " _
                                 & "[CustomerDepositMade] = @CustomerDepositMade, " _
                                 & "[CustomerDepositRedeemed] = @CustomerDepositRedeemed, " _
                                 & "[LastUpdated] = @LastUpdated, " _
                                 & "[StoreID] = @StoreID, " _
                                 & "[Status] = @Status, " _
                                 & "[RegisterID] = @RegisterID, " _
                                 & "[OpeningTime] = @OpeningTime, " _
                                 & "[ClosingTime] = @ClosingTime, " _
                                 & "[OpeningTotal] = @OpeningTotal, " _
                                 & "[ClosingTotal] = @ClosingTotal, " _
                                 & "[Sales] = @Sales, " _
                                 & "[Returns] = @Returns, " _
                                 & "[Tax] = @Tax, " _
                                 & "[SalesPlusTax] = @SalesPlusTax, " _
                                 & "[Commission] = @Commission, " _
                                 & "[PaidOut] = @PaidOut, " _
                                 & "[Dropped] = @Dropped, " _
                                 & "[PaidOnAccount] = @PaidOnAccount, " _
                                 & "[PaidToAccount] = @PaidToAccount, " _
                                 & "[CustomerCount] = @CustomerCount, " _
                                 & "[NoSalesCount] = @NoSalesCount, " _
                                 & "[AbortedTransCount] = @AbortedTransCount, " _
                                 & "[TotalTendered] = @TotalTendered, " _
                                 & "[TotalChange] = @TotalChange, " _
                                 & "[Discounts] = @Discounts, " _
                                 & "[CostOfGoods] = @CostOfGoods, " _
                                 & "[LayawayPaid] = @LayawayPaid, " _
                                 & "[LayawayClosed] = @LayawayClosed, " _
                                 & "[Shipping] = @Shipping, " _
                                 & "[TenderRoundingError] = @TenderRoundingError, " _
                                 & "[DebitSurcharge] = @DebitSurcharge, " _
                                 & "[CashBackSurcharge] = @CashBackSurcharge, " _
                                 & "[Vouchers] = @Vouchers, " _
                                 & "[SyncGuid] = @SyncGuid " _
                                 & "WHERE [BatchNumber] = @BatchNumber"
            ' Open connection
            Using cnPOS As New SqlConnection(g_strConnectionString)
                ' Each call opens its own connection and closes it at End Using, so separate calls
                ' are never committed or rolled back together.
                cnPOS.Open()
                ' Form command
                Using cmdPOS As New SqlCommand(strSql, cnPOS)
                    ' SqlClient binds parameters by name, so adding the key first while it appears
                    ' last in the SQL is harmless; every @name in the statement needs exactly one
                    ' parameter.
                    cmdPOS.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' SQL money holds four decimal places in a range of about plus or minus 922
                    ' trillion; a Decimal outside that range fails at execute.
                    cmdPOS.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                    cmdPOS.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                    ' SQL datetime starts far later than Date.MinValue, so an unset Date fails at
                    ' execute with an overflow. Stored times are rounded to steps of about 3 ms.
                    cmdPOS.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cmdPOS.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' Status is sent as SmallInt, matching the Int16 argument, so any value the
                    ' caller can pass fits the column type.
                    cmdPOS.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    cmdPOS.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    ' The explicit DBNull is required: SqlClient treats a parameter whose Value is
                    ' Nothing as not supplied, and the statement then fails instead of storing
                    ' NULL.
                    If dtOpeningTime Is Nothing Then
                        cmdPOS.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdPOS.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                    End If
                    If dtClosingTime Is Nothing Then
                        cmdPOS.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmdPOS.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                    End If
                    cmdPOS.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                    cmdPOS.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                    cmdPOS.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                    cmdPOS.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                    cmdPOS.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                    cmdPOS.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                    cmdPOS.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                    cmdPOS.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                    cmdPOS.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                    cmdPOS.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                    cmdPOS.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                    cmdPOS.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                    cmdPOS.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                    cmdPOS.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                    cmdPOS.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                    cmdPOS.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                    cmdPOS.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                    cmdPOS.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                    cmdPOS.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                    cmdPOS.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                    cmdPOS.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                    cmdPOS.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                    cmdPOS.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                    cmdPOS.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                    cmdPOS.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                    cmdPOS.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' Update record
                    cmdPOS.ExecuteNonQuery()
                End Using
                cnPOS.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort reaches the caller as itself; this catch must
            ' stay ahead of the general one, which would otherwise wrap it.
            Throw
        Catch ex As Exception
            ' Every other failure, including SqlException, is wrapped in an ApplicationException
            ' that keeps the original as InnerException; callers that need the SQL error number
            ' must look there.
            Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update one or more fields in a record in table "Batch".
    ''' </summary>
    ''' <param name="drRow">DataRow containing values to store.</param>
    Friend Shared Sub Update(ByVal drRow As clsDbBatch.clsDrBatch)
        ' Every value is copied from the row as it stands, so the row must hold all 35 named
        ' columns; a missing one throws from the indexer. DBNull in any column is sent as NULL,
        ' not only in the two times, and a value of the wrong type fails only when the command
        ' executes. A deleted row has no current values and cannot be read here.
        Try
            ' Form SQL
            Dim strSql As String = "UPDATE [Batch] SET " _
                                 & "[CustomerDepositMade] = @CustomerDepositMade, " _
                                 & "[CustomerDepositRedeemed] = @CustomerDepositRedeemed, " _
                                 & "[LastUpdated] = @LastUpdated, " _
                                 & "[StoreID] = @StoreID, " _
                                 & "[Status] = @Status, " _
                                 & "[RegisterID] = @RegisterID, " _
                                 & "[OpeningTime] = @OpeningTime, " _
                                 & "[ClosingTime] = @ClosingTime, " _
                                 & "[OpeningTotal] = @OpeningTotal, " _
                                 & "[ClosingTotal] = @ClosingTotal, " _
                                 & "[Sales] = @Sales, " _
                                 & "[Returns] = @Returns, " _
                                 & "[Tax] = @Tax, " _
                                 & "[SalesPlusTax] = @SalesPlusTax, " _
                                 & "[Commission] = @Commission, " _
                                 & "[PaidOut] = @PaidOut, " _
                                 & "[Dropped] = @Dropped, " _
                                 & "[PaidOnAccount] = @PaidOnAccount, " _
                                 & "[PaidToAccount] = @PaidToAccount, " _
                                 & "[CustomerCount] = @CustomerCount, " _
                                 & "[NoSalesCount] = @NoSalesCount, " _
                                 & "[AbortedTransCount] = @AbortedTransCount, " _
                                 & "[TotalTendered] = @TotalTendered, " _
                                 & "[TotalChange] = @TotalChange, " _
                                 & "[Discounts] = @Discounts, " _
                                 & "[CostOfGoods] = @CostOfGoods, " _
                                 & "[LayawayPaid] = @LayawayPaid, " _
                                 & "[LayawayClosed] = @LayawayClosed, " _
                                 & "[Shipping] = @Shipping, " _
                                 & "[TenderRoundingError] = @TenderRoundingError, " _
                                 & "[DebitSurcharge] = @DebitSurcharge, " _
                                 & "[CashBackSurcharge] = @CashBackSurcharge, " _
                                 & "[Vouchers] = @Vouchers, " _
                                 & "[SyncGuid] = @SyncGuid " _
                                 & "WHERE [BatchNumber] = @BatchNumber"
            ' Open connection
            Using cnPOS As New SqlConnection(g_strConnectionString)
                cnPOS.Open()
                ' Form command
                Using cmdPOS As New SqlCommand(strSql, cnPOS)
                    ' The key is read from the row's current value; if BatchNumber was edited in
                    ' the row, the update targets the new number, not the one the row was loaded
                    ' with.
                    cmdPOS.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                    cmdPOS.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
                    cmdPOS.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
                    cmdPOS.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    cmdPOS.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    cmdPOS.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
                    cmdPOS.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
                    ' No Nothing check is needed here: a DataRow holds missing values as
                    ' DBNull.Value, which SqlClient sends as NULL.
                    cmdPOS.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow("OpeningTime")
                    cmdPOS.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow("ClosingTime")
                    cmdPOS.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow("OpeningTotal")
                    cmdPOS.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow("ClosingTotal")
                    cmdPOS.Parameters.Add("@Sales", SqlDbType.Money).Value = drRow("Sales")
                    cmdPOS.Parameters.Add("@Returns", SqlDbType.Money).Value = drRow("Returns")
                    cmdPOS.Parameters.Add("@Tax", SqlDbType.Money).Value = drRow("Tax")
                    cmdPOS.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow("SalesPlusTax")
                    cmdPOS.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                    cmdPOS.Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow("PaidOut")
                    cmdPOS.Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow("Dropped")
                    cmdPOS.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow("PaidOnAccount")
                    cmdPOS.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow("PaidToAccount")
                    cmdPOS.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow("CustomerCount")
                    cmdPOS.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow("NoSalesCount")
                    cmdPOS.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow("AbortedTransCount")
                    cmdPOS.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow("TotalTendered")
                    cmdPOS.Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow("TotalChange")
                    cmdPOS.Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow("Discounts")
                    cmdPOS.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow("CostOfGoods")
                    cmdPOS.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow("LayawayPaid")
                    cmdPOS.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow("LayawayClosed")
                    cmdPOS.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                    cmdPOS.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow("TenderRoundingError")
                    cmdPOS.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow("DebitSurcharge")
                    cmdPOS.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow("CashBackSurcharge")
                    cmdPOS.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                    cmdPOS.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    ' Update record
                    cmdPOS.ExecuteNonQuery()
                End Using
                cnPOS.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Kept ahead of the general catch for the same reason as in the first overload.
            Throw
        Catch ex As Exception
            ' The message is the same for every overload, so it does not show which one failed;
            ' the inner exception holds the detail.
            Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update one or more fields in a record in table "Batch".
    ''' </summary>
    ''' <param name="intBatchNumber">BatchNumber of the record to update.</param>
    ''' <param name="aspParams">Database parameters containing fields and values to update.</param>
    Friend Shared Sub Update(ByVal intBatchNumber As Integer, _
                             ByVal ParamArray aspParams As SqlParameter())
        ' Builds the SET list from the parameters themselves, so only the named columns change.
        ' Each parameter name, minus its leading '@', must be an exact column name of "Batch"; the
        ' name is bracketed but not otherwise checked, so a misspelled column fails only at
        ' execute. For example, parameters @Status and @Sales give "UPDATE [Batch] SET [Status] =
        ' @Status, [Sales] = @Sales WHERE [BatchNumber] = @BatchNumber".
        Dim strSql As String
        Dim strMembers As New List(Of String)
        Try
            ' Form SQL
            For Each spParam As SqlParameter In aspParams
                ' This check runs inside the Try, so the caller sees it wrapped: the outer message
                ' starts with "clsDbBatch.Update: Error updating record in table", followed by
                ' this message.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                strMembers.Add("[" & spParam.ParameterName.TrimStart("@") & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the SET list is empty, so the statement is not valid SQL and the
            ' call fails at execute with a wrapped error rather than doing nothing.
            strSql = "UPDATE [Batch] SET " _
                   & String.Join(", ", strMembers.ToArray) _
                   & " WHERE [BatchNumber] = @BatchNumber"
            ' Open connection
            Using cnPOS As New SqlConnection(g_strConnectionString)
                ' The connection is opened only after the SQL text is built, so a parameter name
                ' without '@' fails before any connection is made.
                cnPOS.Open()
                ' Form command
                Using cmdPOS As New SqlCommand(strSql, cnPOS)
                    cmdPOS.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' A SqlParameter can belong to only one parameter collection, so each one
                    ' passed must not still be attached to another command; otherwise AddRange
                    ' throws and the error comes back wrapped.
                    cmdPOS.Parameters.AddRange(aspParams)
                    ' Update record
                    cmdPOS.ExecuteNonQuery()
                End Using
                cnPOS.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Kept ahead of the general catch so a thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' Also wraps the missing '@' check thrown above, so that message appears nested inside
            ' this one.
            Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update one or more fields in a record in table "Batch".
    ''' </summary>
    ''' <param name="decCustomerDepositMade">Value to store in "CustomerDepositMade" field.</param>
    ''' <param name="decCustomerDepositRedeemed">Value to store in "CustomerDepositRedeemed" field.</param>
    ''' <param name="dtLastUpdated">Value to store in "LastUpdated" field.</param>
    ''' <param name="intStoreID">Value to store in "StoreID" field.</param>
    ''' <param name="intBatchNumber">BatchNumber of the record to update.</param>
    ''' <param name="shtStatus">Value to store in "Status" field.</param>
    ''' <param name="intRegisterID">Value to store in "RegisterID" field.</param>
    ''' <param name="dtOpeningTime">Value to store in "OpeningTime" field. An empty
    ''' "Nullable(Of DateTime)" will insert "DBNull" in the database.</param>
    ''' <param name="dtClosingTime">Value to store in "ClosingTime" field. An empty
    ''' "Nullable(Of DateTime)" will insert "DBNull" in the database.</param>
    ''' <param name="decOpeningTotal">Value to store in "OpeningTotal" field.</param>
    ''' <param name="decClosingTotal">Value to store in "ClosingTotal" field.</param>
    ''' <param name="decSales">Value to store in "Sales" field.</param>
    ''' <param name="decReturns">Value to store in "Returns" field.</param>
    ''' <param name="decTax">Value to store in "Tax" field.</param>
    ''' <param name="decSalesPlusTax">Value to store in "SalesPlusTax" field.</param>
    ''' <param name="decCommission">Value to store in "Commission" field.</param>
    ''' <param name="decPaidOut">Value to store in "PaidOut" field.</param>
    ''' <param name="decDropped">Value to store in "Dropped" field.</param>
    ''' <param name="decPaidOnAccount">Value to store in "PaidOnAccount" field.</param>
    ''' <param name="decPaidToAccount">Value to store in "PaidToAccount" field.</param>
    ''' <param name="intCustomerCount">Value to store in "CustomerCount" field.</param>
    ''' <param name="intNoSalesCount">Value to store in "NoSalesCount" field.</param>
    ''' <param name="intAbortedTransCount">Value to store in "AbortedTransCount" field.</param>
    ''' <param name="decTotalTendered">Value to store in "TotalTendered" field.</param>
    ''' <param name="decTotalChange">Value to store in "TotalChange" field.</param>
    ''' <param name="decDiscounts">Value to store in "Discounts" field.</param>
    ''' <param name="decCostOfGoods">Value to store in "CostOfGoods" field.</param>
    ''' <param name="decLayawayPaid">Value to store in "LayawayPaid" field.</param>
    ''' <param name="decLayawayClosed">Value to store in "LayawayClosed" field.</param>
    ''' <param name="decShipping">Value to store in "Shipping" field.</param>
    ''' <param name="decTenderRoundingError">Value to store in "TenderRoundingError" field.</param>
    ''' <param name="decDebitSurcharge">Value to store in "DebitSurcharge" field.</param>
    ''' <param name="decCashBackSurcharge">Value to store in "CashBackSurcharge" field.</param>
    ''' <param name="decVouchers">Value to store in "Vouchers" field.</param>
    ''' <param name="guidSyncGuid">Value to store in "SyncGuid" field.</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal decCustomerDepositMade As Decimal, _
                             ByVal decCustomerDepositRedeemed As Decimal, _
                             ByVal dtLastUpdated As Date, _
                             ByVal intStoreID As Integer, _
                             ByVal intBatchNumber As Integer, _
                             ByVal shtStatus As Int16, _
                             ByVal intRegisterID As Integer, _
                             ByVal dtOpeningTime As Date?, _
                             ByVal dtClosingTime As Date?, _
                             ByVal decOpeningTotal As Decimal, _
                             ByVal decClosingTotal As Decimal, _
                             ByVal decSales As Decimal, _
                             ByVal decReturns As Decimal, _
                             ByVal decTax As Decimal, _
                             ByVal decSalesPlusTax As Decimal, _
                             ByVal decCommission As Decimal, _
                             ByVal decPaidOut As Decimal, _
                             ByVal decDropped As Decimal, _
                             ByVal decPaidOnAccount As Decimal, _
                             ByVal decPaidToAccount As Decimal, _
                             ByVal intCustomerCount As Integer, _
                             ByVal intNoSalesCount As Integer, _
                             ByVal intAbortedTransCount As Integer, _
                             ByVal decTotalTendered As Decimal, _
                             ByVal decTotalChange As Decimal, _
                             ByVal decDiscounts As Decimal, _
                             ByVal decCostOfGoods As Decimal, _
                             ByVal decLayawayPaid As Decimal, _
                             ByVal decLayawayClosed As Decimal, _
                             ByVal decShipping As Decimal, _
                             ByVal decTenderRoundingError As Decimal, _
                             ByVal decDebitSurcharge As Decimal, _
                             ByVal decCashBackSurcharge As Decimal, _
                             ByVal decVouchers As Decimal, _
                             ByVal guidSyncGuid As Guid)
        ' This overload runs on the caller's connection, which must already be open; it never
        ' opens, closes or disposes it, so the caller owns its lifetime, even when this call
        ' fails. No transaction is set on the command, so if the caller has begun a SqlTransaction
        ' on this connection, ExecuteNonQuery throws an InvalidOperationException, which comes
        ' back wrapped in an ApplicationException.
        Try
            ' Form SQL
            Dim strSql As String = "UPDATE [Batch] SET " _
                                 & "[CustomerDepositMade] = @CustomerDepositMade, " _
                                 & "[CustomerDepositRedeemed] = @CustomerDepositRedeemed, " _
                                 & "[LastUpdated] = @LastUpdated, " _
                                 & "[StoreID] = @StoreID, " _
                                 & "[Status] = @Status, " _
                                 & "[RegisterID] = @RegisterID, " _
                                 & "[OpeningTime] = @OpeningTime, " _
                                 & "[ClosingTime] = @ClosingTime, " _
                                 & "[OpeningTotal] = @OpeningTotal, " _
                                 & "[ClosingTotal] = @ClosingTotal, " _
                                 & "[Sales] = @Sales, " _
                                 & "[Returns] = @Returns, " _
                                 & "[Tax] = @Tax, " _
                                 & "[SalesPlusTax] = @SalesPlusTax, " _
                                 & "[Commission] = @Commission, " _
                                 & "[PaidOut] = @PaidOut, " _
                                 & "[Dropped] = @Dropped, " _
                                 & "[PaidOnAccount] = @PaidOnAccount, " _
                                 & "[PaidToAccount] = @PaidToAccount, " _
                                 & "[CustomerCount] = @CustomerCount, " _
                                 & "[NoSalesCount] = @NoSalesCount, " _
                                 & "[AbortedTransCount] = @AbortedTransCount, " _
                                 & "[TotalTendered] = @TotalTendered, " _
                                 & "[TotalChange] = @TotalChange, " _
                                 & "[Discounts] = @Discounts, " _
                                 & "[CostOfGoods] = @CostOfGoods, " _
                                 & "[LayawayPaid] = @LayawayPaid, " _
                                 & "[LayawayClosed] = @LayawayClosed, " _
                                 & "[Shipping] = @Shipping, " _
                                 & "[TenderRoundingError] = @TenderRoundingError, " _
                                 & "[DebitSurcharge] = @DebitSurcharge, " _
                                 & "[CashBackSurcharge] = @CashBackSurcharge, " _
                                 & "[Vouchers] = @Vouchers, " _
                                 & "[SyncGuid] = @SyncGuid " _
                                 & "WHERE [BatchNumber] = @BatchNumber"
            ' Form command
            Using cmdPOS As New SqlCommand(strSql, scConnection)
                ' Bound by name, so its place ahead of the SET parameters does not matter.
                cmdPOS.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmdPOS.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                cmdPOS.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                cmdPOS.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdPOS.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdPOS.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmdPOS.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                ' Nothing becomes DBNull here for the same reason as in the first overload: a
                ' Nothing value would count as a missing parameter.
                If dtOpeningTime Is Nothing Then
                    cmdPOS.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdPOS.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                End If
                If dtClosingTime Is Nothing Then
                    cmdPOS.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdPOS.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                End If
                cmdPOS.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                cmdPOS.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                cmdPOS.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                cmdPOS.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                cmdPOS.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdPOS.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                cmdPOS.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                cmdPOS.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                cmdPOS.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                cmdPOS.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                cmdPOS.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                cmdPOS.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                cmdPOS.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                cmdPOS.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                cmdPOS.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                cmdPOS.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                cmdPOS.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                cmdPOS.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                cmdPOS.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                cmdPOS.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                cmdPOS.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                cmdPOS.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                cmdPOS.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                cmdPOS.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                cmdPOS.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                cmdPOS.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' Update record
                cmdPOS.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' Kept ahead of the general catch so a thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' The caller's connection stays open after this wrap, and the caller decides whether
            ' to keep using it.
            Throw New ApplicationException("clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
