Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

    ''' <summary>
    ''' If scConnection has a pending local transaction, SqlClient refuses to run this command
    ''' because it carries no transaction; use the overload that takes stTransaction instead. This
    ''' overload writes every column except [ID], which only selects the row, and [DBTimeStamp],
    ''' which GetDataRow reads but no Update writes. The connection must already be open.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal drRow As clsDrTransactionHoldEntry)
        '
        ' Updates a specified record in the TransactionHoldEntry table.
        '
        ' Parameters:
        '   scConnection:   open database connection to use to update the record 
        '   drRow:          a DataRow based upon clsDrTransactionHoldEntry 
        '                   whose current values are to be updated for the current record
        '
        Const g_strSQL_UPDATE As String = "UPDATE [TransactionHoldEntry] SET " & _
                "[EntryKey] = @EntryKey, " & _
                "[StoreID] = @StoreID, " & _
                "[TransactionHoldID] = @TransactionHoldID, " & _
                "[RecallID] = @RecallID, " & _
                "[Description] = @Description, " & _
                "[QuantityPurchased] = @QuantityPurchased, " & _
                "[QuantityOnOrder] = @QuantityOnOrder, " & _
                "[QuantityRTD] = @QuantityRTD, " & _
                "[QuantityReserved] = @QuantityReserved, " & _
                "[Price] = @Price, " & _
                "[FullPrice] = @FullPrice, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Comment] = @Comment, " & _
                "[DetailID] = @DetailID, " & _
                "[Taxable] = @Taxable, " & _
                "[ItemID] = @ItemID, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[SerialNumber1] = @SerialNumber1, " & _
                "[SerialNumber2] = @SerialNumber2, " & _
                "[SerialNumber3] = @SerialNumber3, " & _
                "[VoucherNumber] = @VoucherNumber, " & _
                "[VoucherExpirationDate] = @VoucherExpirationDate, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[ItemTaxID] = @ItemTaxID, " & _
                "[ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

        Try

            ' instantiates a new SqlCommand to update the specified record,
            ' based on the primary key value
            Using scCommand As New SqlCommand(g_strSQL_UPDATE, scConnection)

                ' adds parameters to command
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow.Item("ID")
                ' drRow.Item returns the current version of each column. A NULL column comes back
                ' as DBNull.Value and is written as SQL NULL. A row marked deleted has no current
                ' version and throws, which surfaces as the wrapped ApplicationException. NVarChar
                ' is given no size, so SqlClient sizes each string parameter from its value.
                scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow.Item("EntryKey")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow.Item("StoreID")
                scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow.Item("TransactionHoldID")
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow.Item("RecallID")
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow.Item("Description")
                scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow.Item("QuantityPurchased")
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow.Item("QuantityOnOrder")
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow.Item("QuantityRTD")
                scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow.Item("QuantityReserved")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow.Item("Price")
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow.Item("FullPrice")
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow.Item("PriceSource")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow.Item("Comment")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow.Item("DetailID")
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow.Item("Taxable")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow.Item("ItemID")
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow.Item("SalesRepID")
                scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow.Item("SerialNumber1")
                scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow.Item("SerialNumber2")
                scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow.Item("SerialNumber3")
                scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow.Item("VoucherNumber")
                ' SqlDbType.DateTime has a narrower range than .NET DateTime, so a row value such
                ' as DateTime.MinValue fails the update.
                scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow.Item("VoucherExpirationDate")
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow.Item("DiscountReasonCodeID")
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow.Item("ReturnReasonCodeID")
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow.Item("TaxChangeReasonCodeID")
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow.Item("ItemTaxID")
                scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow.Item("ComponentQuantityReserved")
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow.Item("TransactionTime")
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow.Item("IsAddMoney")
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow.Item("VoucherID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow.Item("SyncGuid")

                ' The affected-row count is discarded, so an ID that matches no row completes
                ' without error and changes nothing. The RowState of drRow is not changed here.
                scCommand.ExecuteNonQuery()


            End Using

        Catch oEx As ThreadAbortException

            ' ThreadAbortException is passed on as it is, so an abort is not reported as an update
            ' error. The runtime re-raises it at the end of the catch block in any case.
            Throw

        Catch oEx As Exception

            ' Any other failure is wrapped with the method and table name, and the original
            ' exception, for example a SqlException, is kept as InnerException.
            Throw New ApplicationException( _
                      "clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & _
                      oEx.Message, oEx)

        End Try

    End Sub

    ''' <summary>
    ''' Only the columns named by aspParams are changed; every other column of the row keeps its
    ''' value. The connection must be open and must have no pending transaction.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Integer, _
            ByVal ParamArray aspParams() As SqlParameter)
        '
        ' Updates a specified record in the TransactionHoldEntry table.
        '
        ' Parameters:
        '   scConnection:   open database connection to use to update the record 
        '   intID:          the value of the primary key for selecting the data row 
        '                   that is to be updated
        '   aspParams:      a comma-delimited list of SqlParameter objects 
        '                   that define the data values to be updated
        '
        Dim strSQL As String
        Dim aList As New System.Collections.Generic.List(Of String)

        Try

            ' makes sure params contain a leading @, then construct the SET portion
            ' of the UPDATE statement from the list of parameters,
            ' writing it this way guards against changed parameter order 
            For Each sp As SqlParameter In aspParams
                ' This exception is raised inside the Try, so the outer catch wraps it again and
                ' callers see it as the InnerException of the generic update error. The check
                ' stops at the first bad name, before anything is sent to the database.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The parameter name, minus its leading @ signs, goes into the statement text as
                ' the column name, so every name must be exactly a column of the table. TrimStart
                ' removes all leading @ signs, not just one. A caller parameter named @ID would
                ' also land in the SET list and duplicate the @ID added below, so keep @ID out of
                ' aspParams.
                aList.Add("[" & sp.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next
            ' Example: parameters @Price and @Comment give "UPDATE [TransactionHoldEntry] SET
            ' [Price] = @Price, [Comment] = @Comment WHERE [ID] = @ID". With no parameters the SET
            ' list is empty and the text is not valid SQL, so the server error comes back wrapped
            ' in ApplicationException.
            strSQL = "UPDATE [TransactionHoldEntry] SET " & String.Join(", ", aList.ToArray) & _
                " WHERE [ID] = @ID"

            ' instantiates a new SqlCommand to update the specified record, 
            ' based on the primary key value, using parameter list
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects become members of this command's collection.
                ' SqlClient rejects a parameter that already belongs to another command's
                ' collection, so each call needs parameter objects that are not in use elsewhere.
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch oEx As ThreadAbortException

            Throw

        Catch oEx As Exception

            Throw New ApplicationException( _
                    "clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & _
                    oEx.Message, oEx)

        End Try

    End Sub

    ''' <summary>
    ''' Writes every column except [ID] and [DBTimeStamp] from explicit values. The Integer, Short,
    ''' Double, Decimal, Boolean and Guid arguments are value types, so this overload always writes
    ''' a value to those columns and can never set them to NULL. Only the two dates map Nothing to
    ''' NULL.
    ''' </summary>
    Friend Shared Sub Update( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intID As Integer, _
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
                ByVal dtVoucherExpirationDate As System.Nullable(Of DateTime), _
                ByVal intDiscountReasonCodeID As Integer, _
                ByVal intReturnReasonCodeID As Integer, _
                ByVal intTaxChangeReasonCodeID As Integer, _
                ByVal intItemTaxID As Integer, _
                ByVal dblComponentQuantityReserved As Double, _
                ByVal dtTransactionTime As System.Nullable(Of DateTime), _
                ByVal blnIsAddMoney As Boolean, _
                ByVal intVoucherID As Integer, _
                ByVal guidSyncGuid As Guid)
        '
        ' Updates a specified record in the TransactionHoldEntry table.
        '
        ' Parameters:
        '   scConnection:                       open database connection to use to update the record, 
        '   stTransaction:                      open transaction to use to update the record
        '   intID:                              value for the [ID] column, which is part of the primary key 
        '                                       for the record being updated
        '   strEntryKey:                        new value to assign to the [EntryKey] column
        '   intStoreID:                         new value to assign to the [StoreID] column
        '   intTransactionHoldID:               new value to assign to the [TransactionHoldID] column
        '   intRecallID:                        new value to assign to the [RecallID] column
        '   strDescription:                     new value to assign to the [Description] column
        '   dblQuantityPurchased:               new value to assign to the [QuantityPurchased] column
        '   dblQuantityOnOrder:                 new value to assign to the [QuantityOnOrder] column
        '   dblQuantityRTD:                     new value to assign to the [QuantityRTD] column
        '   dblQuantityReserved:                new value to assign to the [QuantityReserved] column
        '   decPrice:                           new value to assign to the [Price] column
        '   decFullPrice:                       new value to assign to the [FullPrice] column
        '   shtPriceSource:                     new value to assign to the [PriceSource] column
        '   strComment:                         new value to assign to the [Comment] column
        '   intDetailID:                        new value to assign to the [DetailID] column
        '   blnTaxable:                         new value to assign to the [Taxable] column
        '   intItemID:                          new value to assign to the [ItemID] column
        '   intSalesRepID:                      new value to assign to the [SalesRepID] column
        '   strSerialNumber1:                   new value to assign to the [SerialNumber1] column
        '   strSerialNumber2:                   new value to assign to the [SerialNumber2] column
        '   strSerialNumber3:                   new value to assign to the [SerialNumber3] column
        '   strVoucherNumber:                   new value to assign to the [VoucherNumber] column
        '   dtVoucherExpirationDate:            new value to assign to the [VoucherExpirationDate] column
        '   intDiscountReasonCodeID:            new value to assign to the [DiscountReasonCodeID] column
        '   intReturnReasonCodeID:              new value to assign to the [ReturnReasonCodeID] column
        '   intTaxChangeReasonCodeID:           new value to assign to the [TaxChangeReasonCodeID] column
        '   intItemTaxID:                       new value to assign to the [ItemTaxID] column
        '   dblComponentQuantityReserved:       new value to assign to the [ComponentQuantityReserved] column
        '   dtTransactionTime:                  new value to assign to the [TransactionTime] column
        '   blnIsAddMoney:                      new value to assign to the [IsAddMoney] column
        '   intVoucherID:                       new value to assign to the [VoucherID] column
        '   guidSyncGuid:                       new value to assign to the [SyncGuid] column
        '
        Const g_strSQL_UPDATE As String = "UPDATE [TransactionHoldEntry] SET " & _
                "[EntryKey] = @EntryKey, " & _
                "[StoreID] = @StoreID, " & _
                "[TransactionHoldID] = @TransactionHoldID, " & _
                "[RecallID] = @RecallID, " & _
                "[Description] = @Description, " & _
                "[QuantityPurchased] = @QuantityPurchased, " & _
                "[QuantityOnOrder] = @QuantityOnOrder, " & _
                "[QuantityRTD] = @QuantityRTD, " & _
                "[QuantityReserved] = @QuantityReserved, " & _
                "[Price] = @Price, " & _
                "[FullPrice] = @FullPrice, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Comment] = @Comment, " & _
                "[DetailID] = @DetailID, " & _
                "[Taxable] = @Taxable, " & _
                "[ItemID] = @ItemID, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[SerialNumber1] = @SerialNumber1, " & _
                "[SerialNumber2] = @SerialNumber2, " & _
                "[SerialNumber3] = @SerialNumber3, " & _
                "[VoucherNumber] = @VoucherNumber, " & _
                "[VoucherExpirationDate] = @VoucherExpirationDate, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[ItemTaxID] = @ItemTaxID, " & _
                "[ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

        ' The command is created with stTransaction, so the change commits or rolls back with that
        ' transaction. SqlClient requires stTransaction to be the pending transaction of
        ' scConnection.
        Try

            ' instantiates a new SqlCommand to 
            ' update the specified record, based on the primary key value,
            ' updates the value of every other column based on the
            ' supplied parameter value
            Using scCommand As New SqlCommand(g_strSQL_UPDATE, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Unlike the two dates, string arguments are not mapped to DBNull. A string passed
                ' as Nothing leaves its parameter unsupplied and the whole update fails, so every
                ' string argument needs a value.
                scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
                ' Money keeps four decimal places, so a Decimal with more places is stored
                ' rounded, and a value beyond the money range fails the update.
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
                ' A Nothing Nullable(Of DateTime) boxes to a null reference, and SqlClient treats
                ' a parameter whose value is null as not supplied, so the statement would fail.
                ' DBNull.Value is what writes SQL NULL to the column.
                If dtVoucherExpirationDate Is Nothing Then
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                ' As with the expiration date, Nothing must become DBNull.Value, or the parameter
                ' counts as missing and the update fails.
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

        Catch oEx As ThreadAbortException

            Throw

        Catch oEx As Exception

            Throw New ApplicationException( _
                      "clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & _
                      oEx.Message, oEx)

        End Try

    End Sub

    ''' <summary>
    ''' Same column mapping as the row overload without a transaction. The command is enlisted in
    ''' stTransaction, which must be the pending transaction of scConnection.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal drRow As clsDrTransactionHoldEntry)
        '
        ' Updates a specified record (using transaction) in the TransactionHoldEntry table.
        '
        ' Parameters:
        '   scConnection:   open database connection to use to update the record, 
        '   stTransaction:  open transaction to use to update the record
        '   drRow:          a DataRow based upon clsDrTransactionHoldEntry 
        '                   whose current values are to be updated for the current record
        '
        Const g_strSQL_UPDATE As String = "UPDATE [TransactionHoldEntry] SET " & _
                "[EntryKey] = @EntryKey, " & _
                "[StoreID] = @StoreID, " & _
                "[TransactionHoldID] = @TransactionHoldID, " & _
                "[RecallID] = @RecallID, " & _
                "[Description] = @Description, " & _
                "[QuantityPurchased] = @QuantityPurchased, " & _
                "[QuantityOnOrder] = @QuantityOnOrder, " & _
                "[QuantityRTD] = @QuantityRTD, " & _
                "[QuantityReserved] = @QuantityReserved, " & _
                "[Price] = @Price, " & _
                "[FullPrice] = @FullPrice, " & _
                "[PriceSource] = @PriceSource, " & _
                "[Comment] = @Comment, " & _
                "[DetailID] = @DetailID, " & _
                "[Taxable] = @Taxable, " & _
                "[ItemID] = @ItemID, " & _
                "[SalesRepID] = @SalesRepID, " & _
                "[SerialNumber1] = @SerialNumber1, " & _
                "[SerialNumber2] = @SerialNumber2, " & _
                "[SerialNumber3] = @SerialNumber3, " & _
                "[VoucherNumber] = @VoucherNumber, " & _
                "[VoucherExpirationDate] = @VoucherExpirationDate, " & _
                "[DiscountReasonCodeID] = @DiscountReasonCodeID, " & _
                "[ReturnReasonCodeID] = @ReturnReasonCodeID, " & _
                "[TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                "[ItemTaxID] = @ItemTaxID, " & _
                "[ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                "[TransactionTime] = @TransactionTime, " & _
                "[IsAddMoney] = @IsAddMoney, " & _
                "[VoucherID] = @VoucherID, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

        Try

            ' instantiates a new SqlCommand to update the specified record,
            ' based on the primary key value
            Using scCommand As New SqlCommand(g_strSQL_UPDATE, scConnection, stTransaction)

                ' adds parameters to command
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow.Item("ID")
                scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow.Item("EntryKey")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow.Item("StoreID")
                scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow.Item("TransactionHoldID")
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow.Item("RecallID")
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow.Item("Description")
                scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow.Item("QuantityPurchased")
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow.Item("QuantityOnOrder")
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow.Item("QuantityRTD")
                scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow.Item("QuantityReserved")
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow.Item("Price")
                scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow.Item("FullPrice")
                scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow.Item("PriceSource")
                scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow.Item("Comment")
                scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow.Item("DetailID")
                scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow.Item("Taxable")
                scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow.Item("ItemID")
                scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow.Item("SalesRepID")
                scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow.Item("SerialNumber1")
                scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow.Item("SerialNumber2")
                scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow.Item("SerialNumber3")
                scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow.Item("VoucherNumber")
                scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow.Item("VoucherExpirationDate")
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow.Item("DiscountReasonCodeID")
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow.Item("ReturnReasonCodeID")
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow.Item("TaxChangeReasonCodeID")
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow.Item("ItemTaxID")
                scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow.Item("ComponentQuantityReserved")
                scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow.Item("TransactionTime")
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow.Item("IsAddMoney")
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow.Item("VoucherID")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow.Item("SyncGuid")

                scCommand.ExecuteNonQuery()

            End Using

        Catch oEx As ThreadAbortException

            Throw

        Catch oEx As Exception

            Throw New ApplicationException( _
                      "clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & _
                      oEx.Message, oEx)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the statement the same way as the overload without a transaction, with the same rules
    ''' for parameter names, but runs it inside stTransaction.
    ''' </summary>
    Friend Shared Sub Update( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Integer, _
            ByVal ParamArray aspParams() As SqlParameter)
        '
        ' Updates a specified record (using transaction) in the TransactionHoldEntry table.
        '
        ' Parameters:
        '   scConnection:   open database connection to use to update the record, 
        '   stTransaction:  open transaction to use to update the record
        '   intID:          the value of the primary key for selecting the data row 
        '                   that is to be updated
        '   aspParams:      a comma-delimited list of SqlParameter objects 
        '                   that define the data values to be updated
        '
        Dim strSQL As String
        Dim aList As New System.Collections.Generic.List(Of String)

        Try

            ' makes sure params contain a leading @, then construct the SET portion
            ' of the UPDATE statement from the list of parameters,
            ' writing it this way guards against changed parameter order 
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                aList.Add("[" & sp.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sp.ParameterName)
            Next
            strSQL = "UPDATE [TransactionHoldEntry] SET " & String.Join(", ", aList.ToArray) & _
                " WHERE [ID] = @ID"

            ' instantiates a new SqlCommand to update the specified record, 
            ' based on the primary key value, using parameter list
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using

        Catch oEx As ThreadAbortException

            Throw

        Catch oEx As Exception

            Throw New ApplicationException( _
                    "clsDbTransactionHoldEntry.Update: Error updating record in table ""TransactionHoldEntry"": " & _
                    oEx.Message, oEx)

        End Try

    End Sub

    ''' <summary>
    ''' Reads through its own connection built from g_strConnectionString, so it takes part in no
    ''' caller transaction. [DBTimeStamp] is returned here but never written by any Update overload.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrTransactionHoldEntry

        Dim dr As clsDrTransactionHoldEntry = Nothing

        ' There is no WHERE or ORDER BY. Fill loads the whole table, and the row kept is whichever
        ' the server returns first, which SQL does not guarantee to be the same between calls.
        Const g_strSQL_SELECT As String = "SELECT " & _
                "[ID], " & _
                "[EntryKey], " & _
                "[StoreID], " & _
                "[TransactionHoldID], " & _
                "[RecallID], " & _
                "[Description], " & _
                "[QuantityPurchased], " & _
                "[QuantityOnOrder], " & _
                "[QuantityRTD], " & _
                "[QuantityReserved], " & _
                "[Price], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Comment], " & _
                "[DetailID], " & _
                "[Taxable], " & _
                "[ItemID], " & _
                "[SalesRepID], " & _
                "[SerialNumber1], " & _
                "[SerialNumber2], " & _
                "[SerialNumber3], " & _
                "[VoucherNumber], " & _
                "[VoucherExpirationDate], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[ItemTaxID], " & _
                "[ComponentQuantityReserved], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID], " & _
                "[SyncGuid] " & _
                "FROM [TransactionHoldEntry]"

        Try

            ' creates connection and retrieves DataTable of records, keeping the first row
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(g_strSQL_SELECT, scConnection)
                    Using daDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtTable As New clsDtTransactionHoldEntry
                            daDataAdapter.Fill(dtTable)

                            ' An empty table leaves dr as Nothing, so callers must check the
                            ' result for Nothing.
                            If dtTable.Rows.Count > 0 Then
                                ' The cast holds only while clsDtTransactionHoldEntry creates its
                                ' rows as clsDrTransactionHoldEntry.
                                dr = CType(dtTable.Rows(0), clsDrTransactionHoldEntry)
                            End If

                        End Using
                    End Using
                End Using

                ' The enclosing Using also closes the connection when Fill throws, so this Close
                ' only matters on the normal path.
                scConnection.Close()
            End Using

        Catch oEx As ThreadAbortException

            Throw

        Catch oEx As Exception

            ' A failure to connect or read is wrapped the same way as the update errors, with the
            ' original kept as InnerException.
            Throw New ApplicationException( _
                    "clsDbTransactionHoldEntry.GetDataRow: Error retrieving data from table ""TransactionHoldEntry"": " & _
                    oEx.Message, oEx)

        End Try

        ' return typed data row value
        Return dr

    End Function

End Class
