' Writes one receipt record into the POD_Receipt table by three routes that share the same columns
' and parameter types. InsertAutoKeys and InsertManualKeys read every value from a
' clsDrPOD_Receipt row by column name. The first leaves ID to the server and then copies the
' generated key back into the row; the second sends the row's own ID. Insert takes each value as a
' typed argument, runs inside the caller's transaction and returns the generated key. All three
' need an open connection, and each reports failures as an ApplicationException that wraps the
' original error.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region "Insert Methods"

	''' <summary>
	''' Inserts the row without its ID, then reads the key the server assigned on this same
	''' connection and stores it in the row's "ID" column, so the caller's row matches the database
	''' afterwards. Both commands are built without a transaction, so the connection must be open
	''' and must not have a pending local transaction, otherwise SqlClient refuses to execute them.
	''' </summary>
	Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, _
					ByVal drRow As clsDrPOD_Receipt)

		Try

			Dim strSQL As String

			' The column list and the VALUES list hold the same 33 names in the same order, and ID
			' is left out so the server supplies it. Adding a column means adding it to both lists
			' and adding a matching parameter below.
			strSQL = "INSERT INTO [POD_Receipt] " & _
					 "([StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], " & _
					 "[OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], " & _
					 "[RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], " & _
					 "[ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
					 "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], " & _
					 "[ExternalDocNo], [SupplierDocNo], [SupplierDelNo], " & _
					 "[SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) " & _
					 "VALUES (@StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, " & _
					 "@OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, " & _
					 "@OrderDate, @RequiredDate, @LocationType, @LocationID, " & _
					 "@Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, " & _
					 "@ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, " & _
					 "@InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, " & _
					 "@SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

			' SqlClient binds parameters by name, so the Add calls need not follow the VALUES
			' order, but every @name in the SQL must be added exactly once or the command fails.
			Using scCommand As New SqlCommand(strSQL, scConnection)

				' Add parameters for insert command
				scCommand.Parameters. _
						Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				' Each value is whatever the row's indexer returns for that column name, passed on
				' without conversion; the SqlDbType given here decides how SqlClient sends it to
				' the server.
				scCommand.Parameters. _
						Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
				scCommand.Parameters. _
						Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
				scCommand.Parameters. _
						Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
				' No size is given for NVarChar parameters, so SqlClient sizes each one from the
				' length of the value it carries at execution time.
				scCommand.Parameters. _
						Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
				scCommand.Parameters. _
						Add("@Status", SqlDbType.Int).Value = drRow("Status")
				scCommand.Parameters. _
						Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
				scCommand.Parameters. _
						Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
				scCommand.Parameters. _
						Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
				scCommand.Parameters. _
						Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
				scCommand.Parameters. _
						Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
				scCommand.Parameters. _
						Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
				scCommand.Parameters. _
						Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
				scCommand.Parameters. _
						Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
				scCommand.Parameters. _
						Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
				scCommand.Parameters. _
						Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
				scCommand.Parameters. _
						Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
				scCommand.Parameters. _
						Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
				scCommand.Parameters. _
						Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
				scCommand.Parameters. _
						Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
				scCommand.Parameters. _
						Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
				scCommand.Parameters. _
						Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
				scCommand.Parameters. _
						Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
				scCommand.Parameters. _
						Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
				' Float parameters carry .NET Double values, while TotalAmount further down is
				' sent as Money, which carries a Decimal.
				scCommand.Parameters. _
						Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
				scCommand.Parameters. _
						Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
				scCommand.Parameters. _
						Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
				scCommand.Parameters. _
						Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
				scCommand.Parameters. _
						Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
				scCommand.Parameters. _
						Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
				scCommand.Parameters. _
						Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
				scCommand.Parameters. _
						Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
				scCommand.Parameters. _
						Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' The insert has to finish before the identity is read, because @@Identity only
				' reflects an insert already executed on this connection.
				scCommand.ExecuteNonQuery()
			End Using

			' Get autonumber field value
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
				' @@Identity returns the last identity value created on this connection in any
				' scope, including triggers. If a trigger on POD_Receipt inserts into another
				' table with an identity column, that table's value comes back instead of the
				' receipt's. The scalar arrives as a numeric object and is stored in the row as it
				' is, with no CInt conversion, unlike in Insert.
				drRow("ID") = scCommand.ExecuteScalar()
			End Using

		Catch z As ThreadAbortException
			' Rethrows the abort unchanged so that it is not wrapped into an ApplicationException
			' like other errors.
			Throw
		Catch ex As Exception
			' Any other failure while reading the row, executing the insert or reading the
			' identity is rethrown with the method and table prefixed to the message, and the
			' original is kept as InnerException.
			Throw New ApplicationException("clsDbPOD_Receipt.InsertAutoKeys: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Inserts the row including its own "ID" value, so nothing is read back and the method only
	''' reads from the row. Like InsertAutoKeys, it runs without a transaction, so the connection
	''' must be open with no pending local transaction.
	''' </summary>
	Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, _
					ByVal drRow As clsDrPOD_Receipt)

		Try

			Dim strSQL As String

			' Uses the same statement as InsertAutoKeys with [ID] added as the first column,
			' giving 34 columns and 34 matching parameters.
			strSQL = "INSERT INTO [POD_Receipt] " & _
					 "([ID], [StoreID], [LinkID], [DocType], [DocOption], " & _
					 "[Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], " & _
					 "[DatePosted], [OrderDate], [RequiredDate], [LocationType], " & _
					 "[LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], " & _
					 "[Requisitioner], [ShipViaID], [FOBPoint], [Freight], " & _
					 "[CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], " & _
					 "[SupplierDocNo], [SupplierDelNo], [SupplierDelDate], " & _
					 "[PostingComment], [TotalAmount], [SyncGuid]) " & _
					 "VALUES (@ID, @StoreID, @LinkID, @DocType, @DocOption, " & _
					 "@Number, @Status, @OrderID, @OrderNo, @SupplierID, @UserID, " & _
					 "@DatePosted, @OrderDate, @RequiredDate, @LocationType, " & _
					 "@LocationID, @Reference, @AddrTo, @ShipTo, @PurchaserID, " & _
					 "@Requisitioner, @ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, " & _
					 "@InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, " & _
					 "@SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

			' @ID is taken from the row like every other value, so the caller must have set it
			' before the call; whatever the row holds is written as it is.
			Using scCommand As New SqlCommand(strSQL, scConnection)

				' Add parameters for insert command
				scCommand.Parameters. _
						Add("@ID", SqlDbType.Int).Value = drRow("ID")
				scCommand.Parameters. _
						Add("@StoreID", SqlDbType.Int).Value = drRow("StoreID")
				scCommand.Parameters. _
						Add("@LinkID", SqlDbType.Int).Value = drRow("LinkID")
				scCommand.Parameters. _
						Add("@DocType", SqlDbType.Int).Value = drRow("DocType")
				scCommand.Parameters. _
						Add("@DocOption", SqlDbType.Int).Value = drRow("DocOption")
				scCommand.Parameters. _
						Add("@Number", SqlDbType.NVarChar).Value = drRow("Number")
				scCommand.Parameters. _
						Add("@Status", SqlDbType.Int).Value = drRow("Status")
				scCommand.Parameters. _
						Add("@OrderID", SqlDbType.Int).Value = drRow("OrderID")
				scCommand.Parameters. _
						Add("@OrderNo", SqlDbType.Int).Value = drRow("OrderNo")
				scCommand.Parameters. _
						Add("@SupplierID", SqlDbType.Int).Value = drRow("SupplierID")
				scCommand.Parameters. _
						Add("@UserID", SqlDbType.Int).Value = drRow("UserID")
				scCommand.Parameters. _
						Add("@DatePosted", SqlDbType.DateTime).Value = drRow("DatePosted")
				scCommand.Parameters. _
						Add("@OrderDate", SqlDbType.DateTime).Value = drRow("OrderDate")
				scCommand.Parameters. _
						Add("@RequiredDate", SqlDbType.DateTime).Value = drRow("RequiredDate")
				scCommand.Parameters. _
						Add("@LocationType", SqlDbType.Int).Value = drRow("LocationType")
				scCommand.Parameters. _
						Add("@LocationID", SqlDbType.Int).Value = drRow("LocationID")
				scCommand.Parameters. _
						Add("@Reference", SqlDbType.NVarChar).Value = drRow("Reference")
				scCommand.Parameters. _
						Add("@AddrTo", SqlDbType.NVarChar).Value = drRow("AddrTo")
				scCommand.Parameters. _
						Add("@ShipTo", SqlDbType.NVarChar).Value = drRow("ShipTo")
				scCommand.Parameters. _
						Add("@PurchaserID", SqlDbType.Int).Value = drRow("PurchaserID")
				scCommand.Parameters. _
						Add("@Requisitioner", SqlDbType.NVarChar).Value = drRow("Requisitioner")
				scCommand.Parameters. _
						Add("@ShipViaID", SqlDbType.Int).Value = drRow("ShipViaID")
				scCommand.Parameters. _
						Add("@FOBPoint", SqlDbType.NVarChar).Value = drRow("FOBPoint")
				scCommand.Parameters. _
						Add("@Freight", SqlDbType.NVarChar).Value = drRow("Freight")
				scCommand.Parameters. _
						Add("@CurrencyID", SqlDbType.Int).Value = drRow("CurrencyID")
				scCommand.Parameters. _
						Add("@ExchangeRate", SqlDbType.Float).Value = drRow("ExchangeRate")
				scCommand.Parameters. _
						Add("@InvDiscValue", SqlDbType.Float).Value = drRow("InvDiscValue")
				scCommand.Parameters. _
						Add("@ExternalDocNo", SqlDbType.NVarChar).Value = drRow("ExternalDocNo")
				scCommand.Parameters. _
						Add("@SupplierDocNo", SqlDbType.NVarChar).Value = drRow("SupplierDocNo")
				scCommand.Parameters. _
						Add("@SupplierDelNo", SqlDbType.NVarChar).Value = drRow("SupplierDelNo")
				scCommand.Parameters. _
						Add("@SupplierDelDate", SqlDbType.DateTime).Value = drRow("SupplierDelDate")
				scCommand.Parameters. _
						Add("@PostingComment", SqlDbType.NVarChar).Value = drRow("PostingComment")
				scCommand.Parameters. _
						Add("@TotalAmount", SqlDbType.Money).Value = drRow("TotalAmount")
				scCommand.Parameters. _
						Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = drRow("SyncGuid")
				' No identity read follows, because the key was supplied by the caller.
				scCommand.ExecuteNonQuery()
			End Using

		Catch z As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Inserts one receipt from separate typed arguments and returns the server-generated ID. Both
	''' the insert and the identity read run under stTransaction, so the new record and its key
	''' belong to the caller's transaction and disappear if the caller rolls back. When
	''' stTransaction is not Nothing, it must belong to scConnection, or SqlClient rejects the
	''' command. Only dtSupplierDelDate has an explicit path to NULL.
	''' </summary>
	Friend Shared Function Insert( _
					ByVal scConnection As SqlConnection, _
					ByVal stTransaction As SqlTransaction, _
					ByVal intStoreID As Integer, _
					ByVal intLinkID As Integer, _
					ByVal intDocType As Integer, _
					ByVal intDocOption As Integer, _
					ByVal strNumber As String, _
					ByVal intStatus As Integer, _
					ByVal intOrderID As Integer, _
					ByVal intOrderNo As Integer, _
					ByVal intSupplierID As Integer, _
					ByVal intUserID As Integer, _
					ByVal dtDatePosted As Date, _
					ByVal dtOrderDate As Date, _
					ByVal dtRequiredDate As Date, _
					ByVal intLocationType As Integer, _
					ByVal intLocationID As Integer, _
					ByVal strReference As String, _
					ByVal strAddrTo As String, _
					ByVal strShipTo As String, _
					ByVal intPurchaserID As Integer, _
					ByVal strRequisitioner As String, _
					ByVal intShipViaID As Integer, _
					ByVal strFOBPoint As String, _
					ByVal strFreight As String, _
					ByVal intCurrencyID As Integer, _
					ByVal dblExchangeRate As Double, _
					ByVal dblInvDiscValue As Double, _
					ByVal strExternalDocNo As String, _
					ByVal strSupplierDocNo As String, _
					ByVal strSupplierDelNo As String, _
					ByVal dtSupplierDelDate As Nullable(Of Date), _
					ByVal strPostingComment As String, _
					ByVal decTotalAmount As Decimal, _
					ByVal guidSyncGuid As Guid) As Integer
		Try

			Dim strSQL As String

			' Uses the same 33-column statement as InsertAutoKeys; the two must be kept in step
			' when the table changes.
			strSQL = "INSERT INTO [POD_Receipt] " & _
					 "([StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], " & _
					 "[OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], " & _
					 "[RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], " & _
					 "[ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], " & _
					 "[Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], " & _
					 "[ExternalDocNo], [SupplierDocNo], [SupplierDelNo], " & _
					 "[SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid]) " & _
					 "VALUES (@StoreID, @LinkID, @DocType, @DocOption, @Number, @Status, " & _
					 "@OrderID, @OrderNo, @SupplierID, @UserID, @DatePosted, " & _
					 "@OrderDate, @RequiredDate, @LocationType, @LocationID, " & _
					 "@Reference, @AddrTo, @ShipTo, @PurchaserID, @Requisitioner, " & _
					 "@ShipViaID, @FOBPoint, @Freight, @CurrencyID, @ExchangeRate, " & _
					 "@InvDiscValue, @ExternalDocNo, @SupplierDocNo, @SupplierDelNo, " & _
					 "@SupplierDelDate, @PostingComment, @TotalAmount, @SyncGuid)"

			' Passing stTransaction ties the command to the caller's transaction. Without it,
			' SqlClient refuses to run a command on a connection that has a pending transaction.
			Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

				' Add parameters for insert command
				scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				scCommand.Parameters.Add("@LinkID", SqlDbType.Int).Value = intLinkID
				scCommand.Parameters.Add("@DocType", SqlDbType.Int).Value = intDocType
				scCommand.Parameters.Add("@DocOption", SqlDbType.Int).Value = intDocOption
				' String arguments go in unchanged. A Nothing string leaves Value as Nothing,
				' which SqlClient treats as a parameter that was not supplied, so the insert fails
				' instead of storing NULL.
				scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
				scCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				scCommand.Parameters.Add("@OrderID", SqlDbType.Int).Value = intOrderID
				scCommand.Parameters.Add("@OrderNo", SqlDbType.Int).Value = intOrderNo
				scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
				scCommand.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
				' Date arguments are sent as DateTime, whose range starts well above
				' Date.MinValue, so an unset Date makes SqlClient throw an overflow error that
				' ends up wrapped below.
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
				' For example, a dtSupplierDelDate with no value fails HasValue, the parameter
				' gets DBNull.Value, and the column is stored as NULL. When a value is present,
				' the boxed Date underneath is sent instead.
				If Not dtSupplierDelDate.HasValue Then
					scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = System.DBNull.Value
				Else
					scCommand.Parameters.Add("@SupplierDelDate", SqlDbType.DateTime).Value = dtSupplierDelDate
				End If
				scCommand.Parameters.Add("@PostingComment", SqlDbType.NVarChar).Value = strPostingComment
				scCommand.Parameters.Add("@TotalAmount", SqlDbType.Money).Value = decTotalAmount
				scCommand.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid
				' Executes within stTransaction. The identity read below must follow on the same
				' connection and transaction to see this insert.
				scCommand.ExecuteNonQuery()
			End Using

			' Get autonumber field value
			Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
				' CInt turns the numeric returned by @@Identity into an Integer; for example, a
				' numeric 57 becomes 57. If no identity was generated, the scalar is DBNull, CInt
				' throws, and the error is wrapped below. The trigger caveat described in
				' InsertAutoKeys applies here as well.
				Return (CInt(scCommand.ExecuteScalar()))
			End Using

		Catch z As ThreadAbortException
			' Keeps a thread abort unwrapped, as in the other two methods.
			Throw
		Catch ex As Exception
			' The method never commits or rolls back. After this exception the transaction is
			' still open, and the caller decides what happens to it.
			Throw New ApplicationException("clsDbPOD_Receipt.Insert: Error inserting record to table ""POD_Receipt"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
