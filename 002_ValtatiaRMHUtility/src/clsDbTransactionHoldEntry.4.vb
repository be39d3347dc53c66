' Writes one row to the TransactionHoldEntry table on a connection and transaction that the caller
' owns and commits. There are three ways in: from individual typed arguments, from a row object
' where the database assigns the ID and the new ID is then read back into the row, or from a row
' object that carries its own ID. Each method builds one parameterized INSERT over the full column
' list and runs it inside the given transaction. Any failure other than a thread abort is rethrown
' as an ApplicationException with a class-and-method label, and the original exception is kept as
' its inner exception.
Option Strict On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry
#Region "Public Methods"
	' ------------------------------------------------------------------------------------
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
							 ByVal stTransaction As SqlTransaction, _
							 ByVal intID As Int32, _
							 ByVal strEntryKey As String, _
							 ByVal intStoreID As Int32, _
							 ByVal intTransactionHoldID As Int32, _
							 ByVal intRecallID As Int32, _
							 ByVal strDescription As String, _
							 ByVal dblQuantityPurchased As Double, _
							 ByVal dblQuantityOnOrder As Double, _
							 ByVal dblQuantityRTD As Double, _
							 ByVal dblQuantityReserved As Double, _
							 ByVal decPrice As Decimal, _
							 ByVal decFullPrice As Decimal, _
							 ByVal shtPriceSource As Int16, _
							 ByVal strComment As String, _
							 ByVal intDetailID As Int32, _
							 ByVal blnTaxable As Boolean, _
							 ByVal intItemID As Int32, _
							 ByVal intSalesRepID As Int32, _
							 ByVal strSerialNumber1 As String, _
							 ByVal strSerialNumber2 As String, _
							 ByVal strSerialNumber3 As String, _
							 ByVal strVoucherNumber As String, _
							 ByVal dtVoucherExpirationDate As Date?, _
							 ByVal intDiscountReasonCodeID As Int32, _
							 ByVal intReturnReasonCodeID As Int32, _
							 ByVal intTaxChangeReasonCodeID As Int32, _
							 ByVal intItemTaxID As Int32, _
							 ByVal dblComponentQuantityReserved As Double, _
							 ByVal dtTransactionTime As Date?, _
							 ByVal blnIsAddMoney As Boolean, _
							 ByVal intVoucherID As Int32, _
							 ByVal guidSyncGuid As Guid)
		' Command construction sits inside the Try as well, so a failure while binding parameters
		' reaches the same wrapping handler as a failure during execution.
		Try
			' The column list and the VALUES list pair up by position, while SqlClient binds
			' parameters by name, not by the order they are added. To add a column, edit both
			' lists and add a parameter whose name matches exactly.
			Const c_strSQL As String = "INSERT INTO [TransactionHoldEntry] ([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
			
			' Passing the transaction enlists the command in it, because SqlClient refuses to run
			' a command on a connection that has a pending local transaction unless the command
			' carries that transaction. Disposing the command leaves the connection and
			' transaction open for the caller.
			Using sqlCmd As New SqlCommand(c_strSQL, scConnection, stTransaction)
				sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' NVarChar parameters are added without a size, so SqlClient sizes each one from
				' the length of the string it is given.
				sqlCmd.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				sqlCmd.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
				sqlCmd.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				sqlCmd.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
				sqlCmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
				sqlCmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
				sqlCmd.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
				' Money keeps four decimal places, so a Decimal such as 12.34567 cannot be stored
				' exactly and comes back with only four decimals.
				sqlCmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
				sqlCmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
				' Because the argument is Int16, its range of -32768 to 32767 already matches the
				' smallint column.
				sqlCmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				sqlCmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
				sqlCmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
				sqlCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
				sqlCmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
				sqlCmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
				sqlCmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
				sqlCmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
				sqlCmd.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
				' Boxing an empty Date? yields Nothing, and SqlClient treats a parameter whose
				' Value is Nothing as not supplied and fails the statement. An empty value is
				' therefore sent explicitly as DBNull.Value, which stores NULL.
				If Not dtVoucherExpirationDate.HasValue Then
					sqlCmd.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					' SQL datetime starts at the year 1753, so an earlier value such as
					' Date.MinValue fails when the command runs and surfaces through the wrapping
					' catch below.
					sqlCmd.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
				End If
				sqlCmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
				sqlCmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
				sqlCmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
				sqlCmd.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
				' This follows the same rule as the voucher expiration date: no value means a NULL
				' column, not a missing parameter.
				If Not dtTransactionTime.HasValue Then
					sqlCmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
				Else
					sqlCmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
				End If
				sqlCmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
				sqlCmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				
				' The affected-row count is discarded. A constraint violation, for example a
				' duplicate key, raises a SqlException that the catch below wraps.
				Call sqlCmd.ExecuteNonQuery()
			End Using
			
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' This catch comes before the general one, which would otherwise also match. A bare
			' Throw passes the abort on unwrapped and keeps its stack trace.
			Throw
			
		Catch ex As Exception
			' Callers get an ApplicationException, not the SqlException itself. To see the
			' database error number or details, they must look at InnerException.
			Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: " & _
										   "Error inserting record to table ""TransactionHoldEntry"": " & _
										   ex.Message, _
										   ex)
		End Try
	End Sub
	
	' ------------------------------------------------------------------------------------
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
									 ByVal stTransaction As SqlTransaction, _
									 ByVal drRow As clsDrTransactionHoldEntry)
		Try
			' ID is left out of the statement so the database generates it. The read-back below
			' relies on that value coming from an identity column.
			Const c_strSQL As String = "INSERT INTO [TransactionHoldEntry] ([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
			
			Using sqlCmd As New SqlCommand(c_strSQL, scConnection, stTransaction)
				' Each value is passed exactly as the row indexer returns it. A DBNull value
				' becomes NULL in the column, so unlike Insert no HasValue checks are needed. A
				' value of Nothing, however, would leave the parameter unsupplied and fail the
				' statement.
				sqlCmd.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				sqlCmd.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
				sqlCmd.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
				sqlCmd.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow("QuantityPurchased")
				sqlCmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
				sqlCmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
				sqlCmd.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow("QuantityReserved")
				sqlCmd.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
				sqlCmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
				sqlCmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				sqlCmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
				sqlCmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
				sqlCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
				sqlCmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
				sqlCmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow("SerialNumber1")
				sqlCmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow("SerialNumber2")
				sqlCmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow("SerialNumber3")
				sqlCmd.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow("VoucherNumber")
				' A NULL date in the row arrives as DBNull and is stored as NULL. A present date
				' is still subject to the datetime lower bound of 1753.
				sqlCmd.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow("VoucherExpirationDate")
				sqlCmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
				sqlCmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
				sqlCmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
				sqlCmd.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow("ComponentQuantityReserved")
				sqlCmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
				sqlCmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
				sqlCmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				
				' The insert must complete before the identity is read, because the identity value
				' only exists once the row has been written.
				Call sqlCmd.ExecuteNonQuery()
			End Using
			
			' @@Identity returns the last identity value generated on this connection. It is
			' therefore queried straight after the insert, on the same connection and in the same
			' transaction, with no other statement in between.
			Using sqlCmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' ExecuteScalar returns the numeric identity as an object, and it is written into
				' the row so the caller learns the new key. For example, if the database assigns
				' 57, drRow("ID") afterwards holds 57. If the insert throws, this line is never
				' reached and the row's ID is left unchanged.
				drRow("ID") = sqlCmd.ExecuteScalar
			End Using
			
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' As in Insert, a thread abort is passed on without wrapping.
			Throw
			
		Catch ex As Exception
			' Both the insert and the identity read end up here, so the same message covers a
			' failure in either step.
			Throw New ApplicationException("clsDbTransactionHoldEntry.InsertAutoKeys: " & _
										   "Error inserting record to table ""TransactionHoldEntry"": " & _
										   ex.Message, _
										   ex)
		End Try
	End Sub
	
	' ------------------------------------------------------------------------------------
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
									   ByVal stTransaction As SqlTransaction, _
									   ByVal drRow As clsDrTransactionHoldEntry)
		Try
            ' This is the same statement as in Insert, with ID included and taken from the row. If
            ' ID is an identity column, SQL Server rejects an explicit value unless
            ' IDENTITY_INSERT is on for the table in this session, and nothing here turns it on.
            Const c_strSQL As String = "INSERT INTO [TransactionHoldEntry] ([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, @QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, @ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, @VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, @ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
        
            Using sqlCmd As New SqlCommand(c_strSQL, scConnection, stTransaction)
                ' The row must already hold the ID to store. A DBNull here tries to insert NULL
                ' into ID, and an ID already in the table fails as a duplicate if ID is a key.
                sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
				sqlCmd.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
				sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				sqlCmd.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
				sqlCmd.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
				sqlCmd.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow("QuantityPurchased")
				sqlCmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
				sqlCmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
				sqlCmd.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow("QuantityReserved")
				sqlCmd.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
				sqlCmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
				sqlCmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
				sqlCmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				sqlCmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
				sqlCmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
				sqlCmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
				sqlCmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
				sqlCmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow("SerialNumber1")
				sqlCmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow("SerialNumber2")
				sqlCmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow("SerialNumber3")
				sqlCmd.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow("VoucherNumber")
				sqlCmd.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow("VoucherExpirationDate")
				sqlCmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
				sqlCmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
				sqlCmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
				sqlCmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
				sqlCmd.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow("ComponentQuantityReserved")
				sqlCmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
				sqlCmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
				sqlCmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
				sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
					
				' No identity read-back follows, because the key was supplied by the caller and is
				' already in the row.
				Call sqlCmd.ExecuteNonQuery()
			End Using
			
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' The thread abort is passed on unwrapped, as in the other two methods.
			Throw
			
		Catch ex As Exception
			' The label on this message is the same one Insert uses, so the text alone does not
			' show which of the two methods failed; the stack trace of the inner exception does.
			Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: " & _
										   "Error inserting record to table ""TransactionHoldEntry"": " & _
										   ex.Message, _
										   ex)
		End Try
	End Sub
	
#End Region
	
End Class
