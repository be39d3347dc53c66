' Writes rows to the SQL Server table POD_Receipt through three insert routines, each opening its
' own connection from g_strConnectionString, binding every column as a typed parameter and running
' one INSERT. The Function overload of Insert takes each column as an argument and returns the
' identity value the database generated. The Sub overload also takes the ID and forces it in by
' switching IDENTITY_INSERT on around the statement, for imports that must keep known keys.
' InsertAutoKeys reads the same columns by name from a clsDrPOD_Receipt and writes the generated
' identity back into its ID entry. All three wrap failures other than thread aborts in an
' ApplicationException naming the method.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_Receipt

    ''' <summary>
    ''' Insert a new row in the table [POD_Receipt].  Use this overload, supply a value for every column.
    ''' </summary>
    ''' <remarks>Returns the identity column's value.</remarks>
    Friend Shared Function Insert( _
        ByVal intStoreID As Int32, _
        ByVal intLinkID As Int32, _
        ByVal intDocType As Int32, _
        ByVal intDocOption As Int32, _
        ByVal strNumber As String, _
        ByVal intStatus As Int32, _
        ByVal intOrderID As Int32, _
        ByVal intOrderNo As Int32, _
        ByVal intSupplierID As Int32, _
        ByVal intUserID As Int32, _
        ByVal dtDatePosted As DateTime, _
        ByVal dtOrderDate As DateTime, _
        ByVal dtRequiredDate As DateTime, _
        ByVal intLocationType As Int32, _
        ByVal intLocationID As Int32, _
        ByVal strReference As String, _
        ByVal strAddrTo As String, _
        ByVal strShipTo As String, _
        ByVal intPurchaserID As Int32, _
        ByVal strRequisitioner As String, _
        ByVal intShipViaID As Int32, _
        ByVal strFOBPoint As String, _
        ByVal strFreight As String, _
        ByVal intCurrencyID As Int32, _
        ByVal dblExchangeRate As Double, _
        ByVal dblInvDiscValue As Double, _
        ByVal strExternalDocNo As String, _
        ByVal strSupplierDocNo As String, _
        ByVal strSupplierDelNo As String, _
        ByVal dtSupplierDelDate As Nullable(Of DateTime), _
        ByVal strPostingComment As String, _
        ByVal decTotalAmount As Decimal, _
        ByVal guidSyncGuid As Guid _
    ) As Int32

        ' Only set by the identity query; any failure throws before the Return, so a failed insert
        ' never hands back this default of 0.
        Dim intNewIdentity As Int32

        Try


            ' The column list and the VALUES list are positional pairs and leave out ID, so SQL
            ' Server assigns it; a column added here needs a matching @name in VALUES and a
            ' matching Parameters.Add below.
            Dim strSql As String = "INSERT INTO [POD_Receipt] ([StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) VALUES (@StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

            ' A fresh connection per call; the Using block disposes it, which also closes it when
            ' a statement throws.
            Using cn As New SqlConnection(g_strConnectionString)

                cn.Open()

                ' The insert command is disposed before the identity query is built, but both run
                ' on the one connection cn, which the identity read depends on.
                Using cmd As New SqlCommand(strSql, cn)


                    ' Each parameter gets an explicit SqlDbType rather than one inferred from the
                    ' value, so Int32 is sent as int, String as nvarchar sized from the value, and
                    ' DateTime as datetime.
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    cmd.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    cmd.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                    cmd.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    cmd.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                    cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    ' SQL datetime covers a narrower range than .NET DateTime, so a value such as
                    ' DateTime.MinValue makes the insert fail, and that failure comes back wrapped
                    ' by the catch below.
                    cmd.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                    cmd.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                    cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    cmd.Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                    cmd.Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                    cmd.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                    cmd.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                    cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    cmd.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                    cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    cmd.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                    cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    ' Double maps to SQL float, an 8-byte type, so ExchangeRate and InvDiscValue
                    ' keep the precision they had as Double.
                    cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    cmd.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                    cmd.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                    cmd.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                    cmd.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                    ' Only this parameter turns a missing value into DBNull, so SupplierDelDate is
                    ' stored as SQL NULL when the caller passes Nothing; every other argument is
                    ' passed through as given.
                    If dtSupplierDelDate Is Nothing Then
                        cmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                    End If
                    cmd.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                    ' SQL money keeps four decimal places, so a total such as 12.34567 is held as
                    ' about 12.3457 and further digits are lost.
                    cmd.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                    cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The rows-affected count is not checked; the identity query that follows
                    ' relies on this statement having run in the same session.
                    cmd.ExecuteNonQuery()

                End Using ' cmd

                ' Retrieve the generated key from the insert.
                Using cmd As New SqlCommand("SELECT @@Identity", cn)
                    ' @@Identity is read on the same open connection because it reports the last
                    ' identity value made in that session; it comes back as a numeric object,
                    ' which CInt narrows to Int32.
                    intNewIdentity = CInt(cmd.ExecuteScalar())
                End Using ' cmd

                cn.Close()

            End Using ' cn


        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown as is rather than wrapped, so the abort keeps its
            ' own type as it propagates.
            Throw

        Catch ex As Exception

            ' Any other failure, from opening the connection to the identity read, becomes an
            ' ApplicationException whose message names the method and table and whose
            ' InnerException holds the original, for example a SqlException.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)

        End Try

        ' Reached only when nothing was thrown, so the value is the ID of the row just written.
        Return intNewIdentity

    End Function


    ''' <summary>
    ''' Insert a new row into the table [POD_Receipt].  Use this overload, supply a value for every column. 
    ''' </summary>
    ''' <remarks>This method is for use when importing rows, and creating rows with known identities.</remarks>
    Friend Shared Sub Insert( _
        ByVal intID As Int32, _
        ByVal intStoreID As Int32, _
        ByVal intLinkID As Int32, _
        ByVal intDocType As Int32, _
        ByVal intDocOption As Int32, _
        ByVal strNumber As String, _
        ByVal intStatus As Int32, _
        ByVal intOrderID As Int32, _
        ByVal intOrderNo As Int32, _
        ByVal intSupplierID As Int32, _
        ByVal intUserID As Int32, _
        ByVal dtDatePosted As DateTime, _
        ByVal dtOrderDate As DateTime, _
        ByVal dtRequiredDate As DateTime, _
        ByVal intLocationType As Int32, _
        ByVal intLocationID As Int32, _
        ByVal strReference As String, _
        ByVal strAddrTo As String, _
        ByVal strShipTo As String, _
        ByVal intPurchaserID As Int32, _
        ByVal strRequisitioner As String, _
        ByVal intShipViaID As Int32, _
        ByVal strFOBPoint As String, _
        ByVal strFreight As String, _
        ByVal intCurrencyID As Int32, _
        ByVal dblExchangeRate As Double, _
        ByVal dblInvDiscValue As Double, _
        ByVal strExternalDocNo As String, _
        ByVal strSupplierDocNo As String, _
        ByVal strSupplierDelNo As String, _
        ByVal dtSupplierDelDate As Nullable(Of DateTime), _
        ByVal strPostingComment As String, _
        ByVal decTotalAmount As Decimal, _
        ByVal guidSyncGuid As Guid _
    )

        Try


            ' Same column list as the identity-returning overload with ID added at the front, so
            ' the caller chooses the key.
            Dim strSql As String = "INSERT INTO [POD_Receipt] ([ID], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) VALUES (@ID, @StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

            ' SET IDENTITY_INSERT lets an explicit value go into the identity column; turning it
            ' on and off again in the same batch keeps the setting from lingering on the session,
            ' and SQL Server allows it on only one table per session at a time.
            strSql = "SET IDENTITY_INSERT [POD_Receipt] ON; " & strSql & "; SET IDENTITY_INSERT [POD_Receipt] OFF;"

            Using cn As New SqlConnection(g_strConnectionString)

                cn.Open()

                Using cmd As New SqlCommand(strSql, cn)


                    ' intID goes straight into the identity column; since SQL Server generates no
                    ' value here, no @@Identity read follows this insert.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
                    cmd.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
                    cmd.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
                    cmd.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    cmd.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
                    cmd.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
                    cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    cmd.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = dtDatePosted
                    cmd.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = dtOrderDate
                    cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = dtRequiredDate
                    cmd.Parameters.Add("@LocationType", SqlDbType.Int).Value = intLocationType
                    cmd.Parameters.Add("@LocationID", SqlDbType.Int).Value = intLocationID
                    cmd.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = strReference
                    cmd.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = strAddrTo
                    cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = strShipTo
                    cmd.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = intPurchaserID
                    cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = strRequisitioner
                    cmd.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = intShipViaID
                    cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = strFOBPoint
                    cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = strFreight
                    cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
                    cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    cmd.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = dblInvDiscValue
                    cmd.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = strExternalDocNo
                    cmd.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = strSupplierDocNo
                    cmd.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = strSupplierDelNo
                    ' As in the other overload, Nothing becomes DBNull so the column is stored as
                    ' NULL.
                    If dtSupplierDelDate Is Nothing Then
                        cmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
                    End If
                    cmd.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
                    cmd.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
                    cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                    ' The whole batch of switch on, insert and switch off runs as this single
                    ' command.
                    cmd.ExecuteNonQuery()

                End Using ' cmd

                cn.Close()

            End Using ' cn


        Catch ex As Threading.ThreadAbortException
            ' Same abort pass-through as in the Function overload.
            Throw

        Catch ex As Exception

            ' The message reads the same as the other overload's, so only the stack trace tells
            ' the two apart.
            Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)

        End Try


    End Sub


    ''' <summary>
    ''' Insert a new row in the table [POD_Receipt].  Skip over the table's identity column.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal drRow As clsDrPOD_Receipt)

        ' Same shape as the Function overload: one connection, one INSERT, then @@Identity on that
        ' connection.
        Try


            ' Identical statement to the identity-returning Insert; only the source of the values
            ' differs.
            Dim strSql As String = "INSERT INTO [POD_Receipt] ([StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) VALUES (@StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, @OrderDate, @RequiredDate, @LocationType, @LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, @InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, @SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

            Using cn As New SqlConnection(g_strConnectionString)

                cn.Open()

                Using cmd As New SqlCommand(strSql, cn)


                    ' Each value is read from drRow by column name and assigned as the object it
                    ' returns, so the parameter's SqlDbType decides how it is sent.
                    cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
                    cmd.Parameters.Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
                    cmd.Parameters.Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
                    cmd.Parameters.Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
                    cmd.Parameters.Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
                    cmd.Parameters.Add("@Status", SqlDbType.Int).Value = drRow("Status")
                    cmd.Parameters.Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
                    cmd.Parameters.Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
                    cmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
                    cmd.Parameters.Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
                    cmd.Parameters.Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
                    cmd.Parameters.Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
                    cmd.Parameters.Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
                    cmd.Parameters.Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
                    cmd.Parameters.Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
                    cmd.Parameters.Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
                    cmd.Parameters.Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
                    cmd.Parameters.Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
                    cmd.Parameters.Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
                    cmd.Parameters.Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
                    cmd.Parameters.Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
                    cmd.Parameters.Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
                    cmd.Parameters.Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
                    cmd.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
                    cmd.Parameters.Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
                    cmd.Parameters.Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
                    cmd.Parameters.Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
                    cmd.Parameters.Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
                    ' Unlike the overloads, no Nothing check is made here; whatever drRow returns
                    ' for SupplierDelDate, DBNull included, is passed through as the value.
                    cmd.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
                    cmd.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
                    cmd.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
                    cmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")

                    cmd.ExecuteNonQuery()

                End Using ' cmd


                ' Retrieve the generated key from the insert.
                Using cmd As New SqlCommand("SELECT @@Identity", cn)
                    ' The identity comes back from ExecuteScalar as a numeric object and is stored
                    ' into drRow's ID entry without the CInt conversion the Function overload
                    ' applies; this write-back is how the caller learns the new key, since the Sub
                    ' returns nothing.
                    drRow("ID") = cmd.ExecuteScalar()
                End Using ' cmd

                cn.Close()

            End Using ' cn

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            ' The message names InsertAutoKeys so its failures can be told apart from those of the
            ' two Insert overloads.
            Throw New ApplicationException("clsDbPOD_Receipt.InsertAutoKeys: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)

        End Try


    End Sub

End Class
