' Writes changes to one row of the Batch table, chosen by its batch number, through five Update
' overloads that share one pattern: build a parameterised UPDATE, bind values by name, run it with
' ExecuteNonQuery and dispose the command. Three overloads rewrite every listed column, taking
' values either from a clsDrBatch row or from typed arguments. The other two build the SET list
' from the SqlParameter objects the caller passes, so only those columns change. The overloads
' taking a SqlTransaction enlist the command in it and leave commit or rollback to the caller.
' None opens or closes the connection, so it must already be open, and any failure other than a
' thread abort comes back as an ApplicationException wrapping the original error.
Partial Friend NotInheritable Class clsDbBatch

#Region "Update"

    ''' <summary>
    ''' Update a record in database table "Batch".
    ''' </summary>
    Friend Shared Sub Update(
            ByVal scConnection As SqlClient.SqlConnection,
            ByVal drRow As clsDrBatch)

        ' Building, binding and executing all sit inside the Try, so both SQL errors and failures
        ' while reading values from drRow reach the wrapping handler below. The row count from
        ' ExecuteNonQuery is discarded, so a batch number that matches no row updates nothing and
        ' raises no error.
        Try


            'Create SQL statement.
            Dim strSQL As String = "UPDATE [Batch] SET " &
                "[CustomerDepositMade] = @CustomerDepositMade, " &
                "[CustomerDepositRedeemed] = @CustomerDepositRedeemed, " &
                "[LastUpdated] = @LastUpdated, " &
                "[StoreID] = @StoreID, " &
                "[Status] = @Status, " &
                "[RegisterID] = @RegisterID, " &
                "[OpeningTime] = @OpeningTime, " &
                "[ClosingTime] = @ClosingTime, " &
                "[OpeningTotal] = @OpeningTotal, " &
                "[ClosingTotal] = @ClosingTotal, " &
                "[Sales] = @Sales, " &
                "[Returns] = @Returns, " &
                "[Tax] = @Tax, " &
                "[SalesPlusTax] = @SalesPlusTax, " &
                "[Commission] = @Commission, " &
                "[PaidOut] = @PaidOut, " &
                "[Dropped] = @Dropped, " &
                "[PaidOnAccount] = @PaidOnAccount, " &
                "[PaidToAccount] = @PaidToAccount, " &
                "[CustomerCount] = @CustomerCount, " &
                "[NoSalesCount] = @NoSalesCount, " &
                "[AbortedTransCount] = @AbortedTransCount, " &
                "[TotalTendered] = @TotalTendered, " &
                "[TotalChange] = @TotalChange, " &
                "[Discounts] = @Discounts, " &
                "[CostOfGoods] = @CostOfGoods, " &
                "[LayawayPaid] = @LayawayPaid, " &
                "[LayawayClosed] = @LayawayClosed, " &
                "[Shipping] = @Shipping, " &
                "[TenderRoundingError] = @TenderRoundingError, " &
                "[DebitSurcharge] = @DebitSurcharge, " &
                "[CashBackSurcharge] = @CashBackSurcharge, " &
                "[Vouchers] = @Vouchers, " &
                "[SyncGuid] = @SyncGuid " &
                "WHERE [BatchNumber] = @BatchNumber"


            'Create command with SQL statement.
            Using cmCommand As New SqlClient.SqlCommand(strSQL _
                    , scConnection _
                    )

                ' SqlClient binds parameters by name, so adding @BatchNumber first although it
                ' appears last in the statement does no harm. Every name in the SQL text still
                ' needs a matching parameter, or the server rejects the batch.
                With cmCommand


                    'Add parameters.
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                    ' Each value is read from drRow by column name and assigned unchanged, so the
                    ' row must answer to every one of these names. The SqlDbType fixed here, not
                    ' the runtime type of the value, decides how SqlClient sends it.
                    .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
                    .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
                    ' SQL Server datetime accepts only dates from 1753 onward, so an earlier value
                    ' fails at execution and is reported through the wrapped exception.
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    ' Status is sent as SmallInt, so the value must fit in 16 bits.
                    .Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
                    .Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
                    ' The opening and closing times are passed exactly as the row holds them; this
                    ' overload has no Nothing-to-DBNull step of its own, unlike the typed-argument
                    ' overload further down.
                    .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow("OpeningTime")
                    .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow("ClosingTime")
                    ' Money keeps four decimal places within a bounded range, and an amount
                    ' outside that range fails when the command runs.
                    .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow("OpeningTotal")
                    .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow("ClosingTotal")
                    .Parameters.Add("@Sales", SqlDbType.Money).Value = drRow("Sales")
                    .Parameters.Add("@Returns", SqlDbType.Money).Value = drRow("Returns")
                    .Parameters.Add("@Tax", SqlDbType.Money).Value = drRow("Tax")
                    .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow("SalesPlusTax")
                    .Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                    .Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow("PaidOut")
                    .Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow("Dropped")
                    .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow("PaidOnAccount")
                    .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow("PaidToAccount")
                    ' The three counters are sent as 32-bit integers.
                    .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow("CustomerCount")
                    .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow("NoSalesCount")
                    .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow("AbortedTransCount")
                    .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow("TotalTendered")
                    .Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow("TotalChange")
                    .Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow("Discounts")
                    .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow("CostOfGoods")
                    .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow("LayawayPaid")
                    .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow("LayawayClosed")
                    .Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                    .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow("TenderRoundingError")
                    .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow("DebitSurcharge")
                    .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow("CashBackSurcharge")
                    .Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                    ' SyncGuid is rewritten on every full update, so the row's value replaces the
                    ' stored one.
                    .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    'Execute command.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not hidden inside an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the method name and the original message, and
            ' the original exception is kept as InnerException so callers can still inspect the
            ' SQL error details.
            Throw New ApplicationException( _
                "clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in database table "Batch".
    ''' Change only the fields supplied in the SqlParameter array.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal intBatchNumber As Integer, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter())

        'Create list of column id values.
        Dim lstColumnValueIDs As New List(Of String)

        ' The name check runs inside the Try, so a missing '@' is caught by the general handler
        ' and arrives wrapped, for example as "clsDbBatch.Update: Error updating record in table
        ' "Batch": Parameter name missing leading '@'. Parameter: Status".
        Try

            ' Each caller parameter becomes one SET assignment whose column is its name without
            ' the '@', so parameters must be named exactly after Batch columns. With an empty
            ' array the SET list is empty, the statement is invalid, and the server's error comes
            ' back wrapped.
            For Each sqlpParameter As SqlClient.SqlParameter In aspParams
                ' Column names are derived from parameter names, so the '@' prefix is needed for
                ' the generated text to refer to the parameter at all.
                If Not sqlpParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlpParameter.ParameterName)
                ' Worked example: parameters "@Sales" and "@Tax" join into "UPDATE [Batch] SET
                ' [Sales] = @Sales, [Tax] = @Tax WHERE [BatchNumber] = @BatchNumber". A repeated
                ' name repeats the column in the SET list, and the server rejects the statement.
                lstColumnValueIDs.Add("[" & sqlpParameter.ParameterName.TrimStart( _
                        "@"c) & "] = " & sqlpParameter.ParameterName)
            Next

            'Create SQL statement.
            Dim strSQL As String = "UPDATE [Batch] SET " _
                & String.Join(", ", lstColumnValueIDs.ToArray) _
                & " WHERE [BatchNumber] = @BatchNumber"

            'Create command with SQL statement.
            Using cmCommand As New SqlClient.SqlCommand(strSQL _
                    , scConnection _
                    )

                ' The key is bound from intBatchNumber, apart from the caller's array, which
                ' supplies values only for the SET columns.
                With cmCommand

                    'Add column value parameters.
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' The caller's own SqlParameter objects are added, not copies, so their types,
                    ' sizes and values reach the server as the caller set them. SqlClient will not
                    ' add a parameter that already belongs to another command's collection.
                    .Parameters.AddRange(aspParams)

                    'Execute command.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the first overload.
            Throw
        Catch ex As Exception
            ' The '@' check failure and any SQL error both end up here with the same message
            ' prefix.
            Throw New ApplicationException( _
                "clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Update a record in database table "Batch" within a transaction.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal decCustomerDepositMade As Decimal, _
            ByVal decCustomerDepositRedeemed As Decimal, _
            ByVal dtLastUpdated As Date, _
            ByVal intStoreID As Integer, _
            ByVal intBatchNumber As Integer, _
            ByVal shtStatus As Int16, _
            ByVal intRegisterID As Integer, _
            ByVal dtOpeningTime As Nullable(Of Date), _
            ByVal dtClosingTime As Nullable(Of Date), _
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
            ByVal guidSyncGuid As Guid _
            )

        ' Same sequence as the row-based overloads, but the values arrive as typed arguments, so
        ' the compiler enforces their types and the nullable times are mapped explicitly below.
        Try

            'Create SQL statement.
            Dim strSQL As String = "UPDATE [Batch] SET " & _
                "[CustomerDepositMade] = @CustomerDepositMade, " & _
                "[CustomerDepositRedeemed] = @CustomerDepositRedeemed, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[StoreID] = @StoreID, " & _
                "[Status] = @Status, " & _
                "[RegisterID] = @RegisterID, " & _
                "[OpeningTime] = @OpeningTime, " & _
                "[ClosingTime] = @ClosingTime, " & _
                "[OpeningTotal] = @OpeningTotal, " & _
                "[ClosingTotal] = @ClosingTotal, " & _
                "[Sales] = @Sales, " & _
                "[Returns] = @Returns, " & _
                "[Tax] = @Tax, " & _
                "[SalesPlusTax] = @SalesPlusTax, " & _
                "[Commission] = @Commission, " & _
                "[PaidOut] = @PaidOut, " & _
                "[Dropped] = @Dropped, " & _
                "[PaidOnAccount] = @PaidOnAccount, " & _
                "[PaidToAccount] = @PaidToAccount, " & _
                "[CustomerCount] = @CustomerCount, " & _
                "[NoSalesCount] = @NoSalesCount, " & _
                "[AbortedTransCount] = @AbortedTransCount, " & _
                "[TotalTendered] = @TotalTendered, " & _
                "[TotalChange] = @TotalChange, " & _
                "[Discounts] = @Discounts, " & _
                "[CostOfGoods] = @CostOfGoods, " & _
                "[LayawayPaid] = @LayawayPaid, " & _
                "[LayawayClosed] = @LayawayClosed, " & _
                "[Shipping] = @Shipping, " & _
                "[TenderRoundingError] = @TenderRoundingError, " & _
                "[DebitSurcharge] = @DebitSurcharge, " & _
                "[CashBackSurcharge] = @CashBackSurcharge, " & _
                "[Vouchers] = @Vouchers, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [BatchNumber] = @BatchNumber"


            'Create command with SQL statement and transaction.
            Using cmCommand As New SqlClient.SqlCommand( _
                    strSQL, _
                    scConnection, _
                    stTransaction _
                    )

                ' The command carries stTransaction, which must belong to scConnection; SqlClient
                ' rejects the command at execution if the transaction was started on another
                ' connection or has already ended.
                With cmCommand

                    'Add parameters.
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' Binding order again differs from the SQL text without effect, since names
                    ' decide the binding.
                    .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                    .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                    ' dtLastUpdated is a plain Date, so a caller that leaves it unset sends
                    ' 0001-01-01, which is outside the datetime range and fails when the command
                    ' runs.
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' The Int16 argument matches SmallInt directly, so no range check is needed
                    ' here.
                    .Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    .Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    ' A Nullable(Of Date) without a value boxes to Nothing, and SqlClient treats a
                    ' parameter whose Value is Nothing as not supplied, so the absent case must be
                    ' sent as DBNull.Value to store NULL.
                    If dtOpeningTime Is Nothing Then
                        .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' When a value is present, the boxed Date is sent as it is.
                        .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                    End If
                    ' Same mapping for the closing time: Nothing stores NULL in ClosingTime, and
                    ' any Date stores that date.
                    If dtClosingTime Is Nothing Then
                        .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                    End If
                    ' The money arguments are Decimal; amounts beyond the money range fail at
                    ' execution, and the server keeps at most four decimal places.
                    .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                    .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                    .Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                    .Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                    .Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                    .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                    .Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                    .Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                    .Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                    .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                    .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                    ' The three counters go as 32-bit integers, matching their Integer arguments.
                    .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                    .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                    .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                    .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                    .Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                    .Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                    .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                    .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                    .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                    .Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                    .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                    .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                    .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                    .Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                    ' A Guid argument always holds a value, so this overload cannot store NULL in
                    ' SyncGuid.
                    .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    'Execute command.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown unwrapped.
            Throw
        Catch ex As Exception
            ' Nothing here ends stTransaction, so after this wrapped exception the caller must
            ' still roll back or commit.
            Throw New ApplicationException( _
                "clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Update a record in database table "Batch" within a transaction.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal drRow As clsDrBatch _
            )

        ' Row-based counterpart of the typed overload above; it differs from the first overload
        ' only in that the command joins stTransaction.
        Try

            'Create SQL statement.
            Dim strSQL As String = "UPDATE [Batch] SET " & _
                "[CustomerDepositMade] = @CustomerDepositMade, " & _
                "[CustomerDepositRedeemed] = @CustomerDepositRedeemed, " & _
                "[LastUpdated] = @LastUpdated, " & _
                "[StoreID] = @StoreID, " & _
                "[Status] = @Status, " & _
                "[RegisterID] = @RegisterID, " & _
                "[OpeningTime] = @OpeningTime, " & _
                "[ClosingTime] = @ClosingTime, " & _
                "[OpeningTotal] = @OpeningTotal, " & _
                "[ClosingTotal] = @ClosingTotal, " & _
                "[Sales] = @Sales, " & _
                "[Returns] = @Returns, " & _
                "[Tax] = @Tax, " & _
                "[SalesPlusTax] = @SalesPlusTax, " & _
                "[Commission] = @Commission, " & _
                "[PaidOut] = @PaidOut, " & _
                "[Dropped] = @Dropped, " & _
                "[PaidOnAccount] = @PaidOnAccount, " & _
                "[PaidToAccount] = @PaidToAccount, " & _
                "[CustomerCount] = @CustomerCount, " & _
                "[NoSalesCount] = @NoSalesCount, " & _
                "[AbortedTransCount] = @AbortedTransCount, " & _
                "[TotalTendered] = @TotalTendered, " & _
                "[TotalChange] = @TotalChange, " & _
                "[Discounts] = @Discounts, " & _
                "[CostOfGoods] = @CostOfGoods, " & _
                "[LayawayPaid] = @LayawayPaid, " & _
                "[LayawayClosed] = @LayawayClosed, " & _
                "[Shipping] = @Shipping, " & _
                "[TenderRoundingError] = @TenderRoundingError, " & _
                "[DebitSurcharge] = @DebitSurcharge, " & _
                "[CashBackSurcharge] = @CashBackSurcharge, " & _
                "[Vouchers] = @Vouchers, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [BatchNumber] = @BatchNumber"


            'Create command with SQL statement and transaction.
            Using cmCommand As New SqlClient.SqlCommand( _
                    strSQL, _
                    scConnection, _
                    stTransaction _
                    )

                ' On a connection with a pending local transaction, SqlClient requires every
                ' command to carry that transaction, so transactional callers need these overloads
                ' rather than those without stTransaction.
                With cmCommand

                    'Add parameters.
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                    ' Values come from drRow exactly as in the non-transactional row overload, so
                    ' the same name and range rules apply.
                    .Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
                    .Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
                    .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    .Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
                    .Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
                    ' The times are bound straight from the row, with no Nothing-to-DBNull step
                    ' like the one in the typed overload.
                    .Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow("OpeningTime")
                    .Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow("ClosingTime")
                    .Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow("OpeningTotal")
                    .Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow("ClosingTotal")
                    .Parameters.Add("@Sales", SqlDbType.Money).Value = drRow("Sales")
                    .Parameters.Add("@Returns", SqlDbType.Money).Value = drRow("Returns")
                    .Parameters.Add("@Tax", SqlDbType.Money).Value = drRow("Tax")
                    .Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow("SalesPlusTax")
                    .Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                    .Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow("PaidOut")
                    .Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow("Dropped")
                    .Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow("PaidOnAccount")
                    .Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow("PaidToAccount")
                    .Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow("CustomerCount")
                    .Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow("NoSalesCount")
                    .Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow("AbortedTransCount")
                    .Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow("TotalTendered")
                    .Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow("TotalChange")
                    .Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow("Discounts")
                    .Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow("CostOfGoods")
                    .Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow("LayawayPaid")
                    .Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow("LayawayClosed")
                    .Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                    .Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow("TenderRoundingError")
                    .Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow("DebitSurcharge")
                    .Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow("CashBackSurcharge")
                    .Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                    ' SyncGuid is overwritten from the row, as in every full-column overload.
                    .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    'Execute command.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unchanged.
            Throw
        Catch ex As Exception
            ' The transaction is left open for the caller to resolve after this wrapped failure.
            Throw New ApplicationException( _
                "clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Update a record in database table "Batch" within a transaction.
    ''' Change only the fields supplied in the SqlParameter array.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intBatchNumber As Integer, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
            )

        'Create list of column id values.
        Dim lstColumnValueIDs As New List(Of String)

        ' Same dynamic SET construction as the non-transactional partial overload; only the
        ' command's transaction differs.
        Try

            ' Example: passing only "@Status" and "@LastUpdated" changes just those two columns
            ' and leaves every other column of the row as stored.
            For Each sqlpParameter As SqlClient.SqlParameter In aspParams
                ' The check runs before any SQL is sent, so a badly named parameter fails without
                ' changing data inside the transaction.
                If Not sqlpParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlpParameter.ParameterName)
                ' The leading '@' is trimmed to get the bracketed column name, so "@Vouchers"
                ' becomes "[Vouchers] = @Vouchers".
                lstColumnValueIDs.Add("[" & sqlpParameter.ParameterName.TrimStart( _
                        "@"c) & "] = " & sqlpParameter.ParameterName)
            Next

            'Create SQL statement.
            Dim strSQL As String = "UPDATE [Batch] SET " & _
                String.Join(", ", lstColumnValueIDs.ToArray) & _
                " WHERE [BatchNumber] = @BatchNumber"

            'Create command with SQL statement and transaction.
            Using cmCommand As New SqlClient.SqlCommand( _
                    strSQL, _
                    scConnection, _
                    stTransaction _
                    )

                ' Binding is by name, so @BatchNumber is added first and the caller's parameters
                ' after it, whatever their order in the text.
                With cmCommand

                    'Add column value parameters.
                    .Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' As in the non-transactional version, the caller's parameter objects join
                    ' this command's collection themselves.
                    .Parameters.AddRange(aspParams)

                    'Execute command.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown without wrapping.
            Throw
        Catch ex As Exception
            ' Wrapped failures leave stTransaction open; the caller decides whether to roll back.
            Throw New ApplicationException( _
                "clsDbBatch.Update: Error updating record in table ""Batch"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
