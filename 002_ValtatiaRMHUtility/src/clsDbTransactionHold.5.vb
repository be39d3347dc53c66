' Writes changes to rows of the TransactionHold table, matched by ID, using parameterised UPDATE
' statements over SqlClient. There are four Update overloads. Two overloads take every column as a
' typed argument: one opens its own connection from g_strConnectionString and the other runs on a
' connection the caller already holds. A third reads the same columns by name from a
' clsDrTransactionHold. The fourth builds its SET list from whatever SqlParameter objects it is
' given. Each overload wraps any failure in an ApplicationException with the same message prefix,
' except ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

    ''' <summary>
    ''' Overwrites every non-key column of the row whose ID equals intID with the given arguments.
    ''' Each call opens its own connection and closes it again, so consecutive calls share no
    ''' connection. The method returns nothing. A missing ID is not reported, because the
    ''' affected-row count is thrown away.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer, ByVal guidSyncGuid As Guid)
        Try

            ' The placeholders in this SET list must match the parameter names added below one for
            ' one. If a placeholder has no matching parameter, SQL Server rejects the statement.
            ' If a parameter has no placeholder, it is simply unused. Every row whose ID equals
            ' @ID is changed.
            Dim strSQL As String = "UPDATE [TransactionHold] SET [StoreID] = @StoreID, [TransactionType] = @TransactionType, [HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, [PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, [DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, [CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, [DepositOverride] = @DepositOverride, [DepositPrevious] = @DepositPrevious, [PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, [SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, [TransactionTime] = @TransactionTime, [ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, [ReferenceNumber] = @ReferenceNumber, [ShippingChargePurchased] = @ShippingChargePurchased, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, [BatchNumber] = @BatchNumber, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' The connection comes from the shared connection string, and the Using block disposes
            ' of it on every path, including exceptions.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' SqlClient binds parameters by name, not by position. That is why @ID can be
                    ' added first even though it appears last in the SQL text. It is used only in
                    ' the WHERE clause.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                    ' An NVarChar parameter given no size takes its length from the value it
                    ' holds. If the string argument is Nothing, the parameter has no value, and
                    ' SqlClient reports it as not supplied. That error is then wrapped by the
                    ' handler at the end.
                    scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                    scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                    ' A VB Double maps to SQL float, so the discount percent keeps its binary
                    ' floating-point precision rather than a fixed scale.
                    scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    ' Decimal amounts are sent as SQL money, which stores four decimal places. An
                    ' amount such as 12.34567 is therefore stored to four places, not five.
                    scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                    scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                    scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                    scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                    scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                    ' SqlDbType.DateTime only accepts dates from the year 1753 onwards. An unset
                    ' VB Date equals Date.MinValue, in year 1, so it fails conversion and the
                    ' update is not run.
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                    scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                    scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                    scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                    scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                    scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                    scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                    scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                    scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                    scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                    scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                    scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    ' The Guid is passed as a uniqueidentifier without being checked, so whatever
                    ' value the caller supplies is stored.
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' The number of rows affected is discarded, so an update that matches no row
                    ' counts as success.
                    scCommand.ExecuteNonQuery()
                End Using
                ' Close ends the session here. The surrounding Using would also close the
                ' connection on Dispose, including when an exception skips this line.
                scConnection.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            ' This plain Throw keeps the ThreadAbortException and its stack trace as they are. It
            ' must sit before the general catch below, which would otherwise match the exception
            ' and wrap it.
            Throw
        Catch ex As Exception
            ' Every failure, from opening the connection to a type conversion or a constraint
            ' error, becomes an ApplicationException. Its message adds a fixed prefix naming the
            ' method and table to the original message, and the original exception is kept as
            ' InnerException for diagnosis.
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same full-column update as the typed overload, but takes each value from drRow by
    ''' column name. The row object's indexer must accept every name used below. Values reach the
    ''' parameters as whatever the indexer returns, and SqlClient converts them to the declared
    ''' SqlDbType when the command runs. A value that cannot be converted fails the update and is
    ''' wrapped by the handler at the end.
    ''' </summary>
    Friend Shared Sub Update(ByVal drRow As clsDrTransactionHold)
        Try

            Dim strSQL As String = "UPDATE [TransactionHold] SET [StoreID] = @StoreID, [TransactionType] = @TransactionType, [HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, [PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, [DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, [CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, [DepositOverride] = @DepositOverride, [DepositPrevious] = @DepositPrevious, [PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, [SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, [TransactionTime] = @TransactionTime, [ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, [ReferenceNumber] = @ReferenceNumber, [ShippingChargePurchased] = @ShippingChargePurchased, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, [BatchNumber] = @BatchNumber, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' @ID comes from the row itself, so the row's own ID decides which database
                    ' row is overwritten.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
                    scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
                    scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
                    ' The declared type Float drives conversion. A stored value that is not
                    ' numeric therefore fails at execution, not here.
                    scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                    scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                    scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
                    scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
                    scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
                    scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
                    scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                    scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
                    ' The same DateTime limits apply as in the typed overload: a date before 1753
                    ' in the row stops the whole update.
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                    scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
                    scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
                    scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
                    scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = drRow("ShippingChargePurchased")
                    scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow("ShippingChargeOverride")
                    scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
                    scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow("ShippingTrackingNumber")
                    scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
                    scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
                    scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
                    scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
                    scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow("DefaultDiscountReasonCodeID")
                    scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow("DefaultReturnReasonCodeID")
                    scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("DefaultTaxChangeReasonCodeID")
                    scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    ' Like the other overloads, this ignores the affected-row count. A row object
                    ' whose ID no longer exists in the table produces no error.
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters, leaving every other column
    ''' unchanged. Each parameter's name, without its leading "@", is written into the SQL as the
    ''' column name. Each name must therefore match a TransactionHold column exactly. The
    ''' parameter's own type and value are used as supplied.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Collects one "[Column] = @Column" assignment per parameter, in argument order, ready to
        ' be joined into the SET clause.
        Dim lstrColumns As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' This check is inside the Try, so the exception it raises is caught by the
                ' general handler and wrapped again. For a parameter named "Comment", the final
                ' message reads: "clsDbTransactionHold.Update: Error updating record in table
                ' "TransactionHold": Parameter name missing leading '@'. Parameter: Comment".
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TrimStart removes all leading "@" characters. A parameter "@Taxable" yields
                ' "[Taxable] = @Taxable", and "@@Taxable" would yield "[Taxable] = @@Taxable".
                lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' For example, parameters "@Comment" and "@Taxable" give "UPDATE [TransactionHold] SET
            ' [Comment] = @Comment, [Taxable] = @Taxable WHERE [ID] = @ID". With no parameters,
            ' the SET clause is empty and SQL Server rejects the statement, which ends in the
            ' wrapped exception. Passing Nothing as the array fails in the loop and is wrapped the
            ' same way.
            Dim strSQL As String = "UPDATE [TransactionHold] SET " & String.Join(", ", lstrColumns.ToArray) & " WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The key parameter is added here rather than taken from the caller, so @ID
                    ' always comes from intID.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange places the caller's own SqlParameter objects in this command's
                    ' collection. SqlClient refuses a parameter that already belongs to another
                    ' command's collection, so parameters still attached elsewhere cannot be
                    ' passed in.
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Does the same full-column update as the first overload, but on a connection the caller
    ''' supplies. This lets several statements share one session. The connection must already be
    ''' open, because this method neither opens nor closes it. It also stays open after the call,
    ''' whether the call succeeds or fails.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal shtTransactionType As Short, ByVal strHoldComment As String, ByVal intRecallID As Integer, ByVal strComment As String, ByVal shtPriceLevel As Short, ByVal shtDiscountMethod As Short, ByVal dblDiscountPercent As Double, ByVal blnTaxable As Boolean, ByVal intCustomerID As Integer, ByVal decDeltaDeposit As Decimal, ByVal blnDepositOverride As Boolean, ByVal decDepositPrevious As Decimal, ByVal decPaymentsPrevious As Decimal, ByVal decTaxPrevious As Decimal, ByVal intSalesRepID As Integer, ByVal intShipToID As Integer, ByVal dtTransactionTime As Date, ByVal dtExpirationOrDueDate As Date, ByVal blnReturnMode As Boolean, ByVal strReferenceNumber As String, ByVal decShippingChargePurchased As Decimal, ByVal blnShippingChargeOverride As Boolean, ByVal intShippingServiceID As Integer, ByVal strShippingTrackingNumber As String, ByVal strShippingNotes As String, ByVal intReasonCodeID As Integer, ByVal intExchangeID As Integer, ByVal intChannelType As Integer, ByVal intDefaultDiscountReasonCodeID As Integer, ByVal intDefaultReturnReasonCodeID As Integer, ByVal intDefaultTaxChangeReasonCodeID As Integer, ByVal intBatchNumber As Integer, ByVal guidSyncGuid As Guid)
        Try

            Dim strSQL As String = "UPDATE [TransactionHold] SET [StoreID] = @StoreID, [TransactionType] = @TransactionType, [HoldComment] = @HoldComment, [RecallID] = @RecallID, [Comment] = @Comment, [PriceLevel] = @PriceLevel, [DiscountMethod] = @DiscountMethod, [DiscountPercent] = @DiscountPercent, [Taxable] = @Taxable, [CustomerID] = @CustomerID, [DeltaDeposit] = @DeltaDeposit, [DepositOverride] = @DepositOverride, [DepositPrevious] = @DepositPrevious, [PaymentsPrevious] = @PaymentsPrevious, [TaxPrevious] = @TaxPrevious, [SalesRepID] = @SalesRepID, [ShipToID] = @ShipToID, [TransactionTime] = @TransactionTime, [ExpirationOrDueDate] = @ExpirationOrDueDate, [ReturnMode] = @ReturnMode, [ReferenceNumber] = @ReferenceNumber, [ShippingChargePurchased] = @ShippingChargePurchased, [ShippingChargeOverride] = @ShippingChargeOverride, [ShippingServiceID] = @ShippingServiceID, [ShippingTrackingNumber] = @ShippingTrackingNumber, [ShippingNotes] = @ShippingNotes, [ReasonCodeID] = @ReasonCodeID, [ExchangeID] = @ExchangeID, [ChannelType] = @ChannelType, [DefaultDiscountReasonCodeID] = @DefaultDiscountReasonCodeID, [DefaultReturnReasonCodeID] = @DefaultReturnReasonCodeID, [DefaultTaxChangeReasonCodeID] = @DefaultTaxChangeReasonCodeID, [BatchNumber] = @BatchNumber, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"
            ' The command is given no transaction. If the caller has a pending local
            ' SqlTransaction on this connection, SqlClient refuses to run the command, and that
            ' refusal arrives wrapped like any other error.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                scCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                scCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                scCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                scCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                scCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                scCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                scCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                scCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                scCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                scCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                scCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                scCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                scCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                scCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                scCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                scCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                scCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                scCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                scCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                scCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                scCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                scCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' As in the other overloads, the affected-row count is dropped. Only the command
                ' object is disposed here, and the caller's connection stays open for further use.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            ' Passes thread aborts through unwrapped, as the other overloads do, so callers can
            ' catch one failure type for ordinary errors and still see aborts as they are.
            Throw
        Catch ex As Exception
            ' The message prefix is the same as in every other overload, so a caller cannot tell
            ' from the message alone which Update overload failed. The InnerException still holds
            ' the original cause.
            Throw New ApplicationException("clsDbTransactionHold.Update: Error updating record in table ""TransactionHold"": " & ex.Message, ex)
        End Try
    End Sub

End Class
