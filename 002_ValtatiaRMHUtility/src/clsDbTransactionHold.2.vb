' Writes rows into the SQL Server table [TransactionHold] by three routes that share one 35-column
' layout. InsertManualKeys takes a typed data row, opens its own connection from the shared
' connection string, and writes every column including ID, with an IDENTITY_INSERT toggle around
' the insert. The Insert function takes the 34 non-key values on a caller's open connection, lets
' the server assign ID, and reads that ID back on the same connection. The Insert sub takes ID
' plus the same values on the caller's connection. All three rethrow thread aborts unchanged and
' wrap other failures in ApplicationException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region " Methods "

#Region " Inserts "

	' ===============================================================================
	''' <summary>
	''' Insert a record into the table [TransactionHold].
	''' Specify the values for all fields that do not have default values set, and
	''' do not specify any of the fields that are produced by the database
	''' automatically.
	''' </summary>
	''' <param name="drRow">The row containing the values to be inserted into 
	''' the table [TransactionHold]</param>
	''' <remarks>Do not pass a deleted datarow to this procedure.</remarks>
	' ===============================================================================
	Friend Shared Sub InsertManualKeys(ByVal drRow As clsDbTransactionHold.clsDrTransactionHold)
		' Opening the connection sits inside the Try as well, so a bad connection string, an
		' unreachable server and a rejected row all reach the caller as the same wrapped
		' exception.
		Try
			' The column list and the VALUES list must keep the same order and count, and each
			' @name here needs a matching Parameters.Add below. Adding a column means editing all
			' three places, or the server rejects the statement.
			Dim strSqlInsert As String = _
			 "INSERT INTO " & _
			 "[TransactionHold] ([ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) " & _
			 "VALUES (@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid)"

			' The connection is built here from the connection string in mdlDeclaration, so this
			' method joins no connection or transaction a caller may hold. The Using disposes it
			' even when the insert throws.
			Using scConn As New SqlConnection(mdlDeclaration.g_strConnectionString)
				' The connection is opened before the command is built, since SqlCommand will not
				' execute on a closed connection.
				scConn.Open()
				' The three statements go as one batch on one connection because IDENTITY_INSERT
				' is a session setting. Turning it ON lets the explicit @ID go into the identity
				' column. Turning it OFF in the same batch leaves the session as it was, and SQL
				' Server allows only one table per session to have the option on.
				Using scCommand As New SqlCommand("SET IDENTITY_INSERT [TransactionHold] ON; " & strSqlInsert & "; SET IDENTITY_INSERT [TransactionHold] OFF", scConn)
					' Each value is read by column name from the row and passed as an Object. A
					' DBNull value is sent to the server as NULL, so nullability for this route is
					' enforced by the table and not by this method.
					scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow.Item("ID")
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow.Item("StoreID")
					scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = drRow.Item("TransactionType")
					' NVarChar parameters are added without an explicit size, so SqlClient sizes
					' each one from the actual string length when the command runs.
					scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = drRow.Item("HoldComment")
					scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow.Item("RecallID")
					scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow.Item("Comment")
					scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow.Item("PriceLevel")
					scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow.Item("DiscountMethod")
					' Float is sent as an 8-byte floating value. A percentage such as 12.5 keeps
					' its exact value, while one such as 0.1 becomes the nearest binary fraction.
					scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = drRow.Item("DiscountPercent")
					scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow.Item("Taxable")
					scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow.Item("CustomerID")
					' Money holds four decimal places. A value such as 19.99 passes through
					' unchanged, but digits beyond the fourth place are not kept.
					scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = drRow.Item("DeltaDeposit")
					scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = drRow.Item("DepositOverride")
					scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = drRow.Item("DepositPrevious")
					scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow.Item("PaymentsPrevious")
					scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = drRow.Item("TaxPrevious")
					scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow.Item("SalesRepID")
					scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow.Item("ShipToID")
					' The SQL datetime type starts far later than .NET's DateTime.MinValue. A row
					' whose date was never set falls below that range, so the command fails at
					' execution and the failure is wrapped below.
					scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow.Item("TransactionTime")
					scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow.Item("ExpirationOrDueDate")
					scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = drRow.Item("ReturnMode")
					scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow.Item("ReferenceNumber")
					scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = drRow.Item("ShippingChargePurchased")
					scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow.Item("ShippingChargeOverride")
					scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = drRow.Item("ShippingServiceID")
					scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow.Item("ShippingTrackingNumber")
					scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow.Item("ShippingNotes")
					scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = drRow.Item("ReasonCodeID")
					scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow.Item("ExchangeID")
					scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow.Item("ChannelType")
					scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow.Item("DefaultDiscountReasonCodeID")
					scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow.Item("DefaultReturnReasonCodeID")
					scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow.Item("DefaultTaxChangeReasonCodeID")
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow.Item("BatchNumber")
					' The row's SyncGuid is written as it stands. Nothing in this method generates
					' a new value.
					scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow.Item("SyncGuid")
					' ExecuteNonQuery runs the whole three-statement batch. Its affected-row count
					' is ignored, and the only sign of success is that no exception is raised.
					scCommand.ExecuteNonQuery()
				End Using ' scCommand
				' The connection is closed here once the batch is done. If an exception occurs
				' this line is skipped, and the Using disposal closes the connection instead.
				scConn.Close()
			End Using ' scConn
		Catch ex As Threading.ThreadAbortException
			' Do nothing.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, so callers that catch
			' ApplicationException can still reach the SqlException details. The message prefix is
			' the same text the two Insert overloads use.
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Insert: Error inserting record to table " & _
			 """TransactionHold"": " & _
			 ex.Message, ex)
		End Try
	End Sub ' InsertManualKeys

	' ===============================================================================
	''' <summary>
	''' Insert a record into the table [TransactionHold].
	''' Specify the values for all fields that do not have default values set, and
	''' do not specify any of the fields that are produced by the database
	''' automatically.
	''' </summary>
	''' <param name="scConnection">Database connection</param>
	' ===============================================================================
	Friend Shared Function Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intStoreID As Integer, _
	 ByVal shtTransactionType As Short, _
	 ByVal strHoldComment As String, _
	 ByVal intRecallID As Integer, _
	 ByVal strComment As String, _
	 ByVal shtPriceLevel As Short, _
	 ByVal shtDiscountMethod As Short, _
	 ByVal dblDiscountPercent As Double, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intCustomerID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal blnDepositOverride As Boolean, _
	 ByVal decDepositPrevious As Decimal, _
	 ByVal decPaymentsPrevious As Decimal, _
	 ByVal decTaxPrevious As Decimal, _
	 ByVal intSalesRepID As Integer, _
	 ByVal intShipToID As Integer, _
	 ByVal dtTransactionTime As Date, _
	 ByVal dtExpirationOrDueDate As Date, _
	 ByVal blnReturnMode As Boolean, _
	 ByVal strReferenceNumber As String, _
	 ByVal decShippingChargePurchased As Decimal, _
	 ByVal blnShippingChargeOverride As Boolean, _
	 ByVal intShippingServiceID As Integer, _
	 ByVal strShippingTrackingNumber As String, _
	 ByVal strShippingNotes As String, _
	 ByVal intReasonCodeID As Integer, _
	 ByVal intExchangeID As Integer, _
	 ByVal intChannelType As Integer, _
	 ByVal intDefaultDiscountReasonCodeID As Integer, _
	 ByVal intDefaultReturnReasonCodeID As Integer, _
	 ByVal intDefaultTaxChangeReasonCodeID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal guidSyncGuid As System.Guid _
	 ) As Integer
		' The caller owns scConnection. It must already be open, and this method neither opens nor
		' closes it, which lets the insert and the identity read below share one session.
		Try
			' ID is left out of both lists, so the server assigns it. The remaining 34 columns and
			' placeholders must stay aligned with the parameters added below.
			Dim strSqlInsert As String = _
			 "INSERT INTO " & _
			 "[TransactionHold] ([StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) " & _
			 "VALUES (@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid)"

			' Disposing the command at End Using does not close the caller's connection. The
			' connection must stay open for the identity query that follows.
			Using scCommand As New SqlCommand(strSqlInsert, scConnection)
				' Every argument except the Strings is a value type and cannot be Nothing. So,
				' unlike the row-based InsertManualKeys, these columns always receive a concrete
				' value rather than NULL.
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
				scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
				scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
				scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
				scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
				scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
				scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
				scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
				scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				' Date arguments must fall inside the SQL datetime range. A Date left at its
				' default value lies below that range, so ExecuteNonQuery fails and the error is
				' wrapped below.
				scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
				scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
				scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
				scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
				scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
				scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
				scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
				scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
				scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' This runs only the INSERT. The generated ID is not returned by this call, which
				' is why a separate query follows.
				scCommand.ExecuteNonQuery()
			End Using ' scCommand
			' @@Identity is tracked per session, so it must run on the same connection right after
			' the insert. It reports the last identity value produced in that session, in any
			' scope.
			Using scCommandIdentity As New SqlCommand("SELECT @@Identity", scConnection)
				' ExecuteScalar returns the identity as a numeric Object, and CInt converts it.
				' For example, a new ID of 1234 returns 1234, while a value above 2147483647
				' raises an overflow that is wrapped below. Assigning to Insert sets the
				' function's return value.
				Insert = CInt(scCommandIdentity.ExecuteScalar)
			End Using ' scCommandIdentity
		Catch ex As Threading.ThreadAbortException
			' Do nothing.
			Throw
		Catch ex As Exception
			' Both statements fail into this handler, so a thrown exception alone does not show
			' whether the row was written before the identity read failed. The inner exception
			' shows which step broke.
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Insert: Error inserting record to table " & _
			 """TransactionHold"": " & _
			 ex.Message, ex)
		End Try
	End Function ' Insert

	' ===============================================================================
	''' <summary>
	''' Insert a record into the table [TransactionHold]
	''' Specify the values for all fields that do not have default values set, and
	''' also specify the values for any fields that have default values set.
	''' </summary>
	''' <param name="scConnection">Database connection</param>
	' ===============================================================================
	Friend Shared Sub Insert( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Integer, _
	 ByVal intStoreID As Integer, _
	 ByVal shtTransactionType As Short, _
	 ByVal strHoldComment As String, _
	 ByVal intRecallID As Integer, _
	 ByVal strComment As String, _
	 ByVal shtPriceLevel As Short, _
	 ByVal shtDiscountMethod As Short, _
	 ByVal dblDiscountPercent As Double, _
	 ByVal blnTaxable As Boolean, _
	 ByVal intCustomerID As Integer, _
	 ByVal decDeltaDeposit As Decimal, _
	 ByVal blnDepositOverride As Boolean, _
	 ByVal decDepositPrevious As Decimal, _
	 ByVal decPaymentsPrevious As Decimal, _
	 ByVal decTaxPrevious As Decimal, _
	 ByVal intSalesRepID As Integer, _
	 ByVal intShipToID As Integer, _
	 ByVal dtTransactionTime As Date, _
	 ByVal dtExpirationOrDueDate As Date, _
	 ByVal blnReturnMode As Boolean, _
	 ByVal strReferenceNumber As String, _
	 ByVal decShippingChargePurchased As Decimal, _
	 ByVal blnShippingChargeOverride As Boolean, _
	 ByVal intShippingServiceID As Integer, _
	 ByVal strShippingTrackingNumber As String, _
	 ByVal strShippingNotes As String, _
	 ByVal intReasonCodeID As Integer, _
	 ByVal intExchangeID As Integer, _
	 ByVal intChannelType As Integer, _
	 ByVal intDefaultDiscountReasonCodeID As Integer, _
	 ByVal intDefaultReturnReasonCodeID As Integer, _
	 ByVal intDefaultTaxChangeReasonCodeID As Integer, _
	 ByVal intBatchNumber As Integer, _
	 ByVal guidSyncGuid As System.Guid _
	 )
		' The connection contract is the same as for the Insert function: scConnection must be
		' open, stays open, and is owned by the caller.
		Try
			' ID is included in the column list here, so the row is stored under the caller's
			' intID and nothing is read back.
			Dim strSqlInsert As String = _
			 "INSERT INTO " & _
			 "[TransactionHold] ([ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) " & _
			 "VALUES (@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid)"

			' The command text is only the INSERT, with no IDENTITY_INSERT statement. Whether an
			' explicit ID is accepted therefore depends on that setting already being on for
			' [TransactionHold] in the caller's session.
			Using scCommand As New SqlCommand(strSqlInsert, scConnection)
				scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
				scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
				scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
				scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
				scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
				scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
				scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
				scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
				scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
				scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
				scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
				scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
				scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
				scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
				scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
				scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
				scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
				scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' Nothing is returned, because the caller already knows the key it supplied as
				' intID.
				scCommand.ExecuteNonQuery()
			End Using ' scCommand
		Catch ex As Threading.ThreadAbortException
			' Do nothing.
			Throw
		Catch ex As Exception
			' The wrapping is the same as in the other two methods, and the SqlException is kept
			' as InnerException. A ThreadAbortException is caught first and rethrown, so it is
			' never wrapped.
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Insert: Error inserting record to table " & _
			 """TransactionHold"": " & _
			 ex.Message, ex)
		End Try
	End Sub ' Insert

#End Region ' Inserts

#End Region ' Methods

End Class ' clsDbTransactionHold
