' Reads rows of the Customer table through SqlClient and returns them in one of three typed forms:
' the set clsDsCustomer, the table clsDtCustomer, or the single row clsDrCustomer. Every method
' sends the same 63-column SELECT and differs only in how it narrows the result. It may filter by
' an Int32 bound as @ID, by SqlParameters built by the caller whose names double as column names,
' or not at all. Filters from parameters are joined with AND, and the Like variants switch string
' values from = to LIKE. Every failure except a thread abort reaches the caller as an
' ApplicationException that wraps the original.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomer

	''' <summary>
	''' Gets a DataSet from the Customer table in the RMHUtility database. Returns rows sorted as specified,
	''' matching the given parameters. Loads all fields.
	''' </summary>
	Friend Shared Function _
	GetDataSetLikeSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer

		' The SQL is built in three stages: the fixed column list, then an optional WHERE from
		' aspParams, then the checked ORDER BY text.
		Dim sSql As String
		Dim sp As SqlParameter

		Try

			' One condition per parameter; they are joined with AND, so a row must satisfy every
			' one of them to be returned.
			Dim Where As New List(Of String)

			' Columns are named one by one, and each method in this class repeats the same list. A
			' column added to Customer is therefore not read until it is added to every copy.
			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' Each parameter name is both the placeholder and, without its '@', the column name,
			' so it must match a Customer column. Example: @LastName holding "Sm%" and @StoreID
			' holding 3 give " WHERE [LastName] LIKE @LastName AND [StoreID] = @StoreID".
			For Each sp In aspParams
				' This check runs inside the Try, so the caller never sees this exception
				' directly. It arrives wrapped by the general catch below, with this text inside
				' the outer message.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' The choice rests on the runtime type of Value. A String picks LIKE, so the
				' caller puts any % or _ wildcards into the value itself; a number, date or
				' Boolean picks =. A value of Nothing is not a String, so it also picks =.
				If TypeOf (sp.Value) Is String Then
					' Trim("@"c) strips '@' from both ends of the name, not only the front, so
					' "@City" yields the column text "[City]".
					Where.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					Where.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			' With no parameters the WHERE is left out entirely and every row of Customer comes
			' back.
			If Where.Count > 0 Then _
				sSql = sSql & " WHERE " & Join(Where.ToArray, " AND ")

			' The sort text is joined into the SQL as text rather than passed as a parameter, so
			' it is checked first. CheckOrderBy turns Nothing or an empty string into
			' "(SELECT NULL)", which leaves the order unspecified.
			strOrderBy = CheckOrderBy(strOrderBy)
			' ORDER BY is appended unconditionally, even when there is no WHERE, so the query
			' depends on CheckOrderBy handing back a usable sort expression.
			sSql = sSql & " ORDER BY " & strOrderBy

			' The caller's parameter objects themselves are added to this command, so their names
			' must be exactly the placeholders written into the WHERE text above.
			Using scCommand As New SqlCommand(sSql, scConnection)
				scCommand.Parameters.AddRange(aspParams)
				' Fill opens the connection if it is closed and closes it again afterwards; a
				' connection that is already open is left open.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' The new set becomes the return value only just before Fill. If Fill throws,
					' the catch raises instead of returning, so no partly filled set reaches the
					' caller.
					GetDataSetLikeSort = New clsDsCustomer()
					' Rows go into the table named "Customer" in the set; Fill adds a table of
					' that name if the set has none.
					sdaAdapter.Fill(GetDataSetLikeSort, "Customer")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged, ahead of the general catch, so it is never
			' wrapped in an ApplicationException.
			Throw
		Catch ex As Exception
			' Every other error is rethrown as an ApplicationException, including the '@' check
			' and a CheckOrderBy rejection. Its message ends with the original message, and the
			' original is kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets a DataSet from the Customer table in the RMHUtility database containing
	''' the row with the given ID. Loads all fields.
	''' </summary>
	Friend Shared Function _
	GetDataSet( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Int32) As clsDsCustomer

		' The SQL text here is fixed; the only part that varies is the value bound to @ID.
		Dim sSql As String

		Try

			' Same column list as the other readers in this class. The WHERE returns the rows
			' whose ID equals the argument, or none.
			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer] " & _
					"WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(sSql, scConnection)
				' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
				' int.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					GetDataSet = New clsDsCustomer()
					' When no row matches, the caller still gets a set; its Customer table is
					' simply empty rather than Nothing.
					sdaAdapter.Fill(GetDataSet, "Customer")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The wrapping here matches GetDataSetLikeSort: the outer message carries the original
			' text and InnerException holds the original exception.
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Gets a DataSet from the Customer table in the RMHUtility database containing
	''' the row with the given ID, in the sort order specified. Loads all fields.
	''' </summary>

	Friend Shared Function _
	GetDataSetSort( _
			ByVal strOrderBy As String, _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Int32) As clsDsCustomer

		Dim sSql As String

		Try

			' The sort text is checked before the SQL is built. A rejected clause raises
			' ApplicationException, which the catch below wraps once more. An empty clause becomes
			' "(SELECT NULL)", which leaves the order unspecified.
			strOrderBy = CheckOrderBy(strOrderBy)
			' Only the ID is a bound parameter. The checked sort text is concatenated straight
			' after "ORDER BY", so it must already be valid SQL for this column list.
			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer] " & _
					"WHERE [ID] = @ID ORDER BY " & strOrderBy

			' A rejected sort never reaches this point, because CheckOrderBy runs before the
			' command exists.
			Using scCommand As New SqlCommand(sSql, scConnection)
				' @ID is bound the same way as in GetDataSet, so the same ID value gives the same
				' matching rows here, only ordered.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					GetDataSetSort = New clsDsCustomer()
					' As in GetDataSet, no match gives a set with an empty Customer table, not
					' Nothing.
					sdaAdapter.Fill(GetDataSetSort, "Customer")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Errors are wrapped with the original kept as InnerException, as in the other
			' readers.
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet from the Customer table in the RMHUtility database containing
	''' the row with the given ID.  This single-table version is quicker 
	''' for retrieving a single row and generally should be used.
	''' </summary>
	Friend Shared Function _
	GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal intID As Int32) As clsDsCustomer

		Dim sSql As String

		Try

			' The SQL, binding and fill match GetDataSet. Only the method name written into the
			' error message differs.
			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(sSql, scConnection)
				' The Int32 argument is sent as an int parameter, never joined into the SQL text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					GetRecord = New clsDsCustomer()
					' The result is a full clsDsCustomer, and its Customer table holds only the
					' rows matching the ID.
					sdaAdapter.Fill(GetRecord, "Customer")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message names GetRecord, and the original exception is kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet from the Customer table in the RMHUtility database, filtered
	''' as specified.
	''' This single-table version is quicker if you're retrieving data from only one table.
	''' </summary>

	Friend Shared Function _
	GetRecord( _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer

		' Unlike the Like variants, every filter built here uses =.
		Dim sSql As String
		Dim sp As SqlParameter

		Try

			Dim Where As New List(Of String)

			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' Every parameter is compared with =, whatever its value type. A string value holding
			' % or _ is therefore matched as plain text, not as a wildcard; use GetRecordLike for
			' pattern matching.
			For Each sp In aspParams
				' As in GetDataSetLikeSort, a missing '@' raises inside the Try and so reaches the
				' caller wrapped.
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Example: @AccountNumber holding "1001" yields "[AccountNumber] =
				' @AccountNumber".
				Where.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' No parameters means no WHERE, so every row of Customer is returned.
			If Where.Count > 0 Then _
				sSql = sSql & " WHERE " & Join(Where.ToArray, " AND ")

			Using scCommand As New SqlCommand(sSql, scConnection)
				' The same parameter objects are bound that were used to name the columns, so
				' placeholders and values cannot drift apart.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					GetRecord = New clsDsCustomer()
					' Rows fill the set's "Customer" table; no ORDER BY is sent, so row order is
					' whatever the server returns.
					sdaAdapter.Fill(GetRecord, "Customer")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException under a message naming GetRecord.
			Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet from the Customer table in the RMHUtility database, filtered
	''' as specified. String values are matched with LIKE.
	''' This single-table version is quicker if you're retrieving data from only one table.
	''' </summary>

	Friend Shared Function _
	GetRecordLike( _
			ByVal scConnection As SqlConnection, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer

		Dim sSql As String
		Dim sp As SqlParameter

		Try

			Dim Where As New List(Of String)

			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' The filter rule is the one in GetDataSetLikeSort: String values use LIKE and all
			' other values use =. There is no ORDER BY, so the rows are not sorted.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				' Example: @City holding "Hel%" matches every city starting with "Hel"; @City
				' holding "Helsinki" without wildcards matches only that whole text.
				If TypeOf (sp.Value) Is String Then
					Where.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					Where.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next

			' With no parameters the query reads the whole Customer table.
			If Where.Count > 0 Then _
				sSql = sSql & " WHERE " & Join(Where.ToArray, " AND ")

			Using scCommand As New SqlCommand(sSql, scConnection)
				' The parameters are bound after the WHERE text is complete. Each placeholder
				' written above therefore has a matching value in the collection.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					GetRecordLike = New clsDsCustomer()
					sdaAdapter.Fill(GetRecordLike, "Customer")
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message names GetRecord although this is the Like variant; the original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetRecord: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Selects the first row from the Customer table.
	''' </summary>
	''' 
	''' <returns>   Returns the clsDrCustomer object </returns>
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction) As clsDbCustomer.clsDrCustomer

		Dim sSql As String

		' Nothing is the result for an empty table. It is set before the Try, so that case returns
		' normally rather than raising.
		GetDataRow = Nothing
		Try

			' No WHERE or ORDER BY is added to this SQL, so every row is read and which one comes
			' first is decided by the server.
			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' The transaction is attached to the command. SqlClient requires this when the
			' connection has a pending local transaction, and it accepts Nothing when there is
			' none.
			Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' The typed table is disposed when this block ends, but the returned row still
					' belongs to it.
					Using dt As New clsDtCustomer()
						' Fill loads every row of Customer, although only one is returned.
						sdaAdapter.Fill(dt)
						' The CType relies on clsDtCustomer creating its rows as clsDrCustomer.
						If dt.Rows.Count > 0 Then _
							GetDataRow = CType(dt.Rows(0), clsDrCustomer)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original error is kept as InnerException under a message naming GetDataRow.
			Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Selects a single row from the Customer table.
	''' </summary>
	''' 
	''' <returns>   Returns the clsDrCustomer object </returns>
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDrCustomer

		Dim sSql As String
		Dim spParam As SqlParameter

		' Nothing is returned when no row matches the filters; an exception only comes from an
		' actual failure.
		GetDataRow = Nothing
		Try

			Dim Where As New List(Of String)

			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' Each parameter name must start with '@' and name a Customer column. Conditions are
			' joined with AND, and every one uses =.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Example: @ID holding 7 and @StoreID holding 2 give "[ID] = @ID AND [StoreID] =
				' @StoreID".
				Where.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters this overload behaves like the one without a ParamArray and reads
			' the whole table.
			If Where.Count > 0 Then _
				sSql = sSql & " WHERE " & Join(Where.ToArray, " AND ")

			' The transaction argument is passed with the command, as in the overload above, so
			' the read can run inside a caller's open transaction.
			Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtCustomer()
						' Every matching row is loaded even though only one is kept.
						sdaAdapter.Fill(dt)
						' When several rows match, only the first is returned and the rest are
						' dropped without notice. With no ORDER BY, which one is first is up to
						' the server.
						If dt.Rows.Count > 0 Then _
							GetDataRow = CType(dt.Rows(0), clsDrCustomer)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wrapped as elsewhere, with the original error kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Selects a single row from the Customer table. String values are matched with LIKE.
	''' </summary>
	''' 
	''' <returns>   Returns the clsDrCustomer object </returns>
	Friend Shared Function GetDataRowLike( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDbCustomer.clsDrCustomer

		Dim sSql As String
		Dim spParam As SqlParameter

		' The default of Nothing covers the case where no row matches.
		GetDataRowLike = Nothing
		Try

			Dim Where As New List(Of String)

			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' The same '@' rule and String-means-LIKE choice as GetRecordLike, applied inside the
			' caller's transaction.
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The LIKE test depends on the value's runtime type, not on the parameter's
				' SqlDbType, so a String value always gets LIKE.
				If TypeOf (spParam.Value) Is String Then
					Where.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					Where.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' No parameters means no filter, and the first row of the whole table is returned.
			If Where.Count > 0 Then _
				sSql = sSql & " WHERE " & Join(Where.ToArray, " AND ")

			Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
				' The parameter objects are added to this command's collection, binding the values
				' that the LIKE and = conditions refer to.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtCustomer()
						sdaAdapter.Fill(dt)
						' A broad pattern can match many rows, but only the first one loaded is
						' returned.
						If dt.Rows.Count > 0 Then _
							GetDataRowLike = CType(dt.Rows(0), clsDrCustomer)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The message names GetDataRow although this is GetDataRowLike; the original error is
			' kept as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Selects the record with the given ID from the Customer table. Selects all fields.
	''' </summary>
	Friend Shared Function GetDataRow( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction, _
			ByVal intID As Int32) As clsDbCustomer.clsDrCustomer

		Dim sSql As String

		' Nothing means no row has this ID.
		GetDataRow = Nothing
		Try

			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer] WHERE [ID] = @ID"

			Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
				' The ID is bound as an int parameter; it is never joined into the SQL text.
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Using dt As New clsDtCustomer()
						sdaAdapter.Fill(dt)
						' If more than one row had the same ID, only the first loaded would be
						' returned. The cast again relies on clsDtCustomer creating its rows as
						' clsDrCustomer.
						If dt.Rows.Count > 0 Then _
							GetDataRow = CType(dt.Rows(0), clsDrCustomer)
					End Using
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original error is kept as InnerException under a message naming GetDataRow.
			Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Selects all rows from the Customer table.
	''' </summary>
	''' 
	''' <returns>   Returns a clsDtCustomer holding the table rows. </returns>
	Friend Shared Function GetDataTable( _
			ByVal scConnection As SqlConnection, _
			ByVal stTransaction As SqlTransaction) As clsDbCustomer.clsDtCustomer

		Dim sSql As String

		Try

			' No WHERE or ORDER BY is added, so the whole Customer table is read in no set order.
			sSql = "SELECT " & _
					"[AccountNumber], " & _
					"[AccountTypeID], " & _
					"[Address2], " & _
					"[AssessFinanceCharges], " & _
					"[Company], " & _
					"[Country], " & _
					"[CustomDate1], " & _
					"[CustomDate2], " & _
					"[CustomDate3], " & _
					"[CustomDate4], " & _
					"[CustomDate5], " & _
					"[CustomNumber1], " & _
					"[CustomNumber2], " & _
					"[CustomNumber3], " & _
					"[CustomNumber4], " & _
					"[CustomNumber5], " & _
					"[CustomText1], " & _
					"[CustomText2], " & _
					"[CustomText3], " & _
					"[CustomText4], " & _
					"[CustomText5], " & _
					"[GlobalCustomer], " & _
					"[HQID], " & _
					"[LastStartingDate], " & _
					"[LastClosingDate], " & _
					"[LastUpdated], " & _
					"[LimitPurchase], " & _
					"[LastClosingBalance], " & _
					"[PrimaryShipToID], " & _
					"[State], " & _
					"[StoreID], " & _
					"[ID], " & _
					"[LayawayCustomer], " & _
					"[Employee], " & _
					"[FirstName], " & _
					"[LastName], " & _
					"[Address], " & _
					"[City], " & _
					"[Zip], " & _
					"[AccountBalance], " & _
					"[CreditLimit], " & _
					"[TotalSales], " & _
					"[AccountOpened], " & _
					"[LastVisit], " & _
					"[TotalVisits], " & _
					"[TotalSavings], " & _
					"[CurrentDiscount], " & _
					"[PriceLevel], " & _
					"[TaxExempt], " & _
					"[Notes], " & _
					"[Title], " & _
					"[EmailAddress], " & _
					"[DBTimeStamp], " & _
					"[TaxNumber], " & _
					"[PictureName], " & _
					"[DefaultShippingServiceID], " & _
					"[PhoneNumber], " & _
					"[FaxNumber], " & _
					"[CashierID], " & _
					"[SalesRepID], " & _
					"[Vouchers], " & _
					"[SyncGuid], " & _
					"[EncryptedPassword] " & _
					"FROM [Customer]"

			' The transaction argument lets the read run inside a caller's pending transaction;
			' Nothing is accepted when there is none.
			Using scCommand As New SqlCommand(sSql, scConnection, stTransaction)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' Unlike the row readers, this table is not disposed here. It becomes the
					' return value, and the caller then owns it.
					GetDataTable = New clsDtCustomer()
					' Fill is given the typed table directly, with no table name, so the rows land
					' in clsDtCustomer itself.
					sdaAdapter.Fill(GetDataTable)
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' The original error is kept as InnerException under a message naming GetDataTable.
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

End Class
