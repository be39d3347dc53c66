' Inserts rows into the POD_Receipt table through parameterized SQL commands, with three ways in.
' InsertManualKeys opens its own connection from g_strConnectionString and writes a row that
' includes its existing ID, switching IDENTITY_INSERT on and off around the insert in a single
' batch. The Insert function runs on an open connection owned by the caller, lets the database
' assign the ID, and reads that ID back with @@Identity. The Insert sub runs on the caller's
' connection and writes a caller-chosen ID. All three rethrow ThreadAbortException unchanged and
' wrap every other failure in an ApplicationException.
Option Strict On
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region " Class Level Declarations "
#End Region

#Region " Methods "

    ''' <summary>
    ''' This override takes a DataRow as a parameter.
    ''' This includes the ID column.
    ''' </summary>
    ''' <param name="drRow">The source DataRow.</param>
    Friend Shared Sub InsertManualKeys(ByVal drRow As clsDrPOD_Receipt)
        Dim strSQL As String

        Try
            ' The column list and the VALUES list must stay in the same order. Parameters are
            ' bound by name, so the order of the Add calls below does not matter, but every @name
            ' in this text needs a matching parameter or SQL Server rejects the batch.
            strSQL = "INSERT INTO [POD_Receipt] ([ID], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) " & _
                     "VALUES (@ID, @StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

            ' This connection belongs to this call alone, so the insert runs outside any
            ' transaction a caller may hold on another connection. The Using block disposes it
            ' even when ExecuteNonQuery throws.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()

                ' IDENTITY_INSERT is a session setting, and SQL Server allows it on only one table
                ' per session at a time. Sending ON, the insert and OFF as one batch on this
                ' private connection keeps the explicit-ID permission limited to this single
                ' statement.
                Using scCommand As New SqlCommand("SET IDENTITY_INSERT [POD_Receipt] ON; " & strSQL & "; SET IDENTITY_INSERT [POD_Receipt] OFF", scConnection)
                    With scCommand
                        ' Row values are passed as Object without conversion here. SqlClient
                        ' converts each value to the declared SqlDbType when the command executes,
                        ' so a value that cannot convert fails at ExecuteNonQuery and is wrapped
                        ' by the Catch below.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = drRow("ID")
                        .Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                        .Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                        .Parameters.Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
                        .Parameters.Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
                        ' NVarChar parameters are added without a size, so SqlClient takes the
                        ' length from each value it is given.
                        .Parameters.Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
                        .Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                        .Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                        .Parameters.Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
                        .Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                        .Parameters.Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
                        .Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
                        .Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
                        .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                        .Parameters.Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
                        .Parameters.Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
                        .Parameters.Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
                        .Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
                        .Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                        .Parameters.Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
                        .Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                        .Parameters.Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
                        .Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                        ' Freight is sent as text rather than as a number, which matches the
                        ' String type it has in both Insert overloads.
                        .Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                        .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                        ' Float corresponds to a .NET Double, the type ExchangeRate and
                        ' InvDiscValue have in the Insert overloads.
                        .Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                        .Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
                        .Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
                        .Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
                        .Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
                        .Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                        .Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                        ' Money corresponds to a .NET Decimal, the type TotalAmount has in the
                        ' Insert overloads.
                        .Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                        .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
                        .ExecuteNonQuery()
                    End With
                End Using

                scConnection.Close()
            End Using

        Catch ThreadEx As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so callers see the abort itself and not an
            ' ApplicationException.
            Throw

        Catch Ex As Exception
            ' Connection, SQL and conversion errors all arrive here and keep the original as
            ' InnerException. The message says clsDbPOD_Receipt.Insert in all three methods, so
            ' the stack trace is what shows which one failed.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & Ex.Message, Ex)

        End Try
    End Sub

    ''' <summary>
    ''' Insert values into a new row in the table using explicit values.
    ''' Assumes explicit transactions.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intStoreID As Integer, ByVal intLinkID As Integer, ByVal intDocType As Integer, ByVal intDocOption As Integer, ByVal strNumber As String, ByVal intStatus As Integer, ByVal intOrderID As Integer, ByVal intOrderNo As Integer, ByVal intSupplierID As Integer, ByVal intUserID As Integer, ByVal dtDatePosted As DateTime, ByVal dtOrderDate As DateTime, ByVal dtRequiredDate As DateTime, ByVal intLocationType As Integer, ByVal intLocationID As Integer, ByVal strReference As String, ByVal strAddrTo As String, ByVal strShipTo As String, ByVal intPurchaserID As Integer, ByVal strRequisitioner As String, ByVal intShipViaID As Integer, ByVal strFOBPoint As String, ByVal strFreight As String, ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal dblInvDiscValue As Double, ByVal strExternalDocNo As String, ByVal strSupplierDocNo As String, ByVal strSupplierDelNo As String, ByVal dtSupplierDelDate As Nullable(Of DateTime), ByVal strPostingComment As String, ByVal decTotalAmount As Decimal, ByVal guidSyncGuid As Guid) As Integer
        ' The caller owns scConnection: it must already be open, and this function never opens,
        ' closes or disposes it. Both commands below run on it one after the other.
        Dim strSQL As String

        Try
            ' ID is left out of the column list, so the database generates it; the second command
            ' reads that value back.
            strSQL = "INSERT INTO [POD_Receipt] ([StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) " & _
                     "VALUES (@StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                With scCommand
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    .Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    .Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                    ' Only SupplierDelDate maps a missing value to DBNull. If a string argument
                    ' here is Nothing, SqlClient treats that parameter as not supplied and the
                    ' insert fails, so callers should pass String.Empty rather than Nothing.
                    .Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    .Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    .Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    .Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    ' SQL datetime starts in the year 1753, so a DateTime earlier than that,
                    ' DateTime.MinValue included, fails conversion when the command executes.
                    .Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                    .Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                    .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    .Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                    .Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                    .Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                    .Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                    .Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    .Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                    .Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    .Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                    .Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    .Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    .Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    .Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                    .Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                    .Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                    .Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                    ' A Nullable without a value would reach the parameter as Nothing, which
                    ' SqlClient treats as a missing parameter. Setting DBNull.Value instead stores
                    ' SQL NULL: Nothing in gives NULL in the column, while any date in is stored
                    ' as that date.
                    If Not dtSupplierDelDate.HasValue Then
                        .Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        ' Assigning the Nullable boxes its underlying DateTime, so the parameter
                        ' receives a plain DateTime value.
                        .Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                    End If
                    .Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                    ' The Decimal is sent as Money, which keeps four decimal places in SQL Server.
                    .Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                    .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    .ExecuteNonQuery()
                End With
            End Using

            ' @@Identity reports the last identity value created in this session in any scope. It
            ' must run on the same connection right after the insert to see the new row's ID. An
            ' identity created by a trigger during the insert would be the value returned instead.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                ' ExecuteScalar returns @@Identity as a decimal, which CInt narrows (42D becomes
                ' 42). If no identity was created in the session, the result is DBNull and CInt
                ' throws, which the Catch below wraps.
                Return CInt(scCommand.ExecuteScalar())
            End Using

        Catch ThreadEx As System.Threading.ThreadAbortException
            ' The thread abort passes through unwrapped, as in InsertManualKeys.
            Throw

        Catch Ex As Exception
            ' The original exception stays as InnerException. Nothing is rolled back here, so any
            ' transaction on scConnection is left for the caller to resolve.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & Ex.Message, Ex)

        End Try
    End Function

    ''' <summary>
    ''' This will insert a record with a user-specified primary key value.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intLinkID As Integer, ByVal intDocType As Integer, ByVal intDocOption As Integer, ByVal strNumber As String, ByVal intStatus As Integer, ByVal intOrderID As Integer, ByVal intOrderNo As Integer, ByVal intSupplierID As Integer, ByVal intUserID As Integer, ByVal dtDatePosted As DateTime, ByVal dtOrderDate As DateTime, ByVal dtRequiredDate As DateTime, ByVal intLocationType As Integer, ByVal intLocationID As Integer, ByVal strReference As String, ByVal strAddrTo As String, ByVal strShipTo As String, ByVal intPurchaserID As Integer, ByVal strRequisitioner As String, ByVal intShipViaID As Integer, ByVal strFOBPoint As String, ByVal strFreight As String, ByVal intCurrencyID As Integer, ByVal dblExchangeRate As Double, ByVal dblInvDiscValue As Double, ByVal strExternalDocNo As String, ByVal strSupplierDocNo As String, ByVal strSupplierDelNo As String, ByVal dtSupplierDelDate As Nullable(Of DateTime), ByVal strPostingComment As String, ByVal decTotalAmount As Decimal, ByVal guidSyncGuid As Guid)
        ' The batch does not switch IDENTITY_INSERT on as InsertManualKeys does. An explicit ID is
        ' accepted only if the caller has already enabled it for POD_Receipt in this connection's
        ' session, and it stays the caller's job to switch it off.
        Dim strSQL As String

        Try
            ' ID is included here, so the row keeps the key the caller supplies, and a duplicate
            ' ID fails on the table's key.
            strSQL = "INSERT INTO [POD_Receipt] ([ID], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) " & _
                     "VALUES (@ID, @StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                With scCommand
                    ' intID goes in unchanged. Because the key is known in advance, nothing is
                    ' read back after the insert, unlike the Insert function.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    .Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    .Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    .Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                    .Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    .Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    .Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    .Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    .Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                    .Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                    .Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    .Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                    .Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                    .Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                    .Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                    .Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    .Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                    .Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    .Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                    .Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    .Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    .Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    .Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                    .Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                    .Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                    .Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                    ' As in the Insert function, no value becomes DBNull.Value so the column
                    ' stores NULL, because a Nothing value would make SqlClient report the
                    ' parameter as not supplied.
                    If Not dtSupplierDelDate.HasValue Then
                        .Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        .Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                    End If
                    .Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                    .Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                    .Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
                    ' One statement runs on the caller's open connection, which is left open
                    ' afterwards.
                    .ExecuteNonQuery()
                End With
            End Using

        Catch ThreadEx As System.Threading.ThreadAbortException
            ' The thread abort is rethrown as is, matching the other two methods.
            Throw

        Catch Ex As Exception
            ' Every other error is wrapped with the same message prefix as the other methods, with
            ' the original kept as InnerException.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & Ex.Message, Ex)

        End Try
    End Sub

#End Region

End Class
