' Writes one hold record into the TransactionHold table with a parameterised INSERT, run on a
' connection and transaction the caller supplies. Insert takes every column value as a typed
' argument, ID included. InsertManualKeys sends the same statement with its values read from a
' clsDrTransactionHold row by column name. InsertAutoKeys leaves ID out so the database generates
' it, then reads that value back with SELECT @@Identity and stores it in the row. All three
' methods share one error policy: ThreadAbortException passes through untouched, and any other
' failure is rethrown as an ApplicationException that names the method and keeps the original as
' its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold


#Region " Public Methods "

    ''' <summary>
    ''' Caller-supplied key variant: the caller must already know the ID value, and nothing here
    ''' checks it against existing rows. The connection must be open. If it has a pending local
    ''' transaction, stTransaction must be that transaction, because SqlClient refuses to run a
    ''' command on such a connection without it.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                                 ByVal stTransaction As SqlTransaction, _
                                 ByVal intID As Integer, _
                                 ByVal intStoreID As Integer, _
                                 ByVal shtTransactionType As Short, _
                                 ByVal strHoldComment As String, _
                                 ByVal intRecallID As Integer, _
                                 ByVal strComment As String, _
                                 ByVal shtPriceLevel As Short, _
                                 ByVal shtDiscountMethod As Short, _
                                 ByVal dblDiscountPercent As Double, _
                                 ByVal blnTaxable As Boolean, _
                                 ByVal intCustomerID As Integer, _
                                 ByVal decDeltaDeposit As Decimal, _
                                 ByVal blnDepositOverride As Boolean, _
                                 ByVal decDepositPrevious As Decimal, _
                                 ByVal decPaymentsPrevious As Decimal, _
                                 ByVal decTaxPrevious As Decimal, _
                                 ByVal intSalesRepID As Integer, _
                                 ByVal intShipToID As Integer, _
                                 ByVal dtTransactionTime As Date, _
                                 ByVal dtExpirationOrDueDate As Date, _
                                 ByVal blnReturnMode As Boolean, _
                                 ByVal strReferenceNumber As String, _
                                 ByVal decShippingChargePurchased As Decimal, _
                                 ByVal blnShippingChargeOverride As Boolean, _
                                 ByVal intShippingServiceID As Integer, _
                                 ByVal strShippingTrackingNumber As String, _
                                 ByVal strShippingNotes As String, _
                                 ByVal intReasonCodeID As Integer, _
                                 ByVal intExchangeID As Integer, _
                                 ByVal intChannelType As Integer, _
                                 ByVal intDefaultDiscountReasonCodeID As Integer, _
                                 ByVal intDefaultReturnReasonCodeID As Integer, _
                                 ByVal intDefaultTaxChangeReasonCodeID As Integer, _
                                 ByVal intBatchNumber As Integer, _
                                 ByVal guidSyncGuid As Guid)

        ' Any failure, from building the command to executing it, lands in the catch blocks below.
        ' Nothing is rolled back here; the caller still owns the transaction and decides whether
        ' to commit or roll back.
        Try

            Dim strSQL As String

            ' The column list and the VALUES list must stay aligned position by position, with 34
            ' entries each. Parameters bind by name rather than by order, so adding a column means
            ' adding it to both lists and adding a matching Parameters.Add call.
            strSQL = "INSERT INTO [TransactionHold] (" & _
                        "[ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
                        "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], " & _
                        "[ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                        "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]" & _
                    ") VALUES (" & _
                        "@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, " & _
                        "@DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, " & _
                        "@ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, " & _
                        "@DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid" & _
                    ")"

            ' Using disposes only the command. The connection and the transaction belong to the
            ' caller and stay open for further statements in the same unit of work.
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' ID is sent explicitly, unlike InsertAutoKeys, so the inserted row carries
                ' exactly the value the caller passed.
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
                ' No size is given for NVarChar, so SqlClient infers one from each string's
                ' length. A Nothing string is not sent as NULL: SqlClient treats a null Value as a
                ' parameter that was never supplied, so execution fails and the error is wrapped
                ' below.
                cmCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
                cmCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                cmCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
                cmCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
                ' Float maps to a double on the server, so the Double argument arrives without
                ' conversion loss.
                cmCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
                cmCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                ' The money type keeps four decimal places, so a Decimal such as 12.34567 is not
                ' stored exactly. A value outside the money range makes the insert fail.
                cmCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
                cmCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
                cmCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
                cmCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
                cmCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
                cmCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = intShipToID
                ' The default Date value, Date.MinValue, lies before the earliest value SQL
                ' datetime accepts, so an unset date raises an error. Accepted values are rounded
                ' to datetime's roughly 3 ms precision.
                cmCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                cmCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
                cmCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
                cmCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
                cmCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
                cmCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
                cmCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
                cmCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
                cmCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
                cmCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                cmCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
                cmCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = intChannelType
                cmCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
                cmCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
                cmCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cmCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is discarded. Success means only that no exception was
                ' raised.
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown as is, so an aborting thread is not disguised as an ApplicationException.
            ' The runtime would rethrow it at the end of the catch anyway, but catching it first
            ' keeps it from reaching the generic handler below.
            Throw
        Catch ex As Exception
            ' Every other exception is wrapped with the method and table named in the message, and
            ' the original stays available through InnerException for diagnosis.
            Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Generated-key variant: the row supplies every column except ID. After the insert, the ID the
    ''' database produced is written back into drRow("ID"), so the caller can use it, for example as
    ''' a foreign key for child rows, within the same transaction.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
                                 ByVal stTransaction As SqlTransaction, _
                                 ByVal drRow As clsDbTransactionHold.clsDrTransactionHold)

        Try

            Dim strSQL As String

            ' ID is absent from both lists, so the database generates it. Otherwise this statement
            ' matches the one in Insert and InsertManualKeys.
            strSQL = "INSERT INTO [TransactionHold] (" & _
                        "[StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
                        "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], " & _
                        "[ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                        "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]" & _
                    ") VALUES (" & _
                        "@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, " & _
                        "@DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, " & _
                        "@ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, " & _
                        "@DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid" & _
                    ")"

            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Each value is read from the row by column name as an Object. It is converted to
                ' the declared SqlDbType only at execution, so a value that cannot convert fails
                ' at ExecuteNonQuery and is wrapped below.
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
                cmCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
                cmCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                cmCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
                cmCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
                cmCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
                cmCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                cmCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                cmCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
                cmCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
                cmCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
                cmCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
                cmCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
                cmCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
                cmCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                cmCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
                cmCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
                cmCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
                cmCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = drRow("ShippingChargePurchased")
                cmCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow("ShippingChargeOverride")
                cmCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
                cmCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow("ShippingTrackingNumber")
                cmCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
                cmCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
                cmCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
                cmCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
                cmCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow("DefaultDiscountReasonCodeID")
                cmCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow("DefaultReturnReasonCodeID")
                cmCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("DefaultTaxChangeReasonCodeID")
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                cmCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Only when this succeeds does execution reach the identity query. If it fails,
                ' drRow("ID") is left as it was.
                cmCommand.ExecuteNonQuery()
            End Using

            ' Must run after the INSERT, on the same connection and transaction. @@Identity
            ' reports the last identity value generated in this session, which is why a separate
            ' connection would not see it.
            Using cmCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' @@Identity is numeric, so ExecuteScalar returns it boxed as a Decimal. If the
                ' insert generated ID 1045, for instance, the row's ID becomes 1045.
                drRow("ID") = cmCommand.ExecuteScalar
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Same policy as in Insert: a thread abort passes through unwrapped.
            Throw
        Catch ex As Exception
            ' This message names InsertAutoKeys, so a failure in either the insert or the identity
            ' read can be traced to this method.
            Throw New ApplicationException("clsDbTransactionHold.InsertAutoKeys: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Row-based counterpart of Insert: it takes every column from drRow, ID included, and writes
    ''' nothing back. Because InsertAutoKeys shows that the table generates ID, sending an explicit
    ''' ID needs IDENTITY_INSERT to be on for this table in the session.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
                                 ByVal stTransaction As SqlTransaction, _
                                 ByVal drRow As clsDbTransactionHold.clsDrTransactionHold)

        Try

            Dim strSQL As String

            ' Same statement text as in Insert, so both must change together when the table's
            ' columns change.
            strSQL = "INSERT INTO [TransactionHold] (" & _
                        "[ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], [DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], " & _
                        "[DepositPrevious], [PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], [ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], " & _
                        "[ShippingChargePurchased], [ShippingChargeOverride], [ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], [DefaultDiscountReasonCodeID], " & _
                        "[DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], [SyncGuid]" & _
                    ") VALUES (" & _
                        "@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, @DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, " & _
                        "@DepositPrevious, @PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, @ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, " & _
                        "@ShippingChargePurchased, @ShippingChargeOverride, @ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, @DefaultDiscountReasonCodeID, " & _
                        "@DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, @SyncGuid" & _
                    ")"

            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The row's own ID is sent, so the stored key matches the in-memory row exactly.
                cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmCommand.Parameters.Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
                cmCommand.Parameters.Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
                cmCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                cmCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmCommand.Parameters.Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
                cmCommand.Parameters.Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
                cmCommand.Parameters.Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
                cmCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                cmCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
                cmCommand.Parameters.Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
                cmCommand.Parameters.Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
                cmCommand.Parameters.Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
                cmCommand.Parameters.Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
                cmCommand.Parameters.Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
                cmCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmCommand.Parameters.Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
                cmCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                cmCommand.Parameters.Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
                cmCommand.Parameters.Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
                cmCommand.Parameters.Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
                cmCommand.Parameters.Add("@ShippingChargePurchased", SqlDbType.Money).Value = drRow("ShippingChargePurchased")
                cmCommand.Parameters.Add("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow("ShippingChargeOverride")
                cmCommand.Parameters.Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
                cmCommand.Parameters.Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow("ShippingTrackingNumber")
                cmCommand.Parameters.Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
                cmCommand.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
                cmCommand.Parameters.Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
                cmCommand.Parameters.Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
                cmCommand.Parameters.Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow("DefaultDiscountReasonCodeID")
                cmCommand.Parameters.Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow("DefaultReturnReasonCodeID")
                cmCommand.Parameters.Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("DefaultTaxChangeReasonCodeID")
                cmCommand.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
                cmCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' As in Insert, the returned row count is not checked.
                cmCommand.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts propagate unchanged here as well.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped with the inner exception preserved, following the same
            ' pattern as the other two methods.
            Throw New ApplicationException("clsDbTransactionHold.Insert: Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
