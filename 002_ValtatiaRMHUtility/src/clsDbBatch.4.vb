' Writes one row into the Batch table of a SQL Server database, by three routes that share the
' same column set and the same error handling. Insert takes every column value as its own
' argument, while InsertAutoKeys and InsertManualKeys read the values from a clsDbBatch.clsDrBatch
' row object. InsertAutoKeys leaves BatchNumber out so the server generates it, then reads that
' value back into the row. InsertManualKeys sends the row's own BatchNumber. Each method is
' Shared, keeps no state between calls, runs a parameterized INSERT on the connection and
' transaction its caller supplies, and wraps any failure other than a thread abort in an
' ApplicationException.
Partial Friend NotInheritable Class clsDbBatch
    ''' <summary>
    ''' Insert a row in table "Batch".
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal decCustomerDepositMade As Decimal, _
                             ByVal decCustomerDepositRedeemed As Decimal, _
                             ByVal dtLastUpdated As Date, _
                             ByVal intStoreID As Integer, _
                             ByVal intBatchNumber As Integer, _
                             ByVal shtStatus As Short, _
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
                             ByVal guidSyncGuid As Guid)
        ' The Try covers both building the command and running it, so a bad parameter value and a
        ' server-side rejection both reach the caller the same way. The caller owns the connection
        ' and the transaction and must have opened the connection; this method never opens,
        ' commits, rolls back or closes them.
        Try
            ' The column list and the VALUES list pair up by position, 35 entries each, so adding
            ' or removing a column means editing both lists at the same index plus a matching
            ' Parameters.Add below. The bracketed names keep column names such as Status and
            ' Returns from being read as SQL keywords.
            Dim strSql_ As String = "INSERT INTO [Batch] (" & _
                                        "[CustomerDepositMade], " & _
                                        "[CustomerDepositRedeemed], " & _
                                        "[LastUpdated], " & _
                                        "[StoreID], " & _
                                        "[BatchNumber], " & _
                                        "[Status], " & _
                                        "[RegisterID], " & _
                                        "[OpeningTime], " & _
                                        "[ClosingTime], " & _
                                        "[OpeningTotal], " & _
                                        "[ClosingTotal], " & _
                                        "[Sales], " & _
                                        "[Returns], " & _
                                        "[Tax], " & _
                                        "[SalesPlusTax], " & _
                                        "[Commission], " & _
                                        "[PaidOut], " & _
                                        "[Dropped], " & _
                                        "[PaidOnAccount], " & _
                                        "[PaidToAccount], " & _
                                        "[CustomerCount], " & _
                                        "[NoSalesCount], " & _
                                        "[AbortedTransCount], " & _
                                        "[TotalTendered], " & _
                                        "[TotalChange], " & _
                                        "[Discounts], " & _
                                        "[CostOfGoods], " & _
                                        "[LayawayPaid], " & _
                                        "[LayawayClosed], " & _
                                        "[Shipping], " & _
                                        "[TenderRoundingError], " & _
                                        "[DebitSurcharge], " & _
                                        "[CashBackSurcharge], " & _
                                        "[Vouchers], " & _
                                        "[SyncGuid]) " & _
                                    "VALUES (" & _
                                        "@CustomerDepositMade, " & _
                                        "@CustomerDepositRedeemed, " & _
                                        "@LastUpdated, " & _
                                        "@StoreID, " & _
                                        "@BatchNumber, " & _
                                        "@Status, " & _
                                        "@RegisterID, " & _
                                        "@OpeningTime, " & _
                                        "@ClosingTime, " & _
                                        "@OpeningTotal, " & _
                                        "@ClosingTotal, " & _
                                        "@Sales, " & _
                                        "@Returns, " & _
                                        "@Tax, " & _
                                        "@SalesPlusTax, " & _
                                        "@Commission, " & _
                                        "@PaidOut, " & _
                                        "@Dropped, " & _
                                        "@PaidOnAccount, " & _
                                        "@PaidToAccount, " & _
                                        "@CustomerCount, " & _
                                        "@NoSalesCount, " & _
                                        "@AbortedTransCount, " & _
                                        "@TotalTendered, " & _
                                        "@TotalChange, " & _
                                        "@Discounts, " & _
                                        "@CostOfGoods, " & _
                                        "@LayawayPaid, " & _
                                        "@LayawayClosed, " & _
                                        "@Shipping, " & _
                                        "@TenderRoundingError, " & _
                                        "@DebitSurcharge, " & _
                                        "@CashBackSurcharge, " & _
                                        "@Vouchers, " & _
                                        "@SyncGuid)"

            ' Using disposes the command even when execution throws. The connection and
            ' transaction are only referenced, not disposed. If the connection already has a
            ' transaction open, SqlClient requires that same transaction to be passed here, or
            ' ExecuteNonQuery fails.
            Using scCommand As New SqlClient.SqlCommand(strSql_, _
                                                        scConnection, _
                                                        stTransaction)

                ' Each parameter is added with an explicit SqlDbType instead of letting SqlClient
                ' infer one from the .NET value. SqlClient binds parameters by name, so the order
                ' of these Add calls does not matter, but each name must match its placeholder in
                ' strSql_ exactly. Money keeps four decimal places, and a Decimal outside the
                ' money range fails on execution.
                scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
                scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
                ' SQL datetime has a narrower range than the .NET Date type, so passing an unset
                ' Date (its default value) raises an overflow error when the command runs. That
                ' error is wrapped by the Catch below like any other.
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                ' Status travels as a Short into a SmallInt column, so both sides share the same
                ' 16-bit signed range and no conversion can overflow.
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                ' For a Nullable(Of Date), Is Nothing is True when it has no value. DBNull.Value
                ' is needed here because a parameter whose Value is Nothing counts as not
                ' supplied, and the INSERT would fail instead of storing NULL. For example, an
                ' empty dtOpeningTime stores NULL in OpeningTime.
                If dtOpeningTime Is Nothing Then
                    scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' Boxing a Nullable that holds a value gives the Date itself, so the parameter
                    ' receives an ordinary datetime.
                    scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
                End If
                ' This is handled the same way as OpeningTime, and the two checks are independent.
                ' For example, passing an opening time with a value and an empty closing time
                ' writes a row whose ClosingTime is NULL and whose OpeningTime holds the date.
                If dtClosingTime Is Nothing Then
                    scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
                End If
                ' Apart from the two times, every argument is a non-nullable value type. Through
                ' Insert, only OpeningTime and ClosingTime can ever be written as NULL, and every
                ' money and count column always gets a concrete value.
                scCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
                scCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
                scCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
                scCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
                scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
                scCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                scCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
                scCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
                scCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
                scCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
                ' The three count columns are Int, matching the Integer arguments, so any Integer
                ' value fits without conversion.
                scCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
                scCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
                scCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
                scCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
                scCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
                scCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
                scCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
                scCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
                scCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
                scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
                scCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
                scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
                scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
                scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
                ' A Guid is a value type, so SyncGuid always receives the value passed in and can
                ' never be NULL through this method.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count that ExecuteNonQuery returns is not used; success is
                ' judged only by the absence of an exception. A duplicate key, a constraint
                ' violation or a type overflow raises a SqlException, which is caught below.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is caught first and rethrown with a bare Throw, which keeps its
            ' stack trace and stops the general Catch from wrapping it. Callers therefore still
            ' see it as a thread abort.
            Throw
        Catch ex As Exception
            ' Every other exception, including SqlException, is replaced by an
            ' ApplicationException. Its message starts with the method and table name, and the
            ' original is kept as InnerException, so callers that need the SQL error number must
            ' look there.
            Throw New System.ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Insert a row in table "Batch".
    ''' This version of the method assumes the following columns are auto-generated keys of the table:
    ''' -BatchNumber
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlClient.SqlConnection, _
                                     ByVal stTransaction As SqlClient.SqlTransaction, _
                                     ByVal drRow As clsDbBatch.clsDrBatch)
        ' The exception handling matches Insert: aborts pass through untouched, and all other
        ' failures, including a failure of the identity read, are wrapped with this method's name.
        Try
            ' BatchNumber is left out of both lists, so there are 34 columns here, and the server
            ' generates the value. Naming BatchNumber here would be rejected while it is an
            ' identity column and IDENTITY_INSERT is off.
            Dim strSql_ As String = "INSERT INTO [Batch] (" & _
                                        "[CustomerDepositMade], " & _
                                        "[CustomerDepositRedeemed], " & _
                                        "[LastUpdated], " & _
                                        "[StoreID], " & _
                                        "[Status], " & _
                                        "[RegisterID], " & _
                                        "[OpeningTime], " & _
                                        "[ClosingTime], " & _
                                        "[OpeningTotal], " & _
                                        "[ClosingTotal], " & _
                                        "[Sales], " & _
                                        "[Returns], " & _
                                        "[Tax], " & _
                                        "[SalesPlusTax], " & _
                                        "[Commission], " & _
                                        "[PaidOut], " & _
                                        "[Dropped], " & _
                                        "[PaidOnAccount], " & _
                                        "[PaidToAccount], " & _
                                        "[CustomerCount], " & _
                                        "[NoSalesCount], " & _
                                        "[AbortedTransCount], " & _
                                        "[TotalTendered], " & _
                                        "[TotalChange], " & _
                                        "[Discounts], " & _
                                        "[CostOfGoods], " & _
                                        "[LayawayPaid], " & _
                                        "[LayawayClosed], " & _
                                        "[Shipping], " & _
                                        "[TenderRoundingError], " & _
                                        "[DebitSurcharge], " & _
                                        "[CashBackSurcharge], " & _
                                        "[Vouchers], " & _
                                        "[SyncGuid]) " & _
                                    "VALUES (" & _
                                        "@CustomerDepositMade, " & _
                                        "@CustomerDepositRedeemed, " & _
                                        "@LastUpdated, " & _
                                        "@StoreID, " & _
                                        "@Status, " & _
                                        "@RegisterID, " & _
                                        "@OpeningTime, " & _
                                        "@ClosingTime, " & _
                                        "@OpeningTotal, " & _
                                        "@ClosingTotal, " & _
                                        "@Sales, " & _
                                        "@Returns, " & _
                                        "@Tax, " & _
                                        "@SalesPlusTax, " & _
                                        "@Commission, " & _
                                        "@PaidOut, " & _
                                        "@Dropped, " & _
                                        "@PaidOnAccount, " & _
                                        "@PaidToAccount, " & _
                                        "@CustomerCount, " & _
                                        "@NoSalesCount, " & _
                                        "@AbortedTransCount, " & _
                                        "@TotalTendered, " & _
                                        "@TotalChange, " & _
                                        "@Discounts, " & _
                                        "@CostOfGoods, " & _
                                        "@LayawayPaid, " & _
                                        "@LayawayClosed, " & _
                                        "@Shipping, " & _
                                        "@TenderRoundingError, " & _
                                        "@DebitSurcharge, " & _
                                        "@CashBackSurcharge, " & _
                                        "@Vouchers, " & _
                                        "@SyncGuid)"

            ' The values come from drRow, indexed by column name, and are passed as is. Unlike
            ' Insert, there is no Nothing-to-DBNull mapping here, so any empty value must already
            ' be DBNull in the row to be stored as NULL.
            Using scCommand As New SqlClient.SqlCommand(strSql_, _
                                                        scConnection, _
                                                        stTransaction)

                ' The types are the same as in Insert. The value read from the row is converted to
                ' the declared SqlDbType only when the command runs, so a value of the wrong kind
                ' fails in ExecuteNonQuery and is wrapped below.
                scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
                scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
                scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
                ' OpeningTime and ClosingTime take the row's value directly, without the checks
                ' Insert makes. A row that holds DBNull for either one stores NULL.
                scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow("OpeningTime")
                scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow("ClosingTime")
                scCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow("OpeningTotal")
                scCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow("ClosingTotal")
                scCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = drRow("Sales")
                scCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = drRow("Returns")
                scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = drRow("Tax")
                scCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow("SalesPlusTax")
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                scCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow("PaidOut")
                scCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow("Dropped")
                scCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow("PaidOnAccount")
                scCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow("PaidToAccount")
                scCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow("CustomerCount")
                scCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow("NoSalesCount")
                scCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow("AbortedTransCount")
                scCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow("TotalTendered")
                scCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow("TotalChange")
                scCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow("Discounts")
                scCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow("CostOfGoods")
                scCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow("LayawayPaid")
                scCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow("LayawayClosed")
                scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                scCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow("TenderRoundingError")
                scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow("DebitSurcharge")
                scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow("CashBackSurcharge")
                scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                ' The SyncGuid value is taken from the row, so unlike in Insert, whether it can be
                ' NULL depends on what the row holds.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The INSERT must finish before the identity query below runs. If it throws,
                ' control goes straight to the Catch, and drRow's BatchNumber is left untouched.
                scCommand.ExecuteNonQuery()
            End Using

            ' A second command is run on the same connection and transaction, because @@Identity
            ' reports the last identity value generated in that session. It must therefore run on
            ' the connection that just did the insert, right after it.
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", _
                                                        scConnection, _
                                                        stTransaction)

                ' ExecuteScalar returns the first column of the first row. @@Identity is typed
                ' numeric, so the value comes back as a Decimal, and any conversion to
                ' BatchNumber's type is left to drRow's indexer. For example, if the server
                ' assigned 42, drRow("BatchNumber") holds 42 after the call, so the caller can use
                ' the row's key afterwards.
                drRow("BatchNumber") = scCommand.ExecuteScalar
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw rethrows the abort with its original stack, keeping it out of the
            ' wrapping below.
            Throw
        Catch ex As Exception
            ' Failures of either command, the INSERT or the identity read, end up here and are
            ' wrapped with the original as InnerException.
            Throw New System.ApplicationException("clsDbBatch.InsertAutoKeys: Error inserting record to table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Insert a row in table "Batch".
    ''' This version of the method assumes the following columns are auto-generated keys of the table:
    ''' -No columns are auto-generated keys
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlClient.SqlConnection, _
                                       ByVal stTransaction As SqlClient.SqlTransaction, _
                                       ByVal drRow As clsDbBatch.clsDrBatch)
        ' The exception handling matches the other two methods: aborts are rethrown as they are,
        ' and everything else is wrapped.
        Try
            ' BatchNumber is included here, so there are 35 columns again, and the caller decides
            ' the key. The insert is rejected if BatchNumber is an identity column with
            ' IDENTITY_INSERT off, or if the value collides with an existing key.
            Dim strSql_ As String = "INSERT INTO [Batch] (" & _
                                        "[CustomerDepositMade], " & _
                                        "[CustomerDepositRedeemed], " & _
                                        "[LastUpdated], " & _
                                        "[StoreID], " & _
                                        "[BatchNumber], " & _
                                        "[Status], " & _
                                        "[RegisterID], " & _
                                        "[OpeningTime], " & _
                                        "[ClosingTime], " & _
                                        "[OpeningTotal], " & _
                                        "[ClosingTotal], " & _
                                        "[Sales], " & _
                                        "[Returns], " & _
                                        "[Tax], " & _
                                        "[SalesPlusTax], " & _
                                        "[Commission], " & _
                                        "[PaidOut], " & _
                                        "[Dropped], " & _
                                        "[PaidOnAccount], " & _
                                        "[PaidToAccount], " & _
                                        "[CustomerCount], " & _
                                        "[NoSalesCount], " & _
                                        "[AbortedTransCount], " & _
                                        "[TotalTendered], " & _
                                        "[TotalChange], " & _
                                        "[Discounts], " & _
                                        "[CostOfGoods], " & _
                                        "[LayawayPaid], " & _
                                        "[LayawayClosed], " & _
                                        "[Shipping], " & _
                                        "[TenderRoundingError], " & _
                                        "[DebitSurcharge], " & _
                                        "[CashBackSurcharge], " & _
                                        "[Vouchers], " & _
                                        "[SyncGuid]) " & _
                                    "VALUES (" & _
                                        "@CustomerDepositMade, " & _
                                        "@CustomerDepositRedeemed, " & _
                                        "@LastUpdated, " & _
                                        "@StoreID, " & _
                                        "@BatchNumber, " & _
                                        "@Status, " & _
                                        "@RegisterID, " & _
                                        "@OpeningTime, " & _
                                        "@ClosingTime, " & _
                                        "@OpeningTotal, " & _
                                        "@ClosingTotal, " & _
                                        "@Sales, " & _
                                        "@Returns, " & _
                                        "@Tax, " & _
                                        "@SalesPlusTax, " & _
                                        "@Commission, " & _
                                        "@PaidOut, " & _
                                        "@Dropped, " & _
                                        "@PaidOnAccount, " & _
                                        "@PaidToAccount, " & _
                                        "@CustomerCount, " & _
                                        "@NoSalesCount, " & _
                                        "@AbortedTransCount, " & _
                                        "@TotalTendered, " & _
                                        "@TotalChange, " & _
                                        "@Discounts, " & _
                                        "@CostOfGoods, " & _
                                        "@LayawayPaid, " & _
                                        "@LayawayClosed, " & _
                                        "@Shipping, " & _
                                        "@TenderRoundingError, " & _
                                        "@DebitSurcharge, " & _
                                        "@CashBackSurcharge, " & _
                                        "@Vouchers, " & _
                                        "@SyncGuid)"

            ' The command has the same ownership as in Insert. It is disposed here, but the
            ' connection and transaction stay with the caller.
            Using scCommand As New SqlClient.SqlCommand(strSql_, _
                                                        scConnection, _
                                                        stTransaction)

                ' As in InsertAutoKeys, the values are read from drRow by column name and sent
                ' without any Nothing-to-DBNull mapping, so the row must already hold DBNull for
                ' any column that should be NULL.
                scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
                scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                ' The row must carry its BatchNumber before this call. For example, a row holding
                ' BatchNumber 17 is inserted with exactly 17, and no value is read back
                ' afterwards.
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
                scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
                ' The two times go through unchanged from the row. A DBNull in the row stores
                ' NULL, and a Date outside the SQL datetime range fails on execution.
                scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow("OpeningTime")
                scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow("ClosingTime")
                scCommand.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow("OpeningTotal")
                scCommand.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow("ClosingTotal")
                scCommand.Parameters.Add("@Sales", SqlDbType.Money).Value = drRow("Sales")
                scCommand.Parameters.Add("@Returns", SqlDbType.Money).Value = drRow("Returns")
                scCommand.Parameters.Add("@Tax", SqlDbType.Money).Value = drRow("Tax")
                scCommand.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow("SalesPlusTax")
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                scCommand.Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow("PaidOut")
                scCommand.Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow("Dropped")
                scCommand.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow("PaidOnAccount")
                scCommand.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow("PaidToAccount")
                scCommand.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow("CustomerCount")
                scCommand.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow("NoSalesCount")
                scCommand.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow("AbortedTransCount")
                scCommand.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow("TotalTendered")
                scCommand.Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow("TotalChange")
                scCommand.Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow("Discounts")
                scCommand.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow("CostOfGoods")
                scCommand.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow("LayawayPaid")
                scCommand.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow("LayawayClosed")
                scCommand.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
                scCommand.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow("TenderRoundingError")
                scCommand.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow("DebitSurcharge")
                scCommand.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow("CashBackSurcharge")
                scCommand.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
                ' SyncGuid comes from the row as well, so unlike in Insert, it can be NULL if the
                ' row holds DBNull.
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The row is only read and never written, unlike in InsertAutoKeys. After a
                ' successful call, drRow still matches what was sent.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' This rethrows the abort unwrapped and keeps its stack trace, as in the other two
            ' methods.
            Throw
        Catch ex As Exception
            ' All other exceptions are wrapped in an ApplicationException that keeps the original
            ' as InnerException, so callers can still reach the underlying SqlException details.
            Throw New System.ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & ex.Message, ex)
        End Try
    End Sub
End Class
