' Writes changes to existing rows of the TransactionHoldEntry table through four Update overloads,
' each issuing a parameterized UPDATE keyed on the ID column. Three overloads write every column,
' either from typed arguments or by reading values by name from a clsDrTransactionHoldEntry row.
' The ParamArray overload writes only the columns named by the SqlParameter objects it receives.
' Those first three open and dispose their own connection from g_strConnectionString, while the
' overload that accepts a SqlConnection runs on the caller's connection, which must already be
' open and stays open afterwards. Every overload rethrows ThreadAbortException untouched and wraps
' any other failure in an ApplicationException that names the method and table and keeps the
' original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Insert methods "

#End Region

#Region " Update methods "

    ''' <summary>
    ''' Sets every non-key column of the row whose ID equals intID from the matching argument, so
    ''' the caller must supply current values even for columns it does not mean to change. It opens
    ''' a private connection for this single statement, so it does not take part in a SqlTransaction
    ''' the caller opened on some other connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, _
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
                                        ByVal guidSyncGuid As System.Guid)

        Try
            '---------------------------------------------------------------
            ' Build a SqlCommand object to run a parameterized sql command 
            ' to update the record.  Use this method if the fields in Table 
            ' don't match those in a TransactionHoldEntry DataRow.  Otherwise, 
            ' try the alternate overload of the Update method which accepts 
            ' a DataRow.
            '---------------------------------------------------------------
            Dim strSql As String = "UPDATE [TransactionHoldEntry] " & _
                                    "SET [EntryKey] = @EntryKey, [StoreID] = @StoreID, [TransactionHoldID] = @TransactionHoldID, " & _
                                    "[RecallID] = @RecallID, [Description] = @Description, [QuantityPurchased] = @QuantityPurchased, " & _
                                    "[QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReserved] = @QuantityReserved, " & _
                                    "[Price] = @Price, [FullPrice] = @FullPrice, [PriceSource] = @PriceSource, [Comment] = @Comment, " & _
                                    "[DetailID] = @DetailID, [Taxable] = @Taxable, [ItemID] = @ItemID, [SalesRepID] = @SalesRepID, " & _
                                    "[SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, " & _
                                    "[VoucherNumber] = @VoucherNumber, [VoucherExpirationDate] = @VoucherExpirationDate, " & _
                                    "[DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                                    "[ItemTaxID] = @ItemTaxID, [ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                                    "[TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid " & _
                                    "WHERE [ID] = @ID"

            ' The Using block disposes the connection even when Open or the command throws, so no
            ' connection outlives the call.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' @ID is bound only in the WHERE clause, so the ID column itself is never
                    ' rewritten by this overload.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' String arguments are assigned as they arrive; unlike the two nullable dates
                    ' below, a Nothing string is not converted to DBNull.Value here.
                    scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' The quantities, and the component quantity further down, are Doubles sent as
                    ' SQL float, so a fractional quantity such as 0.5 is stored as a fraction
                    ' rather than rounded to a whole number.
                    scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                    scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                    scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                    scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
                    ' Price and FullPrice go to money columns as Decimal, keeping currency amounts
                    ' out of binary floating point, unlike the quantities above.
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = decFullPrice
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = shtPriceSource
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = strComment
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = intDetailID
                    ' Booleans map to bit, so True is stored as 1 and False as 0.
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = intSalesRepID
                    scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                    scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                    scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                    scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = strVoucherNumber
                    ' The nullable date is tested so that an empty value is sent as DBNull.Value,
                    ' which stores NULL; for example passing Nothing for the voucher expiry clears
                    ' the column, while a set value writes that date.
                    If Not (dtVoucherExpirationDate.HasValue) Then
                        scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                    End If
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                    scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                    ' TransactionTime follows the same rule: no value writes NULL, a value writes
                    ' that date and time.
                    If Not (dtTransactionTime.HasValue) Then
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                    End If
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The affected-row count returned here is discarded, so an intID that matches
                    ' no row completes without error and the caller cannot tell from this method
                    ' whether anything changed.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Closing here and disposing at End Using both release the connection; this Close
                ' runs only when every statement above succeeded, otherwise disposal alone does
                ' it.
                scConnection.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged instead of being wrapped by the general
            ' handler, and this Catch must stay above that one because the first matching Catch
            ' clause wins.
            Throw
        Catch ex As Exception
            ' Every other failure, whether from opening the connection or from the statement, is
            ' wrapped with the method and table in the message, and the original exception is kept
            ' as InnerException for the full detail.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: " & _
                "Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads all 32 parameter values from drRow by column name and assigns whatever the row yields
    ''' without conversion or HasValue tests, so a column that yields DBNull.Value becomes NULL.
    ''' Like the typed overload it opens its own connection and writes every column, not only those
    ''' changed in the row.
    ''' </summary>
    Friend Shared Sub Update(ByVal drRow As clsDbTransactionHoldEntry.clsDrTransactionHoldEntry)

        Try
            '---------------------------------------------------------------
            ' Build a SqlCommand object to run a parameterized sql command to update the 
            ' record.  (Alternate update method is to pass each field value individually.)
            '---------------------------------------------------------------
            Dim strSql As String = "UPDATE [TransactionHoldEntry] " & _
                                    "SET [EntryKey] = @EntryKey, [StoreID] = @StoreID, [TransactionHoldID] = @TransactionHoldID, " & _
                                    "[RecallID] = @RecallID, [Description] = @Description, [QuantityPurchased] = @QuantityPurchased, " & _
                                    "[QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReserved] = @QuantityReserved, " & _
                                    "[Price] = @Price, [FullPrice] = @FullPrice, [PriceSource] = @PriceSource, [Comment] = @Comment, " & _
                                    "[DetailID] = @DetailID, [Taxable] = @Taxable, [ItemID] = @ItemID, [SalesRepID] = @SalesRepID, " & _
                                    "[SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, " & _
                                    "[VoucherNumber] = @VoucherNumber, [VoucherExpirationDate] = @VoucherExpirationDate, " & _
                                    "[DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                                    "[ItemTaxID] = @ItemTaxID, [ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                                    "[TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid " & _
                                    "WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The ID comes from the same row and serves only as the WHERE key, so the row
                    ' must carry the ID of the database record it replaces.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = drRow("EntryKey")
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = drRow("TransactionHoldID")
                    scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = drRow("RecallID")
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = drRow("Description")
                    scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = drRow("QuantityPurchased")
                    scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = drRow("QuantityOnOrder")
                    scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = drRow("QuantityRTD")
                    scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = drRow("QuantityReserved")
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = drRow("Price")
                    scCommand.Parameters.Add("@FullPrice", SqlDbType.Money).Value = drRow("FullPrice")
                    scCommand.Parameters.Add("@PriceSource", SqlDbType.SmallInt).Value = drRow("PriceSource")
                    scCommand.Parameters.Add("@Comment", SqlDbType.NVarChar).Value = drRow("Comment")
                    scCommand.Parameters.Add("@DetailID", SqlDbType.Int).Value = drRow("DetailID")
                    scCommand.Parameters.Add("@Taxable", SqlDbType.Bit).Value = drRow("Taxable")
                    scCommand.Parameters.Add("@ItemID", SqlDbType.Int).Value = drRow("ItemID")
                    scCommand.Parameters.Add("@SalesRepID", SqlDbType.Int).Value = drRow("SalesRepID")
                    scCommand.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = drRow("SerialNumber1")
                    scCommand.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = drRow("SerialNumber2")
                    scCommand.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = drRow("SerialNumber3")
                    scCommand.Parameters.Add("@VoucherNumber", SqlDbType.NVarChar).Value = drRow("VoucherNumber")
                    ' Unlike the typed overload, the date is passed through exactly as the row
                    ' holds it, so a row value of DBNull.Value writes NULL with no separate
                    ' branch.
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = drRow("VoucherExpirationDate")
                    scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = drRow("DiscountReasonCodeID")
                    scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = drRow("ReturnReasonCodeID")
                    scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = drRow("TaxChangeReasonCodeID")
                    scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = drRow("ItemTaxID")
                    scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = drRow("ComponentQuantityReserved")
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = drRow("TransactionTime")
                    scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = drRow("IsAddMoney")
                    scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = drRow("VoucherID")
                    scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' As in the typed overload, the row count is ignored, so a row whose ID is not
                    ' in the table changes nothing and raises no error.
                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Rethrown before the general catch so the abort is not wrapped.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: " & _
                "Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by aspParams on the row whose ID equals intID, leaving the
    ''' other columns as stored. Each parameter's name without its leading @ becomes the column
    ''' name, so names must match TransactionHoldEntry columns exactly, and the caller sets each
    ''' parameter's type and value, including DBNull.Value to store NULL.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        '---------------------------------------------------------------
        ' Generate a list of column assignments from the parameter list
        ' for example, to update EntryKey, Description, Price:
        '  [EntryKey] = @EntryKey, [Description] = @Description, [Price] = @Price
        '---------------------------------------------------------------
        Dim strColumnAssignments As New List(Of String)
        Dim strSql As String
        ' With an empty aspParams the SET list is empty and the statement is not valid SQL, so the
        ' call ends in the wrapped ApplicationException rather than doing nothing.
        Try
            ' Each parameter adds one assignment in array order; for example @EntryKey and @Price
            ' produce UPDATE [TransactionHoldEntry] SET [EntryKey] = @EntryKey, [Price] = @Price
            ' WHERE [ID] = @ID.
            For Each sParam As SqlClient.SqlParameter In aspParams
                ' The name serves as both column name and placeholder, and the check makes sure
                ' the text placed after = is a placeholder rather than a bare column name. Because
                ' this exception is raised inside the Try, it reaches the caller wrapped by the
                ' general catch with the method prefix.
                If Not sParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
                End If
                ' TrimStart removes every leading @, so @Price becomes [Price] = @Price, and a
                ' name such as @@Price would likewise become [Price] = @@Price.
                strColumnAssignments.Add("[" & sParam.ParameterName.TrimStart("@"c) & "] = " & sParam.ParameterName)
            Next sParam

            '---------------------------------------------------------------
            ' Build a SqlCommand object to run a parameterized sql command to update 
            ' the record.  Use this method if you don't want to specify values for
            ' all of the columns of the table.  Otherwise use the other overload 
            ' of the Update method which accepts all column values as parameters.
            '---------------------------------------------------------------
            strSql = "UPDATE [TransactionHoldEntry] SET " & String.Join(", ", strColumnAssignments.ToArray) & " WHERE [ID] = @ID"

            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' @ID is added separately from aspParams, so the WHERE key is always bound; a
                    ' caller-supplied @ID would also put [ID] = @ID into the SET list.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached to this command as they are,
                    ' so their types, sizes and values are used unchanged.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This same wrapper covers the missing-@ check above and a column name that SQL Server
            ' rejects when the statement runs.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: " & _
                "Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

    '************************************************************************************
    ' Overload Procedure:   Update()
    ' Purpose:              Build a SqlCommand object to run a parameterized sql command 
    '   to update the record.  Use this method if the fields in Table don't match those 
    '   in a TransactionHoldEntry DataRow.  Otherwise, try the alternate overload of 
    '   the Update method which accepts a DataRow.
    ' Inputs:               scConnection - Sql connection for the database
    '************************************************************************************
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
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
                                        ByVal dtVoucherExpirationDate As System.Nullable(Of Date), _
                                        ByVal intDiscountReasonCodeID As Integer, _
                                        ByVal intReturnReasonCodeID As Integer, _
                                        ByVal intTaxChangeReasonCodeID As Integer, _
                                        ByVal intItemTaxID As Integer, _
                                        ByVal dblComponentQuantityReserved As Double, _
                                        ByVal dtTransactionTime As System.Nullable(Of Date), _
                                        ByVal blnIsAddMoney As Boolean, _
                                        ByVal intVoucherID As Integer, _
                                        ByVal guidSyncGuid As System.Guid)

        ' Runs the same full-column UPDATE as the first overload but on scConnection, which it
        ' neither opens, closes nor disposes, so the connection must already be open and stays
        ' with the caller afterwards; several calls can therefore share one connection.
        Try
            '---------------------------------------------------------------
            ' Build a SqlCommand object to run a parameterized sql command to update the 
            ' record on the given connection, passing each field value individually.
            '---------------------------------------------------------------
            Dim strSql As String = "UPDATE [TransactionHoldEntry] " & _
                                    "SET [EntryKey] = @EntryKey, [StoreID] = @StoreID, [TransactionHoldID] = @TransactionHoldID, " & _
                                    "[RecallID] = @RecallID, [Description] = @Description, [QuantityPurchased] = @QuantityPurchased, " & _
                                    "[QuantityOnOrder] = @QuantityOnOrder, [QuantityRTD] = @QuantityRTD, [QuantityReserved] = @QuantityReserved, " & _
                                    "[Price] = @Price, [FullPrice] = @FullPrice, [PriceSource] = @PriceSource, [Comment] = @Comment, " & _
                                    "[DetailID] = @DetailID, [Taxable] = @Taxable, [ItemID] = @ItemID, [SalesRepID] = @SalesRepID, " & _
                                    "[SerialNumber1] = @SerialNumber1, [SerialNumber2] = @SerialNumber2, [SerialNumber3] = @SerialNumber3, " & _
                                    "[VoucherNumber] = @VoucherNumber, [VoucherExpirationDate] = @VoucherExpirationDate, " & _
                                    "[DiscountReasonCodeID] = @DiscountReasonCodeID, [ReturnReasonCodeID] = @ReturnReasonCodeID, [TaxChangeReasonCodeID] = @TaxChangeReasonCodeID, " & _
                                    "[ItemTaxID] = @ItemTaxID, [ComponentQuantityReserved] = @ComponentQuantityReserved, " & _
                                    "[TransactionTime] = @TransactionTime, [IsAddMoney] = @IsAddMoney, [VoucherID] = @VoucherID, [SyncGuid] = @SyncGuid " & _
                                    "WHERE [ID] = @ID"

            ' Only the command is disposed at End Using; the connection is left as received. No
            ' SqlTransaction is assigned to the command, and SqlClient refuses to run a command
            ' without one on a connection that has a pending local transaction.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' Parameter binding, including NULL handling for the two nullable dates, matches
                ' the first overload column for column, so a change to the column list must be
                ' made in the SQL text and parameter list of each full-column overload.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@EntryKey", SqlDbType.NVarChar).Value = strEntryKey
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@TransactionHoldID", SqlDbType.Int).Value = intTransactionHoldID
                scCommand.Parameters.Add("@RecallID", SqlDbType.Int).Value = intRecallID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@QuantityPurchased", SqlDbType.Float).Value = dblQuantityPurchased
                scCommand.Parameters.Add("@QuantityOnOrder", SqlDbType.Float).Value = dblQuantityOnOrder
                scCommand.Parameters.Add("@QuantityRTD", SqlDbType.Float).Value = dblQuantityRTD
                scCommand.Parameters.Add("@QuantityReserved", SqlDbType.Float).Value = dblQuantityReserved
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
                ' Same rule as the first overload: an empty nullable date is sent as DBNull.Value
                ' so the column is set to NULL.
                If Not (dtVoucherExpirationDate.HasValue) Then
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VoucherExpirationDate", SqlDbType.DateTime).Value = dtVoucherExpirationDate
                End If
                scCommand.Parameters.Add("@DiscountReasonCodeID", SqlDbType.Int).Value = intDiscountReasonCodeID
                scCommand.Parameters.Add("@ReturnReasonCodeID", SqlDbType.Int).Value = intReturnReasonCodeID
                scCommand.Parameters.Add("@TaxChangeReasonCodeID", SqlDbType.Int).Value = intTaxChangeReasonCodeID
                scCommand.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                scCommand.Parameters.Add("@ComponentQuantityReserved", SqlDbType.Float).Value = dblComponentQuantityReserved
                If Not (dtTransactionTime.HasValue) Then
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@TransactionTime", SqlDbType.DateTime).Value = dtTransactionTime
                End If
                scCommand.Parameters.Add("@IsAddMoney", SqlDbType.Bit).Value = blnIsAddMoney
                scCommand.Parameters.Add("@VoucherID", SqlDbType.Int).Value = intVoucherID
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is discarded here too, so a missing ID goes unreported.
                scCommand.ExecuteNonQuery()
            End Using

        Catch exThread As System.Threading.ThreadAbortException
            ' Rethrown unchanged; the connection is not touched on failure, so the caller decides
            ' whether to keep using it.
            Throw
        Catch ex As Exception
            ' Errors from this overload carry the same message prefix as the others, so the
            ' message alone does not show which Update overload failed.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Update: " & _
                "Error updating record in table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
