' Writes one receipt row into the POD_Receipt table over a connection and transaction that the
' caller opens and later commits or rolls back. Insert takes all 34 column values as separate
' arguments, including the key. InsertAutoKeys reads 33 values from a clsDrPOD_Receipt row, lets
' the database assign ID, and then writes that key back into the row. InsertManualKeys reads all
' 34 values, key included, from the row. Each method builds a parameterized INSERT, binds every
' value with an explicit SqlDbType and lets a ThreadAbortException pass through unchanged. Any
' other failure is rethrown as an ApplicationException that keeps the original as its inner
' exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region "Data Access - Insert"

    ''' <summary>Insert a record to table "POD_Receipt"</summary>
    Friend Shared Sub Insert(scConnection As SqlConnection, stTransaction As SqlTransaction, _
            intID As Integer, _
            intStoreID As Integer, _
            intLinkID As Integer, _
            intDocType As Integer, _
            intDocOption As Integer, _
            strNumber As String, _
            intStatus As Integer, _
            intOrderID As Integer, _
            intOrderNo As Integer, _
            intSupplierID As Integer, _
            intUserID As Integer, _
            dtDatePosted As Date, _
            dtOrderDate As Date, _
            dtRequiredDate As Date, _
            intLocationType As Integer, _
            intLocationID As Integer, _
            strReference As String, _
            strAddrTo As String, _
            strShipTo As String, _
            intPurchaserID As Integer, _
            strRequisitioner As String, _
            intShipViaID As Integer, _
            strFOBPoint As String, _
            strFreight As String, _
            intCurrencyID As Integer, _
            dblExchangeRate As Double, _
            dblInvDiscValue As Double, _
            strExternalDocNo As String, _
            strSupplierDocNo As String, _
            strSupplierDelNo As String, _
            dtSupplierDelDate As Nullable(Of DateTime), _
            strPostingComment As String, _
            decTotalAmount As Decimal, _
            guidSyncGuid As Guid)

        ' The statement text, the parameter setup and the execution all sit inside this Try, so a
        ' failure at any of these steps reaches the caller as one wrapped exception.
        Try

            ' The column list and the VALUES list pair up by position, 34 of each. A new column
            ' needs an entry in both lists and a matching Parameters.Add call, or SQL Server
            ' rejects the statement.
            Dim strSQL As String = "INSERT INTO [POD_Receipt] ([ID], [StoreID], [LinkID], [DocType], " & _
                "[DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], " & _
                "[RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], " & _
                "[Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], " & _
                "[ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
                "[SyncGuid]) VALUES (@ID, @StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, " & _
                "@SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, " & _
                "@AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, " & _
                "@ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, " & _
                "@PostingComment, @TotalAmount, @SyncGuid)"

            ' The command is given the transaction as well as the connection. SqlClient refuses to
            ' run a command on a connection with a pending local transaction unless that
            ' transaction is attached.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Parameters are bound by name, so the order of these Add calls does not have to
                ' follow the VALUES list. Each name must match its placeholder exactly.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                scCommand.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                ' No size is given for NVarChar parameters, so SqlClient takes the length from the
                ' string itself. A Nothing string is not sent as NULL: SqlClient reports the
                ' parameter as not supplied, so callers must pass a real string.
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                scCommand.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                ' SqlDbType.DateTime covers only the SQL datetime range. An uninitialised Date
                ' such as Date.MinValue raises an overflow when the command runs, and it arrives
                ' wrapped in ApplicationException.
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
                ' ExchangeRate and InvDiscValue go to SQL float, the same 8-byte floating point as
                ' Double, so their values are stored without conversion.
                scCommand.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                scCommand.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                scCommand.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                scCommand.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                scCommand.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                ' SupplierDelDate is the only argument that can be absent. An empty Nullable is
                ' sent as DBNull.Value, which stores SQL NULL, while a present value is sent as
                ' the date.
                If Not dtSupplierDelDate.HasValue Then
                    scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                End If
                scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                ' TotalAmount is bound as SQL money, which holds four decimal places. The Decimal
                ' is converted to that type when the command runs.
                scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                ' The affected-row count is not read. Success is assumed when no exception is
                ' raised, for example from a duplicate key or a constraint violation.
                scCommand.ExecuteNonQuery()

            End Using

        Catch X As ThreadAbortException

            ' ThreadAbortException is rethrown as it is, so an aborting thread is not reported as
            ' a data error. The ApplicationException handler below never sees it because this
            ' Catch comes first.
            Throw

        Catch ex As Exception

            ' The message names the method and the table, followed by the original error text, and
            ' the original exception is kept as InnerException for callers that need the SQL error
            ' details.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>Insert a record to table "POD_Receipt"</summary>
    Friend Shared Sub InsertAutoKeys(scConnection As SqlConnection, stTransaction As SqlTransaction, drRow As clsDrPOD_Receipt)

        ' Same error handling as Insert. If the INSERT fails, the identity query never runs and
        ' the row's ID keeps its previous value.
        Try

            ' ID is left out of both lists, so the database supplies the key. The remaining 33
            ' columns must still pair up by position with their placeholders.
            Dim strSQL As String = "INSERT INTO [POD_Receipt] ([StoreID], [LinkID], [DocType], [DocOption], " & _
                "[Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], " & _
                "[RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], " & _
                "[Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], " & _
                "[ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
                "[SyncGuid]) VALUES (@StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, " & _
                "@SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, " & _
                "@AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, " & _
                "@ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, " & _
                "@PostingComment, @TotalAmount, @SyncGuid)"

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Each value is passed through from the row as an Object with no conversion here.
                ' SqlClient converts it to the declared SqlDbType only when ExecuteNonQuery runs,
                ' so a value of the wrong type fails at that point and is wrapped like any other
                ' error.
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
                ' Unlike Insert, there is no null check here. Whatever the row holds for
                ' SupplierDelDate is sent as it is.
                scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' This INSERT must run before the identity query below, on the same connection and
                ' transaction, because @@Identity reports the last identity value generated on
                ' that connection.
                scCommand.ExecuteNonQuery()

            End Using

            ' A second command is needed because the INSERT does not return the new key. It reuses
            ' the caller's connection and transaction so that it sees the row just inserted.
            Using scCommand As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                ' ExecuteScalar returns the key as an Object, and it is stored straight into the
                ' row's ID. The caller can read the assigned key from the same row object once
                ' this method returns.
                drRow("ID") = scCommand.ExecuteScalar()

            End Using

        Catch X As ThreadAbortException

            ' The abort passes through for the same reason as in Insert. By this point the INSERT
            ' may already have run inside the caller's transaction.
            Throw

        Catch ex As Exception

            ' The inner exception shows whether the INSERT or the identity read failed. The
            ' message alone names only the method and the table.
            Throw New ApplicationException("clsDbPOD_Receipt.InsertAutoKeys: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>Insert a record to table "POD_Receipt"</summary>
    Friend Shared Sub InsertManualKeys(scConnection As SqlConnection, stTransaction As SqlTransaction, drRow As clsDrPOD_Receipt)

        ' Same wrapping as the other two methods. The whole row, key included, comes from the
        ' caller, so nothing is written back to it.
        Try

            ' This is the same 34-column statement as Insert. If ID is an identity column, SQL
            ' Server accepts an explicit value only while IDENTITY_INSERT is ON for POD_Receipt in
            ' this session.
            Dim strSQL As String = "INSERT INTO [POD_Receipt] ([ID], [StoreID], [LinkID], [DocType], " & _
                "[DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], " & _
                "[RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], " & _
                "[Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], " & _
                "[ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], " & _
                "[SyncGuid]) VALUES (@ID, @StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, " & _
                "@SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, " & _
                "@AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, " & _
                "@ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, " & _
                "@PostingComment, @TotalAmount, @SyncGuid)"

            ' As in the other methods, the caller's transaction is attached, so this row commits
            ' or rolls back together with the caller's other work.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The key is taken from the row rather than generated. A value already present in
                ' the table fails with a key violation, and it reaches the caller wrapped.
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
                ' Like InsertAutoKeys, this sends the row's stored SupplierDelDate without
                ' converting it.
                scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                ' The affected-row count is ignored here too. A failed insert shows up only as an
                ' exception.
                scCommand.ExecuteNonQuery()

            End Using

        Catch X As ThreadAbortException

            ' The abort passes through unwrapped, like in the other two methods.
            Throw

        Catch ex As Exception

            ' The original exception is kept as InnerException. Callers that branch on SQL error
            ' numbers must look at InnerException rather than at this wrapper.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)

        End Try

    End Sub


#End Region


End Class
