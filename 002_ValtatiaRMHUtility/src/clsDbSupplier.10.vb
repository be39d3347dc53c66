' Reads rows of the Supplier table through ADO.NET into typed containers: a clsDsSupplier data
' set, a single clsDbSupplier.clsDrSupplier row, or a clsDbSupplier.clsDtSupplier table. Each
' method builds one SELECT over the same fixed column list. Some add a WHERE clause built from the
' caller's SqlParameter names, using equality, or LIKE and IS NULL in the Like variants, and some
' append a caller-supplied ORDER BY. A SqlDataAdapter then fills the result. The connection always
' comes from the caller and no method opens or closes it, so Fill manages its state. Only the row
' and table methods pass the caller's SqlTransaction to the command.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

	'--------------------------------------------------------------------------------------------------------
	' Supplier GetDataSet selection methods


	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

		' Returns a data set filtered by equality on every passed parameter and sorted by
		' strOrderBy; with no parameters it returns the whole table in that order.
		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			' The column list is identical in every method, so a column change must be made in all
			' of them and kept in step with the typed data set's Supplier table.
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				' The column name is derived from the parameter name, so the name must carry the
				' '@' prefix that SQL Server needs; a name like "City" is rejected here before any
				' SQL runs.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes '@' from both ends, so "@City" becomes the clause "[City] = @City";
				' two parameters "@City" and "@State" end up as "[City] = @City AND [State] =
				' @State" after the Join below.
				asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With an empty parameter array no WHERE is added and every Supplier row is returned.
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			' strOrderBy is inserted into the SQL text as is, so it must already be a valid ORDER
			' BY list such as "[SupplierName] DESC"; an empty string makes the statement fail when
			' Fill runs, and that error reaches the catch below.
			stSql &= " ORDER BY " & strOrderBy
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				' The caller's own parameter objects are bound here, and their names match the
				' placeholders written into the WHERE text above.
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					' The data set is created before Fill, and Fill loads the rows into its table
					' named "Supplier"; if Fill throws, the catch replaces the result with an
					' exception.
					GetDataSetSort = New clsDsSupplier
					sdaSqlAdapter.Fill(GetDataSetSort, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			' Rethrows the thread abort as it is, so the general handler below never wraps it as a
			' data error.
			Throw

		Catch exAny As Exception
			' Every other failure, including the missing '@' error thrown above, is wrapped with
			' the table name while the original stays the inner exception.
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Returns a data set filtered by the Like rules on every passed parameter, with no ORDER BY,
	''' so row order is left to the server.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values get LIKE, and no wildcards are added here, so the caller must
				' put them in the value. A DBNull value gives IS NULL.
				If TypeOf (spParam.Value) Is String Then
					' For example "@SupplierName" with the value "Ac%" gives "[SupplierName] LIKE
					' @SupplierName", which matches names starting with "Ac".
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is DBNull Then
					' The SQL text never references this parameter, but it is still added to the
					' command with the others below.
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					' Numbers, dates and any other non-String value compare exactly; for example
					' an Int32 5 in "@CurrencyID" gives "[CurrencyID] = @CurrencyID".
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' Conditions are always joined with AND, so a row must satisfy every parameter to be
			' returned.
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetDataSetLike = New clsDsSupplier
					sdaSqlAdapter.Fill(GetDataSetLike, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Combines the Like filter of GetDataSetLike with the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The test is on the runtime type of Value, so a number passed as a String such as
				' "5" is compared with LIKE rather than =.
				If TypeOf (spParam.Value) Is String Then
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is DBNull Then
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' WHERE has to come before ORDER BY, which is why the sort text is appended only after
			' the conditions are joined.
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			' As in the other sorted method, strOrderBy must be a ready-made ORDER BY list,
			' because it goes into the SQL unchanged.
			stSql &= " ORDER BY " & strOrderBy
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetDataSetLikeSort = New clsDsSupplier
					sdaSqlAdapter.Fill(GetDataSetLikeSort, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Fetches the suppliers whose ID equals intID into a new data set; when no row matches, the
	''' data set's Supplier table is simply empty.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsSupplier

		Try
			Dim stSql As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				' AddWithValue takes the SQL type from the Int32 argument, so the @ID placeholder
				' in the fixed WHERE clause gets an int parameter.
				cmSqlSelect.Parameters.AddWithValue("@ID", intID)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetDataSet = New clsDsSupplier
					sdaSqlAdapter.Fill(GetDataSet, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsSupplier

		Try
			' The ORDER BY goes after the WHERE clause in the one concatenated string, so the sort
			' text cannot add further conditions.
			Dim stSql As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				cmSqlSelect.Parameters.AddWithValue("@ID", intID)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetDataSetSort = New clsDsSupplier
					sdaSqlAdapter.Fill(GetDataSetSort, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Runs the same ID query as GetDataSet and also returns a whole data set, not a single row;
	''' only the method name in the error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDsSupplier

		Try
			Dim stSql As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				cmSqlSelect.Parameters.AddWithValue("@ID", intID)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetRecord = New clsDsSupplier
					sdaSqlAdapter.Fill(GetRecord, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Equality filter on every passed parameter, with no sort, returned as a data set; an empty
	''' parameter array returns all rows.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Each parameter becomes an exact match; a DBNull value here compares with =, not
				' IS NULL, so it does not select rows whose column is NULL.
				asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetRecord = New clsDsSupplier
					sdaSqlAdapter.Fill(GetRecord, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try
	End Function


	''' <summary>
	''' Same filter rules as GetDataSetLike, returned as a data set; only the error message prefix
	''' differs.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' String values go to LIKE, DBNull to IS NULL and anything else to =, matching the
				' other Like methods.
				If TypeOf (spParam.Value) Is String Then
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is DBNull Then
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using cmSqlSelect As New SqlCommand(stSql, scConnection)
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetRecordLike = New clsDsSupplier
					sdaSqlAdapter.Fill(GetRecordLike, "Supplier")
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function

	'--------------------------------------------------------------------------------------------------------
	' Supplier GetDataRow selection methods


	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbSupplier.clsDrSupplier

		' Starts as Nothing so that a query returning no rows hands back Nothing instead of a row.
		GetDataRow = Nothing

		Try
			' No WHERE is applied, so this overload reads the whole table only to return its first
			' row.
			Dim stSql As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			' The caller's transaction goes to the command; SqlClient refuses to run a command
			' without the matching transaction while its connection has one pending, and Nothing
			' is accepted when there is none.
			Using cmSqlSelect As New SqlCommand(stSql, scConnection, stTransaction)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					' The row returned below still belongs to this table object even after the
					' Using block disposes the table.
					Using dtTable As New clsDbSupplier.clsDtSupplier
						sdaSqlAdapter.Fill(dtTable)
						' Only the first row is kept and any others are dropped; with no ORDER BY,
						' which row comes first is up to the server.
						If dtTable.Rows.Count > 0 Then
							GetDataRow = CType(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Returns the first row that matches every passed parameter by equality, or Nothing when none
	''' matches, running inside the caller's transaction.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbSupplier.clsDrSupplier

		GetDataRow = Nothing

		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example "@Code" with value "A1" gives "[Code] = @Code"; with no parameters
				' the method behaves like the overload without a filter and returns the first row
				' of the whole table.
				asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using cmSqlSelect As New SqlCommand(stSql, scConnection, stTransaction)
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					Using dtTable As New clsDbSupplier.clsDtSupplier
						sdaSqlAdapter.Fill(dtTable)
						' More than one matching row is not an error; all rows after the first are
						' ignored.
						If dtTable.Rows.Count > 0 Then
							GetDataRow = CType(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Returns the first row matching the Like rules, or Nothing, running inside the caller's
	''' transaction.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbSupplier.clsDrSupplier

		GetDataRowLike = Nothing

		Try
			Dim stSql As String
			Dim spParam As SqlParameter
			Dim asWhere As New List(Of String)
			stSql = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Uses the same rule as the other Like methods: DBNull gives IS NULL and any other
				' non-String value falls back to =.
				If TypeOf (spParam.Value) Is String Then
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				ElseIf TypeOf (spParam.Value) Is DBNull Then
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] IS NULL")
				Else
					asWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If asWhere.Count > 0 Then stSql &= " WHERE " & Join(asWhere.ToArray, " AND ")
			Using cmSqlSelect As New SqlCommand(stSql, scConnection, stTransaction)
				cmSqlSelect.Parameters.AddRange(aspParams)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					Using dtTable As New clsDbSupplier.clsDtSupplier
						sdaSqlAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							' Which row comes first is not defined here either, because no ORDER
							' BY is added.
							GetDataRowLike = CType(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function


	''' <summary>
	''' Looks up a single supplier by ID inside the caller's transaction and returns its row, or
	''' Nothing when that ID is absent.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDbSupplier.clsDrSupplier

		GetDataRow = Nothing

		Try
			Dim stSql As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"
			Using cmSqlSelect As New SqlCommand(stSql, scConnection, stTransaction)
				' The @ID parameter is created here from intID rather than passed in by the
				' caller, so its name always matches the placeholder in the fixed WHERE.
				cmSqlSelect.Parameters.AddWithValue("@ID", intID)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					Using dtTable As New clsDbSupplier.clsDtSupplier
						sdaSqlAdapter.Fill(dtTable)
						If dtTable.Rows.Count > 0 Then
							GetDataRow = CType(dtTable.Rows(0), clsDbSupplier.clsDrSupplier)
						End If
					End Using
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function

	'--------------------------------------------------------------------------------------------------------
	' Supplier GetDataTable selection methods

	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbSupplier.clsDtSupplier

		' Loads every Supplier row into a new typed table using the caller's transaction; with no
		' rows it returns an empty table, not Nothing.
		Try
			Dim stSql As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
			Using cmSqlSelect As New SqlCommand(stSql, scConnection, stTransaction)
				Using sdaSqlAdapter As New SqlDataAdapter(cmSqlSelect)
					GetDataTable = New clsDbSupplier.clsDtSupplier
					' The table is not disposed here because ownership passes to the caller along
					' with the return value.
					sdaSqlAdapter.Fill(GetDataTable)
				End Using
			End Using

		Catch exThis As Threading.ThreadAbortException
			Throw

		Catch exAny As Exception
			' Failures are wrapped the same way as in the other methods, naming GetDataTable in
			' the message and keeping the original as the inner exception.
			Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & exAny.Message, exAny)

		End Try

	End Function

End Class
