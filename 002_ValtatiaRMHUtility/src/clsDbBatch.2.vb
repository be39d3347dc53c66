' Writes rows into the SQL Server Batch table in three ways. InsertManualKeys copies every column,
' including BatchNumber, from a row object; it opens its own connection and turns IDENTITY_INSERT
' on around the INSERT so explicit identity values are accepted. The Insert function takes each
' column as an argument, leaves BatchNumber out, runs on a connection the caller supplies and
' returns the identity value the server generated. The Insert Sub takes the same arguments plus
' BatchNumber, on the caller's connection, and returns nothing. Each wraps any failure in an
' ApplicationException except ThreadAbortException, which is rethrown unchanged.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial NotInheritable Class clsDbBatch


    ''' <summary>
    ''' Copies a batch row into the table with its existing key values and needs no connection from
    ''' the caller. The connection string comes from the shared g_strConnectionString. Each column
    ''' is read by name through drRow.Item, so the row must expose all 35 names used below. Each
    ''' value is passed to its parameter as read, with no check for null or range.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrBatch)

        ' Any failure, from opening the connection to executing the command, reaches the handlers
        ' at the end of this method. The Using blocks have already closed and disposed whatever
        ' they opened by then.
        Try

            ' Create the command for the insert
            Dim cmdString As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @BatchNumber, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers, @SyncGuid)"
            ' Create a new connection and command
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                ' The connection is opened here, not by the caller, so IDENTITY_INSERT is switched
                ' on and off within this one session and never applies to another connection.
                scConnection.Open()
                ' The three statements go to the server as one batch. IDENTITY_INSERT is on only
                ' for the INSERT that sits between them, and only one table per session can have
                ' it on at a time. If the INSERT fails, the final OFF does not run, but the
                ' session ends when this connection is disposed.
                Using cmdInsert As SqlCommand = New SqlCommand("SET IDENTITY_INSERT [Batch] ON; " & cmdString & "; SET IDENTITY_INSERT [Batch] OFF", scConnection)
                    ' Each parameter is declared with an explicit SqlDbType instead of being
                    ' inferred from the Object value. Its name must match the placeholder in
                    ' cmdString exactly. A missing or misspelled name fails at execution with an
                    ' unsupplied parameter error.
                    cmdInsert.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow.Item("CustomerDepositMade")
                    cmdInsert.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow.Item("CustomerDepositRedeemed")
                    cmdInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow.Item("LastUpdated")
                    cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow.Item("StoreID")
                    cmdInsert.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow.Item("BatchNumber")
                    cmdInsert.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow.Item("Status")
                    cmdInsert.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow.Item("RegisterID")
                    cmdInsert.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow.Item("OpeningTime")
                    ' OpeningTime and ClosingTime take whatever the row holds. A null there is
                    ' sent as NULL only if the row supplies DBNull.Value rather than Nothing.
                    cmdInsert.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow.Item("ClosingTime")
                    cmdInsert.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow.Item("OpeningTotal")
                    cmdInsert.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow.Item("ClosingTotal")
                    cmdInsert.Parameters.Add("@Sales", SqlDbType.Money).Value = drRow.Item("Sales")
                    cmdInsert.Parameters.Add("@Returns", SqlDbType.Money).Value = drRow.Item("Returns")
                    cmdInsert.Parameters.Add("@Tax", SqlDbType.Money).Value = drRow.Item("Tax")
                    cmdInsert.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow.Item("SalesPlusTax")
                    cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow.Item("Commission")
                    cmdInsert.Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow.Item("PaidOut")
                    cmdInsert.Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow.Item("Dropped")
                    cmdInsert.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow.Item("PaidOnAccount")
                    cmdInsert.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow.Item("PaidToAccount")
                    cmdInsert.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow.Item("CustomerCount")
                    cmdInsert.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow.Item("NoSalesCount")
                    cmdInsert.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow.Item("AbortedTransCount")
                    cmdInsert.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow.Item("TotalTendered")
                    cmdInsert.Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow.Item("TotalChange")
                    cmdInsert.Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow.Item("Discounts")
                    cmdInsert.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow.Item("CostOfGoods")
                    cmdInsert.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow.Item("LayawayPaid")
                    cmdInsert.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow.Item("LayawayClosed")
                    cmdInsert.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow.Item("Shipping")
                    cmdInsert.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow.Item("TenderRoundingError")
                    cmdInsert.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow.Item("DebitSurcharge")
                    cmdInsert.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow.Item("CashBackSurcharge")
                    cmdInsert.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow.Item("Vouchers")
                    ' SyncGuid is sent as a uniqueidentifier, so the row's value must convert to a
                    ' Guid.
                    cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow.Item("SyncGuid")

                    ' The row count that ExecuteNonQuery returns is ignored. Success is judged
                    ' only by the absence of an exception, such as a duplicate key or constraint
                    ' violation.
                    cmdInsert.ExecuteNonQuery()
                End Using
                ' Closes the connection explicitly before the Using block disposes it. Disposal
                ' still releases the connection if an exception skips this line.
                scConnection.Close()
            End Using

        Catch excThread As System.Threading.ThreadAbortException
            ' This handler comes before the general Exception handler so a thread abort is not
            ' wrapped into an ApplicationException. Throw without an argument keeps the original
            ' stack trace.
            Throw
        Catch excAny As Exception
            ' The original exception is kept as InnerException, so the SqlException number and
            ' details stay available to callers. The message prefix is the same text the Insert
            ' overloads use.
            Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & excAny.Message, excAny)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts one batch without BatchNumber and returns the identity value the server assigned.
    ''' The caller owns scConnection: it must already be open and stays open afterwards. The
    ''' commands set no Transaction, so SqlClient rejects them if the connection has a pending local
    ''' SqlTransaction. OpeningTime and ClosingTime are nullable. Every other argument is a value
    ''' type and cannot carry NULL.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, ByVal dtLastUpdated As DateTime, ByVal intStoreID As Integer, ByVal shtStatus As Short, ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal, ByVal guidSyncGuid As System.Guid) As Integer

        ' Errors from either the INSERT or the identity query end up in the same handlers below.
        Try

            ' Create a command for the insert
            Dim cmdString As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers, @SyncGuid)"
            ' The command is disposed at the end of the block. The connection is not, because the
            ' caller still owns it.
            Using cmdInsert As SqlCommand = New SqlCommand(cmdString, scConnection)
                cmdInsert.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                cmdInsert.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                ' LastUpdated is stored exactly as the caller passes it. SQL datetime has a
                ' narrower range than .NET DateTime, so a value such as DateTime.MinValue fails at
                ' execution.
                cmdInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' A Short always fits SmallInt (-32768 to 32767), so Status cannot overflow here.
                cmdInsert.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmdInsert.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                ' A Nullable(Of Date) with no value boxes to Nothing. A SqlParameter whose Value
                ' is Nothing is treated as not supplied, and the query would fail. Assigning
                ' DBNull.Value sends an explicit SQL NULL instead, so an open batch with no
                ' closing time is stored with NULL.
                If dtOpeningTime Is Nothing Then
                    cmdInsert.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' When the nullable has a value, it boxes to a plain Date and is sent as
                    ' datetime.
                    cmdInsert.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                End If
                If dtClosingTime Is Nothing Then
                    cmdInsert.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                End If
                ' Money holds four decimal places within roughly plus or minus 922 trillion. A
                ' Decimal outside that range fails when the command executes, not when it is
                ' assigned here.
                cmdInsert.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                cmdInsert.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                cmdInsert.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                cmdInsert.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                cmdInsert.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdInsert.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                cmdInsert.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                cmdInsert.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                cmdInsert.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                cmdInsert.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                cmdInsert.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                cmdInsert.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                cmdInsert.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                cmdInsert.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                cmdInsert.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                cmdInsert.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                cmdInsert.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                cmdInsert.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                cmdInsert.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                cmdInsert.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                cmdInsert.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                cmdInsert.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                cmdInsert.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                cmdInsert.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                ' The Guid is passed as is. Guid.Empty is stored like any other value.
                cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' This must finish before the identity query runs on the same connection, because
                ' that query reports the last identity value generated in this session.
                cmdInsert.ExecuteNonQuery()
            End Using

            ' Create another command to find out the newly added key
            ' and return the result from this procedure
            Using cmdLastID As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                ' @@Identity returns the last identity value created in this session in any scope,
                ' so a trigger on Batch that inserts into another identity table would change the
                ' result. The server returns it as a numeric, and CInt converts it. For example,
                ' if the new row received 42, ExecuteScalar yields 42D and the function returns
                ' 42. If no identity was generated, the result is DBNull and CInt throws, which
                ' the handler below wraps.
                Insert = CInt(cmdLastID.ExecuteScalar())
            End Using

        Catch excThread As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped, as in InsertManualKeys.
            Throw
        Catch excAny As Exception
            ' Any other error, including a failed identity conversion, surfaces as an
            ' ApplicationException with the cause as InnerException.
            Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & excAny.Message, excAny)
        End Try

    End Function

    ''' <summary>
    ''' Same as the Insert function, but the caller supplies BatchNumber and nothing is returned. It
    ''' runs on the caller's open connection, with the same rules about ownership and pending
    ''' transactions. This command does not toggle IDENTITY_INSERT. Whether an explicit BatchNumber
    ''' is accepted depends on the table definition and the session state of the caller's
    ''' connection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, ByVal dtLastUpdated As DateTime, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal shtStatus As Short, ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal, ByVal guidSyncGuid As System.Guid)

        Try

            ' Create a command for the insert
            Dim cmdString As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @BatchNumber, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers, @SyncGuid)"
            ' The command is scoped to this block, while the connection stays open for the
            ' caller's next use.
            Using cmdInsert As SqlCommand = New SqlCommand(cmdString, scConnection)
                cmdInsert.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                cmdInsert.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                cmdInsert.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' The caller's BatchNumber is sent unchanged. A value that already exists fails
                ' only if the table enforces uniqueness on that column.
                cmdInsert.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmdInsert.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmdInsert.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                ' Nothing becomes DBNull.Value, which stores NULL rather than leaving the
                ' parameter unsupplied.
                If dtOpeningTime Is Nothing Then
                    cmdInsert.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                End If
                If dtClosingTime Is Nothing Then
                    cmdInsert.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdInsert.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                End If
                cmdInsert.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                cmdInsert.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                cmdInsert.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                cmdInsert.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                cmdInsert.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                cmdInsert.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                cmdInsert.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                cmdInsert.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                cmdInsert.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                cmdInsert.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                cmdInsert.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                cmdInsert.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                cmdInsert.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                cmdInsert.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                cmdInsert.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                cmdInsert.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                cmdInsert.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                cmdInsert.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                cmdInsert.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                cmdInsert.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                cmdInsert.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                cmdInsert.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                cmdInsert.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                cmdInsert.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected row count is not checked, so success means only that no exception
                ' was raised.
                cmdInsert.ExecuteNonQuery()
            End Using

        Catch excThread As System.Threading.ThreadAbortException
            ' Rethrown unchanged so the abort is not turned into an ApplicationException.
            Throw
        Catch excAny As Exception
            ' Wraps the failure with the same message prefix as the other routines. The inner
            ' exception keeps the SQL error details.
            Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & excAny.Message, excAny)
        End Try

    End Sub

End Class
