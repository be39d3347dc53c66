' Writes one row to the TransactionHoldEntry table with parameterized INSERT statements, in three
' variants that share one column list and one error-handling pattern. InsertAutoKeys and
' InsertManualKeys read their values from a clsDrTransactionHoldEntry row by column name.
' InsertAutoKeys lets the database assign ID and copies the generated value back into the row,
' while InsertManualKeys sends the row's own ID. Insert takes each column as a typed argument,
' runs inside a caller-supplied SqlTransaction and returns the generated ID. The methods never
' open, close, commit or roll back anything: the caller owns the open connection and any
' transaction, and failures come back as an ApplicationException that wraps the original error.
Option Explicit On
Option Strict On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    ''' <summary>
    ''' Inserts every column except ID, then reads back the identity value that the insert generated
    ''' and stores it in the row's ID field, so after a successful call the row object carries its
    ''' database key. Both commands are created without a transaction, so scConnection must already
    ''' be open and must have no pending local SqlTransaction; SqlClient refuses to run a command
    ''' without a transaction on such a connection.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
                                            ByVal drRow As clsDrTransactionHoldEntry)

        Try

            ' The column list and the VALUES list are positional: each column pairs with the
            ' parameter in the same place. Adding or removing a column therefore means editing
            ' both lists and adding or removing the matching Parameters.Add call.
            Dim strSQL As String = "INSERT INTO [TransactionHoldEntry] " & _
                    "([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], " & _
                    "[QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], " & _
                    "[Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
                    "[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                    "[VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], " & _
                    "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], " & _
                    "[ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], " & _
                    "[SyncGuid]) " & _
                "VALUES (@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, " & _
                    "@QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, " & _
                    "@Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, " & _
                    "@ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, " & _
                    "@VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, " & _
                    "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, " & _
                    "@ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, " & _
                    "@SyncGuid)"

            Using cmd As New SqlCommand(strSQL, scConnection)

                ' Each value is copied from the row as an Object without conversion, and SqlClient
                ' converts it to the declared SqlDbType only when the command runs, so a row value
                ' of the wrong type fails at ExecuteNonQuery rather than here. A DBNull in the row
                ' is sent as SQL NULL. NVarChar parameters have no size set, so the size is taken
                ' from each value.
                cmd.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmd.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
                cmd.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                cmd.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                        drRow("QuantityPurchased")
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                        drRow("QuantityOnOrder")
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = _
                        drRow("QuantityRTD")
                cmd.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                        drRow("QuantityReserved")
                ' Money parameters take Decimal values, and a value outside the SQL money range
                ' makes the execute fail and reach the general Catch.
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                cmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                        drRow("SerialNumber1")
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                        drRow("SerialNumber2")
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                        drRow("SerialNumber3")
                cmd.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                        drRow("VoucherNumber")
                cmd.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = _
                        drRow("VoucherExpirationDate")
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                        drRow("DiscountReasonCodeID")
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                        drRow("ReturnReasonCodeID")
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                        drRow("TaxChangeReasonCodeID")
                cmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = _
                        drRow("ItemTaxID")
                cmd.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                        drRow("ComponentQuantityReserved")
                cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = _
                        drRow("TransactionTime")
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = _
                        drRow("IsAddMoney")
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = _
                        drRow("VoucherID")
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Runs the insert. An exception here, such as a constraint violation, skips the
                ' identity read below, leaves the row's ID untouched and is wrapped by the general
                ' Catch.
                cmd.ExecuteNonQuery()

            End Using

            ' @@Identity returns the last identity value generated in this connection's session in
            ' any scope, so it has to run on the same connection right after the insert. Because
            ' it also counts identities generated by triggers, the value matches the new row only
            ' while the insert produces no other identity in the session.
            Using cmd As New SqlCommand("SELECT @@Identity", scConnection)

                ' ExecuteScalar returns an Object, a Decimal since @@Identity is numeric, and this
                ' method stores it into the row's ID field without converting it.
                drRow("ID") = cmd.ExecuteScalar

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            ' A thread abort is caught ahead of the general handler and rethrown unchanged, so it
            ' surfaces as itself rather than inside an ApplicationException.
            Throw

        Catch ex As Exception

            ' Any other exception raised in the Try block is rethrown as an ApplicationException
            ' whose message names the method and the table and appends the original message; the
            ' original is kept as InnerException so its type and stack trace are not lost.
            Throw New ApplicationException("clsDbTransactionHoldEntry.InsertAutoKeys: " & _
                    "Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same insert as InsertAutoKeys but sends ID from the row, so no identity value is
    ''' read back and the row object is not changed. If ID is an identity column, SQL Server accepts
    ''' an explicit value only while IDENTITY_INSERT is ON for the table in the current session, and
    ''' this method does not turn it on. As with InsertAutoKeys, the command has no transaction, so
    ''' the connection must be open with no pending local transaction.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
                                            ByVal drRow As clsDrTransactionHoldEntry)

        Try

            ' Same positional column list as InsertAutoKeys, with [ID] and @ID added at the front
            ' of each list.
            Dim strSQL As String = "INSERT INTO [TransactionHoldEntry] " & _
                    "([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], " & _
                    "[QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], " & _
                    "[Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
                    "[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                    "[VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], " & _
                    "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], " & _
                    "[ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], " & _
                    "[SyncGuid]) " & _
                "VALUES (@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, " & _
                    "@QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, " & _
                    "@Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, " & _
                    "@ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, " & _
                    "@VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, " & _
                    "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, " & _
                    "@ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, " & _
                    "@SyncGuid)"

            Using cmd As New SqlCommand(strSQL, scConnection)

                ' ID is taken from the row as it stands, so the caller decides the key value for
                ' the new record.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                cmd.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                cmd.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
                cmd.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                cmd.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                        drRow("QuantityPurchased")
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                        drRow("QuantityOnOrder")
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = _
                        drRow("QuantityRTD")
                cmd.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                        drRow("QuantityReserved")
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                cmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                        drRow("SerialNumber1")
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                        drRow("SerialNumber2")
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                        drRow("SerialNumber3")
                cmd.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                        drRow("VoucherNumber")
                cmd.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = _
                        drRow("VoucherExpirationDate")
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                        drRow("DiscountReasonCodeID")
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                        drRow("ReturnReasonCodeID")
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                        drRow("TaxChangeReasonCodeID")
                cmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = _
                        drRow("ItemTaxID")
                cmd.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                        drRow("ComponentQuantityReserved")
                cmd.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = _
                        drRow("TransactionTime")
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = _
                        drRow("IsAddMoney")
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = _
                        drRow("VoucherID")
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' Only this one statement runs. If it fails, nothing has been written by this
                ' method, and the error is wrapped by the Catch below.
                cmd.ExecuteNonQuery()

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            ' Rethrown unchanged for the same reason as in InsertAutoKeys: a thread abort must not
            ' be wrapped as an ApplicationException.
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: " & _
                    "Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row from typed arguments inside stTransaction and returns the ID the database
    ''' generated. Both commands are enlisted in the transaction, which SqlClient requires when the
    ''' connection has a pending local transaction. This also means the row is undone, and the
    ''' returned ID no longer refers to a stored row, if the caller later rolls back. stTransaction
    ''' must belong to scConnection. Passing Nothing runs both commands outside any transaction,
    ''' which works only when the connection has none pending.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                    ByVal stTransaction As SqlTransaction, _
                                    ByVal strEntryKey As String, _
                                    ByVal intStoreID As Integer, _
                                    ByVal intTransactionHoldID As Integer, _
                                    ByVal intRecallID As Integer, _
                                    ByVal strDescription As String, _
                                    ByVal dblQuantityPurchased As Double, _
                                    ByVal dblQuantityOnOrder As Double, _
                                    ByVal dblQuantityRTD As Double, _
                                    ByVal dblQuantityReserved As Double, _
                                    ByVal decPrice As Decimal, _
                                    ByVal decFullPrice As Decimal, _
                                    ByVal shtPriceSource As Short, _
                                    ByVal strComment As String, _
                                    ByVal intDetailID As Integer, _
                                    ByVal blnTaxable As Boolean, _
                                    ByVal intItemID As Integer, _
                                    ByVal intSalesRepID As Integer, _
                                    ByVal strSerialNumber1 As String, _
                                    ByVal strSerialNumber2 As String, _
                                    ByVal strSerialNumber3 As String, _
                                    ByVal strVoucherNumber As String, _
                                    ByVal dtVoucherExpirationDate As System.Nullable(Of Date), _
                                    ByVal intDiscountReasonCodeID As Integer, _
                                    ByVal intReturnReasonCodeID As Integer, _
                                    ByVal intTaxChangeReasonCodeID As Integer, _
                                    ByVal intItemTaxID As Integer, _
                                    ByVal dblComponentQuantityReserved As Double, _
                                    ByVal dtTransactionTime As System.Nullable(Of Date), _
                                    ByVal blnIsAddMoney As Boolean, _
                                    ByVal intVoucherID As Integer, _
                                    ByVal guidSyncGuid As Guid) As Integer

        Try

            Dim strSQL As String = "INSERT INTO [TransactionHoldEntry] " & _
                    "([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], " & _
                    "[QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], " & _
                    "[Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
                    "[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                    "[VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], " & _
                    "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], " & _
                    "[ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], " & _
                    "[SyncGuid]) " & _
                "VALUES (@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, " & _
                    "@QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, " & _
                    "@Price, @FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, " & _
                    "@ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, " & _
                    "@VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, " & _
                    "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, " & _
                    "@ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, " & _
                    "@SyncGuid)"

            ' Values arrive as typed arguments, so under Option Strict the compiler catches type
            ' mismatches that the row-based methods would only meet at execute time. String
            ' arguments are assigned as they are: a Nothing string leaves its parameter without a
            ' value, which SqlClient reports as a parameter that was not supplied instead of
            ' sending NULL.
            Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)

                cmd.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmd.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                cmd.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = _
                        dblQuantityPurchased
                cmd.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = _
                        dblQuantityOnOrder
                cmd.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = _
                        dblQuantityRTD
                cmd.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = _
                        dblQuantityReserved
                cmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmd.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmd.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmd.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmd.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmd.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmd.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmd.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = _
                        strSerialNumber1
                cmd.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = _
                        strSerialNumber2
                cmd.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = _
                        strSerialNumber3
                cmd.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = _
                        strVoucherNumber
                ' Nullable dates are mapped explicitly. A Nullable with no value is sent as DBNull
                ' and becomes SQL NULL, while one with a value is passed on as its Date. For
                ' example, passing Nothing for dtVoucherExpirationDate stores NULL in
                ' VoucherExpirationDate, and passing a date stores that date.
                If dtVoucherExpirationDate Is Nothing Then
                    cmd.Parameters.Add("@VoucherExpirationDate", _
                            SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@VoucherExpirationDate", _
                            SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                cmd.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = _
                        intDiscountReasonCodeID
                cmd.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = _
                        intReturnReasonCodeID
                cmd.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = _
                        intTaxChangeReasonCodeID
                ' The integer ID arguments are value types, so they can never be NULL here; a
                ' caller that wants no reference still has to pass some integer, and that integer
                ' is stored as is.
                cmd.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmd.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = _
                        dblComponentQuantityReserved
                ' Same no-value-to-DBNull mapping for TransactionTime. Apart from these two dates
                ' and any Nothing strings, each column receives a non-null value from its
                ' value-type argument.
                If dtTransactionTime Is Nothing Then
                    cmd.Parameters.Add("@TransactionTime", _
                            SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmd.Parameters.Add("@TransactionTime", _
                            SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmd.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmd.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                ' The Guid argument is sent as it is, so Guid.Empty is stored like any other Guid
                ' value.
                cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' A failure here skips the identity read, so no ID is returned and the caller
                ' receives the wrapped exception. The transaction stays open, and the caller
                ' decides whether to roll it back.
                cmd.ExecuteNonQuery()

            End Using

            ' Uses the same connection and transaction as the insert and runs straight after it,
            ' because @@Identity is tracked per session.
            Using cmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' CType narrows the Decimal from @@Identity to Integer; for example, 1234D becomes
                ' 1234. An identity above Integer.MaxValue throws OverflowException, and a NULL
                ' result, which arrives as DBNull, throws InvalidCastException. The Catch below
                ' wraps both.
                Return CType(cmd.ExecuteScalar, Integer)

            End Using

        Catch ex1 As System.Threading.ThreadAbortException

            ' Thread aborts pass through unwrapped, as in the other two methods.
            Throw

        Catch ex As Exception

            ' Wraps any other failure the same way as the row-based methods and keeps the original
            ' as InnerException, so callers catch ApplicationException rather than SqlException.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Insert: " & _
                    "Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)

        End Try

    End Function

End Class
