' Writes rows of the Transaction table through SqlClient, either from separate typed arguments or
' from a clsDrTransaction row. The insert variants differ in two ways: whether TransactionNumber
' is supplied by the caller or left to the database, and whether the command joins a caller-owned
' connection and SqlTransaction. The auto-key variants run the INSERT and then a SELECT @@Identity
' on the same connection and transaction, so the second command must follow the first with no
' other insert in between. The updates open and close their own connection from
' g_strConnectionString and find the record by TransactionNumber. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that keeps
' the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction

#Region " Insert Overloads "

	''' <summary>
	''' The caller supplies an already open connection and keeps ownership of it. No transaction is
	''' attached to the command, so this overload only suits a connection with no pending local
	''' transaction. SqlClient refuses to run a command with no Transaction set while one is
	''' pending. TransactionNumber is taken from the row and sent explicitly rather than generated.
	''' </summary>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrTransaction)
		' Insert using direct primary key data from row
		' Database autonumber column is empty and not assigned back to the row

		Try

			' The column list and the VALUES list are matched by position, so adding a column
			' means editing both. Parameters bind by name, so the order of the Add calls below
			' does not matter.
			Const strSql As String = _
			 "INSERT INTO [Transaction] " & _
			 "([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], " & _
			 "[ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) " & _
			 "VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, " & _
			 "@ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

			' Using disposes the command but not the connection, whose lifetime belongs to the
			' caller.
			Using scCommand As New SqlCommand(strSql, scConnection)
				' Values are read from the row as objects. If the row yields DBNull for a field,
				' the parameter sends SQL NULL for that column.
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
				' SqlDbType.DateTime only holds dates from 1753 onward. A value such as
				' DateTime.MinValue fails when the command executes and surfaces through the
				' wrapping Catch below.
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				' Money holds four decimal places, so any extra precision in the value is not kept
				' by the column.
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				' NVarChar is declared without a size, so the parameter size is taken from the
				' length of the value when the command executes.
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				' The affected-row count is not checked. A failure only reaches the caller as an
				' exception.
				scCommand.ExecuteNonQuery()
			End Using

		Catch oException As Threading.ThreadAbortException
			' Rethrown bare so a thread abort keeps its own type and stack instead of being
			' wrapped as an ApplicationException. This Catch must stay above the general one,
			' because the first matching Catch wins.
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			' Any other failure, from SQL errors to bad row values, is wrapped with the table name
			' and the original message. The original exception is kept as InnerException for
			' callers that need its details.
			Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & oException.Message, oException)
		End Try

	End Sub

	''' <summary>
	''' Inserts inside the caller's transaction and returns the value the database generated for
	''' TransactionNumber. Both commands carry stTransaction, because SqlClient rejects a command
	''' without it while the connection's local transaction is pending.
	''' </summary>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intShipToID As Integer, ByVal intStoreID As Integer, _
	 ByVal intBatchNumber As Integer, ByVal dtTime As DateTime, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, _
	 ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, _
	 ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid) As Integer
		' Insert with autonumber primary key(s) which are auto-assigned and returned back to the overload invoked

		Try

			' TransactionNumber is left out of both lists, so the database supplies it, and the
			' SELECT that follows reads it back.
			Const strSql As String = _
			 "INSERT INTO [Transaction] " & _
			 "([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], " & _
			 "[ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) " & _
			 "VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, " & _
			 "@ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

			' Passing stTransaction enlists the INSERT in the caller's transaction. Commit or
			' rollback remains the caller's job.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				scCommand.ExecuteNonQuery()
			End Using

			' @@Identity is read on the same connection and transaction right after the INSERT, so
			' it reflects the identity this session just generated. Another insert on this
			' connection before this line would change the value returned.
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' ExecuteScalar returns a numeric object and CType narrows it to Integer, so a
				' generated 42 is returned as 42. A value beyond Integer range throws
				' OverflowException, which the general Catch wraps.
				Insert = CType(scCommand.ExecuteScalar(), Integer)
			End Using

		Catch oException As Threading.ThreadAbortException
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & oException.Message, oException)
		End Try

	End Function

	''' <summary>
	''' Same insert as the Function overload above, but TransactionNumber is passed in, so nothing
	''' is read back or returned. Overload resolution picks this Sub because it takes one more
	''' Integer argument.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intShipToID As Integer,
	 ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As DateTime,
	 ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String,
	 ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer,
	 ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid)
		' Insert using provided primary key data as passed into the insert method as parameters

		Try

			' This SQL is identical to that of both InsertManualKeys overloads, so a schema change
			' to the Transaction table has to be repeated in each copy.
			Const strSql As String =
			 "INSERT INTO [Transaction] " &
			 "([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], " &
			 "[ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) " &
			 "VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, " &
			 "@ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

				scCommand.ExecuteNonQuery()
			End Using

		Catch oException As Threading.ThreadAbortException
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & oException.Message, oException)
		End Try

	End Sub

	''' <summary>
	''' Row-based counterpart of the identity-returning Insert. The row's TransactionNumber is never
	''' read here; it is overwritten with the generated value once both commands succeed.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrTransaction)
		' Insert and assign autonumber primary key(s) back to the provided row

		Try

			Const strSql As String = _
			 "INSERT INTO [Transaction] " & _
			 "([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], " & _
			 "[ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) " & _
			 "VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, " & _
			 "@ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

			' The command joins stTransaction so that the identity query below runs in the same
			' session and transaction as this INSERT.
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				scCommand.ExecuteNonQuery()
			End Using

			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' The scalar is stored without conversion, so any type coercion is left to the
				' row's TransactionNumber column. If the INSERT threw, this line never runs and
				' the row keeps its earlier TransactionNumber.
				drRow("TransactionNumber") = scCommand.ExecuteScalar()
			End Using

		Catch oException As Threading.ThreadAbortException
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			' The message prefix names InsertAutoKeys, while the other insert methods all use
			' clsDbTransaction.Insert. This is the only insert failure whose message text tells it
			' apart.
			Throw New ApplicationException("clsDbTransaction.InsertAutoKeys: Error inserting record to table ""Transaction"": " & oException.Message, oException)
		End Try

	End Sub

	''' <summary>
	''' Transaction-aware twin of the first InsertManualKeys, with the same SQL and row fields and
	''' TransactionNumber taken from the row. The command is enlisted in stTransaction, so the
	''' insert commits or rolls back with the caller's other work.
	''' </summary>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrTransaction)
		' Insert using direct primary key data from row
		' Database autonumber column is empty and not assigned back to the row

		Try

			Const strSql As String = _
			 "INSERT INTO [Transaction] " & _
			 "([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], " & _
			 "[ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) " & _
			 "VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, " & _
			 "@ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
				scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
				scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
				scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
				scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
				scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
				scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
				scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
				scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

				scCommand.ExecuteNonQuery()
			End Using

		Catch oException As Threading.ThreadAbortException
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & oException.Message, oException)
		End Try

	End Sub

#End Region

#Region " Update Overloads "

	''' <summary>
	''' Updates one record by TransactionNumber on a connection it opens and closes itself. It
	''' cannot join a caller's transaction, and its change is committed as soon as the statement
	''' runs. TransactionNumber only selects the record and is never itself changed.
	''' </summary>
	Friend Shared Sub Update(ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, _
	 ByVal dtTime As DateTime, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, _
	 ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, _
	 ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid)
		' Update without a transaction context

		Try

			' If no record has the given TransactionNumber, the UPDATE affects zero rows and the
			' method returns normally without signalling it.
			Const strSql As String = _
			 "UPDATE [Transaction] " & _
			 "SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, " & _
			 "[CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, " & _
			 "[ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, " & _
			 "[RecallType] = @RecallType, [SyncGuid] = @SyncGuid " & _
			 "WHERE [TransactionNumber] = @TransactionNumber"

			' g_strConnectionString is read on every call, so a change to it takes effect at the
			' next update. SqlClient connection pooling, on by default, keeps the repeated Open
			' inexpensive.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					' Parameters bind by name, so adding @TransactionNumber first has no effect on
					' how the WHERE clause is matched.
					scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
					scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
					scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
					scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
					scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
					scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
					scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
					scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
					scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
					scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
					scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
					scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
					scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
					scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

					scCommand.ExecuteNonQuery()
				End Using
				' End Using would close the connection as well. Closing an already closed
				' connection during Dispose is harmless.
				scConnection.Close()
			End Using

		Catch oException As Threading.ThreadAbortException
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & oException.Message, oException)
		End Try

	End Sub

	''' <summary>
	''' Row-based form of the update above, with identical SQL and connection handling. The row's
	''' TransactionNumber selects the record, and every other column is overwritten from the row,
	''' including fields the caller never changed.
	''' </summary>
	Friend Shared Sub Update(ByVal drRow As clsDrTransaction)
		' Update without a transaction context

		Try

			Const strSql As String = _
			 "UPDATE [Transaction] " & _
			 "SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, " & _
			 "[CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, " & _
			 "[ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, " & _
			 "[RecallType] = @RecallType, [SyncGuid] = @SyncGuid " & _
			 "WHERE [TransactionNumber] = @TransactionNumber"

			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					' If the row's TransactionNumber is DBNull, the equality test against NULL
					' matches nothing and no record changes.
					scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
					scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
					scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
					scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
					scCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
					scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
					scCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
					scCommand.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
					scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
					scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
					scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
					scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
					scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
					scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
					scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
					scCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
					scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

					scCommand.ExecuteNonQuery()
				End Using
				' Redundant with End Using in the same way as the typed overload. The connection
				' is released either way.
				scConnection.Close()
			End Using

		Catch oException As Threading.ThreadAbortException
			Throw
#Disable Warning IDE0059 ' Unnecessary assignment of a value
		Catch oException As Exception
#Enable Warning IDE0059 ' Unnecessary assignment of a value
			' Failures from opening the connection are wrapped here too, with the same message
			' prefix as the typed Update overload, so the message alone does not show which
			' overload failed.
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & oException.Message, oException)
		End Try

	End Sub


#End Region

End Class
