' Writes one new row to the TransactionHold table by three routes that share the same column list.
' InsertAutoKeys reads its values from a clsDrTransactionHold row and lets the database assign ID.
' It then reads @@Identity on the same connection and stores the result in the row's "ID" field.
' InsertManualKeys takes the same row but also sends its "ID" value, and reads nothing back.
' Insert takes each column as a typed argument, runs both of its commands inside the caller's
' SqlTransaction, returns the new ID, and opens, closes or commits nothing, so the caller supplies
' an open connection and owns any transaction.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHold

 ' Insert a new Transaction Hold record, with auto-assigned Primary Key.
 Friend Shared Sub InsertAutoKeys(scConnection As SqlConnection, drRow As clsDrTransactionHold)
  ' Any failure inside becomes an ApplicationException that names the table and keeps the original
  ' exception as InnerException, so callers can catch one type for every insert error.
  Try
   ' ID is left out of both lists because the database assigns it. The column list and the VALUES
   ' list are matched by position, while the parameters below are matched by name. A new column
   ' therefore needs an entry in both lists and one more Add call, and the order of the Add calls
   ' does not matter.
   Const c_strSql As String = "INSERT INTO [TransactionHold] (" &
       "[StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], " &
       "[DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], " &
       "[PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], " &
       "[ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " &
       "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], " &
       "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], " &
       "[SyncGuid]" &
       ") VALUES (" &
       "@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, " &
       "@DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, " &
       "@PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, " &
       "@ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, " &
       "@ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, " &
       "@DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, " &
       "@SyncGuid" &
       ")"

   ' The command carries no transaction, so the connection must have no pending local
   ' SqlTransaction; SqlClient refuses to run such a command otherwise, and that refusal arrives
   ' here wrapped like any other error. Disposing the command leaves the connection open for the
   ' identity query below.
   Using cmCommand As New SqlCommand(c_strSql, scConnection)
    With cmCommand.Parameters
     ' Each value is passed exactly as the row's indexer returns it, as an Object. The explicit
     ' SqlDbType fixes the server type, so the provider converts the value to it, and a value that
     ' cannot convert fails when the command runs, not here.
     .Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
     .Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
     ' No size is given for NVarChar, so SqlClient sizes the parameter from the actual string
     ' length.
     .Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
     .Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
     .Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
     .Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
     .Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
     .Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
     .Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
     .Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
     .Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
     .Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
     .Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
     .Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
     .Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
     .Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
     .Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
     ' SQL datetime cannot hold dates before 1753, so a value such as the default Date in year 1
     ' fails with an overflow when the command runs.
     .Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
     .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
     .Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
     .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
     .Add("@ShippingChargePurchased", SqlDbType.Money).Value = drRow("ShippingChargePurchased")
     .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow("ShippingChargeOverride")
     .Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
     .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow("ShippingTrackingNumber")
     .Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
     .Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
     .Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
     .Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
     .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow("DefaultDiscountReasonCodeID")
     .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow("DefaultReturnReasonCodeID")
     .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("DefaultTaxChangeReasonCodeID")
     .Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
     .Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
    End With
    ' The affected-row count is ignored; a constraint or type error surfaces as a SqlException
    ' instead.
    cmCommand.ExecuteNonQuery()
   End Using

   ' @@Identity returns the last identity value created in this connection's session, so this
   ' query must run on the same connection, directly after the insert, with no other insert in
   ' between.
   Using cmCommand As New SqlCommand("SELECT @@Identity", scConnection)
    ' The server returns @@Identity as numeric, so the field receives a boxed Decimal, e.g. 1234D
    ' for a new row 1234, and any conversion to an integer is left to the row class.
    drRow("ID") = cmCommand.ExecuteScalar
   End Using

  Catch ex As Threading.ThreadAbortException
   ' A thread abort is rethrown unchanged instead of being wrapped; the runtime would raise it
   ' again at the end of the catch block anyway, so wrapping it would only change its type.
   Throw
  Catch ex As Exception
   ' The message is prefixed with the routine name and the table, and ex is kept as InnerException
   ' so the SqlException details survive.
   Throw New ApplicationException("clsDbTransactionHold.InsertAutoKeys: " &
         "Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
  End Try
 End Sub

 ' Insert a new Transaction Hold record, with Primary Key specified by application program.
 Friend Shared Sub InsertManualKeys(scConnection As SqlConnection, drRow As clsDrTransactionHold)
  Try
   ' Same statement as in InsertAutoKeys with ID added at the front of both lists, so the key
   ' value comes from the caller instead of the database.
   Const c_strSql As String = "INSERT INTO [TransactionHold] (" &
       "[ID], [StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], " &
       "[DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], " &
       "[PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], " &
       "[ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " &
       "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], " &
       "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], " &
       "[SyncGuid]" &
       ") VALUES (" &
       "@ID, @StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, " &
       "@DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, " &
       "@PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, " &
       "@ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, " &
       "@ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, " &
       "@DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, " &
       "@SyncGuid" &
       ")"

   Using cmCommand As New SqlCommand(c_strSql, scConnection)
    With cmCommand.Parameters
     ' If ID is an identity column, as the other two routines assume when they read @@Identity,
     ' the server accepts an explicit value only while IDENTITY_INSERT is on for this table in the
     ' session. An ID that already exists fails as a key violation and is wrapped below.
     .Add("@ID", SqlDbType.Int).Value = drRow("ID")
     .Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
     .Add("@TransactionType", SqlDbType.SmallInt).Value = drRow("TransactionType")
     .Add("@HoldComment", SqlDbType.NVarChar).Value = drRow("HoldComment")
     .Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
     .Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
     .Add("@PriceLevel", SqlDbType.SmallInt).Value = drRow("PriceLevel")
     .Add("@DiscountMethod", SqlDbType.SmallInt).Value = drRow("DiscountMethod")
     .Add("@DiscountPercent", SqlDbType.Float).Value = drRow("DiscountPercent")
     .Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
     .Add("@CustomerID", SqlDbType.Int).Value = drRow("CustomerID")
     .Add("@DeltaDeposit", SqlDbType.Money).Value = drRow("DeltaDeposit")
     .Add("@DepositOverride", SqlDbType.Bit).Value = drRow("DepositOverride")
     .Add("@DepositPrevious", SqlDbType.Money).Value = drRow("DepositPrevious")
     .Add("@PaymentsPrevious", SqlDbType.Money).Value = drRow("PaymentsPrevious")
     .Add("@TaxPrevious", SqlDbType.Money).Value = drRow("TaxPrevious")
     .Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
     .Add("@ShipToID", SqlDbType.Int).Value = drRow("ShipToID")
     .Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
     .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = drRow("ExpirationOrDueDate")
     .Add("@ReturnMode", SqlDbType.Bit).Value = drRow("ReturnMode")
     .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = drRow("ReferenceNumber")
     .Add("@ShippingChargePurchased", SqlDbType.Money).Value = drRow("ShippingChargePurchased")
     .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = drRow("ShippingChargeOverride")
     .Add("@ShippingServiceID", SqlDbType.Int).Value = drRow("ShippingServiceID")
     .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = drRow("ShippingTrackingNumber")
     .Add("@ShippingNotes", SqlDbType.NVarChar).Value = drRow("ShippingNotes")
     .Add("@ReasonCodeID", SqlDbType.Int).Value = drRow("ReasonCodeID")
     .Add("@ExchangeID", SqlDbType.Int).Value = drRow("ExchangeID")
     .Add("@ChannelType", SqlDbType.Int).Value = drRow("ChannelType")
     .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = drRow("DefaultDiscountReasonCodeID")
     .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = drRow("DefaultReturnReasonCodeID")
     .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("DefaultTaxChangeReasonCodeID")
     .Add("@BatchNumber", SqlDbType.Int).Value = drRow("BatchNumber")
     .Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
    End With
    ' No identity is read back here; the row keeps the ID it was given.
    cmCommand.ExecuteNonQuery()
   End Using

  Catch ex As Threading.ThreadAbortException
   Throw
  Catch ex As Exception
   ' Wrapped the same way as in InsertAutoKeys, with the inner SqlException kept.
   Throw New ApplicationException("clsDbTransactionHold.Insert: " &
         "Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
  End Try
 End Sub

 ' Insert a new Transaction Hold record, with auto-assigned Primary Key.
 Friend Shared Function Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, intStoreID As Int32,
       shtTransactionType As Int16, strHoldComment As String, intRecallID As Int32, strComment As String,
       shtPriceLevel As Int16, shtDiscountMethod As Int16, dblDiscountPercent As Double,
       blnTaxable As Boolean, intCustomerID As Int32, decDeltaDeposit As Decimal,
       blnDepositOverride As Boolean, decDepositPrevious As Decimal, decPaymentsPrevious As Decimal,
       decTaxPrevious As Decimal, intSalesRepID As Int32, intShipToID As Int32,
       dtTransactionTime As Date, dtExpirationOrDueDate As Date, blnReturnMode As Boolean,
       strReferenceNumber As String, decShippingChargePurchased As Decimal,
       blnShippingChargeOverride As Boolean, intShippingServiceID As Int32,
       strShippingTrackingNumber As String, strShippingNotes As String, intReasonCodeID As Int32,
       intExchangeID As Int32, intChannelType As Int32, intDefaultDiscountReasonCodeID As Int32,
       intDefaultReturnReasonCodeID As Int32, intDefaultTaxChangeReasonCodeID As Int32,
       intBatchNumber As Int32, guidSyncGuid As Guid) As Int32
  ' Unlike the two row-based routines, this one takes plain typed values, so no non-string column
  ' can be sent as DBNull; each of them receives a concrete value.
  Try
   Const c_strSql As String = "INSERT INTO [TransactionHold] (" &
       "[StoreID], [TransactionType], [HoldComment], [RecallID], [Comment], [PriceLevel], [DiscountMethod], " &
       "[DiscountPercent], [Taxable], [CustomerID], [DeltaDeposit], [DepositOverride], [DepositPrevious], " &
       "[PaymentsPrevious], [TaxPrevious], [SalesRepID], [ShipToID], [TransactionTime], " &
       "[ExpirationOrDueDate], [ReturnMode], [ReferenceNumber], [ShippingChargePurchased], [ShippingChargeOverride], " &
       "[ShippingServiceID], [ShippingTrackingNumber], [ShippingNotes], [ReasonCodeID], [ExchangeID], [ChannelType], " &
       "[DefaultDiscountReasonCodeID], [DefaultReturnReasonCodeID], [DefaultTaxChangeReasonCodeID], [BatchNumber], " &
       "[SyncGuid]" &
       ") VALUES (" &
       "@StoreID, @TransactionType, @HoldComment, @RecallID, @Comment, @PriceLevel, @DiscountMethod, " &
       "@DiscountPercent, @Taxable, @CustomerID, @DeltaDeposit, @DepositOverride, @DepositPrevious, " &
       "@PaymentsPrevious, @TaxPrevious, @SalesRepID, @ShipToID, @TransactionTime, " &
       "@ExpirationOrDueDate, @ReturnMode, @ReferenceNumber, @ShippingChargePurchased, @ShippingChargeOverride, " &
       "@ShippingServiceID, @ShippingTrackingNumber, @ShippingNotes, @ReasonCodeID, @ExchangeID, @ChannelType, " &
       "@DefaultDiscountReasonCodeID, @DefaultReturnReasonCodeID, @DefaultTaxChangeReasonCodeID, @BatchNumber, " &
       "@SyncGuid" &
       ")"

   ' Passing stTransaction enlists the insert in the caller's transaction. Nothing here commits or
   ' rolls back, so the new row stays uncommitted until the caller decides, and a rollback also
   ' discards the ID returned below.
   Using cmCommand As New SqlCommand(c_strSql, scConnection, stTransaction)
    With cmCommand.Parameters
     .Add("@StoreID", SqlDbType.Int).Value = intStoreID
     .Add("@TransactionType", SqlDbType.SmallInt).Value = shtTransactionType
     ' A string argument of Nothing becomes a parameter with no value, which SqlClient treats as
     ' not supplied, so the insert then fails with a parameter-not-supplied error.
     .Add("@HoldComment", SqlDbType.NVarChar).Value = strHoldComment
     .Add("@RecallID", SqlDbType.Int).Value = intRecallID
     .Add("@Comment", SqlDbType.NVarChar).Value = strComment
     .Add("@PriceLevel", SqlDbType.SmallInt).Value = shtPriceLevel
     .Add("@DiscountMethod", SqlDbType.SmallInt).Value = shtDiscountMethod
     .Add("@DiscountPercent", SqlDbType.Float).Value = dblDiscountPercent
     .Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
     .Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
     .Add("@DeltaDeposit", SqlDbType.Money).Value = decDeltaDeposit
     .Add("@DepositOverride", SqlDbType.Bit).Value = blnDepositOverride
     .Add("@DepositPrevious", SqlDbType.Money).Value = decDepositPrevious
     .Add("@PaymentsPrevious", SqlDbType.Money).Value = decPaymentsPrevious
     .Add("@TaxPrevious", SqlDbType.Money).Value = decTaxPrevious
     .Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
     .Add("@ShipToID", SqlDbType.Int).Value = intShipToID
     .Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
     ' dtExpirationOrDueDate is a non-nullable Date, so even a hold with no due date must pass a
     ' date that fits the SQL datetime range.
     .Add("@ExpirationOrDueDate", SqlDbType.DateTime).Value = dtExpirationOrDueDate
     .Add("@ReturnMode", SqlDbType.Bit).Value = blnReturnMode
     .Add("@ReferenceNumber", SqlDbType.NVarChar).Value = strReferenceNumber
     .Add("@ShippingChargePurchased", SqlDbType.Money).Value = decShippingChargePurchased
     .Add("@ShippingChargeOverride", SqlDbType.Bit).Value = blnShippingChargeOverride
     .Add("@ShippingServiceID", SqlDbType.Int).Value = intShippingServiceID
     .Add("@ShippingTrackingNumber", SqlDbType.NVarChar).Value = strShippingTrackingNumber
     .Add("@ShippingNotes", SqlDbType.NVarChar).Value = strShippingNotes
     .Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
     .Add("@ExchangeID", SqlDbType.Int).Value = intExchangeID
     .Add("@ChannelType", SqlDbType.Int).Value = intChannelType
     .Add("@DefaultDiscountReasonCodeID", SqlDbType.Int).Value = intDefaultDiscountReasonCodeID
     .Add("@DefaultReturnReasonCodeID", SqlDbType.Int).Value = intDefaultReturnReasonCodeID
     .Add("@DefaultTaxChangeReasonCodeID", SqlDbType.Int).Value = intDefaultTaxChangeReasonCodeID
     .Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
     .Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
    End With
    cmCommand.ExecuteNonQuery()
   End Using

   ' The identity query joins the same transaction. SqlClient requires that on a connection with a
   ' pending transaction, and it keeps the query in the same session as the insert so @@Identity
   ' sees the new row.
   Using cmDbCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
    ' ExecuteScalar returns a boxed Decimal from @@Identity, and CType converts it to Int32, e.g.
    ' 1234D becomes 1234. A value above Int32.MaxValue raises an OverflowException, and a NULL
    ' result (no identity created in the session) raises an InvalidCastException; both are wrapped
    ' below.
    Return CType(cmDbCommand.ExecuteScalar, Integer)
   End Using

  Catch ex As Threading.ThreadAbortException
   Throw
  Catch ex As Exception
   ' Same wrapping as the row-based routines, so all three report insert errors as
   ' ApplicationException.
   Throw New ApplicationException("clsDbTransactionHold.Insert: " &
         "Error inserting record to table ""TransactionHold"": " & ex.Message, ex)
  End Try
 End Function

End Class
