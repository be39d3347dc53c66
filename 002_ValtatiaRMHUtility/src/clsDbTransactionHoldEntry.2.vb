' Writes rows into the TransactionHoldEntry table through three routines that share one column
' list and one parameter mapping. They differ in who owns the connection and where ID comes from.
' InsertManualKeys opens its own connection from g_strConnectionString and copies every column, ID
' included, from a row object, with IDENTITY_INSERT switched on around the statement. The Insert
' function runs on the caller's open connection, lets the server generate ID and reads it back
' there with SELECT @@Identity. The Insert sub also uses the caller's connection but sends an
' explicit ID. Every failure except ThreadAbortException is rewrapped in an ApplicationException.
Imports System.Data.Common
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region "Insert"
    ''' <summary>
    ''' Inserts one row whose values, ID included, are read by column name from drRow and bound
    ''' unchanged, so a DBNull held in the row reaches the table as NULL. The method owns its
    ''' connection: it opens one from g_strConnectionString, runs the single batch and disposes it,
    ''' independent of any connection the caller holds.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrTransactionHoldEntry)
        Try
            Dim strSQL As String
            ' The column list and the VALUES list pair up by position, so a column added to one
            ' must go at the same place in the other and be bound below. The parameters themselves
            ' are matched by name, so the order of the Add calls does not matter.
            strSQL = "INSERT INTO [TransactionHoldEntry] " & _
                "([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], " & _
                "[QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
                "[FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
                "[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                "[VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], " & _
                "[ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, " & _
                    "@QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
                    "@FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, " & _
                    "@ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, " & _
                    "@VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, " & _
                    "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, " & _
                    "@ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            ' The IDENTITY_INSERT switches are sent in the same batch as the INSERT so that they
            ' apply to this session while the row with its explicit ID is written, and are then
            ' turned off again. SQL Server rejects an explicit value for an identity column
            ' without this setting, and allows it on for only one table per session at a time.
            strSQL = "SET IDENTITY_INSERT [TransactionHoldEntry] ON; " & strSQL & _
                "; SET IDENTITY_INSERT [TransactionHoldEntry] OFF"
            ' The connection is scoped to this call, and the Using block disposes it even when
            ' ExecuteNonQuery throws.
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmdCommand As New SqlCommand(strSQL, cn)
                    ' Each Value is the raw object from drRow, so its runtime type must be
                    ' convertible to the declared SqlDbType. For example, a non-numeric string in
                    ' a Float column fails its conversion when the command executes and surfaces
                    ' through the ApplicationException below.
                    cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    cmdCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
                    cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    cmdCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
                    cmdCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                    cmdCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                    cmdCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow("QuantityPurchased")
                    cmdCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                    cmdCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                    cmdCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow("QuantityReserved")
                    cmdCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                    cmdCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                    cmdCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                    cmdCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    cmdCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                    cmdCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                    cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                    cmdCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow("SerialNumber1")
                    cmdCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow("SerialNumber2")
                    cmdCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow("SerialNumber3")
                    cmdCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow("VoucherNumber")
                    ' Date columns are bound as DateTime, and a DBNull in the row writes NULL; no
                    ' separate check is needed here, unlike in the Insert overloads with their
                    ' Date? arguments.
                    cmdCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow("VoucherExpirationDate")
                    cmdCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                    cmdCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                    cmdCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                    cmdCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                    cmdCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow("ComponentQuantityReserved")
                    cmdCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                    cmdCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                    cmdCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                    cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                    ' No result is read back, because the row's ID was already supplied in drRow.
                    cmdCommand.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown as-is so that an aborting thread is not reported
            ' as an insert error. This handler must come before the general Exception handler,
            ' which would otherwise capture it.
            Throw
        Catch ex As Exception
            ' Any other failure, whether from opening the connection, converting a value or
            ' executing the batch, is wrapped with the table name in the message and the original
            ' kept as InnerException, so callers see an ApplicationException rather than a
            ' SqlException.
            Throw New System.ApplicationException( _
                "clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row on scConnection and returns the ID the server generated. The connection must
    ''' already be open, and it stays open because this function neither opens nor closes it. The
    ''' commands are not given a SqlTransaction, so if the caller has begun one on scConnection,
    ''' SqlClient refuses to execute them. The identity read afterwards depends on running in this
    ''' same session.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
            ByVal strEntryKey As String, ByVal intStoreID As Integer, ByVal intTransactionHoldID As Integer, _
            ByVal intRecallID As Integer, ByVal strDescription As String, ByVal dblQuantityPurchased As Double, _
            ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, _
            ByVal decPrice As Decimal, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, _
            ByVal strComment As String, ByVal intDetailID As Integer, ByVal blnTaxable As Boolean, _
            ByVal intItemID As Integer, ByVal intSalesRepID As Integer, ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, _
            ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As Date?, _
            ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, _
            ByVal intTaxChangeReasonCodeID As Integer, ByVal intItemTaxID As Integer, _
            ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As Date?, _
            ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid) As Integer
        Try
            Dim strSQL As String
            ' ID is left out of the column list so that the table's identity column assigns it;
            ' otherwise this statement matches the one in InsertManualKeys.
            strSQL = "INSERT INTO [TransactionHoldEntry] " & _
                "([EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], " & _
                "[QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
                "[FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
                "[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                "[VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], " & _
                "[ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, " & _
                    "@QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
                    "@FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, " & _
                    "@ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, " & _
                    "@VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, " & _
                    "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, " & _
                    "@ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            ' Integer, Double, Decimal and Boolean arguments cannot be Nothing, so they are always
            ' sent as values. String arguments are assigned as given, without the DBNull
            ' substitution applied to the two dates.
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                cmdCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                cmdCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                cmdCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmdCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
                cmdCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmdCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmdCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmdCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmdCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmdCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
                ' A Date? with no value becomes DBNull.Value so that the column is written as
                ' NULL; when it has a value, the boxed Date is sent.
                If dtVoucherExpirationDate Is Nothing Then
                    cmdCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                cmdCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmdCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmdCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                cmdCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmdCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                ' The same rule applies to TransactionTime: Nothing gives NULL, and a value is
                ' written as that DateTime.
                If dtTransactionTime Is Nothing Then
                    cmdCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmdCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                ' A Guid is a structure, so this column is always sent a value and never NULL.
                cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                cmdCommand.ExecuteNonQuery()
            End Using
            ' SELECT @@Identity returns the last identity value created in this connection's
            ' session, in any scope, so it must run on scConnection right after the insert; on
            ' another connection it would not see this row. For example, if the identity column's
            ' next value is 42, the insert writes ID 42 and this query returns 42.
            Using cmdCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' ExecuteScalar returns @@Identity boxed as a decimal, which CInt narrows to
                ' Integer. If the session has created no identity value, the result is DBNull and
                ' CInt throws, and the handler below wraps that like any insert error.
                Insert = CInt(cmdCommand.ExecuteScalar)
            End Using
        Catch ex As Threading.ThreadAbortException
            ' As in InsertManualKeys, thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' The same message text is used by both Insert overloads and by InsertManualKeys, so
            ' only the stack trace or the InnerException tells the caller which routine failed.
            Throw New System.ApplicationException( _
                "clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one row with a caller-chosen ID on scConnection, which must be open and is left
    ''' open; nothing is returned because the ID is already known. InsertManualKeys must enable
    ''' IDENTITY_INSERT to write ID, and this batch does not. The caller must therefore already have
    ''' turned it on for TransactionHoldEntry in this session, or SQL Server rejects the explicit
    ''' value.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, _
            ByVal strEntryKey As String, ByVal intStoreID As Integer, ByVal intTransactionHoldID As Integer, _
            ByVal intRecallID As Integer, ByVal strDescription As String, ByVal dblQuantityPurchased As Double, _
            ByVal dblQuantityOnOrder As Double, ByVal dblQuantityRTD As Double, ByVal dblQuantityReserved As Double, _
            ByVal decPrice As Decimal, ByVal decFullPrice As Decimal, ByVal shtPriceSource As Short, _
            ByVal strComment As String, ByVal intDetailID As Integer, ByVal blnTaxable As Boolean, _
            ByVal intItemID As Integer, ByVal intSalesRepID As Integer, ByVal strSerialNumber1 As String, _
            ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, _
            ByVal strVoucherNumber As String, ByVal dtVoucherExpirationDate As Date?, _
            ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, _
            ByVal intTaxChangeReasonCodeID As Integer, ByVal intItemTaxID As Integer, _
            ByVal dblComponentQuantityReserved As Double, ByVal dtTransactionTime As Date?, _
            ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid)
        Try
            Dim strSQL As String
            ' This statement is identical to the one in InsertManualKeys apart from the
            ' IDENTITY_INSERT wrapper, so a column change must be made in all three statements and
            ' in their parameter blocks.
            strSQL = "INSERT INTO [TransactionHoldEntry] " & _
                "([ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], " & _
                "[QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], " & _
                "[FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
                "[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], " & _
                "[VoucherNumber], [VoucherExpirationDate], [DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], " & _
                "[ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) " & _
                "VALUES (@ID, @EntryKey, @StoreID, @TransactionHoldID, @RecallID, @Description, " & _
                    "@QuantityPurchased, @QuantityOnOrder, @QuantityRTD, @QuantityReserved, @Price, " & _
                    "@FullPrice, @PriceSource, @Comment, @DetailID, @Taxable, " & _
                    "@ItemID, @SalesRepID, @SerialNumber1, @SerialNumber2, @SerialNumber3, " & _
                    "@VoucherNumber, @VoucherExpirationDate, @DiscountReasonCodeID, " & _
                    "@ReturnReasonCodeID, @TaxChangeReasonCodeID, @ItemTaxID, " & _
                    "@ComponentQuantityReserved, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                ' The ID is bound like any other column; whether a value may repeat is left to the
                ' table's constraints.
                cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                cmdCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                cmdCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                cmdCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                cmdCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                cmdCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                cmdCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
                cmdCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmdCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                cmdCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                cmdCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                cmdCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                cmdCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                cmdCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmdCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                cmdCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmdCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmdCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmdCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
                ' Nullable dates get the same DBNull mapping as in the Insert function.
                If dtVoucherExpirationDate Is Nothing Then
                    cmdCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                cmdCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                cmdCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                cmdCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                cmdCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmdCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                If dtTransactionTime Is Nothing Then
                    cmdCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmdCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                cmdCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                cmdCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                cmdCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' Only the insert runs here; unlike the Insert function, no identity query
                ' follows, because the row's ID is the intID passed in.
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapping keeps the original exception as InnerException, so a SqlException for a
            ' rejected explicit ID remains reachable by the caller.
            Throw New System.ApplicationException( _
                "clsDbTransactionHoldEntry.Insert: Error inserting record to table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

End Class
