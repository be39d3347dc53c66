' Writes single rows into the TransactionEntry table through four shared methods. Each method
' opens its own connection from g_strConnectionString, runs a parameterized INSERT and disposes
' the connection before returning. The two Insert overloads take every column as an argument,
' while InsertAutoKeys and InsertManualKeys read the same columns from drRow by column name. The
' auto-key paths leave [ID] to the database and read the generated value back with SELECT
' @@Identity on the same open connection. The manual-key paths send [ID] explicitly inside a batch
' that switches IDENTITY_INSERT on and off. All four pass a ThreadAbortException through unchanged
' and wrap any other failure in an ApplicationException that keeps the original as its inner
' exception.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionEntry

#Region "Insert() Methods"

  ''' <summary>
  ''' Inserts one entry from scalar arguments, lets the database assign ID, and returns that new ID.
  ''' Each argument maps one to one onto a column in strSQL. Only the two Nullable arguments can
  ''' produce a SQL NULL here.
  ''' </summary>
  Friend Shared Function Insert(ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, _
                                ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, _
                                ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Nullable(Of Double), _
                                ByVal dtTransactionTime As Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid) As Integer

    ' Everything from opening the connection to reading the identity sits in this Try, so a
    ' failure at any step surfaces as the same wrapped exception.
    Try

      ' ID is absent from the column list, so the table's identity column supplies it. The
      ' statement is a constant and every value travels as a typed parameter, never by string
      ' concatenation.
      Const strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

      Using SqlConnection As New SqlConnection(g_strConnectionString)

        ' The connection is opened once and reused for both commands, which keeps the later
        ' @@Identity query in the same session as the INSERT.
        SqlConnection.Open()

        Using SqlCommand As New SqlCommand(strSQL, SqlConnection)

          ' Money keeps four digits after the decimal point, so Decimal values finer than that are
          ' not preserved in the stored column.
          SqlCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
          SqlCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
          SqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
          SqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          SqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
          SqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          SqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
          ' PriceSource is bound as SmallInt to match the Short argument, whose range is -32768 to
          ' 32767.
          SqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
          SqlCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
          SqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
          ' Bit parameters take the Boolean directly: True is stored as 1 and False as 0.
          SqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
          SqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
          ' NVarChar with no size lets SqlClient infer the length from the string. A Nothing
          ' strComment leaves the parameter without a value, which SqlClient reports as a
          ' parameter that was not supplied, so this argument needs a non-Nothing string.
          SqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
          SqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
          SqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
          SqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
          SqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
          SqlCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
          SqlCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

          ' A Nullable with no value must become DBNull.Value explicitly, because a parameter
          ' whose Value is Nothing counts as not supplied and the INSERT fails instead of storing
          ' NULL. For example, no value stores NULL, while 2.5 is sent as the Float 2.5.
          If dblComputedQuantity Is Nothing Then
            SqlCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = System.DBNull.Value
          Else
            SqlCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
          End If

          ' Same rule as ComputedQuantity: an empty date becomes DBNull, so the column is NULL
          ' rather than the command failing. SqlDbType.DateTime covers a narrower range than Date,
          ' so a value such as Date.MinValue fails the call.
          If dtTransactionTime Is Nothing Then
            SqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = System.DBNull.Value
          Else
            SqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
          End If

          SqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
          SqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
          ' Guid is a value type and cannot be Nothing, so SyncGuid always receives whatever value
          ' the caller passed.
          SqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

          ' The affected-row count returned by ExecuteNonQuery is ignored. A failed insert shows
          ' up as an exception instead.
          SqlCommand.ExecuteNonQuery()

        End Using

        ' @@Identity reports the last identity value generated in this session. That is why the
        ' query runs on the same open connection right after the INSERT; a fresh connection would
        ' not see it.
        Using SqlCommand As New SqlClient.SqlCommand("SELECT @@Identity", SqlConnection)
          ' The identity comes back as a decimal object, so CInt converts it. A value outside
          ' Integer range raises an OverflowException, which the general Catch below wraps.
          ' Assigning to the function name sets the return value.
          Insert = CInt(SqlCommand.ExecuteScalar)
        End Using

        ' Close runs only on the success path; if a step throws, disposal at the end of the Using
        ' closes the connection instead.
        SqlConnection.Close()

      End Using

    Catch eExc As System.Threading.ThreadAbortException

      ' Rethrowing ThreadAbortException with a bare Throw keeps it out of the ApplicationException
      ' wrapping done by the general handler below.
      Throw

    Catch eExc As Exception

      ' Any other failure, including SqlException and conversion errors, is wrapped with the
      ' method and table named in the message. The original exception is kept as InnerException
      ' for callers that need the details.
      Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & eExc.Message, eExc)

    End Try

  End Function

  ''' <summary>
  ''' Inserts an entry with a caller-chosen ID instead of a generated one. It takes the same
  ''' arguments as the Function overload plus intID after intStoreID, which is how overload
  ''' resolution tells the two apart. It returns nothing because the ID is already known.
  ''' </summary>
  Friend Shared Sub Insert(ByVal decCommission As Decimal, ByVal decCost As Decimal, ByVal decFullPrice As Decimal, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intTransactionNumber As Integer, ByVal intItemID As Integer, ByVal decPrice As Decimal, ByVal shtPriceSource As Short, ByVal dblQuantity As Double, ByVal intSalesRepID As Integer, ByVal blnTaxable As Boolean, ByVal intDetailID As Integer, ByVal strComment As String, ByVal intDiscountReasonCodeID As Integer, ByVal intReturnReasonCodeID As Integer, ByVal intTaxChangeReasonCodeID As Integer, ByVal decSalesTax As Decimal, ByVal intQuantityDiscountID As Integer, ByVal intItemType As Integer, ByVal dblComputedQuantity As Nullable(Of Double), ByVal dtTransactionTime As Nullable(Of Date), ByVal blnIsAddMoney As Boolean, ByVal intVoucherID As Integer, ByVal guidSyncGuid As System.Guid)

    Try

      ' [ID] is named in the column list because SQL Server only accepts an explicit value for an
      ' identity column when IDENTITY_INSERT is on and the column is listed.
      Const strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

      Using SqlConnection As New SqlConnection(g_strConnectionString)

        SqlConnection.Open()

        ' ON, the INSERT and OFF go in one batch on one connection because IDENTITY_INSERT is a
        ' per-session setting. SQL Server allows it on for only one table per session at a time.
        ' Switching it off in the same batch stops later statements on this session from sending
        ' explicit IDs.
        Using SqlCommand As New SqlCommand("SET IDENTITY_INSERT [TransactionEntry] ON; " & strSQL & "; SET IDENTITY_INSERT [TransactionEntry] OFF", SqlConnection)

          SqlCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
          SqlCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
          SqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
          SqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          ' The supplied ID is stored as given. Whether it collides with an existing row is
          ' decided by the database, not by this code.
          SqlCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          SqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
          SqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
          SqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
          SqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
          SqlCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
          SqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
          SqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
          SqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
          SqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
          SqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
          SqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
          SqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
          SqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = decSalesTax
          SqlCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
          SqlCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = intItemType

          ' As in the first overload, empty Nullable values are turned into DBNull so the column
          ' is stored as NULL.
          If dblComputedQuantity Is Nothing Then
            SqlCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = System.DBNull.Value
          Else
            SqlCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = dblComputedQuantity
          End If

          If dtTransactionTime Is Nothing Then
            SqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = System.DBNull.Value
          Else
            SqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
          End If

          SqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
          SqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
          SqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

          ' No identity read follows here because the caller already provided the ID.
          SqlCommand.ExecuteNonQuery()

        End Using

        ' Same closing pattern as the first overload: Close on success, disposal by the Using
        ' otherwise.
        SqlConnection.Close()

      End Using

    Catch eExc As System.Threading.ThreadAbortException

      Throw

    Catch eExc As Exception

      Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & eExc.Message, eExc)

    End Try

  End Sub

  ''' <summary>
  ''' Inserts the values held in drRow, read by column name, and lets the database generate ID. It
  ''' then writes the new ID back into drRow("ID") so the caller's row carries the stored key.
  ''' </summary>
  Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)

    Try

      ' Same statement as the auto-key Insert overload; only the source of the values differs.
      Const strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

      Using SqlConnection As New SqlConnection(g_strConnectionString)

        SqlConnection.Open()

        Using SqlCommand As New SqlCommand(strSQL, SqlConnection)

          ' Each value is passed exactly as drRow returns it for that column name. A column
          ' holding DBNull.Value is therefore sent as SQL NULL without the explicit checks the
          ' scalar overloads need.
          SqlCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
          SqlCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
          SqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
          SqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
          SqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
          SqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
          SqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
          SqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
          SqlCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
          SqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
          SqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
          SqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
          SqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
          SqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
          SqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
          SqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
          SqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
          SqlCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
          SqlCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
          ' Unlike the scalar overloads, no Nothing-to-DBNull conversion happens here. An empty
          ' value reaches the parameter in whatever form drRow returns it.
          SqlCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
          SqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
          SqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
          SqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
          SqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

          SqlCommand.ExecuteNonQuery()

        End Using

        ' The identity is read on the same connection for the same per-session reason as in the
        ' first overload.
        Using SqlCommand As New SqlClient.SqlCommand("SELECT @@Identity", SqlConnection)
          ' Unlike the Function overload, no CInt is applied, so drRow("ID") receives the object
          ' ExecuteScalar returns, a decimal for @@Identity.
          drRow("ID") = SqlCommand.ExecuteScalar
        End Using

        SqlConnection.Close()

      End Using

    Catch eExc As System.Threading.ThreadAbortException

      ' ThreadAbortException passes through unwrapped, matching the other methods.
      Throw

    Catch eExc As Exception

      ' Naming InsertAutoKeys in the message lets a logged failure be traced to this method rather
      ' than to the Insert overloads.
      Throw New ApplicationException("clsDbTransactionEntry.InsertAutoKeys: Error inserting record to table ""TransactionEntry"": " & eExc.Message, eExc)

    End Try

  End Sub

  ''' <summary>
  ''' Inserts drRow with its own ID value, using the same IDENTITY_INSERT batch as the manual-key
  ''' Insert overload. drRow is only read here, never updated.
  ''' </summary>
  Friend Shared Sub InsertManualKeys(ByVal drRow As clsDbTransactionEntry.clsDrTransactionEntry)

    Try

      Const strSQL As String = "INSERT INTO [TransactionEntry] ([Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid]) VALUES (@Commission, @Cost, @FullPrice, @StoreID, @ID, @TransactionNumber, @ItemID, @Price, @PriceSource, @Quantity, @SalesRepID, @Taxable, @DetailID, @Comment, @DiscountReasonCodeID, @ReturnReasonCodeID, @TaxChangeReasonCodeID, @SalesTax, @QuantityDiscountID, @ItemType, @ComputedQuantity, @TransactionTime, @IsAddMoney, @VoucherID, @SyncGuid)"

      Using SqlConnection As New SqlConnection(g_strConnectionString)

        SqlConnection.Open()

        ' Same per-session ON, INSERT and OFF batch as the scalar manual-key overload, so the
        ' explicit ID below is accepted.
        Using SqlCommand As New SqlCommand("SET IDENTITY_INSERT [TransactionEntry] ON; " & strSQL & "; SET IDENTITY_INSERT [TransactionEntry] OFF", SqlConnection)

          SqlCommand.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
          SqlCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = drRow("Cost")
          SqlCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
          SqlCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
          ' drRow("ID") must already hold the key to store, since this INSERT sends it instead of
          ' letting the database generate one.
          SqlCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
          SqlCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = drRow("TransactionNumber")
          SqlCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
          SqlCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
          SqlCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
          SqlCommand.Parameters.Add("@Quantity", SqlDbType.Float).Value = drRow("Quantity")
          SqlCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
          SqlCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
          SqlCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
          SqlCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
          SqlCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
          SqlCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
          SqlCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
          SqlCommand.Parameters.Add("@SalesTax", SqlDbType.Money).Value = drRow("SalesTax")
          SqlCommand.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = drRow("QuantityDiscountID")
          SqlCommand.Parameters.Add("@ItemType", SqlDbType.Int).Value = drRow("ItemType")
          SqlCommand.Parameters.Add("@ComputedQuantity", SqlDbType.Float).Value = drRow("ComputedQuantity")
          SqlCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
          SqlCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
          SqlCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
          SqlCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

          ' No identity read follows; the ID taken from drRow is the row's key.
          SqlCommand.ExecuteNonQuery()

        End Using

        SqlConnection.Close()

      End Using

    Catch eExc As System.Threading.ThreadAbortException

      ' As in the other methods, thread aborts skip the wrapping handler below.
      Throw

    Catch eExc As Exception

      Throw New ApplicationException("clsDbTransactionEntry.Insert: Error inserting record to table ""TransactionEntry"": " & eExc.Message, eExc)

    End Try

  End Sub

#End Region

End Class
