' Loads rows of the Customer table into a new clsDtCustomer, filled as a table, or a new
' clsDsCustomer, filled under the table name "Customer". Every public method uses the same column
' list. Some add a WHERE clause built from the caller's SqlParameter names, and some add an ORDER
' BY checked by SafeOrderBy. Each then opens its own connection from g_strConnectionString, runs
' one SqlDataAdapter.Fill and disposes everything. Parameter names and sort text are checked while
' the SQL string is built, so bad input throws before any connection opens. Failures other than a
' thread abort reach the caller as ApplicationException, with the original as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomer
#Region " Public methods "

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer
		Dim strSQL As String
		' Holds one condition per parameter, in argument order; parameter values are not examined
		' for null here.
		Dim asNonNullParams As New List(Of String)
		Dim sp As SqlParameter

		Try
			' The same column list appears verbatim in every method, so a change to the returned
			' columns must be made in each copy to keep all results alike.
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer]"
			' An explicit Nothing for the array, or a Nothing element, raises a
			' NullReferenceException that the outer Catch wraps.
			For Each sp In aspParams
				' One name serves both as the placeholder in the SQL text and, once '@' is
				' trimmed, as the column. '@StoreID' therefore becomes [StoreID] compared with
				' @StoreID. Trim also strips any trailing '@'.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				ElseIf TypeOf sp.Value Is String Then
					' TypeOf ... Is String is False for Nothing and DBNull values, so those take
					' the = branch below.
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			' The WHERE keyword is added only when there is at least one condition, which keeps
			' the plain SELECT valid for an empty parameter array.
			If asNonNullParams.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(asNonNullParams.ToArray, " AND ")
			End If
			' SafeOrderBy throws for Nothing, empty or malformed text and otherwise returns it
			' unchanged, so the sort is appended after the WHERE clause as SQL requires.
			strSQL = strSQL & " ORDER BY " & SafeOrderBy(strOrderBy)
			' Each call opens and disposes its own connection, and nothing is kept between calls,
			' so these methods can be called in any order.
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' The caller's own parameter objects are attached, so their names match the
					' placeholders written into the WHERE clause above.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						' Assigning to the function name sets the return value. Fill with no
						' matching rows leaves it empty rather than Nothing.
						GetDataTableLikeSort = New clsDtCustomer
						da.Fill(GetDataTableLikeSort)
					End Using
				End Using
				' Using disposes the connection even when Fill throws, so this explicit Close
				' matters only on the success path.
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Wraps every other failure, including the parameter-name check above, SafeOrderBy
			' errors and server errors, keeping the original exception as InnerException.
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the rows whose ID equals intID, or an empty table when none match. The ID is always
	''' bound as a parameter, never spliced into the SQL text.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCustomer
		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer] WHERE [ID] = @ID"
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' AddWithValue takes the SQL type from the Integer argument; the name matches
					' the @ID placeholder in the text above.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						GetDataTable = New clsDtCustomer
						da.Fill(GetDataTable)
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Same ID lookup as GetDataTable, with the validated sort text appended after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCustomer
		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)
			' Validation has already happened while the string was built, so a rejected sort order
			' never opens a connection.
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						GetDataTableSort = New clsDtCustomer
						da.Fill(GetDataTableSort)
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Loads the whole table with no filter or sort. A call with no arguments binds to this
	''' overload rather than the ParamArray GetDataSet, because VB prefers the exact non-ParamArray
	''' match.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsCustomer
		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer]"
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					Using da As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsCustomer
						' Fill adds or fills the table named "Customer" inside the set, so callers
						' find the rows under that name.
						da.Fill(GetDataSet, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Whole table, unfiltered, sorted by text that SafeOrderBy accepts; for example, "LastName,
	''' FirstName DESC" is appended as given.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCustomer
		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer] ORDER BY " & SafeOrderBy(strOrderBy)
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomer
						da.Fill(GetDataSetSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
		Dim strSQL As String
		Dim asNonNullParams As New List(Of String)
		Dim sp As SqlParameter

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer]"
			' With an empty array no condition is built, and the query returns every row, just as
			' the parameterless GetDataSet does.
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				Else
					' For example, @City = "Oslo" with @StoreID = 2 gives WHERE [City] = @City AND
					' [StoreID] = @StoreID. Conditions are always joined with AND.
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If asNonNullParams.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(asNonNullParams.ToArray, " AND ")
			End If
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' A parameter whose Value is Nothing or DBNull is still bound and compared
					' with =, so no special null handling happens here.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsCustomer
						da.Fill(GetDataSet, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Equality filter as in the ParamArray GetDataSet, followed by a validated sort. The sort text
	''' comes first because a ParamArray must be the last parameter.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
		Dim strSQL As String
		Dim asNonNullParams As New List(Of String)
		Dim sp As SqlParameter

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer]"
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				Else
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If asNonNullParams.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(asNonNullParams.ToArray, " AND ")
			End If
			' The ORDER BY goes after the optional WHERE clause, so it also applies when no
			' parameters were given.
			strSQL = strSQL & " ORDER BY " & SafeOrderBy(strOrderBy)
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' The same objects the WHERE text was built from are attached, which keeps
					' placeholder names and bound parameters in step.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsCustomer
						da.Fill(GetDataSetSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Uses the same rule as GetDataTableLikeSort, LIKE for String values and = for everything
	''' else, but leaves the rows unsorted and returns them in a clsDsCustomer.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
		Dim strSQL As String
		Dim asNonNullParams As New List(Of String)
		Dim sp As SqlParameter

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer]"
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				ElseIf TypeOf sp.Value Is String Then
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					' Non-string values, such as a Boolean for @TaxExempt, are compared with =.
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If asNonNullParams.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(asNonNullParams.ToArray, " AND ")
			End If
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetLike = New clsDsCustomer
						da.Fill(GetDataSetLike, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the LIKE-for-strings filter with a validated sort. An empty parameter array yields
	''' all rows in the given order.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomer
		Dim strSQL As String
		Dim asNonNullParams As New List(Of String)
		Dim sp As SqlParameter

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer]"
			For Each sp In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				ElseIf TypeOf sp.Value Is String Then
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					asNonNullParams.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next sp
			If asNonNullParams.Count > 0 Then
				strSQL = strSQL & " WHERE " & Join(asNonNullParams.ToArray, " AND ")
			End If
			' Sort validation runs after the parameter-name checks, so a bad parameter name is
			' reported before a bad sort string.
			strSQL = strSQL & " ORDER BY " & SafeOrderBy(strOrderBy)
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetLikeSort = New clsDsCustomer
						da.Fill(GetDataSetLikeSort, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a clsDsCustomer whose "Customer" table holds the rows with ID equal to intID, and is
	''' empty when none match.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCustomer
		Dim strSQL As String

		Try
			strSQL = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], " & _
				"[Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
				"[CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], " & _
				"[CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
				"[CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], " & _
				"[LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], " & _
				"[StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], " & _
				"[City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], " & _
				"[LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], " & _
				"[TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], " & _
				"[PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], " & _
				"[SalesRepID], [Vouchers], [SyncGuid], [EncryptedPassword] " & _
				"FROM [Customer] WHERE [ID] = @ID"
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsCustomer
						' Filling under the name "Customer" gives this overload the same table
						' layout in the set as the other GetDataSet variants.
						da.Fill(GetDataSet, "Customer")
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error " & _
				"retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region " Private methods "

	' Accepts only a list of column names, each optionally followed by ASC or DESC.
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' An identifier part is either a bracketed name with no '[' or ']' inside, or a bare name
		' starting with a letter or underscore. Parts may be joined by dots, so Customer.[Last
		' Name] and dbo.Customer.ID both qualify.
		Dim strIdent As String = "(\[[^\[\]]+\]|[A-Za-z_][A-Za-z0-9_]*)(\.(\[[^\[\]]+\]|[A-Za-z_][A-Za-z0-9_]*))*"
		' The direction must follow at least one whitespace character. "LastNameDESC" is therefore
		' read as a single bare name, not as a name plus DESC.
		Dim strItem As String = strIdent & "(\s+(ASC|DESC))?"

		' The whole string must match from start to end, ignoring case. "lastname desc, [First
		' Name]" passes, while "LastName;", "LastName DESC DESC", an empty string and Nothing all
		' throw. Only the shape is checked, so an unknown column fails later at the server and is
		' wrapped by the calling method's Catch.
		If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		End If
		' Returned unchanged, surrounding whitespace included, so the caller appends exactly the
		' text that was checked.
		Return strOrderBy
	End Function

#End Region

End Class
