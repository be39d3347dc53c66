' Adds rows to the SQL Server table [Transaction] through shared methods that differ on three
' points: whether the server generates TransactionNumber or the caller supplies it, whether field
' values arrive as arguments or are read by column name from a clsDbTransaction.clsDrTransaction
' row, and whether the method opens its own connection from g_strConnectionString or runs on a
' connection the caller passes in. The auto-key variants run the INSERT and then SELECT @@Identity
' on the same connection, and either return the new key or write it back into the row. The
' self-connecting manual-key variants wrap the INSERT in SET IDENTITY_INSERT ON and OFF within one
' batch. Every variant lets ThreadAbortException pass unchanged and wraps any other failure in an
' ApplicationException whose message names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransaction

    ' -----------------------------------------------------------------------
    ' ***** INSERT *****
    ' -----------------------------------------------------------------------
    Friend Shared Function Insert(ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid) As Integer

        ' ThreadAbortException has to be caught before the general Exception handler, which would
        ' also match it. This lets a thread abort pass through unchanged instead of being wrapped
        ' as an ApplicationException.
        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Open connection.
            Using cnOpen As New SqlClient.SqlConnection(g_strConnectionString)
                ' The insert and the identity query below both run on this one opened connection.
                ' This matters because @@Identity is per session: it reports the last identity
                ' value generated on this connection, including any generated by triggers.
                cnOpen.Open()

                ' Insert record.
                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, cnOpen)
                    ' The values are bound as typed named parameters, so their order here does not
                    ' need to match the column order in strSql. An NVarChar parameter with no size
                    ' takes its length from the value. A Nothing string leaves the parameter
                    ' without a value, which SqlClient reports as an unsupplied parameter, and the
                    ' catch below then wraps that error.
                    cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' SqlDbType.DateTime only accepts dates from 1753 onward. A default Date such
                    ' as 1/1/0001 therefore fails when the command executes rather than when the
                    ' value is assigned here.
                    cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    ' Money columns hold four decimal places, so Total and SalesTax are stored at
                    ' that precision.
                    cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                    cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                    cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' Any constraint, conversion or connection error raised here is a
                    ' SqlException, which the general catch below wraps.
                    cmdToExecute.ExecuteNonQuery()
                End Using

                ' Determine auto key.
                Dim intTransactionNumber As Integer
                ' The identity query is a second command on the same open session, issued right
                ' after the insert so that no other insert on this connection can come between
                ' them.
                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", cnOpen)
                    ' ExecuteScalar returns an Object, and SQL Server returns @@Identity as a
                    ' numeric. The assignment therefore relies on implicit conversion to Integer:
                    ' a new row numbered 1042 comes back as Decimal 1042 and is returned as
                    ' Integer 1042. If no identity value was generated, the result is DBNull and
                    ' the conversion throws.
                    intTransactionNumber = cmdToExecute.ExecuteScalar
                End Using

                ' Close connection.
                cnOpen.Close()

                ' Return auto key.
                Return intTransactionNumber
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' A bare Throw rethrows the abort with its original stack trace.
            Throw
        Catch Ex As Exception
            ' Callers get one exception type for every database failure of this method, and the
            ' message starts with the method name. The underlying SqlException or cast error stays
            ' available as InnerException.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Function

    Friend Shared Sub Insert(ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid)

        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Open connection.
            Using cnOpen As New SqlClient.SqlConnection(g_strConnectionString)
                ' The command built next sends three statements as one batch. SET IDENTITY_INSERT
                ' ON permits an explicit TransactionNumber value, the INSERT runs, and SET
                ' IDENTITY_INSERT OFF restores generated keys. SQL Server allows IDENTITY_INSERT
                ' on for only one table per session at a time, so the OFF matters on a reused
                ' session.
                cnOpen.Open()

                ' Insert record.
                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand("SET IDENTITY_INSERT [Transaction] ON; " & strSql & "; SET IDENTITY_INSERT [Transaction] OFF", cnOpen)
                    cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' This is the explicit key value written under IDENTITY_INSERT. It is the only
                    ' parameter this overload adds compared with the auto-key Insert.
                    cmdToExecute.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                    cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                    cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                    cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                    cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' One ExecuteNonQuery call runs the whole three-statement batch on the server.
                    cmdToExecute.ExecuteNonQuery()
                End Using

                ' Close connection.
                cnOpen.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' The thread abort is rethrown unchanged, as in the other methods.
            Throw
        Catch Ex As Exception
            ' The wrapped message is the same as in the auto-key overload, so only the call site
            ' tells the two apart.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' The row overload reads every field through the row's indexer by column name, and the column
    ''' names must match those used here. Each indexer value goes to SqlClient as an Object, so a
    ''' DBNull.Value in the row becomes SQL NULL. The generated key is not returned; it is stored
    ''' back into the row.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDbTransaction.clsDrTransaction)

        ' The handler order matches the other methods: aborts pass through and everything else is
        ' wrapped.
        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Open connection.
            Using cnOpen As New SqlClient.SqlConnection(g_strConnectionString)
                cnOpen.Open()

                ' Insert record.
                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, cnOpen)
                    ' The row's TransactionNumber is not read here, because the server assigns it.
                    cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
                    cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                    cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
                    cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                    cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
                    cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
                    cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                    cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
                    cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                    cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
                    cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
                    cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                    cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
                    cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' The insert has to finish before @@Identity is queried, or the query would
                    ' report an earlier identity value from this session.
                    cmdToExecute.ExecuteNonQuery()
                End Using

                ' Determine auto key.
                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", cnOpen)
                    ' The key is written into the row's TransactionNumber column as the Object
                    ' that ExecuteScalar returned (a numeric). Any conversion to the column's type
                    ' is left to the row's indexer. After this call the caller's row carries the
                    ' key the server generated.
                    drRow("TransactionNumber") = cmdToExecute.ExecuteScalar
                End Using

                ' Close connection.
                cnOpen.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            ' The message names InsertAutoKeys so that a failure can be traced to the row-based
            ' auto-key path.
            Throw New ApplicationException("clsDbTransaction.InsertAutoKeys: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' The explicit key comes from the row's TransactionNumber column instead of an argument, and
    ''' the row is only read here, never written.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDbTransaction.clsDrTransaction)

        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Open connection.
            Using cnOpen As New SqlClient.SqlConnection(g_strConnectionString)
                ' As in the argument-based manual overload, the following command wraps the INSERT
                ' between IDENTITY_INSERT ON and OFF within one batch on this connection.
                cnOpen.Open()

                ' Insert record.
                Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand("SET IDENTITY_INSERT [Transaction] ON; " & strSql & "; SET IDENTITY_INSERT [Transaction] OFF", cnOpen)
                    cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
                    cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    ' Whatever the row holds for TransactionNumber becomes the explicit identity
                    ' value, so the row must be filled before the call.
                    cmdToExecute.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
                    cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                    cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
                    cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                    cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
                    cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
                    cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                    cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
                    cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                    cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
                    cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
                    cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                    cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
                    cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' The single batch runs here, and the row is left unchanged afterward.
                    cmdToExecute.ExecuteNonQuery()
                End Using

                ' Close connection.
                cnOpen.Close()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' The abort is rethrown unchanged.
            Throw
        Catch Ex As Exception
            ' Any other failure is wrapped with the table name and the original exception.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' The caller owns this connection and must have opened it; the method neither opens nor closes
    ''' it, so several inserts can share one session. The command's Transaction property is never
    ''' set, so the connection must not have a pending local SqlTransaction, since SqlClient rejects
    ''' commands on such a connection.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid) As Integer

        ' Only the commands are disposed in this overload. The connection stays open for the
        ' caller even when an exception is thrown.
        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Insert record.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
                ' The parameter binding is the same as in the self-connecting auto-key Insert.
                cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The insert runs in the caller's session, so any session settings the caller has
                ' made apply to it.
                cmdToExecute.ExecuteNonQuery()
            End Using

            ' Determine auto key.
            Dim intTransactionNumber As Integer
            ' Reading @@Identity on scConnection, right after the insert, returns the key
            ' generated by that insert in the caller's session. Another insert on the same
            ' connection in between would change the value returned.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                ' The same implicit numeric-to-Integer conversion applies here: DBNull throws, and
                ' a value such as 57 comes back as Integer 57.
                intTransactionNumber = cmdToExecute.ExecuteScalar
            End Using

            ' Return auto key.
            Return intTransactionNumber

        Catch ThreadEx As Threading.ThreadAbortException
            ' The abort is rethrown unchanged.
            Throw
        Catch Ex As Exception
            ' Other errors are wrapped, and the caller's connection remains open for the caller to
            ' handle.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' In this overload strSql is sent without the IDENTITY_INSERT statements. An explicit
    ''' TransactionNumber therefore only succeeds if the caller has already run SET IDENTITY_INSERT
    ''' [Transaction] ON in this session, and turning it off afterward is also the caller's
    ''' responsibility.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intShipToID As Integer, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intBatchNumber As Integer, ByVal dtTime As Date, ByVal intCustomerID As Integer, ByVal intCashierID As Integer, ByVal decTotal As Decimal, ByVal decSalesTax As Decimal, ByVal strComment As String, ByVal strReferenceNumber As String, ByVal intStatus As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intRecallID As Integer, ByVal intRecallType As Integer, ByVal guidSyncGuid As Guid)

        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [TransactionNumber], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @TransactionNumber, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Insert record.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
                ' The parameters are bound as in the self-connecting manual overload, including
                ' the explicit TransactionNumber.
                cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdToExecute.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = dtTime
                cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = intRecallType
                cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The INSERT runs directly on the caller's session, which must already allow
                ' explicit identity values.
                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' The abort is rethrown unchanged.
            Throw
        Catch Ex As Exception
            ' The message is the same as for the other Insert overloads.
            Throw New ApplicationException("clsDbTransaction.Insert: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Sub

    ''' <summary>
    ''' This combines the row-based auto-key behaviour with a connection the caller opened and
    ''' keeps. The generated key goes back into the row, and the connection is left open.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDbTransaction.clsDrTransaction)

        Try
            ' SQL string.
            Const strSql As String = _
                "INSERT INTO [Transaction] ([ShipToID], [StoreID], [BatchNumber], [Time], [CustomerID], [CashierID], [Total], [SalesTax], [Comment], [ReferenceNumber], [Status], [ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid]) VALUES (@ShipToID, @StoreID, @BatchNumber, @Time, @CustomerID, @CashierID, @Total, @SalesTax, @Comment, @ReferenceNumber, @Status, @ExchangeID, @ChannelType, @RecallID, @RecallType, @SyncGuid)"

            ' Insert record.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, scConnection)
                ' The field values come from the row's indexer, and DBNull entries become SQL
                ' NULL.
                cmdToExecute.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmdToExecute.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                cmdToExecute.Parameters.Add("@Time", SqlDbType.DateTime).Value = drRow("Time")
                cmdToExecute.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                cmdToExecute.Parameters.Add("@CashierID", SqlDbType.Int).Value = drRow("CashierID")
                cmdToExecute.Parameters.Add("@Total", SqlDbType.Money).Value = drRow("Total")
                cmdToExecute.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                cmdToExecute.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmdToExecute.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
                cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                cmdToExecute.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
                cmdToExecute.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
                cmdToExecute.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                cmdToExecute.Parameters.Add("@RecallType", SqlDbType.Int).Value = drRow("RecallType")
                cmdToExecute.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The insert has to complete before the identity query below.
                cmdToExecute.ExecuteNonQuery()
            End Using

            ' Determine auto key.
            Using cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                ' The row receives the @@Identity value from the caller's session, stored as the
                ' Object ExecuteScalar returned.
                drRow("TransactionNumber") = cmdToExecute.ExecuteScalar
            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' The abort is rethrown unchanged.
            Throw
        Catch Ex As Exception
            ' Failures are wrapped with the InsertAutoKeys name. The caller's connection is not
            ' closed here.
            Throw New ApplicationException("clsDbTransaction.InsertAutoKeys: Error inserting record to table ""Transaction"": " & Ex.Message, Ex)
        End Try

    End Sub

End Class
