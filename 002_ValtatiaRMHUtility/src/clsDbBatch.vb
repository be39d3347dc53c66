' Writes rows to the SQL Server table Batch through three shared routines that each build the same
' parameterised INSERT, open their own connection from g_strConnectionString, bind every column by
' name and run it. One Insert lets the database assign BatchNumber and returns it by reading
' @@Identity on the same connection. The other Insert supplies BatchNumber itself by wrapping the
' statement in IDENTITY_INSERT ON and OFF, and returns nothing. InsertAutoKeys takes its values
' from a row object and writes the assigned key back into that row. No state is kept between
' calls, and each failure other than a thread abort reaches the caller as an ApplicationException
' that wraps the original error.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

  ''' <summary>
  ''' Insert a new record into table "Batch".
  ''' Returns Identity for column "BatchNumber".
  ''' </summary>
  ''' <exception cref="ApplicationException">Static Error Text: clsDbBatch.Insert: Error inserting record to table "Batch": </exception>
  Friend Shared Function Insert( _
      ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, _
      ByVal dtLastUpdated As Date, ByVal intStoreID As Integer, ByVal shtStatus As Short, _
      ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, _
      ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, _
      ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, _
      ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, _
      ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, _
      ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, _
      ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, _
      ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, _
      ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, _
      ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal, _
      ByVal guidSyncGuid As Guid) _
      As Integer
    ' The statement text is rebuilt on every call. It lists 34 columns and leaves out BatchNumber
    ' so that the server generates that value.
    Dim strSQL As String
    ' Declared outside the Try so that the Return after End Try can see it. It is only returned
    ' when no exception occurred, because every Catch below throws.
    Dim intNewId As Integer

    ' The whole open, insert and identity read sits in one Try, so a failure at any step ends up
    ' in the same Catch handlers.
    Try

      ' The column names and the @names must stay paired one to one. A column added here without a
      ' matching parameter below makes the server reject the statement for an undeclared variable.
      strSQL = _
          "INSERT INTO [Batch] (" & _
              "[CustomerDepositMade], " & _
              "[CustomerDepositRedeemed], " & _
              "[LastUpdated], " & _
              "[StoreID], " & _
              "[Status], " & _
              "[RegisterID], " & _
              "[OpeningTime], " & _
              "[ClosingTime], " & _
              "[OpeningTotal], " & _
              "[ClosingTotal], " & _
              "[Sales], " & _
              "[Returns], " & _
              "[Tax], " & _
              "[SalesPlusTax], " & _
              "[Commission], " & _
              "[PaidOut], " & _
              "[Dropped], " & _
              "[PaidOnAccount], " & _
              "[PaidToAccount], " & _
              "[CustomerCount], " & _
              "[NoSalesCount], " & _
              "[AbortedTransCount], " & _
              "[TotalTendered], " & _
              "[TotalChange], " & _
              "[Discounts], " & _
              "[CostOfGoods], " & _
              "[LayawayPaid], " & _
              "[LayawayClosed], " & _
              "[Shipping], " & _
              "[TenderRoundingError], " & _
              "[DebitSurcharge], " & _
              "[CashBackSurcharge], " & _
              "[Vouchers], " & _
              "[SyncGuid]" & _
          ") VALUES (" & _
              "@CustomerDepositMade, " & _
              "@CustomerDepositRedeemed, " & _
              "@LastUpdated, " & _
              "@StoreID, " & _
              "@Status, " & _
              "@RegisterID, " & _
              "@OpeningTime, " & _
              "@ClosingTime, " & _
              "@OpeningTotal, " & _
              "@ClosingTotal, " & _
              "@Sales, " & _
              "@Returns, " & _
              "@Tax, " & _
              "@SalesPlusTax, " & _
              "@Commission, " & _
              "@PaidOut, " & _
              "@Dropped, " & _
              "@PaidOnAccount, " & _
              "@PaidToAccount, " & _
              "@CustomerCount, " & _
              "@NoSalesCount, " & _
              "@AbortedTransCount, " & _
              "@TotalTendered, " & _
              "@TotalChange, " & _
              "@Discounts, " & _
              "@CostOfGoods, " & _
              "@LayawayPaid, " & _
              "@LayawayClosed, " & _
              "@Shipping, " & _
              "@TenderRoundingError, " & _
              "@DebitSurcharge, " & _
              "@CashBackSurcharge, " & _
              "@Vouchers, " & _
              "@SyncGuid" & _
          ")"

      ' Each call gets its own connection, which the Using block disposes on every path, including
      ' when an exception is thrown.
      Using cnDb As New SqlConnection(g_strConnectionString)

        ' The connection must be open before either command runs. The identity query below also
        ' depends on running in this same open session.
        cnDb.Open()
        ' The first command is disposed after the INSERT. The connection stays open for the
        ' identity query.
        Using cmdDb As New SqlCommand(strSQL, cnDb)

          ' Assign parameter values.
          cmdDb.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
          ' Parameters are matched to the SQL by name, so the order of these Add calls does not
          ' matter. Only the names must agree with the @names in strSQL.
          cmdDb.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
          ' A Date passed by default, such as an uninitialised value, lies below the range that
          ' SqlDbType.DateTime accepts, so execution fails and the caller sees an
          ' ApplicationException.
          cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          ' Status is sent as SmallInt, which matches the Short parameter, so any value the caller
          ' can pass fits.
          cmdDb.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
          cmdDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
          ' An empty Date? is sent as DBNull.Value, so the column receives SQL NULL. A Nothing
          ' Value would be treated as a parameter that was not supplied rather than as NULL.
          If dtOpeningTime Is Nothing Then
            cmdDb.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdDb.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
          End If
          ' ClosingTime follows the same rule. For example, a batch that is still open passes
          ' Nothing here and gets NULL in ClosingTime.
          If dtClosingTime Is Nothing Then
            cmdDb.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdDb.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
          End If
          ' Money columns hold four decimal places and a bounded range. A Decimal outside that
          ' range fails at execution and surfaces wrapped in ApplicationException.
          cmdDb.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
          cmdDb.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
          cmdDb.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
          cmdDb.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
          cmdDb.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
          cmdDb.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
          cmdDb.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
          cmdDb.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
          cmdDb.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
          cmdDb.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
          cmdDb.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
          ' The three counts are plain Int values. They are not Money, so they carry no fractional
          ' part.
          cmdDb.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
          cmdDb.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
          cmdDb.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
          cmdDb.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
          cmdDb.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
          cmdDb.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
          cmdDb.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
          cmdDb.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
          cmdDb.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
          cmdDb.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
          cmdDb.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
          cmdDb.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
          cmdDb.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
          cmdDb.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
          ' SyncGuid is sent as given. The code applies no check or substitution for an empty
          ' Guid.
          cmdDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

          ' Insert the table record.
          cmdDb.ExecuteNonQuery()

        End Using

        ' Get the primary key of the new record.
        Using cmdDb As New SqlCommand("SELECT @@Identity", cnDb)
          ' @@Identity is read on the same connection, so it sees the value generated by the
          ' INSERT above. The server returns it as a numeric, and CInt converts it. If it came
          ' back as a database null, CInt would throw, and that error is wrapped below.
          intNewId = CInt(cmdDb.ExecuteScalar)
        End Using

        ' On the success path the connection is closed here. If anything above throws, disposal at
        ' End Using closes it instead.
        cnDb.Close()

      End Using

    Catch thrd As System.Threading.ThreadAbortException
      ' This Catch comes before the general one so that a thread abort propagates as itself
      ' instead of being wrapped.
      Throw

    Catch exc As Exception
      ' The message is prefixed with the routine and table name, and the original exception is
      ' kept as InnerException so its details and stack remain available.
      Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & _
          exc.Message, exc)
    End Try

    ' This is the value generated for BatchNumber by the row just inserted.
    Return intNewId

  End Function

  ''' <summary>
  ''' Insert a new record into table "Batch".
  ''' </summary>
  ''' <exception cref="ApplicationException">Static Error Text: clsDbBatch.Insert: Error inserting record to table "Batch": </exception>
  Friend Shared Sub Insert( _
      ByVal decCustomerDepositMade As Decimal, ByVal decCustomerDepositRedeemed As Decimal, _
      ByVal dtLastUpdated As Date, ByVal intStoreID As Integer, _
      ByVal intBatchNumber As Integer, ByVal shtStatus As Short, _
      ByVal intRegisterID As Integer, ByVal dtOpeningTime As Date?, ByVal dtClosingTime As Date?, _
      ByVal decOpeningTotal As Decimal, ByVal decClosingTotal As Decimal, _
      ByVal decSales As Decimal, ByVal decReturns As Decimal, ByVal decTax As Decimal, _
      ByVal decSalesPlusTax As Decimal, ByVal decCommission As Decimal, ByVal decPaidOut As Decimal, _
      ByVal decDropped As Decimal, ByVal decPaidOnAccount As Decimal, ByVal decPaidToAccount As Decimal, _
      ByVal intCustomerCount As Integer, ByVal intNoSalesCount As Integer, ByVal intAbortedTransCount As Integer, _
      ByVal decTotalTendered As Decimal, ByVal decTotalChange As Decimal, ByVal decDiscounts As Decimal, _
      ByVal decCostOfGoods As Decimal, ByVal decLayawayPaid As Decimal, ByVal decLayawayClosed As Decimal, _
      ByVal decShipping As Decimal, ByVal decTenderRoundingError As Decimal, ByVal decDebitSurcharge As Decimal, _
      ByVal decCashBackSurcharge As Decimal, ByVal decVouchers As Decimal, _
      ByVal guidSyncGuid As Guid)
    ' This overload takes intBatchNumber as its fifth argument. That gives it 35 parameters
    ' against the other Insert's 34, so the argument count decides which overload a call reaches.
    Dim strSQL As String

    ' As in the other Insert, every step runs inside one Try so failures are handled the same way.
    Try

      ' This list matches the other Insert except that BatchNumber is included, so the caller's
      ' value is written rather than a generated one.
      strSQL = _
          "INSERT INTO [Batch] (" & _
              "[CustomerDepositMade], " & _
              "[CustomerDepositRedeemed], " & _
              "[LastUpdated], " & _
              "[StoreID], " & _
              "[BatchNumber], " & _
              "[Status], " & _
              "[RegisterID], " & _
              "[OpeningTime], " & _
              "[ClosingTime], " & _
              "[OpeningTotal], " & _
              "[ClosingTotal], " & _
              "[Sales], " & _
              "[Returns], " & _
              "[Tax], " & _
              "[SalesPlusTax], " & _
              "[Commission], " & _
              "[PaidOut], " & _
              "[Dropped], " & _
              "[PaidOnAccount], " & _
              "[PaidToAccount], " & _
              "[CustomerCount], " & _
              "[NoSalesCount], " & _
              "[AbortedTransCount], " & _
              "[TotalTendered], " & _
              "[TotalChange], " & _
              "[Discounts], " & _
              "[CostOfGoods], " & _
              "[LayawayPaid], " & _
              "[LayawayClosed], " & _
              "[Shipping], " & _
              "[TenderRoundingError], " & _
              "[DebitSurcharge], " & _
              "[CashBackSurcharge], " & _
              "[Vouchers], " & _
              "[SyncGuid]" & _
          ") VALUES (" & _
              "@CustomerDepositMade, " & _
              "@CustomerDepositRedeemed, " & _
              "@LastUpdated, " & _
              "@StoreID, " & _
              "@BatchNumber, " & _
              "@Status, " & _
              "@RegisterID, " & _
              "@OpeningTime, " & _
              "@ClosingTime, " & _
              "@OpeningTotal, " & _
              "@ClosingTotal, " & _
              "@Sales, " & _
              "@Returns, " & _
              "@Tax, " & _
              "@SalesPlusTax, " & _
              "@Commission, " & _
              "@PaidOut, " & _
              "@Dropped, " & _
              "@PaidOnAccount, " & _
              "@PaidToAccount, " & _
              "@CustomerCount, " & _
              "@NoSalesCount, " & _
              "@AbortedTransCount, " & _
              "@TotalTendered, " & _
              "@TotalChange, " & _
              "@Discounts, " & _
              "@CostOfGoods, " & _
              "@LayawayPaid, " & _
              "@LayawayClosed, " & _
              "@Shipping, " & _
              "@TenderRoundingError, " & _
              "@DebitSurcharge, " & _
              "@CashBackSurcharge, " & _
              "@Vouchers, " & _
              "@SyncGuid" & _
          ")"

      ' This routine uses a fresh connection per call, disposed by the Using block on every path.
      Using cnDb As New SqlConnection(g_strConnectionString)

        cnDb.Open()
        ' IDENTITY_INSERT is switched on, the row is inserted and the setting is switched off, all
        ' in one batch on this connection. This lets an explicit value go into the identity
        ' column, which the server otherwise rejects. The setting applies only to this session.
        Using cmdDb As New SqlCommand("SET IDENTITY_INSERT [Batch] ON; " & strSQL & "; SET IDENTITY_INSERT [Batch] OFF", cnDb)

          ' Assign parameter values.
          cmdDb.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = decCustomerDepositMade
          cmdDb.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = decCustomerDepositRedeemed
          cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
          ' BatchNumber is bound as a plain Int. The caller chooses it, and no identity is read
          ' back afterwards.
          cmdDb.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
          cmdDb.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
          cmdDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
          ' A missing opening time becomes DBNull.Value, exactly as in the other Insert.
          If dtOpeningTime Is Nothing Then
            cmdDb.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdDb.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = dtOpeningTime
          End If
          If dtClosingTime Is Nothing Then
            cmdDb.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = DBNull.Value
          Else
            cmdDb.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = dtClosingTime
          End If
          cmdDb.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = decOpeningTotal
          cmdDb.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = decClosingTotal
          cmdDb.Parameters.Add("@Sales", SqlDbType.Money).Value = decSales
          cmdDb.Parameters.Add("@Returns", SqlDbType.Money).Value = decReturns
          cmdDb.Parameters.Add("@Tax", SqlDbType.Money).Value = decTax
          cmdDb.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = decSalesPlusTax
          cmdDb.Parameters.Add("@Commission", SqlDbType.Money).Value = decCommission
          cmdDb.Parameters.Add("@PaidOut", SqlDbType.Money).Value = decPaidOut
          cmdDb.Parameters.Add("@Dropped", SqlDbType.Money).Value = decDropped
          cmdDb.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = decPaidOnAccount
          cmdDb.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = decPaidToAccount
          cmdDb.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = intCustomerCount
          cmdDb.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = intNoSalesCount
          cmdDb.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = intAbortedTransCount
          cmdDb.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = decTotalTendered
          cmdDb.Parameters.Add("@TotalChange", SqlDbType.Money).Value = decTotalChange
          cmdDb.Parameters.Add("@Discounts", SqlDbType.Money).Value = decDiscounts
          cmdDb.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = decCostOfGoods
          cmdDb.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = decLayawayPaid
          cmdDb.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = decLayawayClosed
          cmdDb.Parameters.Add("@Shipping", SqlDbType.Money).Value = decShipping
          cmdDb.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = decTenderRoundingError
          cmdDb.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = decDebitSurcharge
          cmdDb.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = decCashBackSurcharge
          cmdDb.Parameters.Add("@Vouchers", SqlDbType.Money).Value = decVouchers
          cmdDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

          ' Insert the table record.
          cmdDb.ExecuteNonQuery()

        End Using

        ' The connection is closed on success. On failure, disposal closes it.
        cnDb.Close()

      End Using

    Catch thrd As System.Threading.ThreadAbortException
      ' The thread abort is rethrown unchanged so it is not turned into an ApplicationException.
      Throw

    Catch exc As Exception
      ' The error text names Insert, the same as the first overload, so the message alone does not
      ' show which overload failed. The InnerException still holds the original error.
      Throw New ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & _
                                     exc.Message, exc)
    End Try

  End Sub

  ''' <summary>
  ''' Insert a new record into table "Batch".
  ''' Assign the new primary key value to the DataRow argument.
  ''' </summary>
  ''' <param name="drRow">DataRow containing the field values to be inserted.</param>
  ''' <exception cref="ApplicationException">Static Error Text: clsDbBatch.InsertAutoKeys: Error inserting record to table "Batch": </exception>
  Friend Shared Sub InsertAutoKeys( _
      ByVal drRow As clsDbBatch.clsDrBatch)
    ' This routine reads its values from drRow and, after the insert, writes the generated key
    ' back into it. The caller's row is changed in place.
    Dim strSQL As String

    Try

      ' The column list is the same as the first Insert's. BatchNumber is left to the server,
      ' because that is the value this routine fills into the row.
      strSQL = _
          "INSERT INTO [Batch] (" & _
              "[CustomerDepositMade], " & _
              "[CustomerDepositRedeemed], " & _
              "[LastUpdated], " & _
              "[StoreID], " & _
              "[Status], " & _
              "[RegisterID], " & _
              "[OpeningTime], " & _
              "[ClosingTime], " & _
              "[OpeningTotal], " & _
              "[ClosingTotal], " & _
              "[Sales], " & _
              "[Returns], " & _
              "[Tax], " & _
              "[SalesPlusTax], " & _
              "[Commission], " & _
              "[PaidOut], " & _
              "[Dropped], " & _
              "[PaidOnAccount], " & _
              "[PaidToAccount], " & _
              "[CustomerCount], " & _
              "[NoSalesCount], " & _
              "[AbortedTransCount], " & _
              "[TotalTendered], " & _
              "[TotalChange], " & _
              "[Discounts], " & _
              "[CostOfGoods], " & _
              "[LayawayPaid], " & _
              "[LayawayClosed], " & _
              "[Shipping], " & _
              "[TenderRoundingError], " & _
              "[DebitSurcharge], " & _
              "[CashBackSurcharge], " & _
              "[Vouchers], " & _
              "[SyncGuid]" & _
          ") VALUES (" & _
              "@CustomerDepositMade, " & _
              "@CustomerDepositRedeemed, " & _
              "@LastUpdated, " & _
              "@StoreID, " & _
              "@Status, " & _
              "@RegisterID, " & _
              "@OpeningTime, " & _
              "@ClosingTime, " & _
              "@OpeningTotal, " & _
              "@ClosingTotal, " & _
              "@Sales, " & _
              "@Returns, " & _
              "@Tax, " & _
              "@SalesPlusTax, " & _
              "@Commission, " & _
              "@PaidOut, " & _
              "@Dropped, " & _
              "@PaidOnAccount, " & _
              "@PaidToAccount, " & _
              "@CustomerCount, " & _
              "@NoSalesCount, " & _
              "@AbortedTransCount, " & _
              "@TotalTendered, " & _
              "@TotalChange, " & _
              "@Discounts, " & _
              "@CostOfGoods, " & _
              "@LayawayPaid, " & _
              "@LayawayClosed, " & _
              "@Shipping, " & _
              "@TenderRoundingError, " & _
              "@DebitSurcharge, " & _
              "@CashBackSurcharge, " & _
              "@Vouchers, " & _
              "@SyncGuid" & _
          ")"

      ' Each call opens its own connection, which disposal releases on every path.
      Using cnDb As New SqlConnection(g_strConnectionString)

        cnDb.Open()
        ' The INSERT command is disposed before the identity query, but both run on the same open
        ' connection.
        Using cmdDb As New SqlCommand(strSQL, cnDb)

          ' Assign parameter values.
          cmdDb.Parameters.Add("@CustomerDepositMade", SqlDbType.Money).Value = drRow("CustomerDepositMade")
          ' Values are taken from the row by column name and passed as they are, with none of the
          ' conversion or null handling that Insert applies. The row must already hold values the
          ' declared SqlDbTypes accept.
          cmdDb.Parameters.Add("@CustomerDepositRedeemed", SqlDbType.Money).Value = drRow("CustomerDepositRedeemed")
          cmdDb.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = drRow("LastUpdated")
          cmdDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
          cmdDb.Parameters.Add("@Status", SqlDbType.SmallInt).Value = drRow("Status")
          cmdDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = drRow("RegisterID")
          ' The row value goes straight through, so an absent opening time must already be
          ' DBNull.Value in the row. The Nothing check used by Insert is not repeated here.
          cmdDb.Parameters.Add("@OpeningTime", SqlDbType.DateTime).Value = drRow("OpeningTime")
          ' ClosingTime follows the same rule. The row must carry DBNull.Value for a batch that is
          ' not closed.
          cmdDb.Parameters.Add("@ClosingTime", SqlDbType.DateTime).Value = drRow("ClosingTime")
          cmdDb.Parameters.Add("@OpeningTotal", SqlDbType.Money).Value = drRow("OpeningTotal")
          cmdDb.Parameters.Add("@ClosingTotal", SqlDbType.Money).Value = drRow("ClosingTotal")
          cmdDb.Parameters.Add("@Sales", SqlDbType.Money).Value = drRow("Sales")
          cmdDb.Parameters.Add("@Returns", SqlDbType.Money).Value = drRow("Returns")
          cmdDb.Parameters.Add("@Tax", SqlDbType.Money).Value = drRow("Tax")
          cmdDb.Parameters.Add("@SalesPlusTax", SqlDbType.Money).Value = drRow("SalesPlusTax")
          cmdDb.Parameters.Add("@Commission", SqlDbType.Money).Value = drRow("Commission")
          cmdDb.Parameters.Add("@PaidOut", SqlDbType.Money).Value = drRow("PaidOut")
          cmdDb.Parameters.Add("@Dropped", SqlDbType.Money).Value = drRow("Dropped")
          cmdDb.Parameters.Add("@PaidOnAccount", SqlDbType.Money).Value = drRow("PaidOnAccount")
          cmdDb.Parameters.Add("@PaidToAccount", SqlDbType.Money).Value = drRow("PaidToAccount")
          cmdDb.Parameters.Add("@CustomerCount", SqlDbType.Int).Value = drRow("CustomerCount")
          cmdDb.Parameters.Add("@NoSalesCount", SqlDbType.Int).Value = drRow("NoSalesCount")
          cmdDb.Parameters.Add("@AbortedTransCount", SqlDbType.Int).Value = drRow("AbortedTransCount")
          cmdDb.Parameters.Add("@TotalTendered", SqlDbType.Money).Value = drRow("TotalTendered")
          cmdDb.Parameters.Add("@TotalChange", SqlDbType.Money).Value = drRow("TotalChange")
          cmdDb.Parameters.Add("@Discounts", SqlDbType.Money).Value = drRow("Discounts")
          cmdDb.Parameters.Add("@CostOfGoods", SqlDbType.Money).Value = drRow("CostOfGoods")
          cmdDb.Parameters.Add("@LayawayPaid", SqlDbType.Money).Value = drRow("LayawayPaid")
          cmdDb.Parameters.Add("@LayawayClosed", SqlDbType.Money).Value = drRow("LayawayClosed")
          cmdDb.Parameters.Add("@Shipping", SqlDbType.Money).Value = drRow("Shipping")
          cmdDb.Parameters.Add("@TenderRoundingError", SqlDbType.Money).Value = drRow("TenderRoundingError")
          cmdDb.Parameters.Add("@DebitSurcharge", SqlDbType.Money).Value = drRow("DebitSurcharge")
          cmdDb.Parameters.Add("@CashBackSurcharge", SqlDbType.Money).Value = drRow("CashBackSurcharge")
          cmdDb.Parameters.Add("@Vouchers", SqlDbType.Money).Value = drRow("Vouchers")
          ' SyncGuid is taken from the row unchanged. Nothing here creates a value if the row has
          ' none.
          cmdDb.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

          ' Insert the table record.
          cmdDb.ExecuteNonQuery()

        End Using

        ' Get the primary key of the new record.
        Using cmdDb As New SqlCommand("SELECT @@Identity", cnDb)
          ' The scalar from @@Identity is stored in the row as returned, without the CInt used by
          ' Insert, so any conversion to the row's BatchNumber type is left to the row. If the
          ' insert fails, this line never runs and the row keeps its previous BatchNumber.
          drRow("BatchNumber") = cmdDb.ExecuteScalar()
        End Using

        ' The connection is closed on success. On failure, disposal at End Using closes it.
        cnDb.Close()

      End Using

    Catch thrd As System.Threading.ThreadAbortException
      ' The thread abort is passed through ahead of the general handler so it is not wrapped.
      Throw

    Catch exc As Exception
      ' The message names InsertAutoKeys and the table. The original exception stays attached as
      ' InnerException.
      Throw New ApplicationException("clsDbBatch.InsertAutoKeys: Error inserting record to table ""Batch"": " & _
                                     exc.Message, exc)
    End Try

  End Sub

End Class
