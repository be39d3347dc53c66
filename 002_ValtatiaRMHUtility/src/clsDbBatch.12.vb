' Reads rows from the Batch table through SqlClient, and every query selects the same fixed column
' list; the methods differ only in how rows are chosen and where the results go. The functions run
' on a connection and transaction that the caller supplies and return a new clsDsBatch. The Fill
' subs open their own connection from g_strConnectionString and load rows into a DataSet that the
' caller passes in. In the parameter-driven variants, each SqlParameter becomes one WHERE
' condition on the column named by the parameter name without its '@', and the conditions are
' joined with AND; Like variants use LIKE for string values, and Sort variants append the caller's
' ORDER BY text. Any failure other than a thread abort comes back as an ApplicationException that
' holds the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbBatch

	''' <summary>
	''' Returns the Batch rows that match every parameter, using LIKE for string values and = for
	''' all others, on the caller's connection. If a transaction is pending on that connection,
	''' SqlClient requires stTransaction to be that transaction; with no pending transaction it may
	''' be Nothing.
	''' </summary>
	Friend Shared Function GetDataSetLike( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsBatch
		Try
			Dim strSQL As String
			Dim asAnds As New List(Of String)

			' Build statement
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				' This check runs inside the Try, so the ApplicationException thrown here is
				' caught by the general Catch below and comes out as the inner exception of a
				' second ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The runtime type of Value picks the operator. A parameter "@RegisterID" holding
				' Int32 3 gives "[RegisterID] = @RegisterID", while a String value gives LIKE, so
				' % and _ inside the value act as wildcards. Trim strips '@' from both ends of the
				' name, and the rest must be a real Batch column or the query fails.
				If TypeOf spParam.Value Is String Then
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			' With an empty ParamArray no WHERE is added and every Batch row is returned. Two
			' parameters give, for example, " WHERE [StoreID] = @StoreID AND [Status] LIKE
			' @Status".
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Fill table
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' The same parameter objects whose names were written into the text are bound
				' here, so the placeholders and the collection always agree. SqlClient refuses a
				' parameter that already belongs to another command's collection, so callers
				' should pass new parameter objects on each call.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					' Assigning to the function name sets the return value. SqlDataAdapter.Fill
					' opens the connection if it is closed and returns it to its earlier state
					' afterwards.
					GetDataSetLike = New clsDsBatch
					sdaAdapter.Fill(GetDataSetLike, "Batch")
				End Using
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			' A thread abort is rethrown as itself instead of being wrapped by the general handler
			' below.
			Throw
		Catch ex As Exception
			' The wrapper puts the table name and the original message in front, and keeps the
			' original exception as InnerException for callers that need the specific SqlClient
			' error.
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Function	' GetDataSetLike

	''' <summary>
	''' Works like GetDataSetLike, with ORDER BY strOrderBy added after the WHERE clause. strOrderBy
	''' is inserted as raw SQL text, so it must be a valid ORDER BY list such as "[OpeningTime]
	''' DESC". An empty string leaves " ORDER BY " with nothing after it, and that surfaces as the
	''' wrapped exception.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsBatch
		Try
			Dim strSQL As String
			Dim asAnds As New List(Of String)

			' Build statement
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Same operator choice as in GetDataSetLike: String values use LIKE and every
				' other type uses =.
				If TypeOf spParam.Value Is String Then
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Specify order
			strSQL &= " ORDER BY " & strOrderBy

			' Fill table
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' The parameters are bound after the ORDER BY text is appended; this order has no
				' effect on the statement, because only the WHERE part refers to them.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetDataSetLikeSort = New clsDsBatch
					sdaAdapter.Fill(GetDataSetLikeSort, "Batch")
				End Using
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Function	' GetDataSetLikeSort

	''' <summary>
	''' Loads at most the rows whose BatchNumber equals intBatchNumber into a new clsDsBatch. If no
	''' row matches, the Batch table comes back empty rather than raising an error.
	''' </summary>
	Friend Shared Function GetDataSet( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intBatchNumber As Int32 _
	) As clsDsBatch
		Try
			Dim strSQL As String

			' Build statement
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

			' Fill table
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' AddWithValue infers the SQL type from the Int32 argument, so the comparison runs
				' against an int parameter.
				scmCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetDataSet = New clsDsBatch
					sdaAdapter.Fill(GetDataSet, "Batch")
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetDataSet: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Function	' GetDataSet

	''' <summary>
	''' Runs the same query as GetDataSet. A call with a single Int32 binds to this overload instead
	''' of the ParamArray one, because an exact Int32 match is preferred over a parameter array of
	''' SqlParameter.
	''' </summary>
	Friend Shared Function GetRecord( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intBatchNumber As Int32 _
	) As clsDsBatch
		Try
			Dim strSQL As String

			' Build statement
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] WHERE [BatchNumber] = @BatchNumber"

			' Fill table
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.Parameters.AddWithValue("@BatchNumber", intBatchNumber)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetRecord = New clsDsBatch
					sdaAdapter.Fill(GetRecord, "Batch")
				End Using
			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Function	' GetRecord

	''' <summary>
	''' Exact-match lookup: every parameter becomes an = condition whatever its value type, so a
	''' string containing % is compared literally, under the column's collation, rather than as a
	''' pattern.
	''' </summary>
	Friend Shared Function GetRecord( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsBatch
		Try
			Dim strSQL As String
			Dim asAnds As New List(Of String)

			' Build statement
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Example: "@StoreID" and "@BatchNumber" give " WHERE [StoreID] = @StoreID AND
				' [BatchNumber] = @BatchNumber" once the conditions are joined below.
				asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Fill table
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				' No parameters means no WHERE clause, so this overload then returns the whole
				' table, just like the Like variants.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetRecord = New clsDsBatch
					sdaAdapter.Fill(GetRecord, "Batch")
				End Using
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Function	' GetRecord

	''' <summary>
	''' Builds the same query as GetDataSetLike: String values are matched with LIKE and all other
	''' values with =, and the rows go into a new clsDsBatch on the caller's connection.
	''' </summary>
	Friend Shared Function GetRecordLike( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDsBatch
		Try
			Dim strSQL As String
			Dim asAnds As New List(Of String)

			' Build statement
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The value's type is checked, not the parameter's SqlDbType, so a string set on a
				' parameter declared as a numeric type still produces LIKE.
				If TypeOf spParam.Value Is String Then
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Fill table
			Using scmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetRecordLike = New clsDsBatch
					sdaAdapter.Fill(GetRecordLike, "Batch")
				End Using
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.GetRecord: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Function	' GetRecordLike


	' Methods that open their connections
	Friend Shared Sub Fill( _
		ByVal dsDataSet As DataSet _
	)
		' Loads every row of Batch into the caller's DataSet, using a connection opened just for
		' this call, with no transaction.
		Try
			' Compose command text
			Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Open database and execute SQL
			Using scConnection As New SqlConnection(g_strConnectionString)
				' The connection is opened explicitly, so it stays open for the single Fill
				' instead of being opened and closed by the adapter.
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSQL, scConnection)
					' Rows are added to the "Batch" table of dsDataSet, which is created if it is
					' absent. Rows already in that table are kept, and when the table has a
					' primary key, incoming rows with a matching key update the existing rows
					' instead of being duplicated.
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						' Fill dataset
						sdaAdapter.Fill(dsDataSet, "Batch")
					End Using
				End Using
				' If an exception skips this line, disposal at End Using still closes the
				' connection.
				scConnection.Close()
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Sub	' Fill

	''' <summary>
	''' Loads every Batch row into the caller's DataSet in the order given by strOrderBy, which goes
	''' into the SQL text unchanged; for example, "[BatchNumber]" sorts ascending by that column.
	''' </summary>
	Friend Shared Sub FillSort( _
		ByVal dsDataSet As DataSet, _
		ByVal strOrderBy As String _
	)
		' This overload has no parameters, so the ORDER BY is appended straight after FROM, with
		' no WHERE part between them.
		Try
			' Compose command text
			Dim strSQL As String = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch] ORDER BY " & strOrderBy

			' Open database and execute SQL
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSQL, scConnection)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						' Fill dataset
						sdaAdapter.Fill(dsDataSet, "Batch")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Sub	' FillSort

	''' <summary>
	''' Loads into the caller's DataSet the Batch rows that match every parameter exactly (= for
	''' every type), on its own connection. It is chosen over the parameterless Fill whenever at
	''' least one SqlParameter is passed.
	''' </summary>
	Friend Shared Sub Fill( _
		ByVal dsDataSet As DataSet, _
		ByVal ParamArray aspParams() As SqlParameter _
	)
		Try
			' Compose command text
			Dim strSQL As String
			Dim asAnds As New List(Of String)
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				' A name without '@' is rejected before any connection is opened, so a bad call
				' never touches the database.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The column name comes from the parameter name: "@Status" compares [Status] to
				' @Status.
				asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Open database and execute SQL
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSQL, scConnection)
					' The parameters join a command that has no transaction, so this read runs
					' outside any transaction the caller may have open on another connection.
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						' Fill dataset
						sdaAdapter.Fill(dsDataSet, "Batch")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Sub	' Fill

	''' <summary>
	''' Same exact-match filter as the parameter form of Fill, followed by ORDER BY strOrderBy. The
	''' order text is appended after the WHERE clause, so a call with no parameters gives "FROM
	''' [Batch] ORDER BY ..." directly.
	''' </summary>
	Friend Shared Sub FillSort( _
		ByVal dsDataSet As DataSet, _
		ByVal strOrderBy As String, _
		ByVal ParamArray aspParams() As SqlParameter _
	)
		Try
			' Compose command text
			Dim strSQL As String
			Dim asAnds As New List(Of String)
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Every condition here uses =, even for string values; FillLikeSort is the variant
				' that switches strings to LIKE.
				asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Specify order
			strSQL &= " ORDER BY " & strOrderBy

			' Open database and execute SQL
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSQL, scConnection)
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						' Fill dataset
						sdaAdapter.Fill(dsDataSet, "Batch")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Sub	' FillSort

	''' <summary>
	''' Loads into the caller's DataSet the Batch rows that match every parameter, using LIKE for
	''' String values and = for other types, on a connection that this method opens and closes
	''' itself.
	''' </summary>
	Friend Shared Sub FillLike( _
		ByVal dsDataSet As DataSet, _
		ByVal ParamArray aspParams() As SqlParameter _
	)
		Try
			' Compose command text
			Dim strSQL As String
			Dim asAnds As New List(Of String)
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, a String value "A%" on "@Status" matches any Status that starts
				' with A, whereas the same value passed to Fill would match only the literal text
				' "A%".
				If TypeOf spParam.Value Is String Then
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Open database and execute SQL
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSQL, scConnection)
					' The parameters are bound only after the full text is built, so they fill
					' placeholders and are never concatenated into the SQL.
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						' Fill dataset
						sdaAdapter.Fill(dsDataSet, "Batch")
					End Using
				End Using
				scConnection.Close()
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Sub	' FillLike

	''' <summary>
	''' Combines the FillLike filter with ORDER BY strOrderBy, on its own connection. Rows are
	''' appended to, or merged into, the caller's "Batch" table in the order the server returns
	''' them.
	''' </summary>
	Friend Shared Sub FillLikeSort( _
		ByVal dsDataSet As DataSet, _
		ByVal strOrderBy As String, _
		ByVal ParamArray aspParams() As SqlParameter _
	)
		Try
			' Compose command text
			Dim strSQL As String
			Dim asAnds As New List(Of String)
			strSQL = "SELECT [CustomerDepositMade], [CustomerDepositRedeemed], [LastUpdated], [StoreID], [BatchNumber], [Status], [RegisterID], [OpeningTime], [ClosingTime], [OpeningTotal], [ClosingTotal], [Sales], [Returns], [Tax], [SalesPlusTax], [Commission], [PaidOut], [Dropped], [PaidOnAccount], [PaidToAccount], [CustomerCount], [NoSalesCount], [AbortedTransCount], [TotalTendered], [TotalChange], [Discounts], [CostOfGoods], [LayawayPaid], [LayawayClosed], [Shipping], [DBTimeStamp], [TenderRoundingError], [DebitSurcharge], [CashBackSurcharge], [Vouchers], [SyncGuid] FROM [Batch]"

			' Build WHERE clauses
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' String values use LIKE and all other types use =, exactly as in FillLike.
				If TypeOf spParam.Value Is String Then
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
				Else
					asAnds.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If asAnds.Count > 0 Then
				strSQL &= " WHERE " & Join(asAnds.ToArray, " AND ")
			End If

			' Specify order
			strSQL &= " ORDER BY " & strOrderBy

			' Open database and execute SQL
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSQL, scConnection)
					' The names bound here match the placeholders written into the WHERE clause
					' above, because both come from the same parameter objects.
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						' Fill dataset
						sdaAdapter.Fill(dsDataSet, "Batch")
					End Using
				End Using
				' The connection is closed explicitly on success, and disposal at End Using covers
				' the exception path.
				scConnection.Close()
			End Using
		Catch exThread As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' A failure in FillLikeSort is reported under the same "clsDbBatch.Fill" prefix as the
			' other Fill subs; the inner exception holds the specific cause.
			Throw New ApplicationException("clsDbBatch.Fill: Error retrieving data from table ""Batch"": " & ex.Message, ex)
		End Try	' Catch
	End Sub	' FillLikeSort

End Class	' clsDbBatch
