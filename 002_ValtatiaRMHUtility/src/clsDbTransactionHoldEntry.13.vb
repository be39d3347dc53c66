' Loads rows of the TransactionHoldEntry table into a caller's DataSet, in every overload into a
' DataTable named "TransactionHoldEntry" with the same fixed column list. The overloads differ in
' three ways: the filter (none, a single ID, or SqlParameters turned into AND-joined column
' conditions), whether an ORDER BY key is added, and the connection used. Four overloads open
' their own connection from mdlDeclaration.g_strConnectionString, the rest run on a connection the
' caller passes, and two of those also take a transaction. Every sort key other than Nothing is
' checked against cstrOrderByPattern before it is written into the SQL text. Any failure except
' ThreadAbortException reaches the caller as an ApplicationException that wraps the original.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

	''' <summary>
	''' Retrieve data from table "TransactionHoldEntry" WHERE field(s) LIKE criteria
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="aspParams">Variable number of SqlParameter objects containing search criteria</param>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)

		' Everything inside this Try, including the parameter-name check below, ends up in the
		' wrapping catch at the bottom, so callers only ever see ApplicationException or
		' ThreadAbortException.
		Try

			Dim strSQL As String
			' Holds one condition per parameter, in the order the caller passed them; they are
			' joined with AND, so a row must satisfy every condition.
			Dim lstWhere As New List(Of String)

			' The DataTable receives exactly these columns in this order. Code that reads rows by
			' name or index depends on this list, and any column added here must exist in the
			' database table or the query fails.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			' Example: parameters @StoreID = 3 and @Description = "Gift%" produce "[StoreID] =
			' @StoreID AND [Description] LIKE @Description" after the WHERE.
			For Each Parameter As SqlParameter In aspParams
				' The parameter name serves twice, once as the SQL placeholder and once, without
				' the '@', as the column name. A name without the leading '@' would not be a valid
				' placeholder, so it is rejected before any SQL runs.
				If Not Parameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
				End If
				' Only a value whose runtime type is String is compared with LIKE, so % and _
				' inside it act as SQL wildcards. A string without wildcards therefore behaves
				' like an equality test.
				If TypeOf Parameter.Value Is String Then
					' Trim removes '@' from both ends of the name, and the rest goes between the
					' brackets unchanged, so the parameter name must match the column name
					' exactly, apart from letter case where the database collation ignores it.
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
				Else
					' Numbers, dates, Nothing and DBNull all take this branch. With SQL Server's
					' default null handling, "= NULL" matches no rows, so a DBNull criterion
					' returns nothing rather than the rows where that column is null.
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
				End If
			Next

			' With no parameters the query has no WHERE clause and loads the whole table.
			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' This overload owns its connection. The Using block disposes it even when the query
			' throws, so no connection is left open on failure.
			Using cnDB As New SqlConnection(mdlDeclaration.g_strConnectionString)
				cnDB.Open()
				Using cmDB As New SqlCommand(strSQL, cnDB)
					' Each placeholder written into the WHERE clause is matched by the same
					' SqlParameter object added here. ADO.NET refuses a parameter that already
					' belongs to another command's collection.
					cmDB.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(cmDB)
						' Fill adds the table if the DataSet lacks it. Otherwise it appends rows
						' to the existing table, or refreshes rows that match on the table's
						' primary key if one is defined, so calling twice on one DataSet can
						' double the rows.
						sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
					End Using
				End Using
				' Closing explicitly happens only on the success path; on an exception the
				' disposal at End Using closes the connection instead.
				cnDB.Close()
			End Using

		Catch thread As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort is not disguised as a data error by the
			' wrapping catch below.
			Throw
		Catch ex As Exception
			' The same message prefix is used by every overload here. The original exception is
			' kept as InnerException, including the ApplicationException raised by the
			' parameter-name check.
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve data from table "TransactionHoldEntry" WHERE field(s) LIKE criteria
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="aspParams">Variable number of SqlParameter objects containing search criteria</param>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

		' Same WHERE building as the first FillLike, with an optional sort key appended after the
		' conditions.
		Try

			Dim strSQL As String
			Dim lstWhere As New List(Of String)

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			For Each Parameter As SqlParameter In aspParams
				If Not Parameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
				End If
				If TypeOf Parameter.Value Is String Then
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
				Else
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				' The WHERE clause has to be completed before ORDER BY is appended, because SQL
				' Server requires SELECT, WHERE, ORDER BY in that order.
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Only column names, each optionally followed by ASC or DESC, pass this check.
			' "[TransactionTime] DESC, [ID]" and "[TransactionHoldEntry].[ID]" are accepted, while
			' a semicolon, quote, parenthesis or hyphen is rejected. The key is then appended to
			' the SQL text exactly as written, so it must also be valid ORDER BY syntax for this
			' table.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				' Raised before any connection is opened, so a rejected key never reaches the
				' database. The catch below wraps it like any other failure.
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If
			' A key that is Nothing, empty or only whitespace leaves the query unsorted. Example:
			' "[TransactionTime] DESC" yields "... WHERE [StoreID] = @StoreID ORDER BY
			' [TransactionTime] DESC".
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

			Using cnDB As New SqlConnection(mdlDeclaration.g_strConnectionString)
				cnDB.Open()
				Using cmDB As New SqlCommand(strSQL, cnDB)
					cmDB.Parameters.AddRange(aspParams)
					Using sdaDataAdapter As New SqlDataAdapter(cmDB)
						sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
					End Using
				End Using
				cnDB.Close()
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve Single record
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="intID">Record ID</param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)

		Try

			Dim strSQL As String

			' The ID filter is fixed in the SQL text, so callers only supply the number; an ID
			' with no row adds no rows to the DataSet.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]" & _
				" WHERE [ID] = @ID"

			Using cnDB As New SqlConnection(mdlDeclaration.g_strConnectionString)
				cnDB.Open()
				Using cmDB As New SqlCommand(strSQL, cnDB)
					' AddWithValue infers the SQL type from the VB Integer, so @ID is sent as an
					' int.
					cmDB.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlDataAdapter(cmDB)
						sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
					End Using
				End Using
				cnDB.Close()
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve Single record
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="intID">Record ID</param>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)

		Try

			Dim strSQL As String

			' Nothing skips the pattern check entirely. An empty or whitespace-only string is
			' still tested against cstrOrderByPattern, and only if it passes is it swapped for the
			' placeholder sort below.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

			' The ORDER BY is already part of strSQL here, so the connection is opened only after
			' the key has passed validation.
			Using cnDB As New SqlConnection(mdlDeclaration.g_strConnectionString)
				cnDB.Open()
				Using cmDB As New SqlCommand(strSQL, cnDB)
					cmDB.Parameters.AddWithValue("@ID", intID)
					Using sdaDataAdapter As New SqlDataAdapter(cmDB)
						sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
					End Using
				End Using
				cnDB.Close()
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve all records.
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="scConnection">SqlConnection</param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)

		' This and the following overloads take the caller's connection and never open, close or
		' dispose it. SqlDataAdapter.Fill opens a closed connection for the duration of the query
		' and closes it again, while an already open connection is left open.
		Try

			Dim strSQL As String

			' No WHERE clause: every row of the table is loaded.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			' No transaction is set on this command. On a connection with an active local
			' transaction, SqlCommand refuses to run without one, so callers inside a transaction
			' use the overload that takes stTransaction.
			Using cmDB As New SqlCommand(strSQL, scConnection)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve all records.
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="scConnection">SqlConnection</param>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)

		Try

			Dim strSQL As String

			' Validation comes before the SQL text is built, because the key is concatenated into
			' it directly below.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]" & _
				" ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

			' Only the command and adapter are disposed here; the caller's connection outlives
			' this call.
			Using cmDB As New SqlCommand(strSQL, scConnection)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve data from table "TransactionHoldEntry" WHERE field = criteria
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Variable number of SqlParameter objects containing search criteria</param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		Try

			Dim strSQL As String
			Dim lstWhere As New List(Of String)

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			' Unlike the FillLike overloads, every parameter here becomes an equality test,
			' strings included. A value such as "Gift%" therefore matches only the literal text
			' "Gift%", not values that start with "Gift".
			For Each Parameter As SqlParameter In aspParams
				If Not Parameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
				End If
				lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				' An empty parameter list again means no WHERE clause and the full table.
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmDB As New SqlCommand(strSQL, scConnection)
				' The caller's connection must be usable for this command; no transaction is
				' attached, so the same rule as the connection-only overload applies.
				cmDB.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve data from table "TransactionHoldEntry" WHERE field = criteria
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Variable number of SqlParameter objects containing search criteria</param>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		Try

			Dim strSQL As String
			Dim lstWhere As New List(Of String)

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			For Each Parameter As SqlParameter In aspParams
				If Not Parameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
				End If
				' Equality only, as in the matching Fill overload; the sort key is the only
				' addition.
				lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			' Checked after the WHERE clause is built but still before anything is sent to the
			' server.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

			Using cmDB As New SqlCommand(strSQL, scConnection)
				' Parameters are attached only after the SQL text is final, so each name in the
				' WHERE clause has its value by the time Fill runs.
				cmDB.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve data from table "TransactionHoldEntry" WHERE field LIKE criteria
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Variable number of SqlParameter objects containing search criteria</param>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		Try

			Dim strSQL As String
			Dim lstWhere As New List(Of String)

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			For Each Parameter As SqlParameter In aspParams
				If Not Parameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
				End If
				' Same String/LIKE rule as the own-connection FillLike: the runtime type of Value
				' decides, so a number stored as a string is matched with LIKE.
				If TypeOf Parameter.Value Is String Then
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
				Else
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					' Runs on the caller's connection, which Fill opens briefly if it is closed.
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve data from table "TransactionHoldEntry" WHERE field LIKE criteria
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="aspParams">Variable number of SqlParameter objects containing search criteria</param>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		Try

			Dim strSQL As String
			Dim lstWhere As New List(Of String)

			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			For Each Parameter As SqlParameter In aspParams
				If Not Parameter.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
				End If
				' Example: @Description = "%card" and @StoreID = 2 with key "[ID] DESC" give
				' "WHERE [Description] LIKE @Description AND [StoreID] = @StoreID ORDER BY [ID]
				' DESC", with the conditions in parameter order.
				If TypeOf Parameter.Value Is String Then
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
				Else
					lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If
			' Blank keys leave the result unsorted; a key that failed the pattern has already
			' thrown above.
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.Parameters.AddRange(aspParams)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve Single record
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="intID">Record ID</param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)

		Try

			Dim strSQL As String

			' Same single-ID query as the own-connection Fill, run on the caller's connection.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]" & _
				" WHERE [ID] = @ID"

			Using cmDB As New SqlCommand(strSQL, scConnection)
				' The ID is always passed as a parameter, never concatenated into the SQL text.
				cmDB.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve Single record
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="intID">Record ID</param>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)

		Try

			Dim strSQL As String

			' Validation precedes building strSQL because the key is inserted directly into the
			' ORDER BY clause below.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If

			' The ORDER BY is always present, with (SELECT NULL) standing in for a blank key.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

			Using cmDB As New SqlCommand(strSQL, scConnection)
				cmDB.Parameters.AddWithValue("@ID", intID)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve all records.
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="stTransaction">SqlTransaction</param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

		' The only difference from the connection-only Fill is that the command joins the caller's
		' transaction.
		Try

			Dim strSQL As String

			' Reads the whole table within the caller's transaction, so rows the transaction has
			' already written are visible to it.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"

			' Passing stTransaction enlists the command in the caller's transaction. The
			' transaction must belong to scConnection, or SqlCommand refuses to execute.
			Using cmDB As New SqlCommand(strSQL, scConnection, stTransaction)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Retrieve all records.
	''' </summary>
	''' <param name="dsDataSet">Dataset to return data in (add table to existing or pass empty dataset)</param>
	''' <param name="strOrderBy">Sort key</param>
	''' <param name="scConnection">SqlConnection</param>
	''' <param name="stTransaction">SqlTransaction</param>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)

		Try

			Dim strSQL As String

			' A rejected key throws before the command is created, so the caller's transaction has
			' run nothing from this method.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid sort key: " & strOrderBy)
			End If

			' Always ends in ORDER BY: the validated key, or (SELECT NULL) for a blank one.
			strSQL = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], " & _
				"[QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], " & _
				"[ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], " & _
				"[DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], " & _
				"[TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]" & _
				" ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

			' The transaction stays under the caller's control; it is neither committed nor rolled
			' back here, even when the query fails and the catch below wraps the error.
			Using cmDB As New SqlCommand(strSQL, scConnection, stTransaction)
				Using sdaDataAdapter As New SqlDataAdapter(cmDB)
					sdaDataAdapter.Fill(dsDataSet, "TransactionHoldEntry")
				End Using
			End Using

		Catch thread As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
		End Try

	End Sub

End Class
