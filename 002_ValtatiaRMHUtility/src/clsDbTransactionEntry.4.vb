' Writes changes to existing rows of the TransactionEntry table in SQL Server, matched by the ID
' column, through six Update overloads. Two overloads open and close their own connection from
' g_strConnectionString. The rest run on a connection the caller has already opened, and one of
' these also binds the command to the caller's SqlTransaction. The full-row overloads overwrite
' all 24 non-key columns, taking values either from a clsDrTransactionEntry looked up by column
' name or from typed arguments. The ParamArray overloads build the SET list from the given
' parameter names, so only those columns change. Each overload passes ThreadAbortException through
' unchanged and wraps any other failure in an ApplicationException that keeps the original as
' InnerException.
Partial Friend NotInheritable Class clsDbTransactionEntry
#Region "Update Methods"
    ''' <summary>
    ''' Overwrites every non-key column of the row whose ID equals drRow("ID"), using the values
    ''' drRow holds under the same column names, on a connection of its own. Because each call opens
    ''' a separate connection, several calls are not atomic together; the overload taking an
    ''' SqlTransaction covers that case. The row count from ExecuteNonQuery is discarded, so an ID
    ''' that matches no row changes nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Update(drRow As clsDrTransactionEntry)
        Try
            ' Every column except ID is assigned, so a stale value left in drRow is written back
            ' as is. This text must stay in step with the 25 parameters added below; SqlClient
            ' matches them by name, not by position.
            Dim strSQL As String = "UPDATE [TransactionEntry] SET [Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' Using disposes the connection even when the command throws, so a failed update does
            ' not leave it open.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' Each value is handed to the parameter exactly as read from drRow, without
                    ' conversion here. A value that cannot be converted to the declared SqlDbType
                    ' fails when the command executes and reaches the caller wrapped.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                    scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                    ' No size is given for the NVarChar parameter, so SqlClient sizes it from the
                    ' value it carries.
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                    scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                    scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
                    scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            ' Rethrowing keeps a thread abort recognisable to callers. Without this clause, the
            ' general handler below would wrap it in an ApplicationException, and the runtime
            ' would raise the abort again after that handler anyway.
            Throw
        Catch exError As Exception
            ' Any other failure, such as a failed Open or a constraint violation, is rethrown with
            ' the method and table name prefixed to the original message. The original exception
            ' stays reachable through InnerException.
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & exError.Message, exError)
        End Try
    End Sub

    Friend Shared Sub Update(intID As Integer, ParamArray aspParams() As SqlClient.SqlParameter)
        Dim strSQL As String
        Dim lstFields As New List(Of String)
        Try
            ' Names are checked before any connection is opened, so a malformed name fails without
            ' touching the database. The ApplicationException raised here is caught by the general
            ' handler and wrapped once more, so the caller sees the outer message with this one
            ' appended.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart strips every leading @, so "@@Price" gives "[Price] = @@Price". The
                ' name goes into the SQL text verbatim inside square brackets.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' An empty aspParams produces an empty SET list ("SET  WHERE"), which the server
            ' rejects; that error comes back wrapped like any other.
            strSQL = "UPDATE [TransactionEntry] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' The key parameter is added first, but the order does not matter because
                    ' SqlClient binds parameters by name.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's own SqlParameter objects are attached here, along with the
                    ' SqlDbType and value the caller set on them. SqlClient lets a parameter
                    ' belong to only one collection at a time, so one already held by another
                    ' command makes AddRange throw.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & exError.Message, exError)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update that takes each column value as a typed argument and runs on scConnection.
    ''' That connection must already be open; this method neither opens, closes nor disposes it.
    ''' SqlClient will not run a command without a Transaction on a connection that has a pending
    ''' local transaction, so use the overload taking stTransaction in that situation.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, decCommission As Decimal, decCost As Decimal, decFullPrice As Decimal, intStoreID As Integer, intID As Integer, intTransactionNumber As Integer, intItemID As Integer, decPrice As Decimal, shtPriceSource As Short, dblQuantity As Double, intSalesRepID As Integer, blnTaxable As Boolean, intDetailID As Integer, strComment As String, intDiscountReasonCodeID As Integer, intReturnReasonCodeID As Integer, intTaxChangeReasonCodeID As Integer, decSalesTax As Decimal, intQuantityDiscountID As Integer, intItemType As Integer, dblComputedQuantity As Double?, dtTransactionTime As Date?, blnIsAddMoney As Boolean, intVoucherID As Integer, guidSyncGuid As Guid)
        Try
            Dim strSQL As String = "UPDATE [TransactionEntry] SET [Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' Only the command is disposed here. The connection stays open for the caller's
            ' further work.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                ' SqlClient treats a Value of Nothing as a parameter that was never supplied, not
                ' as NULL. strComment must therefore be a string for the statement to run.
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
                ' The nullable arguments map Nothing to DBNull.Value, so the column becomes SQL
                ' NULL; otherwise the Double value is sent. Example: Nothing stores NULL in
                ' ComputedQuantity, while 2.5 stores 2.5.
                If dblComputedQuantity Is Nothing Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                ' TransactionTime follows the same rule. A present value is sent as SQL datetime,
                ' whose range is narrower than .NET Date, so a value such as Date.MinValue fails
                ' at execution.
                If dtTransactionTime Is Nothing Then
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                scCommand.ExecuteNonQuery()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & exError.Message, exError)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as the first overload, but on the caller's open connection and without a
    ''' transaction. Values come straight from drRow by column name, with no Nothing-to-NULL mapping
    ''' like the typed overloads have.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, drRow As clsDrTransactionEntry)
        Try
            Dim strSQL As String = "UPDATE [TransactionEntry] SET [Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
                scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                scCommand.ExecuteNonQuery()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & exError.Message, exError)
        End Try
    End Sub

    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, intID As Integer, ParamArray aspParams() As SqlClient.SqlParameter)
        Dim strSQL As String
        Dim lstFields As New List(Of String)
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: @SalesTax and @Taxable become "[SalesTax] = @SalesTax, [Taxable] =
                ' @Taxable" once joined below.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            strSQL = "UPDATE [TransactionEntry] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & exError.Message, exError)
        End Try
    End Sub

    ''' <summary>
    ''' Typed full-row update enlisted in stTransaction, so the change persists only if the caller
    ''' commits that transaction. stTransaction must belong to scConnection, and scConnection must
    ''' be open.
    ''' </summary>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, decCommission As Decimal, decCost As Decimal, decFullPrice As Decimal, intStoreID As Integer, intID As Integer, intTransactionNumber As Integer, intItemID As Integer, decPrice As Decimal, shtPriceSource As Short, dblQuantity As Double, intSalesRepID As Integer, blnTaxable As Boolean, intDetailID As Integer, strComment As String, intDiscountReasonCodeID As Integer, intReturnReasonCodeID As Integer, intTaxChangeReasonCodeID As Integer, decSalesTax As Decimal, intQuantityDiscountID As Integer, intItemType As Integer, dblComputedQuantity As Double?, dtTransactionTime As Date?, blnIsAddMoney As Boolean, intVoucherID As Integer, guidSyncGuid As Guid)
        Try
            Dim strSQL As String = "UPDATE [TransactionEntry] SET [Commission] = @Commission, [Cost] = @Cost, [FullPrice] = @FullPrice, [StoreID] = @StoreID, [TransactionNumber] = @TransactionNumber, [ItemID] = @ItemID, [Price] = @Price, [PriceSource] = @PriceSource, [Quantity] = @Quantity, [SalesRepID] = @SalesRepID, [Taxable] = @Taxable, [DetailID] = @DetailID, [Comment] = @Comment, [DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, [SalesTax] = @SalesTax, [QuantityDiscountID] = @QuantityDiscountID, [ItemType] = @ItemType, [ComputedQuantity] = @ComputedQuantity, [TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' Passing the transaction to the constructor is what lets the command run while
            ' stTransaction is pending. Without it, SqlClient refuses to execute on a connection
            ' with an active local transaction.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                scCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
                scCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
                scCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType
                ' Nothing becomes SQL NULL exactly as in the non-transactional typed overload;
                ' keep the two in step when a column changes.
                If dblComputedQuantity Is Nothing Then
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
                End If
                If dtTransactionTime Is Nothing Then
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' This method never commits or rolls back stTransaction, not even after an
                ' exception; settling the transaction stays with the caller.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exError As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbTransactionEntry.Update: Error updating record in table ""TransactionEntry"": " & exError.Message, exError)
        End Try
    End Sub
#End Region

End Class
