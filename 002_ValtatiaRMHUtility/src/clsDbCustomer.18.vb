' Reads rows from the SQL Server Customer table into a caller's DataSet, always into a DataTable
' named "Customer" and always with the same fixed column list. The overloads differ in three ways:
' whether they open their own connection from g_strConnectionString or use one the caller
' supplies; whether the WHERE clause comes from an ID, from parameter names, or is absent; and
' whether an ORDER BY is appended. Parameter-driven overloads turn each SqlParameter's name into a
' column condition and then attach those same parameter objects to the command, so the names must
' match Customer columns. Every sort string passes through CheckOrderBy before it is joined into
' the SQL, and every failure except a thread abort reaches the caller as an ApplicationException
' that wraps the original.
Option Explicit On
Option Strict On

Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbCustomer

#Region "Fill DataSet"

#Region "Filters"
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		' Holds one condition string per parameter until they are joined into the WHERE clause.
		Dim lstFilters As New List(Of String)

		' The '@' check below also runs inside this Try. A bad parameter name therefore reaches
		' the caller wrapped in the generic ApplicationException, with the specific one as its
		' InnerException.
		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			' Parameters are handled in argument order, so the conditions appear in the SQL in the
			' order the caller passed them.
			For Each aspParam In aspParams
				' The same name serves as both the column source and the SQL placeholder, so a
				' name without '@' could not work as a parameter marker. It is rejected before any
				' SQL is sent.
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' Trim strips '@' from both ends, so "@City" yields "[City] = @City". The
				' bracketed name goes into the SQL text itself, so the parameter name must be an
				' existing Customer column. Only the value travels as a parameter.
				lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
			Next
			' With no conditions, the WHERE keyword is left out entirely, because "WHERE" followed
			' by nothing is invalid SQL.
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			' The sort is validated here, before the connection is opened, so a rejected sort
			' expression fails without touching the database.
			strSQL += " ORDER BY " & CheckOrderBy(strOrderBy)

			' Create the connection and command objects.
			Using scConnection As New SqlConnection(g_strConnectionString)
				' Because the connection is already open when Fill runs, the adapter leaves it
				' open. The Using block still disposes it if Fill throws.
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Set the parameter values.
					scCommand.Parameters.AddRange(aspParams)

					' Create the data adapter and fill the data set.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' Rows go into the DataSet's "Customer" table, which is created with these
						' columns if absent. An existing table is not cleared, so repeated calls
						' add rows to it, or refresh matching rows when a primary key is defined.
						sdaAdapter.Fill(dsDataSet, "Customer")
					End Using
				End Using
				' Closes the connection before the Using block disposes it. The Dispose at End
				' Using would also close it.
				scConnection.Close()
			End Using

		Catch exThread As ThreadAbortException
			' Rethrown unchanged so the catch below does not wrap a thread abort as a data error.
			Throw
		Catch exError As Exception
			' The message says "clsDbCustomer.Fill" for every overload here, so the stack trace,
			' not the message text, shows which overload failed.
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Works like the equality filter but without sorting, and string-valued parameters are matched
	''' with LIKE. The caller supplies any wildcards in the value: "Sm%" finds values starting with
	''' Sm, while "Smith" with no wildcard matches like equality.
	''' </summary>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		Dim lstFilters As New List(Of String)

		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				' The choice depends on the runtime type of Value, not on DbType. A String gives
				' LIKE; an Integer, a Date, Nothing or DBNull gives "=".
				If TypeOf aspParam.Value Is String Then
					' For example, @LastName with Value "Sm%" gives "[LastName] LIKE @LastName".
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " + aspParam.ParameterName)
				Else
					' For example, @StoreID with the Integer value 2 gives "[StoreID] = @StoreID".
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
				End If
			Next
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			' Create the connection and command objects.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Set the parameter values.
					scCommand.Parameters.AddRange(aspParams)

					' Create the data adapter and fill the data set.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						sdaAdapter.Fill(dsDataSet, "Customer")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Combines the LIKE rules of FillLike with an ORDER BY checked by CheckOrderBy, on a
	''' connection this method opens itself.
	''' </summary>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		Dim lstFilters As New List(Of String)

		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				If TypeOf aspParam.Value Is String Then
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " + aspParam.ParameterName)
				Else
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
				End If
			Next
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			' Appended after the WHERE clause, as SQL requires. For a sort of Nothing or blank
			' text, CheckOrderBy supplies a placeholder term so the clause stays valid.
			strSQL += " ORDER BY " & CheckOrderBy(strOrderBy)

			' Create the connection and command objects.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Set the parameter values.
					scCommand.Parameters.AddRange(aspParams)

					' Create the data adapter and fill the data set.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						sdaAdapter.Fill(dsDataSet, "Customer")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub
#End Region

	''' <summary>
	''' Reads the rows whose ID equals intID. If none match, the Customer table is still created
	''' when absent but gains no rows.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)

		Dim strSQL As String

		Try
			' The ID filter is fixed in the SQL text, and only its value is sent as a parameter.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID"

			' Create the connection and command objects.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Set the parameter values.
					scCommand.Parameters.AddWithValue("@ID", intID)

					' Create the data adapter and fill the data set.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						sdaAdapter.Fill(dsDataSet, "Customer")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThread As ThreadAbortException
			' Thread aborts pass through unwrapped here, as in every overload in this region.
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' The same ID lookup as Fill, with an ORDER BY added. The sort is checked while the SQL string
	''' is built, so an invalid sort throws before the connection opens.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)

		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

			' Create the connection and command objects.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSQL, scConnection)
					' Set the parameter values.
					scCommand.Parameters.AddWithValue("@ID", intID)

					' Create the data adapter and fill the data set.
					Using sdaAdapter As New SqlDataAdapter(scCommand)
						sdaAdapter.Fill(dsDataSet, "Customer")
					End Using
				End Using
				scConnection.Close()
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Reads the whole Customer table over a connection the caller owns. This method never opens,
	''' closes or disposes that connection.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)

		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			' Create the command object.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Create the data adapter and fill the data set.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					' If the caller passes a closed connection, SqlDataAdapter.Fill opens it for
					' the read and closes it afterwards. An open connection is left open.
					sdaAdapter.Fill(dsDataSet, "Customer")
				End Using
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Reads the whole table, sorted, over a connection the caller owns.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)

		Dim strSQL As String

		Try
			' CheckOrderBy runs while this string is built, so a rejected sort never creates the
			' command.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer] ORDER BY " & CheckOrderBy(strOrderBy)

			' Create the command object.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Create the data adapter and fill the data set.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					sdaAdapter.Fill(dsDataSet, "Customer")
				End Using
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Builds the equality filter exactly as the first FillSort does, but without sorting, and runs
	''' it on the caller's connection.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		Dim lstFilters As New List(Of String)

		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' For example, @AccountNumber gives "[AccountNumber] = @AccountNumber".
				lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
			Next
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			' Create the command object.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Set the parameter values.
				scCommand.Parameters.AddRange(aspParams)

				' Create the data adapter and fill the data set.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					sdaAdapter.Fill(dsDataSet, "Customer")
				End Using
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Equality filter plus a checked sort, on a connection the caller owns. The sort is appended
	''' only after the WHERE clause is complete.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		Dim lstFilters As New List(Of String)

		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
			Next
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			strSQL += " ORDER BY " & CheckOrderBy(strOrderBy)

			' Create the command object.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Set the parameter values.
				scCommand.Parameters.AddRange(aspParams)

				' Create the data adapter and fill the data set.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					sdaAdapter.Fill(dsDataSet, "Customer")
				End Using
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' Uses LIKE for string values and "=" for all others, on the caller's connection and without
	''' sorting.
	''' </summary>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		Dim lstFilters As New List(Of String)

		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				' As in FillLike, the runtime type of Value decides: a String value gets LIKE, and
				' any other value, including Nothing, gets "=".
				If TypeOf aspParam.Value Is String Then
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " + aspParam.ParameterName)
				Else
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
				End If
			Next
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			' Create the command object.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Set the parameter values.
				scCommand.Parameters.AddRange(aspParams)

				' Create the data adapter and fill the data set.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					sdaAdapter.Fill(dsDataSet, "Customer")
				End Using
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	''' <summary>
	''' The fullest variant: LIKE or equality filters, a checked sort, and the caller's connection.
	''' </summary>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

		' Declare local variables.
		Dim strSQL As String
		Dim aspParam As SqlParameter
		Dim lstFilters As New List(Of String)

		Try
			' Set strSQL to be the SELECT statement.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] FROM [Customer]"

			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If

				If TypeOf aspParam.Value Is String Then
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " + aspParam.ParameterName)
				Else
					lstFilters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " + aspParam.ParameterName)
				End If
			Next
			If lstFilters.Count > 0 Then
				strSQL += " WHERE " & Join(lstFilters.ToArray, " AND ")
			End If

			' Placed last because ORDER BY has to follow the WHERE clause.
			strSQL += " ORDER BY " & CheckOrderBy(strOrderBy)

			' Create the command object.
			Using scCommand As New SqlCommand(strSQL, scConnection)
				' Set the parameter values.
				scCommand.Parameters.AddRange(aspParams)

				' Create the data adapter and fill the data set.
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					sdaAdapter.Fill(dsDataSet, "Customer")
				End Using
			End Using

		Catch exThread As ThreadAbortException
			Throw
		Catch exError As Exception
			Throw New ApplicationException("clsDbCustomer.Fill: Error retrieving data from table ""Customer"": " & exError.Message, exError)
		End Try

	End Sub

	' Allow only column names, brackets, commas, dots and spaces in a sort expression.
	Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
		' A sort of Nothing skips the pattern test and falls through to the placeholder. Any other
		' string, including empty or blank text, must match cstrOrderByPattern, ignoring case, or
		' the call fails. The returned text is joined straight into the SQL, so this check is what
		' stands between the caller's sort text and the query.
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
			' Thrown inside the callers' Try blocks, so callers receive it wrapped in their
			' ApplicationException.
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If
		' A blank sort expression still needs a term after ORDER BY; this one leaves the order unspecified.
		If strOrderBy Is Nothing OrElse strOrderBy.Trim().Length = 0 Then
			' SQL Server rejects a bare constant such as NULL in ORDER BY but accepts this
			' subquery, which gives every row the same sort value.
			Return "(SELECT NULL)"
		End If
		' A valid expression is returned as passed, without trimming. For example, "[LastName],
		' [FirstName]" produces "ORDER BY [LastName], [FirstName]".
		Return strOrderBy
	End Function

#End Region

End Class
