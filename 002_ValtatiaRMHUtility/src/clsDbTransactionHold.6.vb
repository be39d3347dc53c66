Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

#Region "Methods - Public (overloaded) - UPDATE"

	''' <summary>
	''' Updates an existing record in table "TransactionHold", overwriting all fields,
	'''  based on passed primary key (overwritten)
	''' </summary>
	''' <remarks>
	''' Spec: 
	''' i. Accept all fields
	''' ii. Except primary key, full column specification,REPLACE syntax
	'''   - Parameter style for all fields: @FieldName
	''' iii. Append to SQL command 'WHERE [PrimaryKeyField] = @PrimaryKeyField'
	''' v. Allow override of all fields
	''' vi. Omit optional parameters
	''' </remarks>
	''' <param name="scConnection">Live database connection to west of transaction</param>
	''' <param name="stTransaction">Database transaction west of which to do connection</param>
	''' <param name="intID">Primary key of update, overwritten</param>
	''' <param name="intStoreID">Non-primary key overwrite, always occurs</param>
	''' <param name="shtTransactionType">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="strHoldComment">Non-primary key overwrite, always occurs</param>
	''' <param name="intRecallID">Non-primary key overwrite, always occurs</param>
	''' <param name="strComment">Non-primary key overwrite, always occurs</param>
	''' <param name="shtPriceLevel">Non-primary key overwrite, always occurs</param>
	''' <param name="shtDiscountMethod">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="dblDiscountPercent">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="blnTaxable">Non-primary key overwrite, always occurs</param>
	''' <param name="intCustomerID">Non-primary key overwrite, always occurs</param>
	''' <param name="decDeltaDeposit">Non-primary key overwrite, always occurs</param>
	''' <param name="blnDepositOverride">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="decDepositPrevious">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="decPaymentsPrevious">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="decTaxPrevious">Non-primary key overwrite, always occurs</param>
	''' <param name="intSalesRepID">Non-primary key overwrite, always occurs</param>
	''' <param name="intShipToID">Non-primary key overwrite, always occurs</param>
	''' <param name="dtTransactionTime">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="dtExpirationOrDueDate">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="blnReturnMode">Non-primary key overwrite, always occurs</param>
	''' <param name="strReferenceNumber">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="decShippingChargePurchased">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="blnShippingChargeOverride">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="intShippingServiceID">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="strShippingTrackingNumber">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="strShippingNotes">Non-primary key overwrite, always
	'''  occurs</param>
	''' <param name="intReasonCodeID">Non-primary key overwrite, always occurs</param>
	''' <param name="intExchangeID">Non-primary key overwrite, always occurs</param>
	''' <param name="intChannelType">Non-primary key overwrite, always occurs</param>
	''' <param name="intDefaultDiscountReasonCodeID">Non-primary key overwrite,
	'''  always occurs</param>
	''' <param name="intDefaultReturnReasonCodeID">Non-primary key overwrite,
	'''  always occurs</param>
	''' <param name="intDefaultTaxChangeReasonCodeID">Non-primary key overwrite,
	'''  always occurs</param>
	''' <param name="intBatchNumber">Non-primary key overwrite, always occurs</param>
	''' <param name="guidSyncGuid">Non-primary key overwrite, always occurs</param>
	''' <exception cref="ApplicationException">Thrown if update fails, wrapping
	''' inner exceptions</exception>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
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
	 ByVal dtTransactionTime As DateTime, _
	 ByVal dtExpirationOrDueDate As DateTime, _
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

		Try
			'Build and execute SQL command
			Const cSQL As String = "UPDATE [TransactionHold] SET " & _
			 "[StoreID] = @StoreID, [TransactionType] = @TransactionType, " & _
			 "[HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, " & _
			 "[PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, " & _
			 "[DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, " & _
			 "[CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, " & _
			 "[DepositOverride] = @DepositOverride, " & _
			 "[DepositPrevious] = @DepositPrevious, " & _
			 "[PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, " & _
			 "[SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, " & _
			 "[TransactionTime] = @TransactionTime, " & _
			 "[ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, " & _
			 "[ReferenceNumber] = @ReferenceNumber, " & _
			 "[ShippingChargePurchased] = @ShippingChargePurchased, " & _
			 "[ShippingChargeOverride] = @ShippingChargeOverride, " & _
			 "[ShippingServiceID] = @ShippingServiceID, " & _
			 "[ShippingTrackingNumber] = @ShippingTrackingNumber, " & _
			 "[ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, " & _
			 "[ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, " & _
			 "[DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, " & _
			 "[DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, " & _
			 "[DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, " & _
			 "[BatchNumber] = @BatchNumber, [SyncGuid] = @SyncGuid " & _
			 "WHERE [ID] = @ID"

			' The transaction must have been started on scConnection itself. A transaction from
			' another connection makes the execute fail. Every @name in cSQL needs a matching
			' parameter below; a column added to the statement without its parameter makes the
			' server reject the whole update.
			Using cmdToExecute As New SqlCommand(cSQL, scConnection, stTransaction)

				'Point all parameters to values
				With cmdToExecute.Parameters
					' The key is used only in WHERE and never appears in SET, so the primary key
					' itself is never changed by this update.
					.Add("@ID", SqlDbType.Int).Value = intID
					.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
					' A string argument of Nothing is not sent as NULL. The command then fails for
					' a missing parameter value, so pass an empty string where no text is wanted.
					' The same applies to every String argument below.
					.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
					.Add("@RecallID", SqlDbType.Int).Value = intRecallID
					.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
					.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
					' A Double maps to SQL float, so the discount percent is stored as a binary
					' fraction and may not round-trip exactly as a decimal value.
					.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
					.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
					.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
					' Decimal values are sent as SQL money, which keeps four decimal places. For
					' example, 1.23456 is stored as 1.2346. Values beyond money's range fail on
					' execution.
					.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
					.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
					.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
					.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
					.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
					.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
					' SQL datetime cannot hold dates before 1753. A DateTime.MinValue or default
					' date here fails when the command runs, and that failure is wrapped like any
					' other.
					.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
					.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
					.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
					.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
					.Add("@ShippingChargePurchased", SqlDbType.Money).Value = _
					 decShippingChargePurchased
					.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
					 blnShippingChargeOverride
					.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
					.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
					 strShippingTrackingNumber
					.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
					.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
					.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
					.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
					.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
					 intDefaultDiscountReasonCodeID
					.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
					 intDefaultReturnReasonCodeID
					.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
					 intDefaultTaxChangeReasonCodeID
					.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					' The SyncGuid is overwritten with whatever is passed, so a caller that wants
					' to keep it must pass the stored value back.
					.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				End With

				' The affected-row count is not read, so an ID that matches no row changes nothing
				' and raises no error.
				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort reaches callers as itself rather than wrapped
			' in ApplicationException; this catch must stay above the general one, or the general
			' catch would take it first.
			Throw
		Catch ex As Exception
			' Every other failure is wrapped here, including the database error, a closed
			' connection, or a parameter value out of range for its SQL type; the original stays
			' reachable through InnerException.
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates an existing record in table "TransactionHold", overwriting only
	''' those fields indicate by given name-value pairs, based on passed primary key
	''' </summary>
	''' <param name="scConnection">Live database connection scope of which to do
	''' connection</param>
	''' <param name="intID">Primary key of update, overwritten</param>
	''' <param name="aspParams">Array of param objects, field name and value paired,
	'''  (e.g., "FieldName = objNewValue"), to define update. Objects must
	''' be DBNull or of a type appropriate to the underlying database field (or be 
	''' able to be converted for insertion - e.g., String can go into TEXT field). 
	''' Parameter names are usually of the form @FieldName, but can be anything to
	''' avoid clashes with other parameters</param>
	''' <exception cref="ApplicationException">Thrown if update fails, wrapping
	''' inner exceptions</exception>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal intID As Int32, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 )

		Dim cSQL As String
		Dim limSQL As New List(Of String)

		Try
			'Build SQL command
			'Run through params adding text
			For Each asp As SqlParameter In aspParams
				'Add text, check for errors
				If Not asp.ParameterName.StartsWith("@") Then
					' This check runs before any SQL is sent, so nothing is changed. Because it is
					' thrown inside the Try, the outer catch wraps it again, and the final message
					' carries both the "Error updating record" prefix and this text.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 asp.ParameterName)
				End If
				' The column name is the parameter name with its leading '@' removed, so every
				' parameter name must match a column of TransactionHold. For example,
				' "@HoldComment" becomes "[HoldComment] = @HoldComment".
				limSQL.Add("[" & asp.ParameterName.TrimStart("@"c) & "] = " & _
				 asp.ParameterName)
			Next
			' With no parameters the SET list is empty, giving "SET  WHERE", which the server
			' rejects. A name passed twice repeats its column in SET, which the server also
			' rejects. Either case surfaces as ApplicationException.
			cSQL = "UPDATE [TransactionHold] SET " & _
			 String.Join(", ", limSQL.ToArray) & _
			 " WHERE [ID] = @ID"

			' No transaction is attached to this command. If the connection has a pending local
			' transaction, ADO.NET refuses to execute, so use the transaction overload in that
			' case.
			Using cmdToExecute As New SqlCommand(cSQL, scConnection)

				'Point all parameters to values
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's own SqlParameter objects are attached here. A SqlParameter can
				' belong to only one parameter collection, so pass fresh objects on each call
				' rather than reusing them. None may be named "@ID", because that name is already
				' taken by the key.
				cmdToExecute.Parameters.AddRange(aspParams)
				' The affected-row count is not read, so an ID that matches no row changes nothing
				' and raises no error.
				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates an existing record in table "TransactionHold", overwriting all fields,
	'''  based on passed primary key (overwritten)
	''' </summary>
	''' <remarks>
	''' Spec: 
	''' i. Accept all fields
	''' ii. Except primary key, full column specification,REPLACE syntax
	'''   - Parameter style for all fields: @FieldName
	''' iii. Append to SQL command 'WHERE [PrimaryKeyField] = @PrimaryKeyField'
	''' v. Allow override of all fields
	''' vi. Omit optional parameters
	''' </remarks>
	''' <param name="scConnection">Live database connection scope of which to do
	''' connection</param>
	''' <param name="drRow">Row of field values to update with</param>
	''' <exception cref="ApplicationException">Thrown if update fails, wrapping
	''' inner exceptions</exception>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal drRow As clsDrTransactionHold _
	 )

		Try
			'Build and execute SQL command
			Const cSQL As String = "UPDATE [TransactionHold] SET " & _
			 "[StoreID] = @StoreID, [TransactionType] = @TransactionType, " & _
			 "[HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, " & _
			 "[PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, " & _
			 "[DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, " & _
			 "[CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, " & _
			 "[DepositOverride] = @DepositOverride, " & _
			 "[DepositPrevious] = @DepositPrevious, " & _
			 "[PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, " & _
			 "[SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, " & _
			 "[TransactionTime] = @TransactionTime, " & _
			 "[ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, " & _
			 "[ReferenceNumber] = @ReferenceNumber, " & _
			 "[ShippingChargePurchased] = @ShippingChargePurchased, " & _
			 "[ShippingChargeOverride] = @ShippingChargeOverride, " & _
			 "[ShippingServiceID] = @ShippingServiceID, " & _
			 "[ShippingTrackingNumber] = @ShippingTrackingNumber, " & _
			 "[ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, " & _
			 "[ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, " & _
			 "[DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, " & _
			 "[DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, " & _
			 "[DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, " & _
			 "[BatchNumber] = @BatchNumber, [SyncGuid] = @SyncGuid " & _
			 "WHERE [ID] = @ID"

			' No transaction is attached to this command. If the connection has a pending local
			' transaction, ADO.NET refuses to execute, so use the transaction overload in that
			' case.
			Using cmdToExecute As New SqlCommand(cSQL, scConnection)

				'Point all parameters to values
				With cmdToExecute.Parameters
					' All values come from the row by column name, and the row's ID selects the
					' record. The remaining columns, including SyncGuid, are written from the row
					' exactly as read.
					.Add("@ID", SqlDbType.Int).Value = drRow("ID")
					.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					.Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
					.Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
					.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
					.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
					.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
					.Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
					.Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
					.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
					.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
					.Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
					.Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
					.Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
					.Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
					.Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
					.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
					.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
					.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
					.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
					.Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
					.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
					.Add("@ShippingChargePurchased", SqlDbType.Money).Value = _
					 drRow("ShippingChargePurchased")
					.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
					 drRow("ShippingChargeOverride")
					.Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
					.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
					 drRow("ShippingTrackingNumber")
					.Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
					.Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
					.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
					.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
					.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
					 drRow("DefaultDiscountReasonCodeID")
					.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
					 drRow("DefaultReturnReasonCodeID")
					.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
					 drRow("DefaultTaxChangeReasonCodeID")
					.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
					.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				End With

				' The affected-row count is not read, so an ID that matches no row changes nothing
				' and raises no error.
				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates an existing record in table "TransactionHold", overwriting all fields,
	'''  based on passed primary key (overwritten)
	''' </summary>
	''' <remarks>
	''' Spec: 
	''' i. Accept all fields
	''' ii. Except primary key, full column specification,REPLACE syntax
	'''   - Parameter style for all fields: @FieldName
	''' iii. Append to SQL command 'WHERE [PrimaryKeyField] = @PrimaryKeyField'
	''' v. Allow override of all fields
	''' vi. Omit optional parameters
	''' </remarks>
	''' <param name="scConnection">Live database connection to west of transaction</param>
	''' <param name="stTransaction">Database transaction west of which to do connection</param>
	''' <param name="drRow">Row of field values to update with</param>
	''' <exception cref="ApplicationException">Thrown if update fails, wrapping
	''' inner exceptions</exception>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal drRow As clsDrTransactionHold _
	 )

		Try
			'Build and execute SQL command
			Const cSQL As String = "UPDATE [TransactionHold] SET " & _
			 "[StoreID] = @StoreID, [TransactionType] = @TransactionType, " & _
			 "[HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, " & _
			 "[PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, " & _
			 "[DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, " & _
			 "[CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, " & _
			 "[DepositOverride] = @DepositOverride, " & _
			 "[DepositPrevious] = @DepositPrevious, " & _
			 "[PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, " & _
			 "[SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, " & _
			 "[TransactionTime] = @TransactionTime, " & _
			 "[ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, " & _
			 "[ReferenceNumber] = @ReferenceNumber, " & _
			 "[ShippingChargePurchased] = @ShippingChargePurchased, " & _
			 "[ShippingChargeOverride] = @ShippingChargeOverride, " & _
			 "[ShippingServiceID] = @ShippingServiceID, " & _
			 "[ShippingTrackingNumber] = @ShippingTrackingNumber, " & _
			 "[ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, " & _
			 "[ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, " & _
			 "[DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, " & _
			 "[DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, " & _
			 "[DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, " & _
			 "[BatchNumber] = @BatchNumber, [SyncGuid] = @SyncGuid " & _
			 "WHERE [ID] = @ID"

			' The transaction must have been started on scConnection itself. A transaction from
			' another connection makes the execute fail.
			Using cmdToExecute As New SqlCommand(cSQL, scConnection, stTransaction)

				'Point all parameters to values
				With cmdToExecute.Parameters
					' All values come from the row by column name, and the row's ID selects the
					' record. The remaining columns, including SyncGuid, are written from the row
					' exactly as read.
					.Add("@ID", SqlDbType.Int).Value = drRow("ID")
					.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					.Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
					.Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
					.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
					.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
					.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
					.Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
					.Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
					.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
					.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
					.Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
					.Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
					.Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
					.Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
					.Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
					.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
					.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
					.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
					.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
					.Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
					.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
					.Add("@ShippingChargePurchased", SqlDbType.Money).Value = _
					 drRow("ShippingChargePurchased")
					.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = _
					 drRow("ShippingChargeOverride")
					.Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
					.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = _
					 drRow("ShippingTrackingNumber")
					.Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
					.Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
					.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
					.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
					.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = _
					 drRow("DefaultDiscountReasonCodeID")
					.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = _
					 drRow("DefaultReturnReasonCodeID")
					.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = _
					 drRow("DefaultTaxChangeReasonCodeID")
					.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
					.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				End With

				' The affected-row count is not read, so an ID that matches no row changes nothing
				' and raises no error.
				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates an existing record in table "TransactionHold", overwriting only
	''' those fields indicate by given name-value pairs, based on passed primary key
	''' </summary>
	''' <param name="scConnection">Live database connection to west of transaction</param>
	''' <param name="stTransaction">Database transaction west of which to do connection</param>
	''' <param name="intID">Primary key of update, overwritten</param>
	''' <param name="aspParams">Array of param objects, field name and value paired,
	'''  (e.g., "FieldName = objNewValue"), to define update. Objects must
	''' be DBNull or of a type appropriate to the underlying database field (or be 
	''' able to be converted for insertion - e.g., String can go into TEXT field). 
	''' Parameter names are usually of the form @FieldName, but can be anything to
	''' avoid clashes with other parameters</param>
	''' <exception cref="ApplicationException">Thrown if update fails, wrapping
	''' inner exceptions</exception>
	Friend Shared Sub Update( _
	 ByVal scConnection As SqlConnection, _
	 ByVal stTransaction As SqlTransaction, _
	 ByVal intID As Int32, _
	 ByVal ParamArray aspParams() As SqlParameter _
	 )

		Dim cSQL As String
		Dim limSQL As New List(Of String)

		Try
			'Build SQL command

			'Run through params adding text
			For Each asp As SqlParameter In aspParams
				'Add text, check for errors
				If Not asp.ParameterName.StartsWith("@") Then
					' This check runs before any SQL is sent, so nothing is changed. Because it is
					' thrown inside the Try, the outer catch wraps it again, and the final message
					' carries both the "Error updating record" prefix and this text.
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & _
					 asp.ParameterName)
				End If
				' The column name is the parameter name with its leading '@' removed, so every
				' parameter name must match a column of TransactionHold. For example, "@ShipToID"
				' becomes "[ShipToID] = @ShipToID".
				limSQL.Add("[" & asp.ParameterName.TrimStart("@"c) & "] = " & _
				asp.ParameterName)
			Next
			' With no parameters the SET list is empty, giving "SET  WHERE", which the server
			' rejects. A name passed twice repeats its column in SET, which the server also
			' rejects. Either case surfaces as ApplicationException.
			cSQL = "UPDATE [TransactionHold] SET " & _
			 String.Join(", ", limSQL.ToArray) & _
			 " WHERE [ID] = @ID"

			Using cmdToExecute As New SqlCommand(cSQL, scConnection, stTransaction)

				'Point all parameters to values
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' The caller's own SqlParameter objects are attached here. A SqlParameter can
				' belong to only one parameter collection, so pass fresh objects on each call
				' rather than reusing them. None may be named "@ID", because that name is already
				' taken by the key.
				cmdToExecute.Parameters.AddRange(aspParams)
				cmdToExecute.ExecuteNonQuery()

			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
		End Try

	End Sub
#End Region

End Class
