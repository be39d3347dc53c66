' Writes new rows into the TransactionHold table through three shared insert routines. Each opens
' its own SqlConnection from g_strConnectionString, runs one parameterized INSERT covering the
' same 34 non-ID columns, and disposes the connection before returning. Two of them let SQL Server
' assign the identity and read it back with SELECT @@Identity on the still-open connection, either
' returning it or writing it into the row's ID column. The third writes a caller-chosen ID by
' switching IDENTITY_INSERT on and off within one batch. Every failure except a thread abort is
' rethrown as an ApplicationException with the original kept as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "INSERT METHODS"
	''' <summary>
	'''     A strongly-typed method for inserting a record into the
	'''     TransactionHold table.
	''' </summary>
	''' <returns>The new ID value for the new record</returns>
	''' <exception cref="System.ApplicationException">
	'''     Is thrown when an error occurs during database command execution.
	''' </exception>
	Friend Shared Function Insert _
		(
			ByVal intStoreID As Int32, _
			ByVal shtTransactionType As Int16, _
			ByVal strHoldComment As String, _
			ByVal intRecallID As Int32, _
			ByVal strComment As String, _
			ByVal shtPriceLevel As Int16, _
			ByVal shtDiscountMethod As Int16, _
			ByVal dblDiscountPercent As Double, _
			ByVal blnTaxable As Boolean, _
			ByVal intCustomerID As Int32, _
			ByVal decDeltaDeposit As Decimal, _
			ByVal blnDepositOverride As Boolean, _
			ByVal decDepositPrevious As Decimal, _
			ByVal decPaymentsPrevious As Decimal, _
			ByVal decTaxPrevious As Decimal, _
			ByVal intSalesRepID As Int32, _
			ByVal intShipToID As Int32, _
			ByVal dtTransactionTime As Date, _
			ByVal dtExpirationOrDueDate As Date, _
			ByVal blnReturnMode As Boolean, _
			ByVal strReferenceNumber As String, _
			ByVal decShippingChargePurchased As Decimal, _
			ByVal blnShippingChargeOverride As Boolean, _
			ByVal intShippingServiceID As Int32, _
			ByVal strShippingTrackingNumber As String, _
			ByVal strShippingNotes As String, _
			ByVal intReasonCodeID As Int32, _
			ByVal intExchangeID As Int32, _
			ByVal intChannelType As Int32, _
			ByVal intDefaultDiscountReasonCodeID As Int32, _
			ByVal intDefaultReturnReasonCodeID As Int32, _
			ByVal intDefaultTaxChangeReasonCodeID As Int32, _
			ByVal intBatchNumber As Int32, _
			ByVal guidSyncGuid As Guid _
		) _
		As Int32

		' Inserts one row and returns the identity SQL Server assigned to it. The column list, the
		' VALUES placeholders and the Parameters.Add calls below must stay in step, because a
		' placeholder with no matching parameter makes the command fail. The same 34 columns are
		' repeated in the other two insert routines of this class, so a schema change has to be
		' made in all three.
		Const strSQL As String = "INSERT INTO [TransactionHold] ([StoreID], [TransactionType], [HoldComment], [RecallID], " & _
			"[Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], " & _
			"[DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], " & _
			"[TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], " & _
			"[ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], " & _
			"[ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], " & _
			"[DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) VALUES (@StoreID, @TransactionType, @HoldComment, " & _
			"@RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, " & _
			"@DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, " & _
			"@ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, " & _
			"@ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, " & _
			"@DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, " & _
			"@BatchNumber, @SyncGuid)"

		' Every exception raised inside is routed through the two Catch clauses at the end. That
		' includes a connection failure from Open and a bad parameter value.
		Try
			' A fresh connection is made per call, and Using disposes it even when an exception
			' escapes, so nothing stays open between calls.
			Using objConnection As New SqlConnection(g_strConnectionString)
				' Opening first is required because both commands below run on this one live
				' session.
				objConnection.Open()
				Using objCommand As New SqlCommand(strSQL, objConnection)
					' Parameters bind by name, so their order here need not match the column list.
					' String parameters are added without a size, so SqlClient sizes each NVarChar
					' from the value passed. A string left as Nothing makes its parameter count as
					' not supplied, SQL Server rejects the statement, and the caller sees an
					' ApplicationException.
					objCommand.Parameters.Add _
							("@StoreID", SqlDbType.Int).Value = intStoreID
					objCommand.Parameters.Add _
							("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
					objCommand.Parameters.Add _
							("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
					objCommand.Parameters.Add _
							("@RecallID", SqlDbType.Int).Value = intRecallID
					objCommand.Parameters.Add _
							("@Comment", SqlDbType.NVarChar).Value = strComment
					objCommand.Parameters.Add _
							("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
					objCommand.Parameters.Add _
							("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
					' A Double maps to SQL Float with no loss, since both are 64-bit floating
					' point.
					objCommand.Parameters.Add _
							("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
					objCommand.Parameters.Add _
							("@Taxable", SqlDbType.Bit).Value = blnTaxable
					objCommand.Parameters.Add _
							("@CustomerID", SqlDbType.Int).Value = intCustomerID
					' Money holds four decimal places within a fixed range of roughly plus or
					' minus 922 trillion. A Decimal outside that range makes ExecuteNonQuery
					' throw.
					objCommand.Parameters.Add _
							("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
					objCommand.Parameters.Add _
							("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
					objCommand.Parameters.Add _
							("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
					objCommand.Parameters.Add _
							("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
					objCommand.Parameters.Add _
							("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
					objCommand.Parameters.Add _
							("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					objCommand.Parameters.Add _
							("@ShipToID", SqlDbType.Int).Value = intShipToID
					' SQL DateTime has a far later minimum than the .NET Date type. An unset Date
					' (Date.MinValue) passed here or for ExpirationOrDueDate therefore throws a
					' SqlDateTime overflow when the command executes, and it reaches the caller
					' wrapped in an ApplicationException.
					objCommand.Parameters.Add _
							("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
					objCommand.Parameters.Add _
							("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
					objCommand.Parameters.Add _
							("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
					objCommand.Parameters.Add _
							("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
					objCommand.Parameters.Add _
							("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
					objCommand.Parameters.Add _
							("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
					objCommand.Parameters.Add _
							("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
					objCommand.Parameters.Add _
							("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
					objCommand.Parameters.Add _
							("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
					objCommand.Parameters.Add _
							("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
					objCommand.Parameters.Add _
							("@ExchangeID", SqlDbType.Int).Value = intExchangeID
					objCommand.Parameters.Add _
							("@ChannelType", SqlDbType.Int).Value = intChannelType
					objCommand.Parameters.Add _
							("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
					objCommand.Parameters.Add _
							("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
					objCommand.Parameters.Add _
							("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
					objCommand.Parameters.Add _
							("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					' The Guid is stored exactly as passed; this routine creates none, so its
					' value is entirely the caller's choice.
					objCommand.Parameters.Add _
							("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

					' The affected-row count is discarded; success is judged only by the absence
					' of an exception.
					objCommand.ExecuteNonQuery()
				End Using

				' Retrieve the auto-generated ID
				Using objCommand As New SqlCommand("SELECT @@Identity", objConnection)
					' @@Identity is per session, so it must be read on this same open connection
					' right after the insert; a new connection would not see the value. SQL Server
					' returns it as a numeric, which CInt converts as Option Strict requires. If
					' no identity was produced it comes back as DBNull, CInt throws, and the error
					' is wrapped below. Assigning to Insert sets the return value without leaving
					' the Using blocks, so both still dispose.
					Insert = CInt(objCommand.ExecuteScalar())
				End Using

				' Close runs only on the success path; when an exception skips it, disposal at End
				' Using closes the connection instead.
				objConnection.Close()
			End Using

		Catch excError As System.Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so the general Catch below never wraps it.
			Throw
		Catch excError As Exception
			' Every other failure, from opening the connection to reading the identity, becomes an
			' ApplicationException whose message names the method and the table. Its
			' InnerException keeps the original error and stack trace.
			Throw New ApplicationException("clsDbTransactionHold.Insert: " & _
				"Error inserting record to table ""TransactionHold"": " & _
				excError.Message, excError)
		End Try
	End Function

	''' <summary>
	'''     A strongly-typed method for inserting a record into the
	'''     TransactionHold table.
	''' </summary>
	''' <exception cref="System.ApplicationException">
	'''     Is thrown when an error occurs during database command execution.
	''' </exception>
	Friend Shared Sub Insert _
		(
			ByVal intID As Int32, _
			ByVal intStoreID As Int32, _
			ByVal shtTransactionType As Int16, _
			ByVal strHoldComment As String, _
			ByVal intRecallID As Int32, _
			ByVal strComment As String, _
			ByVal shtPriceLevel As Int16, _
			ByVal shtDiscountMethod As Int16, _
			ByVal dblDiscountPercent As Double, _
			ByVal blnTaxable As Boolean, _
			ByVal intCustomerID As Int32, _
			ByVal decDeltaDeposit As Decimal, _
			ByVal blnDepositOverride As Boolean, _
			ByVal decDepositPrevious As Decimal, _
			ByVal decPaymentsPrevious As Decimal, _
			ByVal decTaxPrevious As Decimal, _
			ByVal intSalesRepID As Int32, _
			ByVal intShipToID As Int32, _
			ByVal dtTransactionTime As Date, _
			ByVal dtExpirationOrDueDate As Date, _
			ByVal blnReturnMode As Boolean, _
			ByVal strReferenceNumber As String, _
			ByVal decShippingChargePurchased As Decimal, _
			ByVal blnShippingChargeOverride As Boolean, _
			ByVal intShippingServiceID As Int32, _
			ByVal strShippingTrackingNumber As String, _
			ByVal strShippingNotes As String, _
			ByVal intReasonCodeID As Int32, _
			ByVal intExchangeID As Int32, _
			ByVal intChannelType As Int32, _
			ByVal intDefaultDiscountReasonCodeID As Int32, _
			ByVal intDefaultReturnReasonCodeID As Int32, _
			ByVal intDefaultTaxChangeReasonCodeID As Int32, _
			ByVal intBatchNumber As Int32, _
			ByVal guidSyncGuid As Guid _
		)

		' Inserts one row with a caller-supplied ID instead of a generated one. IDENTITY_INSERT is
		' a session setting, so switching it on, inserting and switching it off are sent as one
		' batch on one command. SQL Server allows it on for only one table per session, and the
		' login must have permission to change it on this table. With an increment of 1, if the
		' current identity is 100 and this writes ID 500, later auto-key inserts continue from
		' 501. Nothing is read back because the ID is already known.
		Const strSQL As String = "SET IDENTITY_INSERT [TransactionHold] ON; " & _
			"INSERT INTO [TransactionHold] ([ID], [StoreID], [TransactionType], [HoldComment], " & _
			"[RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], " & _
			"[DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
			"[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], " & _
			"[ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], " & _
			"[ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
			"[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) VALUES (@ID, @StoreID, @TransactionType, @HoldComment, " & _
			"@RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, " & _
			"@DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, " & _
			"@ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, " & _
			"@ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, " & _
			"@DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid); " & _
			"SET IDENTITY_INSERT [TransactionHold] OFF"

		' An error from any statement in the batch surfaces from ExecuteNonQuery and is handled by
		' the same Catch pattern as the function above.
		Try
			' As above, the connection lives only for this call and is disposed whether or not the
			' batch succeeds.
			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strSQL, objConnection)
					' @ID is the only parameter added beyond those of the auto-key insert; it
					' fills the identity column while IDENTITY_INSERT is on.
					objCommand.Parameters.Add _
							("@ID", SqlDbType.Int).Value = intID
					objCommand.Parameters.Add _
							("@StoreID", SqlDbType.Int).Value = intStoreID
					objCommand.Parameters.Add _
							("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
					' A Nothing string here or in any other NVarChar parameter leaves that
					' parameter unsupplied, and the whole batch is rejected.
					objCommand.Parameters.Add _
							("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
					objCommand.Parameters.Add _
							("@RecallID", SqlDbType.Int).Value = intRecallID
					objCommand.Parameters.Add _
							("@Comment", SqlDbType.NVarChar).Value = strComment
					objCommand.Parameters.Add _
							("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
					objCommand.Parameters.Add _
							("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
					objCommand.Parameters.Add _
							("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
					objCommand.Parameters.Add _
							("@Taxable", SqlDbType.Bit).Value = blnTaxable
					objCommand.Parameters.Add _
							("@CustomerID", SqlDbType.Int).Value = intCustomerID
					objCommand.Parameters.Add _
							("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
					objCommand.Parameters.Add _
							("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
					objCommand.Parameters.Add _
							("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
					objCommand.Parameters.Add _
							("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
					objCommand.Parameters.Add _
							("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
					objCommand.Parameters.Add _
							("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					objCommand.Parameters.Add _
							("@ShipToID", SqlDbType.Int).Value = intShipToID
					' The SQL DateTime minimum applies here too, so an unset Date fails when the
					' batch executes.
					objCommand.Parameters.Add _
							("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
					objCommand.Parameters.Add _
							("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
					objCommand.Parameters.Add _
							("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
					objCommand.Parameters.Add _
							("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
					objCommand.Parameters.Add _
							("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
					objCommand.Parameters.Add _
							("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
					objCommand.Parameters.Add _
							("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
					objCommand.Parameters.Add _
							("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
					objCommand.Parameters.Add _
							("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
					objCommand.Parameters.Add _
							("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
					objCommand.Parameters.Add _
							("@ExchangeID", SqlDbType.Int).Value = intExchangeID
					objCommand.Parameters.Add _
							("@ChannelType", SqlDbType.Int).Value = intChannelType
					objCommand.Parameters.Add _
							("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
					objCommand.Parameters.Add _
							("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
					objCommand.Parameters.Add _
							("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
					objCommand.Parameters.Add _
							("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					objCommand.Parameters.Add _
							("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

					' All three statements travel in one round trip on this command, which keeps
					' the IDENTITY_INSERT switch and the insert in the same session.
					objCommand.ExecuteNonQuery()
				End Using
				' Close is skipped on failure, and disposal at End Using then closes the
				' connection.
				objConnection.Close()
			End Using

		Catch excError As System.Threading.ThreadAbortException
			' A thread abort is passed on unwrapped, as in the function above.
			Throw
		Catch excError As Exception
			' The message names Insert, the same as the function above, so only the stack trace in
			' InnerException tells the two overloads apart.
			Throw New ApplicationException("clsDbTransactionHold.Insert: " & _
				"Error inserting record to table ""TransactionHold"": " & _
				excError.Message, excError)
		End Try
	End Sub

	''' <summary>
	'''     A strongly-typed method for inserting a record into the
	'''     TransactionHold table
	'''     using the values in the specified DataRow.
	''' </summary>
	''' <param name="drRow">The DataRow specifying the values to insert.</param>
	''' <exception cref="System.ApplicationException">
	'''     Is thrown when an error occurs during database command execution.
	''' </exception>
	Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrTransactionHold)

		' Performs the same auto-key insert as the first Insert, but takes the values from drRow
		' by column name. The generated identity is written back into drRow's ID column instead of
		' being returned. Each name read below must match a column drRow exposes, and the values
		' must suit the declared SqlDbType.
		Const strSQL As String = "INSERT INTO [TransactionHold] ([StoreID], [TransactionType], [HoldComment], " & _
			"[RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], " & _
			"[DeltaDeposit], [DepositOverride], [DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], " & _
			"[ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], " & _
			"[ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], " & _
			"[ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
			"[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]) VALUES (@StoreID, @TransactionType, @HoldComment, " & _
			"@RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, " & _
			"@DepositOverride, @DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, " & _
			"@ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, " & _
			"@ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, " & _
			"@DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, " & _
			"@BatchNumber, @SyncGuid)"

		Try
			' A fresh connection per call again, disposed by Using on both success and failure.
			Using objConnection As New SqlConnection(g_strConnectionString)
				objConnection.Open()
				Using objCommand As New SqlCommand(strSQL, objConnection)
					' Values pass through as Object straight from the row, so no conversion
					' happens here. A DBNull.Value from the row is sent as SQL NULL, while a value
					' the declared SqlDbType cannot take fails only when the command executes.
					objCommand.Parameters.Add _
							("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					objCommand.Parameters.Add _
							("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
					objCommand.Parameters.Add _
							("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
					objCommand.Parameters.Add _
							("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
					objCommand.Parameters.Add _
							("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
					objCommand.Parameters.Add _
							("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
					objCommand.Parameters.Add _
							("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
					objCommand.Parameters.Add _
							("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
					objCommand.Parameters.Add _
							("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
					objCommand.Parameters.Add _
							("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
					objCommand.Parameters.Add _
							("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
					objCommand.Parameters.Add _
							("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
					objCommand.Parameters.Add _
							("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
					objCommand.Parameters.Add _
							("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
					objCommand.Parameters.Add _
							("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
					objCommand.Parameters.Add _
							("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
					objCommand.Parameters.Add _
							("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
					' Date values from the row face the same SQL DateTime lower bound as in the
					' typed overloads.
					objCommand.Parameters.Add _
							("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
					objCommand.Parameters.Add _
							("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
					objCommand.Parameters.Add _
							("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
					objCommand.Parameters.Add _
							("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
					objCommand.Parameters.Add _
							("@ShippingChargePurchased", SqlDbType.Money).Value = drRow("ShippingChargePurchased")
					objCommand.Parameters.Add _
							("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow("ShippingChargeOverride")
					objCommand.Parameters.Add _
							("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
					objCommand.Parameters.Add _
							("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow("ShippingTrackingNumber")
					objCommand.Parameters.Add _
							("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
					objCommand.Parameters.Add _
							("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
					objCommand.Parameters.Add _
							("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
					objCommand.Parameters.Add _
							("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
					objCommand.Parameters.Add _
							("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow("DefaultDiscountReasonCodeID")
					objCommand.Parameters.Add _
							("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow("DefaultReturnReasonCodeID")
					objCommand.Parameters.Add _
							("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("DefaultTaxChangeReasonCodeID")
					objCommand.Parameters.Add _
							("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
					objCommand.Parameters.Add _
							("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					' The affected-row count is ignored here too; only an exception signals
					' failure.
					objCommand.ExecuteNonQuery()
				End Using

				' Retrieve the auto-generated ID
				Using objCommand As New SqlCommand("SELECT @@Identity", objConnection)
					' The identity is read on the same session for the same reason as in the first
					' Insert. Here it is stored as the Object ExecuteScalar returns, with no CInt,
					' so any conversion to the ID column's type is left to drRow. If the insert
					' throws, this line never runs and drRow's ID keeps its earlier value.
					drRow("ID") = objCommand.ExecuteScalar()
				End Using

				' On failure this Close is skipped and End Using disposes the connection.
				objConnection.Close()
			End Using

		Catch excError As System.Threading.ThreadAbortException
			' A thread abort is rethrown untouched, matching the other two routines.
			Throw
		Catch excError As Exception
			' This message names InsertAutoKeys, so callers can tell it apart from the two Insert
			' overloads. The original error stays available as InnerException.
			Throw New ApplicationException("clsDbTransactionHold.InsertAutoKeys: " & _
				"Error inserting record to table ""TransactionHold"": " & _
				excError.Message, excError)
		End Try
	End Sub

#End Region ' INSERT METHODS

End Class
