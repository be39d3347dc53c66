' Writes rows to the OrderEntry table with parameterized INSERT commands, through five overloads
' that differ in three ways: whether the caller supplies the ID column, whether values come as
' separate arguments or from a clsDrOrderEntry row, and whether the commands join a
' SqlTransaction. The overloads that leave ID out let the database assign it. They then read it
' back with SELECT @@Identity on the same connection, and either store it in the row or return it.
' The class keeps no state: the caller owns the open connection and any transaction, and each
' method only creates and disposes its own commands. Any failure other than a thread abort is
' rethrown as an ApplicationException that names the method and wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry

#Region "Public Methods"


    ''' <summary>
    ''' Inserts one row with a caller-chosen ID and no transaction, binding each argument to a typed
    ''' parameter. The connection must already be open. It must also have no pending transaction,
    ''' because SqlClient refuses to run a command whose Transaction is unset on such a connection;
    ''' the transactional overload that takes an explicit ID covers that case.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As DateTime, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As Nullable(Of DateTime), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As Guid)

        'insert the record
        Try
            ' The column list includes [ID], so the key comes from intID and not from the
            ' database. SqlClient binds parameters by name, so the Add calls below need not follow
            ' this order, but every name used here must be added exactly once.
            Const strSQL As String = "INSERT INTO [OrderEntry] ([Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, @FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            ' Using disposes the command even when ExecuteNonQuery throws, while the connection
            ' itself is left open for the caller.
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Money, Int, SmallInt, Float and Bit match the argument types Decimal, Integer,
                ' Int16, Double and Boolean, so each value goes to the server without a
                ' client-side type change.
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                ' No size is given, so SqlClient sizes the parameter from the string's length. A
                ' Nothing string is not turned into DBNull here, and SqlClient treats a parameter
                ' whose Value is Nothing as not supplied, so callers must pass a string (an empty
                ' one is accepted) for Description and Comment.
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                ' A Nullable with no value tests equal to Nothing. DBNull.Value is needed to send
                ' SQL NULL, because a Value of Nothing would make SqlClient report the parameter
                ' as missing.
                If dtTransactionTime Is Nothing Then
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' Only reached when the Nullable has a value, so the boxed value assigned here
                    ' is that DateTime.
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is ignored. The method counts as successful as long as
                ' the server raises no error, such as a key or constraint violation.
                cmd.ExecuteNonQuery()
            End Using
        Catch objException As Threading.ThreadAbortException
            Throw
        Catch objException As Exception
            ' The original exception is kept as InnerException, so the SqlException details stay
            ' available to callers, and the message prefix tells logs which overload failed.
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & objException.Message, objException)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts the values held in drRow, lets the database generate ID, and then writes that value
    ''' back into drRow("ID"), so after a successful call the row carries its new key. Values are
    ''' read from the row by column name and passed unchanged, so a DBNull in any column goes to the
    ''' server as SQL NULL with no special handling.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrOrderEntry)

        'insert the record
        Try

            ' [ID] is left out of the column list, so whatever drRow("ID") held before the call is
            ' not sent and is replaced below by the value the database produced.
            Const strSQL As String = "INSERT INTO [OrderEntry] ([Cost], [StoreID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Cost, @StoreID, @OrderID, @ItemID, @FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Each indexer result is an Object assigned straight to the parameter. SqlClient
                ' converts it to the declared SqlDbType when the command runs, so a value that
                ' cannot convert fails at ExecuteNonQuery and is wrapped by the handler below.
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                ' Unlike the argument-based overloads, there is no Nothing test here, and whatever
                ' the row returns for TransactionTime, DBNull included, is bound directly.
                cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                cmd.ExecuteNonQuery()
            End Using

            'get the Identity value
            Using cmd As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                ' @@Identity gives the last identity value produced in this connection's session,
                ' so this query must run on the same connection right after the insert, with no
                ' other insert in between. ExecuteScalar returns an Object holding a Decimal (SQL
                ' numeric), stored as it is. This line runs only if the insert succeeded, so a
                ' failed insert never overwrites the row's ID.
                drRow("ID") = cmd.ExecuteScalar()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw
        Catch objException As Exception
            Throw New ApplicationException("clsDbOrderEntry.InsertAutoKeys: Error inserting record to table ""OrderEntry"": " & objException.Message, objException)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts the values held in drRow, including its existing ID, with no transaction and no
    ''' read-back. A row whose ID is 42 is written with ID 42, and drRow itself is left unchanged.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As clsDrOrderEntry)

        'insert the record
        Try
            Const strSQL As String = "INSERT INTO [OrderEntry] ([Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, @FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                ' ID is taken from the row here, unlike InsertAutoKeys, so the row must already
                ' hold the key before the call.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = drRow("Taxable")
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Nothing is read back, so the only effect is the new table row.
                cmd.ExecuteNonQuery()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw
        Catch objException As Exception
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & objException.Message, objException)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a row inside stTransaction, lets the database generate ID, and returns that ID. The
    ''' connection must be the one the transaction was begun on, or SqlClient rejects the command.
    ''' If the caller later rolls back, the returned ID points to a row that no longer exists.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As DateTime, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As Nullable(Of DateTime), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As Guid) As Integer

        'insert the record
        Try
            Const strSQL As String = "INSERT INTO [OrderEntry] ([Cost], [StoreID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Cost, @StoreID, @OrderID, @ItemID, @FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            ' Passing stTransaction enlists the command in the caller's transaction. Commit and
            ' rollback stay with the caller, and this method does neither.
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                ' The same Nothing-to-DBNull step as the non-transactional overload, so a missing
                ' transaction time is stored as SQL NULL rather than causing a missing-parameter
                ' error.
                If dtTransactionTime Is Nothing Then
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                cmd.ExecuteNonQuery()
            End Using

            'get the Identity value
            Using cmd As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query runs in the same transaction as the insert so it sees that
                ' insert. CInt turns the Decimal into an Integer; for example, 1057D becomes 1057.
                ' A DBNull result, or a value beyond Integer.MaxValue, makes CInt throw, and the
                ' handler below wraps that error. Assigning to the function name sets the return
                ' value.
                Insert = CInt(cmd.ExecuteScalar())
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw
        Catch objException As Exception
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & objException.Message, objException)
        End Try
    End Function

    ''' <summary>
    ''' Transactional counterpart of the first overload. The caller supplies ID, both commands run
    ''' in stTransaction, and nothing is returned.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal decCost As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intOrderID As Integer, ByVal intItemID As Integer, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Int16, ByVal decPrice As Decimal, ByVal dblQuantityOnOrder As Double, ByVal intSalesRepID As Integer, ByVal intTaxable As Integer, ByVal intDetailID As Integer, ByVal strDescription As String, ByVal dblQuantityRTD As Double, ByVal dtLastUpdated As DateTime, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal dtTransactionTime As Nullable(Of DateTime), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As Guid)

        'insert the record
        Try
            Const strSQL As String = "INSERT INTO [OrderEntry] ([Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Cost, @StoreID, @ID, @OrderID, @ItemID, @FullPrice, @PriceSource, @Price, @QuantityOnOrder, @SalesRepID, @Taxable, @DetailID, @Description, @QuantityRTD, @LastUpdated, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            ' The transaction must be set because the caller's connection has a pending
            ' transaction, and SqlClient rejects commands on it without one.
            Using cmd As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@Taxable", SqlDbType.Int).Value = intTaxable
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                If dtTransactionTime Is Nothing Then
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' A server error here leaves the transaction's outcome to the caller, since this
                ' method never commits or rolls back. The error reaches the caller as the wrapped
                ' ApplicationException below.
                cmd.ExecuteNonQuery()
            End Using

        Catch objException As Threading.ThreadAbortException
            Throw
        Catch objException As Exception
            Throw New ApplicationException("clsDbOrderEntry.Insert: Error inserting record to table ""OrderEntry"": " & objException.Message, objException)
        End Try
    End Sub


#End Region

End Class
