' Writes and reads rows of the POD_Receipt SQL Server table through shared methods. Each Update
' overload sends one parameterized UPDATE matched on ID. The values come from a clsDrPOD_Receipt
' row, from explicit typed arguments, or only from the columns named by caller-supplied
' parameters, and the overloads taking a SqlTransaction enlist the command in it. The Update
' methods run on a connection the caller supplies and has opened, and they never open, close or
' commit it, whereas GetDataRow opens and closes its own connection from g_strConnectionString.
' Every method rethrows ThreadAbortException untouched and wraps any other failure in an
' ApplicationException that names the method and table and keeps the original as inner exception.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_Receipt

    ' PRIMARY KEY UPDATE METHODS

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal drRow As clsDrPOD_Receipt)

        ' Copies every column except ID and DBTimeStamp from drRow into the matching parameter and
        ' updates the record whose ID equals the row's ID. No transaction is set on the command,
        ' so the connection must be open and must not have a pending local transaction, because
        ' SqlClient rejects a command without one on such a connection.
        Try

            ' The row is matched by ID alone and DBTimeStamp is neither set nor compared, so
            ' whatever is currently stored is overwritten. If no row has that ID the statement
            ' affects zero rows and raises no error.
            Const c_strSQL As String = "UPDATE [POD_Receipt] SET [StoreID] = @StoreID, [LinkID] = @LinkID, [DocType] = @DocType, [DocOption] = @DocOption, [Number] = @Number, [Status] = @Status, [OrderID] = @OrderID, [OrderNo] = @OrderNo, [SupplierID] = @SupplierID, [UserID] = @UserID, [DatePosted] = @DatePosted, [OrderDate] = @OrderDate, [RequiredDate] = @RequiredDate, [LocationType] = @LocationType, [LocationID] = @LocationID, [Reference] = @Reference, [AddrTo] = @AddrTo, [ShipTo] = @ShipTo, [PurchaserID] = @PurchaserID, [Requisitioner] = @Requisitioner, [ShipViaID] = @ShipViaID, [FOBPoint] = @FOBPoint, [Freight] = @Freight, [CurrencyID] = @CurrencyID, [ExchangeRate] = @ExchangeRate, [InvDiscValue] = @InvDiscValue, [ExternalDocNo] = @ExternalDocNo, [SupplierDocNo] = @SupplierDocNo, [SupplierDelNo] = @SupplierDelNo, [SupplierDelDate] = @SupplierDelDate, [PostingComment] = @PostingComment, [TotalAmount] = @TotalAmount, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"

            ' Only the command is disposed here; the caller keeps ownership of scConnection and
            ' must have opened it beforehand.
            Using scCommand As New SqlClient.SqlCommand(c_strSQL, scConnection)

                ' Each value is taken from the row as it is, so a DBNull in a column goes to the
                ' server as SQL NULL; the order of Add calls does not matter because SqlClient
                ' binds parameters by name.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
                scCommand.Parameters.Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
                ' NVarChar parameters are added without a size, so SqlClient derives the size from
                ' each value's length.
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                scCommand.Parameters.Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
                scCommand.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
                scCommand.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                scCommand.Parameters.Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
                scCommand.Parameters.Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
                scCommand.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
                scCommand.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
                scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                scCommand.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
                scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                scCommand.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
                scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                scCommand.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
                scCommand.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
                scCommand.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
                scCommand.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
                scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                ' The affected-row count returned here is discarded, so a caller cannot tell an ID
                ' that matched nothing from a successful update.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Rethrown unchanged so a thread abort is not hidden inside the ApplicationException
            ' built below; the runtime raises it again at the end of the handler in any case.
            Throw

        Catch ex As Exception

            ' Any other failure, including a row value that cannot be converted to its parameter
            ' type at execution, becomes an ApplicationException whose message names the method
            ' and table and whose inner exception keeps the original error.
            Throw New System.ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Updates only the columns named by aspParams on the record whose ID is intID, outside any
    ''' transaction. Each parameter's name without its leading '@' is used as the column name, so
    ''' callers choose columns by naming parameters after them.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strSQL As String
        Dim colSQL As New System.Collections.Generic.List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams

                ' Checked before any SQL is built or sent. The ApplicationException thrown here is
                ' caught by the general handler below and wrapped a second time, so the caller
                ' sees this text after the method prefix.
                If spParam.ParameterName.StartsWith("@") = False Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Builds one assignment per parameter; for example, a parameter named @Status
                ' yields [Status] = @Status.
                colSQL.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)

            Next spParam

            ' With parameters @Status and @TotalAmount this produces UPDATE [POD_Receipt] SET
            ' [Status] = @Status, [TotalAmount] = @TotalAmount WHERE [ID] = @ID. With an empty
            ' array the SET list is empty, the server rejects the statement, and the error reaches
            ' the caller wrapped.
            strSQL = "UPDATE [POD_Receipt] SET " & String.Join(", ", colSQL.ToArray) & " WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                ' @ID is added by the method itself from intID, so the WHERE clause does not
                ' depend on the caller's parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's SqlParameter objects are attached to this command's collection.
                ' SqlClient refuses to add a parameter that already belongs to another collection,
                ' so each call needs fresh parameter objects.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Performs the same full-column update as the row-based overloads, but the values come from
    ''' typed arguments and the command runs inside stTransaction, which must belong to
    ''' scConnection. Of the value-type arguments only SupplierDelDate can produce NULL; the others
    ''' send a value every time.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal intStoreID As Int32, ByVal intLinkID As Int32, ByVal intDocType As Int32, ByVal intDocOption As Int32, ByVal strNumber As String, ByVal intStatus As Int32, ByVal intOrderID As Int32, ByVal intOrderNo As Int32, ByVal intSupplierID As Int32, ByVal intUserID As Int32, ByVal dtDatePosted As System.DateTime, ByVal dtOrderDate As System.DateTime, ByVal dtRequiredDate As System.DateTime, ByVal intLocationType As Int32, ByVal intLocationID As Int32, ByVal strReference As String, ByVal strAddrTo As String, ByVal strShipTo As String, ByVal intPurchaserID As Int32, ByVal strRequisitioner As String, ByVal intShipViaID As Int32, ByVal strFOBPoint As String, ByVal strFreight As String, ByVal intCurrencyID As Int32, ByVal dblExchangeRate As Double, ByVal dblInvDiscValue As Double, ByVal strExternalDocNo As String, ByVal strSupplierDocNo As String, ByVal strSupplierDelNo As String, ByVal dtSupplierDelDate As System.Nullable(Of DateTime), ByVal strPostingComment As String, ByVal decTotalAmount As Decimal, ByVal guidSyncGuid As Guid)

        Try

            ' This SQL text is repeated in each full-column overload, so a column added to the
            ' table has to be added to every copy and to every matching parameter list.
            Const c_strSQL As String = "UPDATE [POD_Receipt] SET [StoreID] = @StoreID, [LinkID] = @LinkID, [DocType] = @DocType, [DocOption] = @DocOption, [Number] = @Number, [Status] = @Status, [OrderID] = @OrderID, [OrderNo] = @OrderNo, [SupplierID] = @SupplierID, [UserID] = @UserID, [DatePosted] = @DatePosted, [OrderDate] = @OrderDate, [RequiredDate] = @RequiredDate, [LocationType] = @LocationType, [LocationID] = @LocationID, [Reference] = @Reference, [AddrTo] = @AddrTo, [ShipTo] = @ShipTo, [PurchaserID] = @PurchaserID, [Requisitioner] = @Requisitioner, [ShipViaID] = @ShipViaID, [FOBPoint] = @FOBPoint, [Freight] = @Freight, [CurrencyID] = @CurrencyID, [ExchangeRate] = @ExchangeRate, [InvDiscValue] = @InvDiscValue, [ExternalDocNo] = @ExternalDocNo, [SupplierDocNo] = @SupplierDocNo, [SupplierDelNo] = @SupplierDelNo, [SupplierDelDate] = @SupplierDelDate, [PostingComment] = @PostingComment, [TotalAmount] = @TotalAmount, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"

            ' Passing stTransaction ties the command to the caller's transaction, so the change
            ' commits or rolls back with it; this method never commits.
            Using scCommand As New SqlClient.SqlCommand(c_strSQL, scConnection, stTransaction)

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                ' A Nothing string leaves the parameter value null, which SqlClient treats as a
                ' parameter that was not supplied, and the server then rejects the statement. Only
                ' SupplierDelDate below is converted to DBNull.
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCommand.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                scCommand.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                scCommand.Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                scCommand.Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                scCommand.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                scCommand.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                scCommand.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                scCommand.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                scCommand.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                scCommand.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                scCommand.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                scCommand.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                ' When the nullable date has no value, DBNull is sent so the column becomes NULL.
                ' When it has one, assigning the Nullable to the Object-typed Value boxes the
                ' underlying DateTime.
                If dtSupplierDelDate.HasValue = False Then
                    scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = System.DBNull.Value
                Else
                    scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                End If
                scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                ' The Decimal is sent as Money, so a value outside Money's range fails at
                ' execution and is wrapped like any other error.
                scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' The message prefix is the same in every overload, so errors from all of them read
            ' alike.
            Throw New System.ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Performs the same row-based full-column update as the first overload, but enlisted in
    ''' stTransaction, so it can run on a connection that has a pending local transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal drRow As clsDrPOD_Receipt)

        Try

            Const c_strSQL As String = "UPDATE [POD_Receipt] SET [StoreID] = @StoreID, [LinkID] = @LinkID, [DocType] = @DocType, [DocOption] = @DocOption, [Number] = @Number, [Status] = @Status, [OrderID] = @OrderID, [OrderNo] = @OrderNo, [SupplierID] = @SupplierID, [UserID] = @UserID, [DatePosted] = @DatePosted, [OrderDate] = @OrderDate, [RequiredDate] = @RequiredDate, [LocationType] = @LocationType, [LocationID] = @LocationID, [Reference] = @Reference, [AddrTo] = @AddrTo, [ShipTo] = @ShipTo, [PurchaserID] = @PurchaserID, [Requisitioner] = @Requisitioner, [ShipViaID] = @ShipViaID, [FOBPoint] = @FOBPoint, [Freight] = @Freight, [CurrencyID] = @CurrencyID, [ExchangeRate] = @ExchangeRate, [InvDiscValue] = @InvDiscValue, [ExternalDocNo] = @ExternalDocNo, [SupplierDocNo] = @SupplierDocNo, [SupplierDelNo] = @SupplierDelNo, [SupplierDelDate] = @SupplierDelDate, [PostingComment] = @PostingComment, [TotalAmount] = @TotalAmount, [SyncGuid] = @SyncGuid WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(c_strSQL, scConnection, stTransaction)

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
                scCommand.Parameters.Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                scCommand.Parameters.Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
                scCommand.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
                scCommand.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
                scCommand.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                scCommand.Parameters.Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
                scCommand.Parameters.Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
                scCommand.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
                scCommand.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
                scCommand.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                scCommand.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
                scCommand.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                scCommand.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
                scCommand.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                scCommand.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                scCommand.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                scCommand.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
                scCommand.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
                scCommand.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
                scCommand.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
                scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim strSQL As String
        Dim colSQL As New System.Collections.Generic.List(Of String)

        Try

            For Each spParam As SqlParameter In aspParams

                If spParam.ParameterName.StartsWith("@") = False Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Uses the same mapping as the non-transaction overload: the parameter name
                ' without its '@' becomes the bracketed column name.
                colSQL.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)

            Next spParam

            strSQL = "UPDATE [POD_Receipt] SET " & String.Join(", ", colSQL.ToArray) & " WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.AddRange(aspParams)

                ' Runs inside stTransaction; the affected-row count is discarded, so an ID that
                ' matched nothing goes unnoticed here too.
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    ' LOAD DATA METHODS

    Friend Shared Function GetDataRow() As clsDrPOD_Receipt

        ' Returns the first row of the whole POD_Receipt table as a clsDrPOD_Receipt, or Nothing
        ' when the table is empty. Unlike the Update methods, it opens and closes its own
        ' connection.
        Dim drRow As clsDrPOD_Receipt = Nothing

        Try

            ' The query has no WHERE or ORDER BY, so every row is read into memory and the server
            ' decides which row comes first. DBTimeStamp is read here even though no Update writes
            ' it.
            Const c_strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

            Using scConnection As New SqlConnection(g_strConnectionString)

                ' Opened explicitly because a SqlDataAdapter given an already open connection
                ' leaves it open, which leaves the Close call below in control of it.
                scConnection.Open()

                Using scCommand As New SqlCommand(c_strSQL, scConnection)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        Using dtTable As New clsDtPOD_Receipt

                            ' Fill loads all returned rows into the typed table before the count
                            ' check.
                            sdaAdapter.Fill(dtTable)

                            If dtTable.Rows.Count > 0 Then

                                ' Rows(0) is typed as DataRow. With Option Strict Off, the
                                ' assignment to clsDrPOD_Receipt is an implicit cast checked at
                                ' run time, and an incompatible row would throw
                                ' InvalidCastException, which is wrapped below.
                                drRow = dtTable.Rows(0)

                            End If

                        End Using

                    End Using

                End Using

                ' Closes the connection explicitly before disposal; End Using would also close it,
                ' including on the error path.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' A failed open, query or cast surfaces as an ApplicationException with the original
            ' as inner exception, and no row is returned.
            Throw New System.ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table ""POD_Receipt"": " & ex.Message, ex)

        End Try

        ' drRow stays Nothing unless a row was found, so callers must check for Nothing before
        ' reading columns.
        Return drRow

    End Function

End Class
