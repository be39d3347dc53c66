' Writes single rows into the TransactionHoldEntry table of the database named by
' g_strConnectionString, in three ways: from separate arguments with the server assigning the
' identity, from separate arguments with a caller-chosen ID, and from a row object that gets its
' generated ID written back. Every method opens its own connection, runs one parameterized INSERT
' over the same thirty-one data columns, and disposes everything before returning, so calls share
' no state and need no particular order. Where the server generates the key, a second command on
' the same still-open connection reads it back through @@Identity. Any failure other than a thread
' abort reaches the caller as an ApplicationException that names the method and keeps the original
' error as its inner exception.
#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region "Public Methods"

	''' <summary>
	''' Returns the ID the server generated for the new row. Arguments map one to one, in column
	''' order, onto the statement below. Only the two nullable dates are converted before binding;
	''' every other argument goes to the database exactly as passed.
	''' </summary>
	Friend Shared Function Insert(strEntryKey As String, intStoreID As Integer, intTransactionHoldID As Integer, intRecallID As Integer, strDescription As String, dblQuantityPurchased As Double, dblQuantityOnOrder As Double, dblQuantityRTD As Double, dblQuantityReserved As Double, decPrice As Decimal, decFullPrice As Decimal, shtPriceSource As Int16, strComment As String, intDetailID As Integer, blnTaxable As Boolean, intItemID As Integer, intSalesRepID As Integer, strSerialNumber1 As String, strSerialNumber2 As String, strSerialNumber3 As String, strVoucherNumber As String, dtVoucherExpirationDate As Date?, intDiscountReasonCodeID As Integer, intReturnReasonCodeID As Integer, intTaxChangeReasonCodeID As Integer, intItemTaxID As Integer, dblComponentQuantityReserved As Double, dtTransactionTime As Date?, blnIsAddMoney As Boolean, intVoucherID As Integer, guidSyncGuid As Guid) As Integer

		Try

			' The column list and the VALUES list must keep the same count and order, since each
			' @name is bound by name below; ID is absent so the identity column is filled by the
			' server.
			Const cstrSql As String = "INSERT INTO [TransactionHoldEntry] ([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			' A fresh connection is opened for each call and nothing stays open afterwards, so the
			' identity read further down works only because it happens before this Using block
			' ends.
			Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

				sqlConnection.Open()

				Using sqlCommand As New SqlClient.SqlCommand(cstrSql, sqlConnection)

					' NVarChar parameters are added without a size, so ADO.NET takes the length
					' from each string value. The other bindings pair .NET and SQL types directly:
					' Integer to Int, Double to Float, Decimal to Money, Int16 to SmallInt,
					' Boolean to Bit and Guid to UniqueIdentifier.
					sqlCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
					sqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					sqlCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
					sqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
					sqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					sqlCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
					sqlCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
					sqlCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
					sqlCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
					sqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					sqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
					sqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
					sqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					sqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					sqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
					sqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					sqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					sqlCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
					sqlCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
					sqlCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
					sqlCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber

					' A Date? without a value is replaced by DBNull.Value, the ADO.NET marker for
					' SQL NULL, so the column is stored as NULL; with a value, the date is sent as
					' a DateTime. For example, passing Nothing for dtVoucherExpirationDate leaves
					' VoucherExpirationDate NULL in the new row.
					If Not dtVoucherExpirationDate.HasValue Then
						sqlCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						sqlCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
					End If

					sqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
					sqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
					sqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
					sqlCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
					sqlCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved

					' TransactionTime follows the same rule: no value gives a NULL column, a set
					' value is stored as a DateTime.
					If Not dtTransactionTime.HasValue Then
						sqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
					Else
						sqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
					End If
					sqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
					sqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
					sqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

					' The affected-row count is not checked; a failed insert shows up only as an
					' exception, which the Catch blocks handle.
					sqlCommand.ExecuteNonQuery()

				End Using

				' @@Identity returns the last identity value generated in this connection's
				' session, in any scope. That is why it runs on the same open connection straight
				' after the insert; a query on a different connection would be in another session
				' and would not report this row's key.
				Using sqlCommand As New SqlClient.SqlCommand("SELECT @@Identity", sqlConnection)

					' ExecuteScalar returns the identity as a boxed numeric value, and Option
					' Strict On requires the explicit CInt to narrow it to Integer. If the session
					' has produced no identity value the scalar is DBNull, CInt throws, and the
					' general Catch below wraps that error.
					Insert = CInt(sqlCommand.ExecuteScalar)

				End Using

				' The enclosing Using also disposes the connection, which covers the paths where
				' an exception skips this Close.
				sqlConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			' A thread abort is rethrown unchanged so it is not hidden inside the
			' ApplicationException built by the next Catch.
			Throw

		Catch ex As Exception

			' All other errors, SQL and conversion failures alike, are wrapped with the method and
			' table name; the original exception stays available through InnerException.
			Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Same as the first overload but with a leading intID that is written into the ID column
	''' instead of letting the server assign it. The extra parameter is what tells the two overloads
	''' apart, and no value is returned because the caller already knows the key.
	''' </summary>
	Friend Shared Sub Insert(intID As Integer, strEntryKey As String, intStoreID As Integer, intTransactionHoldID As Integer, intRecallID As Integer, strDescription As String, dblQuantityPurchased As Double, dblQuantityOnOrder As Double, dblQuantityRTD As Double, dblQuantityReserved As Double, decPrice As Decimal, decFullPrice As Decimal, shtPriceSource As Int16, strComment As String, intDetailID As Integer, blnTaxable As Boolean, intItemID As Integer, intSalesRepID As Integer, strSerialNumber1 As String, strSerialNumber2 As String, strSerialNumber3 As String, strVoucherNumber As String, dtVoucherExpirationDate As Date?, intDiscountReasonCodeID As Integer, intReturnReasonCodeID As Integer, intTaxChangeReasonCodeID As Integer, intItemTaxID As Integer, dblComponentQuantityReserved As Double, dtTransactionTime As Date?, blnIsAddMoney As Boolean, intVoucherID As Integer, guidSyncGuid As Guid)

		Try

			' Same statement as in the first overload, with [ID] and @ID added at the front of
			' both lists so the identity column gets an explicit value.
			Const cstrSql As String = "INSERT INTO [TransactionHoldEntry] ([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

				sqlConnection.Open()

				' SQL Server rejects explicit values for an identity column unless IDENTITY_INSERT
				' is ON for that table, and only one table per session may have it ON at a time.
				' The ON, the insert and the OFF are therefore sent as one batch on one command,
				' and the trailing OFF restores the setting. For example, intID = 500 stores the
				' row with ID 500 instead of the next generated number.
				Using sqlCommand As New SqlClient.SqlCommand("SET IDENTITY_INSERT [TransactionHoldEntry] ON; " & cstrSql & "; SET IDENTITY_INSERT [TransactionHoldEntry] OFF", sqlConnection)

					' The ID is bound without any check here; if the database rejects the value,
					' the resulting SQL error comes back wrapped by the general Catch.
					sqlCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
					sqlCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
					sqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					sqlCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
					sqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
					sqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
					sqlCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
					sqlCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
					sqlCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
					sqlCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
					sqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
					sqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
					sqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
					sqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					sqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
					sqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
					sqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
					sqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
					sqlCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
					sqlCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
					sqlCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
					sqlCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber

					If Not dtVoucherExpirationDate.HasValue Then
						sqlCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
					Else
						sqlCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
					End If

					sqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
					sqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
					sqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
					sqlCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
					sqlCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved

					If Not dtTransactionTime.HasValue Then
						sqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
					Else
						sqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
					End If
					sqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
					sqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
					sqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

					' No identity read follows this insert because the key came from the caller.
					sqlCommand.ExecuteNonQuery()

				End Using

				sqlConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			' The message matches the first overload's, so only the stack trace shows which Insert
			' overload failed.
			Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Inserts the values held in drRow, then stores the generated identity in its "ID" field, so
	''' the caller's object carries its new key when the call returns. Columns are read by name
	''' through the row's default indexer, and each name used here must match one the row type
	''' accepts.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(drRow As clsDrTransactionHoldEntry)

		Try

			' Identical column list to the first overload; ID is left for the server to fill in.
			Const cstrSql As String = "INSERT INTO [TransactionHoldEntry] ([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

			Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)

				sqlConnection.Open()

				Using sqlCommand As New SqlClient.SqlCommand(cstrSql, sqlConnection)

					' Values go from the row to the parameters without the HasValue checks used by
					' the overloads above. Whatever the row's indexer returns for a column is
					' exactly what the parameter receives, and the declared SqlDbType decides how
					' it is sent.
					sqlCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
					sqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					sqlCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
					sqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
					sqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
					sqlCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow("QuantityPurchased")
					sqlCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
					sqlCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
					sqlCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow("QuantityReserved")
					sqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
					sqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
					sqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
					sqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
					sqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
					sqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
					sqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
					sqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
					sqlCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow("SerialNumber1")
					sqlCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow("SerialNumber2")
					sqlCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow("SerialNumber3")
					sqlCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow("VoucherNumber")
					' VoucherExpirationDate and TransactionTime are passed through like every
					' other column here. How a missing date is represented depends on what the row
					' holds, not on any conversion in this method.
					sqlCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow("VoucherExpirationDate")
					sqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
					sqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
					sqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
					sqlCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
					sqlCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow("ComponentQuantityReserved")
					sqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
					sqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
					sqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
					sqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

					' As with the first overload, only an exception signals failure; the row's ID
					' stays as it was if this insert throws, because the identity read below is
					' never reached.
					sqlCommand.ExecuteNonQuery()

				End Using

				' This identity read needs the same connection and session as the insert above,
				' exactly as in the first overload.
				Using sqlCommand As New SqlClient.SqlCommand("SELECT @@Identity", sqlConnection)

					' The scalar is stored in the row as returned, without the CInt used by the
					' first overload. Any conversion to the row's ID type is left to the row's
					' indexer, and a failure there is wrapped by the Catch below.
					drRow("ID") = sqlCommand.ExecuteScalar

				End Using

				' Dispose at End Using would also close the connection; this explicit Close just
				' ends the session before the method returns normally.
				sqlConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException

			' As in the other methods, a thread abort bypasses the wrapping below.
			Throw

		Catch ex As Exception

			' The message names InsertAutoKeys rather than Insert, so callers and logs can tell
			' this path apart from the two overloads.
			Throw New ApplicationException("clsDbTransactionHoldEntry.InsertAutoKeys: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

End Class
