' Rewrites one existing row of the POD_Receipt table, chosen by its ID, through four Update
' overloads that differ only in where the new values come from and which connection runs the
' statement. Two overloads send every column from explicit arguments: one opens its own connection
' from g_strConnectionString and the other runs on a connection the caller supplies. A third
' copies every column out of a clsDrPOD_Receipt row by column name. The fourth builds its SET list
' from whatever SqlParameter objects it is given. Each overload rethrows ThreadAbortException
' unchanged and wraps any other failure in an ApplicationException that keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region " Methods "

    ''' <summary>
    ''' Update a row in table "POD_Receipt" using parameter values.
    ''' </summary>
    ''' <param name="intID">Value for column "ID".</param>
    ''' <param name="intStoreID">Value for column "StoreID".</param>
    ''' <param name="intLinkID">Value for column "LinkID".</param>
    ''' <param name="intDocType">Value for column "DocType".</param>
    ''' <param name="intDocOption">Value for column "DocOption".</param>
    ''' <param name="strNumber">Value for column "Number".</param>
    ''' <param name="intStatus">Value for column "Status".</param>
    ''' <param name="intOrderID">Value for column "OrderID".</param>
    ''' <param name="intOrderNo">Value for column "OrderNo".</param>
    ''' <param name="intSupplierID">Value for column "SupplierID".</param>
    ''' <param name="intUserID">Value for column "UserID".</param>
    ''' <param name="dtDatePosted">Value for column "DatePosted".</param>
    ''' <param name="dtOrderDate">Value for column "OrderDate".</param>
    ''' <param name="dtRequiredDate">Value for column "RequiredDate".</param>
    ''' <param name="intLocationType">Value for column "LocationType".</param>
    ''' <param name="intLocationID">Value for column "LocationID".</param>
    ''' <param name="strReference">Value for column "Reference".</param>
    ''' <param name="strAddrTo">Value for column "AddrTo".</param>
    ''' <param name="strShipTo">Value for column "ShipTo".</param>
    ''' <param name="intPurchaserID">Value for column "PurchaserID".</param>
    ''' <param name="strRequisitioner">Value for column "Requisitioner".</param>
    ''' <param name="intShipViaID">Value for column "ShipViaID".</param>
    ''' <param name="strFOBPoint">Value for column "FOBPoint".</param>
    ''' <param name="strFreight">Value for column "Freight".</param>
    ''' <param name="intCurrencyID">Value for column "CurrencyID".</param>
    ''' <param name="dblExchangeRate">Value for column "ExchangeRate".</param>
    ''' <param name="dblInvDiscValue">Value for column "InvDiscValue".</param>
    ''' <param name="strExternalDocNo">Value for column "ExternalDocNo".</param>
    ''' <param name="strSupplierDocNo">Value for column "SupplierDocNo".</param>
    ''' <param name="strSupplierDelNo">Value for column "SupplierDelNo".</param>
    ''' <param name="dtSupplierDelDate">Value for column "SupplierDelDate".</param>
    ''' <param name="strPostingComment">Value for column "PostingComment".</param>
    ''' <param name="decTotalAmount">Value for column "TotalAmount".</param>
    ''' <param name="guidSyncGuid">Value for column "SyncGuid".</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intLinkID As Integer, ByVal intDocType As Integer, _
        ByVal intDocOption As Integer, ByVal strNumber As String, ByVal intStatus As Integer, ByVal intOrderID As Integer, _
        ByVal intOrderNo As Integer, ByVal intSupplierID As Integer, ByVal intUserID As Integer, ByVal dtDatePosted As Date, _
        ByVal dtOrderDate As Date, ByVal dtRequiredDate As Date, ByVal intLocationType As Integer, ByVal intLocationID As Integer, _
        ByVal strReference As String, ByVal strAddrTo As String, ByVal strShipTo As String, ByVal intPurchaserID As Integer, _
        ByVal strRequisitioner As String, ByVal intShipViaID As Integer, ByVal strFOBPoint As String, ByVal strFreight As String, _
        ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal dblInvDiscValue As Double, ByVal strExternalDocNo As String, _
        ByVal strSupplierDocNo As String, ByVal strSupplierDelNo As String, ByVal dtSupplierDelDate As Nullable(Of Date), _
        ByVal strPostingComment As String, ByVal decTotalAmount As Decimal, ByVal guidSyncGuid As Guid)

        ' All state is local to the call because the method is Shared, so concurrent callers share
        ' nothing here except the connection string.
        Dim strSQL As String

        ' The Try spans building the SQL, opening the connection and executing, so a failure at
        ' any of these steps, including Open, reaches the wrapping Catch below.
        Try
            ' Every column except ID is overwritten, and ID appears only in the WHERE clause. If
            ' no row has that ID, the statement changes zero rows and raises no error. Adding a
            ' column means changing this text and the parameter list in all three fixed-list
            ' overloads.
            strSQL = "UPDATE [POD_Receipt] " & _
                "SET [StoreID] = @StoreID, " & _
                "[LinkID] = @LinkID, " & _
                "[DocType] = @DocType, " & _
                "[DocOption] = @DocOption, " & _
                "[Number] = @Number, " & _
                "[Status] = @Status, " & _
                "[OrderID] = @OrderID, " & _
                "[OrderNo] = @OrderNo, " & _
                "[SupplierID] = @SupplierID, " & _
                "[UserID] = @UserID, " & _
                "[DatePosted] = @DatePosted, " & _
                "[OrderDate] = @OrderDate, " & _
                "[RequiredDate] = @RequiredDate, " & _
                "[LocationType] = @LocationType, " & _
                "[LocationID] = @LocationID, " & _
                "[Reference] = @Reference, " & _
                "[AddrTo] = @AddrTo, " & _
                "[ShipTo] = @ShipTo, " & _
                "[PurchaserID] = @PurchaserID, " & _
                "[Requisitioner] = @Requisitioner, " & _
                "[ShipViaID] = @ShipViaID, " & _
                "[FOBPoint] = @FOBPoint, " & _
                "[Freight] = @Freight, " & _
                "[CurrencyID] = @CurrencyID, " & _
                "[ExchangeRate] = @ExchangeRate, " & _
                "[InvDiscValue] = @InvDiscValue, " & _
                "[ExternalDocNo] = @ExternalDocNo, " & _
                "[SupplierDocNo] = @SupplierDocNo, " & _
                "[SupplierDelNo] = @SupplierDelNo, " & _
                "[SupplierDelDate] = @SupplierDelDate, " & _
                "[PostingComment] = @PostingComment, " & _
                "[TotalAmount] = @TotalAmount, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            ' A new connection is made for each call. Using disposes it even when an exception is
            ' thrown, which returns it to the connection pool.
            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    ' SqlClient binds parameters by name, so the order of these Add calls does not
                    ' matter, but each name must match its placeholder in the SQL text exactly.
                    sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    sqlCmd.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    sqlCmd.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                    ' NVarChar parameters are added without a size, so the size is taken from each
                    ' value's length. A string argument of Nothing is not turned into DBNull here,
                    ' and SqlClient treats a null Value as a parameter that was not supplied, so
                    ' the statement fails and is wrapped below.
                    sqlCmd.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    sqlCmd.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    sqlCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    sqlCmd.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                    sqlCmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    sqlCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    ' Date arguments go to SQL DateTime, which cannot hold dates before 1753. A
                    ' default Date of year 1 therefore fails at execution rather than being
                    ' stored.
                    sqlCmd.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                    sqlCmd.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                    sqlCmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    sqlCmd.Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                    sqlCmd.Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                    sqlCmd.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                    sqlCmd.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                    sqlCmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    sqlCmd.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                    sqlCmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    sqlCmd.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                    sqlCmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    sqlCmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    sqlCmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    ' Float is SQL Server's 8-byte floating type, matching the Double arguments
                    ' without loss.
                    sqlCmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    sqlCmd.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                    sqlCmd.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                    sqlCmd.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                    sqlCmd.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                    ' Set value for parameter "@SupplierDelDate".
                    If dtSupplierDelDate Is Nothing Then
                        sqlCmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' When the Nullable has a value, assigning it boxes the underlying Date,
                        ' so the same DateTime range limit applies as for the other dates.
                        sqlCmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                    End If
                    sqlCmd.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                    ' SQL money keeps four decimal places, so digits of decTotalAmount beyond the
                    ' fourth, for example the final 7 in 12.34567, are not kept in the column.
                    sqlCmd.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                    sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The affected-row count returned here is discarded, so callers cannot tell
                    ' whether a row with that ID existed.
                    sqlCmd.ExecuteNonQuery()
                End Using

                ' The connection is closed before Using disposes it; Dispose alone would also
                ' close it.
                sqlConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown as is so its type reaches callers unchanged
            ' instead of being wrapped like other errors.
            Throw
        Catch ex As Exception
            ' The wrapper's message names this method and the table and appends the original
            ' message; the original exception stays reachable through InnerException.
            Throw New ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in table "POD_Receipt" using values from a "clsDrPOD_Receipt" object.
    ''' </summary>
    ''' <param name="drRow">clsDrPOD_Receipt object containing values to be updated.</param>
    Friend Shared Sub Update(ByVal drRow As clsDbPOD_Receipt.clsDrPOD_Receipt)

        ' The SQL text is the same as in the value-argument overload; only where the values come
        ' from differs.
        Dim strSQL As String

        ' Reading any drRow column, as well as connecting and executing, happens inside this Try,
        ' so a bad column name surfaces as the wrapped ApplicationException.
        Try
            ' Keep this statement and the parameter list below in step with the other fixed-list
            ' overloads when columns change.
            strSQL = "UPDATE [POD_Receipt] " & _
                "SET [StoreID] = @StoreID, " & _
                "[LinkID] = @LinkID, " & _
                "[DocType] = @DocType, " & _
                "[DocOption] = @DocOption, " & _
                "[Number] = @Number, " & _
                "[Status] = @Status, " & _
                "[OrderID] = @OrderID, " & _
                "[OrderNo] = @OrderNo, " & _
                "[SupplierID] = @SupplierID, " & _
                "[UserID] = @UserID, " & _
                "[DatePosted] = @DatePosted, " & _
                "[OrderDate] = @OrderDate, " & _
                "[RequiredDate] = @RequiredDate, " & _
                "[LocationType] = @LocationType, " & _
                "[LocationID] = @LocationID, " & _
                "[Reference] = @Reference, " & _
                "[AddrTo] = @AddrTo, " & _
                "[ShipTo] = @ShipTo, " & _
                "[PurchaserID] = @PurchaserID, " & _
                "[Requisitioner] = @Requisitioner, " & _
                "[ShipViaID] = @ShipViaID, " & _
                "[FOBPoint] = @FOBPoint, " & _
                "[Freight] = @Freight, " & _
                "[CurrencyID] = @CurrencyID, " & _
                "[ExchangeRate] = @ExchangeRate, " & _
                "[InvDiscValue] = @InvDiscValue, " & _
                "[ExternalDocNo] = @ExternalDocNo, " & _
                "[SupplierDocNo] = @SupplierDocNo, " & _
                "[SupplierDelNo] = @SupplierDelNo, " & _
                "[SupplierDelDate] = @SupplierDelDate, " & _
                "[PostingComment] = @PostingComment, " & _
                "[TotalAmount] = @TotalAmount, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            ' The connection is opened per call and disposed by Using on both success and failure,
            ' as in the first overload.
            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    ' Each value is whatever drRow's default indexer returns for that column name,
                    ' passed on with no conversion or null handling. A misspelled name is caught
                    ' only at run time.
                    sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                    sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                    sqlCmd.Parameters.Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
                    sqlCmd.Parameters.Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
                    ' Whatever drRow holds for a text column is sent as it is, so its nullness
                    ' decides whether the parameter goes as NULL, as a value, or as unsupplied.
                    sqlCmd.Parameters.Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
                    sqlCmd.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                    sqlCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                    sqlCmd.Parameters.Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
                    sqlCmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                    sqlCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
                    ' The row's date values are bound as DateTime, so they must lie within SQL
                    ' DateTime's range.
                    sqlCmd.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
                    sqlCmd.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
                    sqlCmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                    sqlCmd.Parameters.Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
                    sqlCmd.Parameters.Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
                    sqlCmd.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
                    sqlCmd.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
                    sqlCmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                    sqlCmd.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
                    sqlCmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                    sqlCmd.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
                    sqlCmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                    sqlCmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                    sqlCmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                    sqlCmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                    sqlCmd.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
                    sqlCmd.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
                    sqlCmd.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
                    sqlCmd.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
                    ' Unlike the value-argument overloads, there is no Nothing check for
                    ' SupplierDelDate; the row's value is used directly.
                    sqlCmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                    sqlCmd.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                    sqlCmd.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                    sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    ' As in the first overload, the affected-row count is not checked, so a
                    ' missing ID goes unnoticed.
                    sqlCmd.ExecuteNonQuery()
                End Using

                ' This closes the connection before disposal, which would close it anyway.
                sqlConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException passes through unwrapped, matching the other overloads.
            Throw
        Catch ex As Exception
            ' The wrapper message is the same text as the first overload's, so the message alone
            ' does not say which overload failed; the stack trace does.
            Throw New ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in table "POD_Receipt" using an array of 1 or more "SqlParameter" objects.
    ''' </summary>
    ''' <param name="intID">Value for column "ID".</param>
    ''' <param name="aspParams">Array of 1 or more SqlParameter objects.</param>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' This statement is built at run time from the parameters passed in, so only the named
        ' columns change and all others keep their values.
        Dim strSQL As String
        ' Holds one "[Column] = @Column" fragment per parameter, in the order the parameters were
        ' passed.
        Dim alColumns As List(Of String)

        ' Create a list of column names and parameters to be updated.
        alColumns = New List(Of String)
        ' The name check is inside this Try, so its ApplicationException is caught by the general
        ' Catch and wrapped a second time with this method's prefix.
        Try
            ' A ParamArray called with no extra arguments gives an empty array. The SET list is
            ' then empty, and the statement fails at execution and is wrapped.
            For Each sqlParam As SqlParameter In aspParams
                ' Names are checked before any connection is opened, so a bad name costs no round
                ' trip.
                If (Not sqlParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' The column name is the parameter name minus its leading @ characters, so
                ' "@Status" becomes "[Status] = @Status". Each parameter name must therefore equal
                ' a POD_Receipt column name.
                alColumns.Add("[" & sqlParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sqlParam.ParameterName)
            Next sqlParam

            ' With parameters "@Status" and "@Number" this yields "UPDATE [POD_Receipt] SET
            ' [Status] = @Status, [Number] = @Number WHERE [ID] = @ID".
            strSQL = "UPDATE [POD_Receipt] SET " & String.Join(", ", alColumns.ToArray) & " WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(g_strConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlCommand(strSQL, sqlConn)
                    ' @ID is added here rather than taken from aspParams, because the WHERE clause
                    ' always refers to it.
                    sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are added to this command's collection
                    ' itself. SqlClient refuses to add a parameter that another collection already
                    ' holds, so callers need fresh parameter objects for each call.
                    sqlCmd.Parameters.AddRange(aspParams)

                    ' Type, size and value for each updated column come entirely from the caller's
                    ' SqlParameter objects.
                    sqlCmd.ExecuteNonQuery()
                End Using

                ' This closes the connection ahead of Using's Dispose, as in the other
                ' self-connecting overloads.
                sqlConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unwrapped, as in the other overloads.
            Throw
        Catch ex As Exception
            ' Both the name-check failure raised above and database errors end up here, wrapped
            ' with the same message prefix.
            Throw New ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in table "POD_Receipt" using parameter values, using an SQL Connection.
    ''' </summary>
    ''' <param name="scConnection">SQL Connection.</param>
    ''' <param name="intID">Value for column "ID".</param>
    ''' <param name="intStoreID">Value for column "StoreID".</param>
    ''' <param name="intLinkID">Value for column "LinkID".</param>
    ''' <param name="intDocType">Value for column "DocType".</param>
    ''' <param name="intDocOption">Value for column "DocOption".</param>
    ''' <param name="strNumber">Value for column "Number".</param>
    ''' <param name="intStatus">Value for column "Status".</param>
    ''' <param name="intOrderID">Value for column "OrderID".</param>
    ''' <param name="intOrderNo">Value for column "OrderNo".</param>
    ''' <param name="intSupplierID">Value for column "SupplierID".</param>
    ''' <param name="intUserID">Value for column "UserID".</param>
    ''' <param name="dtDatePosted">Value for column "DatePosted".</param>
    ''' <param name="dtOrderDate">Value for column "OrderDate".</param>
    ''' <param name="dtRequiredDate">Value for column "RequiredDate".</param>
    ''' <param name="intLocationType">Value for column "LocationType".</param>
    ''' <param name="intLocationID">Value for column "LocationID".</param>
    ''' <param name="strReference">Value for column "Reference".</param>
    ''' <param name="strAddrTo">Value for column "AddrTo".</param>
    ''' <param name="strShipTo">Value for column "ShipTo".</param>
    ''' <param name="intPurchaserID">Value for column "PurchaserID".</param>
    ''' <param name="strRequisitioner">Value for column "Requisitioner".</param>
    ''' <param name="intShipViaID">Value for column "ShipViaID".</param>
    ''' <param name="strFOBPoint">Value for column "FOBPoint".</param>
    ''' <param name="strFreight">Value for column "Freight".</param>
    ''' <param name="intCurrencyID">Value for column "CurrencyID".</param>
    ''' <param name="dblExchangeRate">Value for column "ExchangeRate".</param>
    ''' <param name="dblInvDiscValue">Value for column "InvDiscValue".</param>
    ''' <param name="strExternalDocNo">Value for column "ExternalDocNo".</param>
    ''' <param name="strSupplierDocNo">Value for column "SupplierDocNo".</param>
    ''' <param name="strSupplierDelNo">Value for column "SupplierDelNo".</param>
    ''' <param name="dtSupplierDelDate">Value for column "SupplierDelDate".</param>
    ''' <param name="strPostingComment">Value for column "PostingComment".</param>
    ''' <param name="decTotalAmount">Value for column "TotalAmount".</param>
    ''' <param name="guidSyncGuid">Value for column "SyncGuid".</param>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intLinkID As Integer, _
        ByVal intDocType As Integer, ByVal intDocOption As Integer, ByVal strNumber As String, ByVal intStatus As Integer, _
        ByVal intOrderID As Integer, ByVal intOrderNo As Integer, ByVal intSupplierID As Integer, ByVal intUserID As Integer, _
        ByVal dtDatePosted As Date, ByVal dtOrderDate As Date, ByVal dtRequiredDate As Date, ByVal intLocationType As Integer, _
        ByVal intLocationID As Integer, ByVal strReference As String, ByVal strAddrTo As String, ByVal strShipTo As String, _
        ByVal intPurchaserID As Integer, ByVal strRequisitioner As String, ByVal intShipViaID As Integer, ByVal strFOBPoint As String, _
        ByVal strFreight As String, ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal dblInvDiscValue As Double, _
        ByVal strExternalDocNo As String, ByVal strSupplierDocNo As String, ByVal strSupplierDelNo As String, _
        ByVal dtSupplierDelDate As Nullable(Of Date), ByVal strPostingComment As String, ByVal decTotalAmount As Decimal, _
        ByVal guidSyncGuid As Guid)

        ' This overload matches the first one except that it runs on the caller's connection.
        Dim strSQL As String

        ' Errors from the caller's connection, such as it being closed, are wrapped here as well.
        Try
            ' The statement text is identical to the self-connecting fixed-list overloads and must
            ' change together with them.
            strSQL = "UPDATE [POD_Receipt] " & _
                "SET [StoreID] = @StoreID, " & _
                "[LinkID] = @LinkID, " & _
                "[DocType] = @DocType, " & _
                "[DocOption] = @DocOption, " & _
                "[Number] = @Number, " & _
                "[Status] = @Status, " & _
                "[OrderID] = @OrderID, " & _
                "[OrderNo] = @OrderNo, " & _
                "[SupplierID] = @SupplierID, " & _
                "[UserID] = @UserID, " & _
                "[DatePosted] = @DatePosted, " & _
                "[OrderDate] = @OrderDate, " & _
                "[RequiredDate] = @RequiredDate, " & _
                "[LocationType] = @LocationType, " & _
                "[LocationID] = @LocationID, " & _
                "[Reference] = @Reference, " & _
                "[AddrTo] = @AddrTo, " & _
                "[ShipTo] = @ShipTo, " & _
                "[PurchaserID] = @PurchaserID, " & _
                "[Requisitioner] = @Requisitioner, " & _
                "[ShipViaID] = @ShipViaID, " & _
                "[FOBPoint] = @FOBPoint, " & _
                "[Freight] = @Freight, " & _
                "[CurrencyID] = @CurrencyID, " & _
                "[ExchangeRate] = @ExchangeRate, " & _
                "[InvDiscValue] = @InvDiscValue, " & _
                "[ExternalDocNo] = @ExternalDocNo, " & _
                "[SupplierDocNo] = @SupplierDocNo, " & _
                "[SupplierDelNo] = @SupplierDelNo, " & _
                "[SupplierDelDate] = @SupplierDelDate, " & _
                "[PostingComment] = @PostingComment, " & _
                "[TotalAmount] = @TotalAmount, " & _
                "[SyncGuid] = @SyncGuid " & _
                "WHERE [ID] = @ID"

            ' scConnection must already be open, because it is neither opened nor closed here and
            ' the caller keeps owning its lifetime. No Transaction is set on the command, and
            ' SqlClient rejects the command if the connection has a local transaction pending.
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                ' Parameters are bound by name, as in the first overload.
                sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                sqlCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                sqlCmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                sqlCmd.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                sqlCmd.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                sqlCmd.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                sqlCmd.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                sqlCmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                sqlCmd.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                sqlCmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                sqlCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                sqlCmd.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                sqlCmd.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                sqlCmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                sqlCmd.Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                sqlCmd.Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                sqlCmd.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                sqlCmd.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                sqlCmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                sqlCmd.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                sqlCmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                sqlCmd.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                sqlCmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                sqlCmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                sqlCmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                sqlCmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                sqlCmd.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                sqlCmd.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                sqlCmd.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                sqlCmd.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                ' Set value for parameter "@SupplierDelDate".
                If dtSupplierDelDate Is Nothing Then
                    ' An absent SupplierDelDate is sent as DBNull.Value so the column becomes SQL
                    ' NULL rather than an unsupplied parameter.
                    sqlCmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' A present date is boxed from the Nullable and is bound with the same
                    ' DateTime range limit.
                    sqlCmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                End If
                sqlCmd.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                sqlCmd.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The update runs on the caller's connection, which stays open afterwards; only
                ' the command is disposed by Using.
                sqlCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException passes through unwrapped, as in the other overloads.
            Throw
        Catch ex As Exception
            ' The wrapper does not close or otherwise touch scConnection, so the caller still has
            ' to clean it up after a failure.
            Throw New ApplicationException("clsDbPOD_Receipt.Update: Error updating record in table ""POD_Receipt"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
