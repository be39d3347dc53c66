' Reads and updates rows of the SQL Server [Transaction] table, matching updates on
' TransactionNumber. Update comes in three kinds: one sets every column from separate values, one
' sets every column from a clsDrTransaction row, and one sets only the columns named by the
' caller's SqlParameters. Each kind takes the caller's connection or the caller's connection plus
' a SqlTransaction, and the parameter kind can also open its own connection from
' g_strConnectionString. GetDataRow and GetDataRowLike fill a clsDtTransaction on a fresh
' connection and return its first row or Nothing. Every method rethrows ThreadAbortException
' unchanged and wraps any other error in an ApplicationException carrying the method name and the
' inner message.
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction

#Region "Methods"

	''' <summary>
	''' Partial update on a private connection that is opened and closed here, so it cannot join a
	''' caller's SqlTransaction. Each parameter name, minus its '@', is taken as the column to set,
	''' so callers choose the columns by naming the parameters.
	''' </summary>
	Friend Shared Sub Update(ByVal intTransactionNumber As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim strSql As String
		Dim aList As New List(Of String)

		Try
			For Each p As SqlParameter In aspParams
				' This throw is inside the Try, so the generic Catch below wraps it again and the
				' caller sees "clsDbTransaction.Update: Error updating record..." followed by this
				' text.
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				Else
					' TrimStart removes every leading '@', so "@Status" becomes "[Status] =
					' @Status" and "@@Status" becomes "[Status] = @@Status".
					aList.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
				End If
			Next

			' Clauses are joined with commas in the order given. With parameters @Status and
			' @Comment the SQL is "UPDATE [Transaction] SET [Status] = @Status, [Comment] =
			' @Comment WHERE [TransactionNumber] = @TransactionNumber". With no parameters the SET
			' list is empty, the server rejects the statement, and the error arrives wrapped in
			' ApplicationException.
			strSql = "UPDATE [Transaction] SET " & String.Join(", ", aList.ToArray) & " WHERE [TransactionNumber] = @TransactionNumber"

			Using clnConnection As New SqlConnection(g_strConnectionString)
				clnConnection.Open()
				Using clnSqlCommand As New SqlCommand(strSql, clnConnection)
					' The key parameter is added here rather than taken from aspParams, so the
					' caller passes the transaction number only through intTransactionNumber.
					clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
					clnSqlCommand.Parameters.AddRange(aspParams)
					' The affected-row count is ignored. A transaction number that matches no row
					' completes without any error.
					clnSqlCommand.ExecuteNonQuery()
				End Using
				clnConnection.Close()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			' InnerException keeps the original SqlException or validation error for callers that
			' need the details.
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Full update on a connection the caller owns. ExecuteNonQuery needs the connection to be open
	''' already, and it is left open afterwards. Every column except the TransactionNumber key and
	''' DBTimeStamp is overwritten, so callers must supply current values even for fields they are
	''' not changing.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid)

		Dim strSql As String

		Try
			strSql = "UPDATE [Transaction] SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, [CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, [ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, [RecallType] = @RecallType, [SyncGuid] = @SyncGuid WHERE [TransactionNumber] = @TransactionNumber"
			' No transaction is attached to the command. If the caller has a SqlTransaction
			' pending on this connection, SqlClient refuses to execute, and the overload that
			' takes stTransaction must be used instead.
			Using clnSqlCommand As New SqlCommand(strSql, scConnection)

				clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				clnSqlCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				clnSqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				clnSqlCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				' SqlDbType.DateTime sends the Date parameter as a DateTime value, and the Money
				' type below carries the Decimal totals.
				clnSqlCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
				clnSqlCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				clnSqlCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				clnSqlCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
				clnSqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				' NVarChar is given no size, so the size is inferred from the string passed in.
				clnSqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				clnSqlCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				clnSqlCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				clnSqlCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				clnSqlCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				clnSqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				clnSqlCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
				clnSqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' As in the other overloads, a key that matches no row is not detected.
				clnSqlCommand.ExecuteNonQuery()

			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Full update whose values come from a clsDrTransaction row, looked up by column name. A
	''' DBNull held in the row is sent as SQL NULL.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal drRow As clsDrTransaction)

		Dim strSql As String

		Try
			strSql = "UPDATE [Transaction] SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, [CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, [ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, [RecallType] = @RecallType, [SyncGuid] = @SyncGuid WHERE [TransactionNumber] = @TransactionNumber"
			Using clnSqlCommand As New SqlCommand(strSql, scConnection)

				' The row's current TransactionNumber is used as the key. If that column was
				' edited in the row, the UPDATE targets the new number, not the number the row was
				' loaded with.
				clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
				clnSqlCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
				clnSqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				clnSqlCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
				clnSqlCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
				clnSqlCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
				clnSqlCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				clnSqlCommand.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
				clnSqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				' The row's Comment value is passed as it is. A DBNull here clears the column in
				' the database.
				clnSqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				clnSqlCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
				clnSqlCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
				clnSqlCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
				clnSqlCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
				clnSqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				clnSqlCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
				clnSqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' The row's RowState is not changed here. Calling AcceptChanges, if needed, is
				' left to the caller.
				clnSqlCommand.ExecuteNonQuery()

			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			' Wrapping follows the same pattern as the other overloads, with the inner exception
			' preserved.
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Partial update on the caller's open connection. The column-from-name rule and the '@' check
	''' work as in the self-connecting overload, but the connection is neither opened nor closed
	''' here.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intTransactionNumber As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim strSql As String
		Dim aList As New List(Of String)

		Try
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				Else
					' For example, parameters @CustomerID and @Total produce "[CustomerID] =
					' @CustomerID, [Total] = @Total".
					aList.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
				End If
			Next

			strSql = "UPDATE [Transaction] SET " & String.Join(", ", aList.ToArray) & " WHERE [TransactionNumber] = @TransactionNumber"

			Using clnSqlCommand As New SqlCommand(strSql, scConnection)
				clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				' AddRange follows the key parameter, so the collection holds @TransactionNumber
				' first and then the caller's parameters in their original order.
				clnSqlCommand.Parameters.AddRange(aspParams)
				clnSqlCommand.ExecuteNonQuery()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Full update enlisted in the caller's SqlTransaction, so the change commits or rolls back
	''' with the caller's other work. Commit and Rollback stay with the caller, and the transaction
	''' must belong to scConnection.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid)

		Dim strSql As String

		Try
			strSql = "UPDATE [Transaction] SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, [CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, [ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, [RecallType] = @RecallType, [SyncGuid] = @SyncGuid WHERE [TransactionNumber] = @TransactionNumber"
			' Passing stTransaction to the constructor sets the command's Transaction. SqlClient
			' requires this when the connection has a pending local transaction.
			Using clnSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)

				clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				clnSqlCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
				clnSqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				clnSqlCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
				clnSqlCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
				clnSqlCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
				clnSqlCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
				clnSqlCommand.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
				clnSqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
				clnSqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
				clnSqlCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
				clnSqlCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				clnSqlCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
				clnSqlCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
				clnSqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
				clnSqlCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
				clnSqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' An exception here leaves the transaction open. The caller decides whether to
				' roll back after catching the wrapped ApplicationException.
				clnSqlCommand.ExecuteNonQuery()

			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Row-based full update inside the caller's transaction. It combines the column mapping of the
	''' clsDrTransaction overload with the enlistment of the value-based transactional overload.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal drRow As clsDrTransaction)

		Dim strSql As String

		Try
			strSql = "UPDATE [Transaction] SET [ShipToID] = @ShipToID, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [Time] = @Time, [CustomerID] = @CustomerID, [CashierID] = @CashierID, [Total] = @Total, [SalesTax] = @SalesTax, [Comment] = @Comment, [ReferenceNumber] = @ReferenceNumber, [Status] = @Status, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [RecallID] = @RecallID, [RecallType] = @RecallType, [SyncGuid] = @SyncGuid WHERE [TransactionNumber] = @TransactionNumber"
			Using clnSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)

				' As with the non-transactional row overload, the key is the row's current
				' TransactionNumber value.
				clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
				clnSqlCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
				clnSqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				clnSqlCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
				clnSqlCommand.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
				clnSqlCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
				clnSqlCommand.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
				clnSqlCommand.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
				clnSqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
				clnSqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
				clnSqlCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
				clnSqlCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
				clnSqlCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
				clnSqlCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
				clnSqlCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
				clnSqlCommand.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
				clnSqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' The row is left unchanged after the update, just as in the non-transactional row
				' overload.
				clnSqlCommand.ExecuteNonQuery()

			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Partial update inside the caller's transaction. Parameter names become columns exactly as in
	''' the other partial overloads.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intTransactionNumber As Integer, ByVal ParamArray aspParams() As SqlParameter)

		Dim strSql As String
		Dim aList As New List(Of String)

		Try
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				Else
					' The parameters are validated before any SQL is sent, so a bad name fails
					' without touching the transaction's data.
					aList.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
				End If
			Next

			strSql = "UPDATE [Transaction] SET " & String.Join(", ", aList.ToArray) & " WHERE [TransactionNumber] = @TransactionNumber"

			Using clnSqlCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' The key is added before the caller's parameters, just as in the other partial
				' overloads.
				clnSqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				clnSqlCommand.Parameters.AddRange(aspParams)
				clnSqlCommand.ExecuteNonQuery()
			End Using

		Catch threadEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.Update: Error updating record in table ""Transaction"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Returns the first row of an unfiltered SELECT, or Nothing when the table is empty. There is
	''' no ORDER BY, so which row comes first is up to the server, and the whole table is loaded to
	''' obtain it.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrTransaction

		Dim strSql As String

		' Assigning Nothing up front makes it the result whenever the fill returns no rows.
		GetDataRow = Nothing

		Try

			' DBTimeStamp is read here but never written by any Update overload.
			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
			Using clnConnection As New SqlConnection(g_strConnectionString)
				clnConnection.Open()
				Using clnSqlCommand As New SqlCommand(strSql, clnConnection)
					Using clnSqlDataAdapter As New SqlDataAdapter(clnSqlCommand)
						Using clnDataTable As New clsDtTransaction()
							clnSqlDataAdapter.Fill(clnDataTable)
							' The DirectCast succeeds because clsDtTransaction creates its rows as
							' clsDrTransaction. The row is taken before End Using disposes the
							' table.
							If clnDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(clnDataTable.Rows(0), clsDrTransaction)
						End Using
					End Using
				End Using
				clnConnection.Close()
			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns the first row matching every parameter by equality, or Nothing. Each name, minus its
	''' '@', is a column, and the predicates are joined with AND. With no parameters this behaves
	''' like the parameterless GetDataRow.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction

		Dim strSql As String
		Dim p As SqlParameter
		Dim aList As New List(Of String)

		GetDataRow = Nothing

		Try

			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
			For Each p In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				Else
					' Trim removes '@' from both ends, unlike the TrimStart used in Update, so
					' "@StoreID@" maps to [StoreID] here.
					aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next
			' For @StoreID = 1 and @Status = 0 the query ends with "WHERE [StoreID] = @StoreID AND
			' [Status] = @Status". Join here is the Visual Basic Strings.Join with the separator
			' as its second argument.
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray(), " AND ")
			Using clnConnection As New SqlConnection(g_strConnectionString)
				clnConnection.Open()
				Using clnSqlCommand As New SqlCommand(strSql, clnConnection)
					' The parameters are attached before the adapter runs, so every name written
					' into the WHERE text has a matching value.
					clnSqlCommand.Parameters.AddRange(aspParams)
					Using clnSqlDataAdapter As New SqlDataAdapter(clnSqlCommand)
						Using clnDataTable As New clsDtTransaction()
							clnSqlDataAdapter.Fill(clnDataTable)
							If clnDataTable.Rows.Count > 0 Then GetDataRow = DirectCast(clnDataTable.Rows(0), clsDrTransaction)
						End Using
					End Using
				End Using
				clnConnection.Close()
			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)

		End Try

	End Function

	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrTransaction

		Dim strSql As String
		Dim p As SqlParameter
		Dim aList As New List(Of String)

		GetDataRowLike = Nothing

		Try

			strSql = "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [DBTimeStamp], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] FROM [Transaction]"
			For Each p In aspParams
				If Not p.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				Else
					' The choice depends on the runtime type of p.Value, not on SqlDbType. A
					' parameter typed Int but holding the string "5" is compared with LIKE, and a
					' DBNull value takes the equality branch.
					If TypeOf p.Value Is String Then
						aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
					Else
						aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
					End If
				End If
			Next
			' Mixed predicates are joined with AND, for example "WHERE [Comment] LIKE @Comment AND
			' [StoreID] = @StoreID".
			If aList.Count > 0 Then strSql &= " WHERE " & Join(aList.ToArray(), " AND ")
			Using clnConnection As New SqlConnection(g_strConnectionString)
				clnConnection.Open()
				Using clnSqlCommand As New SqlCommand(strSql, clnConnection)
					clnSqlCommand.Parameters.AddRange(aspParams)
					Using clnSqlDataAdapter As New SqlDataAdapter(clnSqlCommand)
						Using clnDataTable As New clsDtTransaction()
							clnSqlDataAdapter.Fill(clnDataTable)
							' As in GetDataRow, only the first matching row is returned, and the
							' order of the matches is up to the server.
							If clnDataTable.Rows.Count > 0 Then GetDataRowLike = DirectCast(clnDataTable.Rows(0), clsDrTransaction)
						End Using
					End Using
				End Using
				clnConnection.Close()
			End Using

		Catch thEx As Threading.ThreadAbortException
			' Do not log this error. Throw it back to the calling form.
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
