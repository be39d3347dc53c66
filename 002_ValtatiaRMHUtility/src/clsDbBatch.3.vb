' Adds one row to the SQL Server Batch table in three ways. InsertAutoKeys reads its values from a
' clsDrBatch row by column name, leaves BatchNumber to the server and writes the new identity
' value back into the row. InsertManualKeys sends the row's own BatchNumber and reads nothing
' back. Insert takes every value as a typed argument, runs inside the caller's transaction and
' returns the new identity. None of them opens, closes or commits anything, so the caller owns the
' connection and transaction. All three pass a ThreadAbortException through unchanged and wrap any
' other failure in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

#Region "Insert Methods"

	''' <summary>
	''' Inserts drRow and stores the server-generated key in drRow("BatchNumber"). The connection
	''' must already be open. Both commands are built without a transaction, and SqlClient rejects a
	''' command that lacks the transaction while the connection has a local transaction pending, so
	''' this method is only usable outside one.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrBatch)

		Try
			' BatchNumber is left out of the column list so the server can supply it. SqlClient
			' binds parameters by name, so the order of the Parameters.Add calls below need not
			' follow this VALUES list. A name in the SQL with no matching parameter fails at
			' execution.
			Dim strSQL As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers, @SyncGuid)"
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Money has four decimal places and a range of about plus or minus 922 trillion. A
				' Decimal outside that range fails when the command runs, not when it is assigned
				' here.
				scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
				scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
				' SQL datetime starts at 1 January 1753, so a row holding DateTime.MinValue makes
				' the insert fail at execution.
				scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				' Status is sent as SmallInt, so the row's value must fit in Int16, between -32768
				' and 32767.
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
				scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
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
				' The SyncGuid value must be a Guid or DBNull for a UniqueIdentifier parameter.
				' Other kinds of value fail at execution.
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' The affected-row count is discarded. A failure shows up only as an exception,
				' which the handlers below wrap.
				scCommand.ExecuteNonQuery()
			End Using

			' @@Identity is the last identity value generated in this session. It therefore has to
			' run on the same connection and straight after the insert above. Another insert on
			' this connection in between would change what it returns.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
				' @@Identity is typed numeric(38,0), so ExecuteScalar returns a Decimal, for
				' example 1234D. Any conversion to the column's type is left to the row's indexer.
				drRow("BatchNumber") = scCommand.ExecuteScalar()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			' A bare Throw re-raises the abort with its original type and stack trace. The
			' catch-all below would otherwise wrap it in an ApplicationException.
			Throw
		Catch exAny As Exception

			' Callers get the method and table name at the front of the message, with the database
			' error text after it. The full SqlException stays reachable through InnerException.
			Throw New ApplicationException("clsDbBatch.InsertAutoKeys: Error inserting record to table ""Batch"": " & exAny.Message, exAny)
		End Try

	End Sub

	''' <summary>
	''' Inserts drRow with the BatchNumber it already holds, and nothing is read back, so drRow is
	''' not changed. If BatchNumber is an identity column, the server rejects an explicit value
	''' unless IDENTITY_INSERT is on for Batch in this session, and this method does not set it. The
	''' same rules apply as in InsertAutoKeys: the connection must be open and have no pending
	''' transaction.
	''' </summary>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrBatch)

		Try
			' This matches the InsertAutoKeys statement except for the added BatchNumber column
			' and parameter. A column added to the table has to go into both statements and the
			' Insert function.
			Dim strSQL As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @BatchNumber, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers, @SyncGuid)"
			Using scCommand As New SqlCommand(strSQL, scConnection)
				scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
				scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
				scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				' BatchNumber is sent as Int, so the row's value must fit in a 32-bit integer.
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
				scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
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
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' No identity query follows, because the key was supplied by the caller. A
				' duplicate BatchNumber surfaces here as a wrapped SqlException, if the table
				' enforces uniqueness on it.
				scCommand.ExecuteNonQuery()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			' As in InsertAutoKeys, an abort passes through unwrapped.
			Throw
		Catch exAny As Exception

			' The wrapped exception keeps the original error as InnerException, so callers can
			' still inspect SqlException details such as Number.
			Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & exAny.Message, exAny)
		End Try

	End Sub

	''' <summary>
	''' Inserts a row built from the arguments and returns its server-generated identity as an
	''' Integer. stTransaction may be Nothing when the connection has no pending transaction.
	''' Otherwise it must be that transaction, because both commands are enlisted in it. The caller
	''' decides whether to commit or roll back.
	''' </summary>
	Friend Shared Function Insert(
		ByVal scConnection As SqlConnection _
		, ByVal stTransaction As SqlTransaction _
		, ByVal decCustomerDepositMade As Decimal _
		, ByVal decCustomerDepositRedeemed As Decimal _
		, ByVal dtLastUpdated As DateTime _
		, ByVal intStoreID As Integer _
		, ByVal shtStatus As Int16 _
		, ByVal intRegisterID As Integer _
		, ByVal dtOpeningTime As DateTime? _
		, ByVal dtClosingTime As DateTime? _
		, ByVal decOpeningTotal As Decimal _
		, ByVal decClosingTotal As Decimal _
		, ByVal decSales As Decimal _
		, ByVal decReturns As Decimal _
		, ByVal decTax As Decimal _
		, ByVal decSalesPlusTax As Decimal _
		, ByVal decCommission As Decimal _
		, ByVal decPaidOut As Decimal _
		, ByVal decDropped As Decimal _
		, ByVal decPaidOnAccount As Decimal _
		, ByVal decPaidToAccount As Decimal _
		, ByVal intCustomerCount As Integer _
		, ByVal intNoSalesCount As Integer _
		, ByVal intAbortedTransCount As Integer _
		, ByVal decTotalTendered As Decimal _
		, ByVal decTotalChange As Decimal _
		, ByVal decDiscounts As Decimal _
		, ByVal decCostOfGoods As Decimal _
		, ByVal decLayawayPaid As Decimal _
		, ByVal decLayawayClosed As Decimal _
		, ByVal decShipping As Decimal _
		, ByVal decTenderRoundingError As Decimal _
		, ByVal decDebitSurcharge As Decimal _
		, ByVal decCashBackSurcharge As Decimal _
		, ByVal decVouchers As Decimal _
		, ByVal guidSyncGuid As Guid) As Integer

		Try
			Dim strSQL As String = "INSERT INTO [Batch] ([CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid]) VALUES (@CustomerDepositMade, @CustomerDepositRedeemed, @LastUpdated, @StoreID, @Status, @RegisterID, @OpeningTime, @ClosingTime, @OpeningTotal, @ClosingTotal, @Sales, @Returns, @Tax, @SalesPlusTax, @Commission, @PaidOut, @Dropped, @PaidOnAccount, @PaidToAccount, @CustomerCount, @NoSalesCount, @AbortedTransCount, @TotalTendered, @TotalChange, @Discounts, @CostOfGoods, @LayawayPaid, @LayawayClosed, @Shipping, @TenderRoundingError, @DebitSurcharge, @CashBackSurcharge, @Vouchers, @SyncGuid)"
			' Passing stTransaction puts the insert and the identity read in the same transaction.
			' A rollback by the caller then also removes the row whose number was returned.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scCommand.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
				scCommand.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
				scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
				scCommand.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
				' A Nothing nullable is sent as DBNull.Value, so the column is stored as NULL.
				' Assigning the empty nullable directly would not give SqlClient a NULL value to
				' send.
				If dtOpeningTime Is Nothing Then
					scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					' A nullable that has a value boxes to a plain DateTime, so the parameter
					' receives the date itself. The 1753 lower limit of SQL datetime still
					' applies.
					scCommand.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
				End If
				' ClosingTime follows the same NULL handling as OpeningTime.
				If dtClosingTime Is Nothing Then
					scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					scCommand.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
				End If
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
				' Every other argument is a non-nullable value type, so only the two times can
				' ever be sent as NULL from this method.
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				scCommand.ExecuteNonQuery()
			End Using

			' This must use the same connection and transaction as the insert. A command without
			' the transaction would be rejected while one is pending, and a different connection
			' would not see this session's identity.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' CInt converts the Decimal from @@Identity, for example 1234D to 1234. A value
				' above 2147483647 throws an OverflowException, which the catch-all wraps.
				' Returning inside Using still disposes the command first.
				Return CInt(scCommand.ExecuteScalar())
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException

			' The abort passes through as-is, so it is not reported as an insert failure.
			Throw
		Catch exAny As Exception

			' Every other failure, including the overflow above, reaches the caller as an
			' ApplicationException with this prefix. By then the row may already be inserted in
			' the open transaction, so the caller decides whether to roll back.
			Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & exAny.Message, exAny)
		End Try

	End Function

#End Region  ' Insert Methods

End Class
