Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Friend NotInheritable Class clsDbTransactionEntry

	''' <summary>
	''' Inserts a row the TransactionEntry table given the non-keys.
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection object.</param>
	''' <param name="decCommission">A Decimal value for the Commission column.</param>
	''' <param name="decCost">A Decimal value for the Cost column.</param>
	''' <param name="decFullPrice">A Decimal value for the FullPrice column.</param>
	''' <param name="intStoreID">A Int32 value for the StoreID column.</param>
	''' <param name="intTransactionNumber">A Int32 value for the TransactionNumber column.</param>
	''' <param name="intItemID">A Int32 value for the ItemID column.</param>
	''' <param name="decPrice">A Decimal value for the Price column.</param>
	''' <param name="shtPriceSource">A Int16 value for the PriceSource column.</param>
	''' <param name="dblQuantity">A Double value for the Quantity column.</param>
	''' <param name="intSalesRepID">A Int32 value for the SalesRepID column.</param>
	''' <param name="blnTaxable">A Boolean value for the Taxable column.</param>
	''' <param name="intDetailID">A Int32 value for the DetailID column.</param>
	''' <param name="strComment">A String value for the Comment column.</param>
	''' <param name="intDiscountReasonCodeID">A Int32 value for the DiscountReasonCodeID column.</param>
	''' <param name="intReturnReasonCodeID">A Int32 value for the ReturnReasonCodeID column.</param>
	''' <param name="intTaxChangeReasonCodeID">A Int32 value for the TaxChangeReasonCodeID column.</param>
	''' <param name="decSalesTax">A Decimal value for the SalesTax column.</param>
	''' <param name="intQuantityDiscountID">A Int32 value for the QuantityDiscountID column.</param>
	''' <param name="intItemType">A Int32 value for the ItemType column.</param>
	''' <param name="dblComputedQuantity">A Nullable Double value for the ComputedQuantity column.</param>
	''' <param name="dtTransactionTime">A Nullable DateTime value for the TransactionTime column.</param>
	''' <param name="blnIsAddMoney">A Boolean value for the IsAddMoney column.</param>
	''' <param name="intVoucherID">A Int32 value for the VoucherID column.</param>
	''' <param name="guidSyncGuid">A Guid value for the SyncGuid column.</param>
	''' <returns>The newly inserted primary key values as a Int32 value.</returns>
	''' <remarks>Insert</remarks>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid) As Integer

		' The connection must already be open. This method neither opens nor closes it, so a
		' closed connection makes ExecuteNonQuery fail, and that failure reaches the caller
		' through the wrapper at the end.
		Try
			' ID is left out so the database generates it. SqlClient binds parameters by name, not
			' by position. A new column therefore needs an entry in both lists here and a
			' Parameters.Add with the same name; a name in the text without a matching parameter
			' fails at execution.
			Dim strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			' No transaction is attached. If the connection has a pending local transaction,
			' SqlClient refuses to run a command without it, so callers inside a transaction must
			' use the overload that takes a SqlTransaction.
			Using cmdInsert As New SqlCommand(strSQL, scConnection)

				' Money holds four decimal places within a fixed range, and a Decimal outside that
				' range fails at execution.
				cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				cmdInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdInsert.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				' Quantity is sent as SQL float, so fractional quantities such as 0.5 pass through
				' unchanged.
				cmdInsert.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				' A Nothing comment leaves the parameter value null, which SqlClient treats as a
				' parameter that was not supplied, so the insert fails; pass an empty string for
				' no comment. No size is given, so the size is taken from the string's length.
				cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				cmdInsert.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				cmdInsert.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				cmdInsert.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
				' The missing value is turned into DBNull explicitly because a parameter whose
				' Value is Nothing is treated as not supplied rather than as SQL NULL.
				If Not (dblComputedQuantity.HasValue) Then
					cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
				End If
				If Not (dtTransactionTime.HasValue) Then
					' SQL datetime cannot hold DateTime.MinValue or other very early dates, so an
					' unknown time must be passed as Nothing, which is stored as NULL, not as a
					' default Date.
					cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
				' SyncGuid is stored exactly as the caller passes it; nothing here generates one.
				cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				' The insert must run first, on this same connection, so that the identity read
				' below refers to this row.
				cmdInsert.ExecuteNonQuery()

			End Using

			' @@Identity returns the last identity value generated in the connection's session by
			' any statement. No other insert may run on this connection between these two
			' commands. The read is a separate round trip, not part of the insert batch.
			Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)

				' @@Identity comes back as a numeric value, and CInt narrows it to Int32. If the
				' insert produced no identity, the value is NULL and the cast throws; the row is
				' already inserted by then, and the error is reported through the wrapper below.
				Return CInt(cmdIdentity.ExecuteScalar())

			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' ThreadAbortException is rethrown unchanged so an aborting thread is not reported as
			' a database error.
			Throw
		Catch ex As Exception
			' Every other failure, including constraint violations and conversion errors, reaches
			' the caller as an ApplicationException. The original exception is kept as
			' InnerException, and its message is appended.
			Throw New System.ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Inserts a row the TransactionEntry table given all columns.
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection object.</param>
	''' <param name="decCommission">A Decimal value for the Commission column.</param>
	''' <param name="decCost">A Decimal value for the Cost column.</param>
	''' <param name="decFullPrice">A Decimal value for the FullPrice column.</param>
	''' <param name="intStoreID">A Int32 value for the StoreID column.</param>
	''' <param name="intID">A Int32 value for the ID column.</param>
	''' <param name="intTransactionNumber">A Int32 value for the TransactionNumber column.</param>
	''' <param name="intItemID">A Int32 value for the ItemID column.</param>
	''' <param name="decPrice">A Decimal value for the Price column.</param>
	''' <param name="shtPriceSource">A Int16 value for the PriceSource column.</param>
	''' <param name="dblQuantity">A Double value for the Quantity column.</param>
	''' <param name="intSalesRepID">A Int32 value for the SalesRepID column.</param>
	''' <param name="blnTaxable">A Boolean value for the Taxable column.</param>
	''' <param name="intDetailID">A Int32 value for the DetailID column.</param>
	''' <param name="strComment">A String value for the Comment column.</param>
	''' <param name="intDiscountReasonCodeID">A Int32 value for the DiscountReasonCodeID column.</param>
	''' <param name="intReturnReasonCodeID">A Int32 value for the ReturnReasonCodeID column.</param>
	''' <param name="intTaxChangeReasonCodeID">A Int32 value for the TaxChangeReasonCodeID column.</param>
	''' <param name="decSalesTax">A Decimal value for the SalesTax column.</param>
	''' <param name="intQuantityDiscountID">A Int32 value for the QuantityDiscountID column.</param>
	''' <param name="intItemType">A Int32 value for the ItemType column.</param>
	''' <param name="dblComputedQuantity">A Nullable Double value for the ComputedQuantity column.</param>
	''' <param name="dtTransactionTime">A Nullable DateTime value for the TransactionTime column.</param>
	''' <param name="blnIsAddMoney">A Boolean value for the IsAddMoney column.</param>
	''' <param name="intVoucherID">A Int32 value for the VoucherID column.</param>
	''' <param name="guidSyncGuid">A Guid value for the SyncGuid column.</param>
	''' <remarks>Insert</remarks>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid)

		' This follows the same steps as the non-key overload, except that the caller supplies ID
		' and no identity value is read back.
		Try
			' The non-key overloads take ID from @@Identity, so the column is generated by the
			' database. An explicit value is only accepted while IDENTITY_INSERT is on for this
			' table in the session, and this method does not turn it on. ID is the primary key, so
			' an ID already in the table fails the insert.
			Dim strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			' As in the first overload, no transaction is attached, so this cannot run while the
			' connection has a pending local transaction.
			Using cmdInsert As New SqlCommand(strSQL, scConnection)

				cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				cmdInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdInsert.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				cmdInsert.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				cmdInsert.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				cmdInsert.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				cmdInsert.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
				If Not (dblComputedQuantity.HasValue) Then
					cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
				End If
				If Not (dtTransactionTime.HasValue) Then
					cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
				cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				cmdInsert.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Inserts a row the TransactionEntry table using the values in the data row given.
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection object.</param>
	''' <param name="drRow">A clsDrTransactionEntry data row to use.</param>
	''' <remarks>Insert</remarks>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)

		' This is the row-based counterpart of the non-key Insert. The row supplies every column
		' except ID, and the generated ID is written back into the row.
		Try
			Dim strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			Using cmdInsert As New SqlCommand(strSQL, scConnection)

				' Row values are passed through as objects, with no conversion or null check. A
				' DBNull in the row becomes SQL NULL, so any column can be sent as NULL here,
				' unlike in the typed overloads, where only ComputedQuantity and TransactionTime
				' can be.
				cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
				cmdInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
				cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
				cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				cmdInsert.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
				cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
				cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
				cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
				cmdInsert.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
				cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
				cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
				cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
				cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
				cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
				cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
				cmdInsert.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				cmdInsert.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
				cmdInsert.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
				cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
				cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
				cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
				cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
				cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				cmdInsert.ExecuteNonQuery()

			End Using

			' The identity is read right after the insert on the same connection, for the same
			' reason as in Insert. No transaction is attached here either.
			Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)

				' The scalar is assigned as returned, without CInt. If the insert fails, the row's
				' ID is left unchanged. If only this read fails, the row is already in the table,
				' but its ID in the row is not updated.
				drRow("ID") = cmdIdentity.ExecuteScalar()

			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbTransactionEntry.InsertAutoKeys: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Inserts a row the TransactionEntry table using the values in the data row given.
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection object.</param>
	''' <param name="drRow">A clsDrTransactionEntry data row to use.</param>
	''' <remarks>Insert</remarks>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)

		' This is the row-based counterpart of the Insert overload that takes ID. ID is read from
		' the row and sent as given, so the same identity-insert and key rules apply, and the row
		' itself is not modified.
		Try
			Dim strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			Using cmdInsert As New SqlCommand(strSQL, scConnection)

				cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
				cmdInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
				cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
				cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
				cmdInsert.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
				cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
				cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
				cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
				cmdInsert.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
				cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
				cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
				cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
				cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
				cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
				cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
				cmdInsert.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				cmdInsert.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
				cmdInsert.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
				cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
				cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
				cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
				cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
				cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				cmdInsert.ExecuteNonQuery()

			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Inserts a row the TransactionEntry table given the non-keys.
	''' </summary>
	''' <param name="scConnection">A valid SqlConnection object.</param>
	''' <param name="stTransaction">A valid Transaction object.</param>
	''' <param name="decCommission">A Decimal value for the Commission column.</param>
	''' <param name="decCost">A Decimal value for the Cost column.</param>
	''' <param name="decFullPrice">A Decimal value for the FullPrice column.</param>
	''' <param name="intStoreID">A Int32 value for the StoreID column.</param>
	''' <param name="intTransactionNumber">A Int32 value for the TransactionNumber column.</param>
	''' <param name="intItemID">A Int32 value for the ItemID column.</param>
	''' <param name="decPrice">A Decimal value for the Price column.</param>
	''' <param name="shtPriceSource">A Int16 value for the PriceSource column.</param>
	''' <param name="dblQuantity">A Double value for the Quantity column.</param>
	''' <param name="intSalesRepID">A Int32 value for the SalesRepID column.</param>
	''' <param name="blnTaxable">A Boolean value for the Taxable column.</param>
	''' <param name="intDetailID">A Int32 value for the DetailID column.</param>
	''' <param name="strComment">A String value for the Comment column.</param>
	''' <param name="intDiscountReasonCodeID">A Int32 value for the DiscountReasonCodeID column.</param>
	''' <param name="intReturnReasonCodeID">A Int32 value for the ReturnReasonCodeID column.</param>
	''' <param name="intTaxChangeReasonCodeID">A Int32 value for the TaxChangeReasonCodeID column.</param>
	''' <param name="decSalesTax">A Decimal value for the SalesTax column.</param>
	''' <param name="intQuantityDiscountID">A Int32 value for the QuantityDiscountID column.</param>
	''' <param name="intItemType">A Int32 value for the ItemType column.</param>
	''' <param name="dblComputedQuantity">A Nullable Double value for the ComputedQuantity column.</param>
	''' <param name="dtTransactionTime">A Nullable DateTime value for the TransactionTime column.</param>
	''' <param name="blnIsAddMoney">A Boolean value for the IsAddMoney column.</param>
	''' <param name="intVoucherID">A Int32 value for the VoucherID column.</param>
	''' <param name="guidSyncGuid">A Guid value for the SyncGuid column.</param>
	''' <returns>The newly inserted primary key values as a Int32 value.</returns>
	''' <remarks>Insert</remarks>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Double?, ByVal dtTransactionTime As Date?, ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid) As Integer

		' This follows the same steps as the first Insert, but both commands join stTransaction.
		' stTransaction must belong to scConnection and still be pending; SqlClient rejects a
		' command whose transaction is completed or on another connection.
		Try
			Dim strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			' The insert runs inside the caller's transaction. Nothing here commits or rolls back,
			' so that decision stays with the caller.
			Using cmdInsert As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdInsert.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
				cmdInsert.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
				cmdInsert.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				cmdInsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmdInsert.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmdInsert.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				cmdInsert.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				cmdInsert.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				cmdInsert.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
				cmdInsert.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				cmdInsert.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				cmdInsert.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				cmdInsert.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				cmdInsert.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				cmdInsert.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				cmdInsert.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				cmdInsert.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				cmdInsert.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
				cmdInsert.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
				If Not (dblComputedQuantity.HasValue) Then
					cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
				End If
				If Not (dtTransactionTime.HasValue) Then
					cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmdInsert.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				cmdInsert.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				cmdInsert.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
				cmdInsert.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				cmdInsert.ExecuteNonQuery()

			End Using

			' The identity read must carry the same transaction, because SqlClient refuses to run
			' a command without it while the transaction is pending. If the caller later rolls
			' back, the row disappears, but the returned ID has already been consumed and is not
			' issued again.
			Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

				Return CInt(cmdIdentity.ExecuteScalar())

			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & ex.Message, ex)
		End Try

	End Function

End Class
