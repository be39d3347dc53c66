Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbOrderEntry

#Region " Data Access Methods "

#Region " GetDataRow Methods "

    ''' <summary>
    ''' This method uses a query to return a
    ''' typed DataRow of the record identified
    ''' by the passed Primary Key value from the table "OrderEntry"
    ''' </summary>
	Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrOrderEntry
		Dim drT As clsDrOrderEntry = Nothing
		Try
			' Build query dynamically from passed parameters
			Dim lstColumns As New List(Of String)
			Dim strSQL As String
			' Fill matches result columns to clsDtOrderEntry columns by name. A column renamed in
			' this list must be renamed there too, otherwise Fill adds it as an extra untyped
			' column.
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			For Each spWhere As SqlParameter In aspParams
				' The name is used both as the SQL placeholder and, with '@' trimmed, as the
				' column name, so the prefix is required before any text is built.
				If Not spWhere.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spWhere.ParameterName)
				End If
				' The parameter name doubles as the column name, so "@ItemID" becomes "[ItemID] =
				' @ItemID". Each name must spell an OrderEntry column exactly. The server rejects
				' a second parameter with the same name, so one column cannot be filtered twice.
				lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] = " & spWhere.ParameterName)
			Next
			' Parameters are combined with AND. With none there is no WHERE clause, every row is
			' read, and only the first is kept.
			If lstColumns.Count > 0 Then strSQL &= " WHERE " & Join(lstColumns.ToArray, " AND ")
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' A SqlParameter can belong to only one command's collection, so callers must
					' pass new parameter objects on each call rather than reuse ones already added
					' to an earlier command.
					cmd.Parameters.AddRange(aspParams)
					'Get data adapter based on query above
					Using da As New SqlDataAdapter(cmd)
						'Build an empty datatable
						Using dt As New clsDtOrderEntry
							'Fill datatable with list of matching records
							da.Fill(dt)
							'Copy first record to new DataRow
							If dt.Rows.Count > 0 Then
								' Without ORDER BY the server decides which matching row comes
								' first. The row keeps its link to dt, so drT.Table still reaches
								' the filled table after the Using block.
								drT = DirectCast(dt.Rows(0), clsDrOrderEntry)
							End If
						End Using
					End Using
				End Using
				' Dispose at End Using also closes the connection, so it is closed on the
				' exception path as well.
				cn.Close()
			End Using
		Catch ex As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			' The '@' check above throws inside this Try, so its message also arrives here wrapped
			' in this one. Only a thread abort leaves unwrapped.
			Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		' Nothing means no row matched.
		Return drT
	End Function

    ''' <summary>
    ''' This method uses a query to return a
    ''' typed DataRow of the record identified
    ''' by the passed "LIKE" Primary Key value from the table "OrderEntry"
    ''' </summary>
	Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrOrderEntry
		Dim drT As clsDrOrderEntry = Nothing
		Try
			' Build query dynamically from passed parameters
			Dim lstColumns As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			For Each spWhere As SqlParameter In aspParams
				If Not spWhere.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spWhere.ParameterName)
				End If
				' Only a String value turns its column into a LIKE test. The caller supplies any
				' wildcards, so "Coffee%" for @Description matches every description starting with
				' Coffee. A string without % or _ matches as an exact comparison would.
				If TypeOf spWhere.Value Is String Then
					lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] LIKE " & spWhere.ParameterName)
				Else
					' Numbers, dates and DBNull take this branch. A DBNull value gives "[Col] =
					' @Col", which matches no rows under the default ANSI_NULLS setting.
					lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] = " & spWhere.ParameterName)
				End If
			Next
			' Exact and LIKE tests can mix in one query, joined with AND. With no parameters the
			' first row of the whole table is returned.
			If lstColumns.Count > 0 Then strSQL &= " WHERE " & Join(lstColumns.ToArray, " AND ")
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					' Same rule as the exact-match version: these parameter objects cannot be
					' added to another command later.
					cmd.Parameters.AddRange(aspParams)
					'Get data adapter based on query above
					Using da As New SqlDataAdapter(cmd)
						'Build an empty datatable
						Using dt As New clsDtOrderEntry
							'Fill datatable with list of matching records
							da.Fill(dt)
							'Copy first record to new DataRow
							If dt.Rows.Count > 0 Then
								' As in GetDataRow, the first matching row is returned, and the
								' server decides which one that is.
								drT = DirectCast(dt.Rows(0), clsDrOrderEntry)
							End If
						End Using
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		' Nothing means no row matched any pattern.
		Return drT
	End Function

    ''' <summary>
    ''' This method uses a query to return a typed DataRow corresponding to
    ''' the record identified by the Primary Key passed as a parameter
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal intID As Integer) _
     As clsDrOrderEntry

		Dim objRow As clsDrOrderEntry = Nothing

		Try
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] WHERE [ID] = @ID"
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Add parameters
					cmdT.Parameters.AddWithValue("@ID", intID)
					'Get data adapter based on query above
					Using daT As New SqlDataAdapter(cmdT)
						'Build a empty datatable
						Using dtT As New clsDtOrderEntry
							'Fill datatable with list of records that match the passed ID that should only be 1 record
							daT.Fill(dtT)
							'Copy first DataRow to new DataRow, if it exists
							If dtT.Rows.Count > 0 Then
								' Only the first row is kept; any further row with the same ID is
								' ignored.
								objRow = DirectCast(dtT.Rows(0), clsDrOrderEntry)
							End If
						End Using
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			' ThreadAbortException is rethrown above so it is never wrapped. Every other error
			' keeps the original as InnerException.
			Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		' Nothing means no row has this ID.
		Return (objRow)

	End Function

#End Region

#Region " GetDataTable Methods "

    ''' <summary>
    ''' This method uses a query to return a typed DataTable
    ''' </summary>
	Friend Shared Function GetDataTable() As clsDtOrderEntry

		Dim objTable As clsDtOrderEntry
		Try
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Get data adapter based on SQL Text above
					Using daT As New SqlDataAdapter(cmdT)
						'Build a empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with all records
						daT.Fill(objTable)
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		' The result can be an empty table, but never Nothing.
		Return (objTable)

	End Function

    ''' <summary>
    ''' This method uses a query to return a sorted typed DataTable
    ''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String) _
	 As clsDtOrderEntry

		Dim objTable As clsDtOrderEntry

		Try
			' strOrderBy is appended as SQL text, not as a parameter, so it is checked first. For
			' example "[ItemID] DESC, [ID]" passes, while "ID;" is rejected before any connection
			' opens.
			CheckOrderBy(strOrderBy)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] ORDER BY " & strOrderBy
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Get data adapter based on SQL Text above
					Using daT As New SqlDataAdapter(cmdT)
						'Build a empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records
						daT.Fill(objTable)
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return (objTable)

	End Function

    ''' <summary>
    ''' This method builds a query based on the provided parameters and
    ''' returns a typed DataTable
    ''' </summary>
	Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
		Dim objTable As clsDtOrderEntry
		Try
			' Build query dynamically from passed parameters
			Dim lstColumns As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			For Each spWhere As SqlParameter In aspParams
				If Not spWhere.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spWhere.ParameterName)
				End If
				lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] = " & spWhere.ParameterName)
			Next
			' With no parameters every row is returned.
			If lstColumns.Count > 0 Then strSQL &= " WHERE " & Join(lstColumns.ToArray, " AND ")
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddRange(aspParams)
					'Get data adapter based on query above
					Using da As New SqlDataAdapter(cmd)
						'Build an empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records
						da.Fill(objTable)
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		' The result can be an empty table, but never Nothing, since an exception is the only
		' other exit.
		Return objTable
	End Function

    ''' <summary>
    ''' This method builds a query based on the provided parameters and
    ''' returns a sorted typed DataTable
    ''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) _
	 As clsDtOrderEntry
		Dim objTable As clsDtOrderEntry
		Try
			' Build query dynamically from passed parameters
			Dim lstColumns As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			For Each spWhere As SqlParameter In aspParams
				If Not spWhere.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spWhere.ParameterName)
				End If
				lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] = " & spWhere.ParameterName)
			Next
			If lstColumns.Count > 0 Then strSQL &= " WHERE " & Join(lstColumns.ToArray, " AND ")
			' The sort text is checked before the connection opens, so a bad ORDER BY fails
			' without a trip to the server. The WHERE text built above is discarded with it.
			CheckOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddRange(aspParams)
					'Get data adapter based on query above
					Using da As New SqlDataAdapter(cmd)
						'Build an empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records
						da.Fill(objTable)
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return objTable
	End Function

    ''' <summary>
    ''' This method builds a query based on the provided parameters and
    ''' returns a typed DataTable "LIKE" the matching criteria used
    ''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
		Dim objTable As clsDtOrderEntry
		Try
			' Build query dynamically from passed parameters
			Dim lstColumns As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			For Each spWhere As SqlParameter In aspParams
				If Not spWhere.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spWhere.ParameterName)
				End If
				If TypeOf spWhere.Value Is String Then
					' Same LIKE rule as GetDataRowLike: only String values become patterns, and
					' wildcards are the caller's.
					lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] LIKE " & spWhere.ParameterName)
				Else
					lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] = " & spWhere.ParameterName)
				End If
			Next
			If lstColumns.Count > 0 Then strSQL &= " WHERE " & Join(lstColumns.ToArray, " AND ")
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddRange(aspParams)
					'Get data adapter based on query above
					Using da As New SqlDataAdapter(cmd)
						'Build an empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records
						da.Fill(objTable)
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return objTable
	End Function

    ''' <summary>
    ''' This method builds a query based on the provided parameters and
    ''' returns a sorted typed DataTable based on the matching criteria used
    ''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtOrderEntry
		Dim objTable As clsDtOrderEntry
		Try
			' Build query dynamically from passed parameters
			Dim lstColumns As New List(Of String)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			For Each spWhere As SqlParameter In aspParams
				If Not spWhere.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spWhere.ParameterName)
				End If
				If TypeOf spWhere.Value Is String Then
					' Same LIKE rule; wildcards in the value are passed to the server unchanged.
					lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] LIKE " & spWhere.ParameterName)
				Else
					lstColumns.Add("[" & spWhere.ParameterName.Trim("@"c) & "] = " & spWhere.ParameterName)
				End If
			Next
			If lstColumns.Count > 0 Then strSQL &= " WHERE " & Join(lstColumns.ToArray, " AND ")
			' Same check as the exact-match version. LIKE filters and sorting combine as WHERE ...
			' ORDER BY in that order.
			CheckOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy
			Using cn As New SqlConnection(g_strConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSQL, cn)
					cmd.Parameters.AddRange(aspParams)
					'Get data adapter based on query above
					Using da As New SqlDataAdapter(cmd)
						'Build an empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records
						da.Fill(objTable)
					End Using
				End Using
				cn.Close()
			End Using
		Catch ex As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return objTable
	End Function

    ''' <summary>
    ''' This method uses a query to return a typed DataTable
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal intID As Integer) _
     As clsDtOrderEntry

		Dim objTable As clsDtOrderEntry

		Try
			Dim strSQL As String
			' No matching ID gives an empty table, not Nothing.
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] WHERE [ID] = @ID"
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Add parameters
					cmdT.Parameters.AddWithValue("@ID", intID)
					'Get data adapter based on query above
					Using daT As New SqlDataAdapter(cmdT)
						'Build a empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records that match the passed ID
						daT.Fill(objTable)
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return (objTable)

	End Function

    ''' <summary>
    ''' This method uses a query to return a sorted typed DataTable
    ''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal intID As Integer) _
	 As clsDtOrderEntry

		Dim objTable As clsDtOrderEntry

		Try
			' Checked before the SQL text is built, so a rejected sort never reaches the server.
			CheckOrderBy(strOrderBy)
			Dim strSQL As String
			' The ID filter comes before the sort. With at most the rows matching one ID, the sort
			' only orders those rows.
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Add parameters
					cmdT.Parameters.AddWithValue("@ID", intID)
					'Get data adapter based on query above
					Using daT As New SqlDataAdapter(cmdT)
						'Build a empty datatable
						objTable = New clsDtOrderEntry
						'Fill datatable with list of records that match the passed ID
						daT.Fill(objTable)
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return (objTable)

	End Function

#End Region

#Region " GetDataSet Methods "

    ''' <summary>
    ''' This method uses a query to return a typed DataSet
    ''' </summary>
	Friend Shared Function GetDataSet() As clsDsOrderEntry

		Dim objDS As clsDsOrderEntry

		Try
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Get data adapter based on query above
					Using daT As New SqlDataAdapter(cmdT)
						'Build an empty dataset
						objDS = New clsDsOrderEntry
						'Fill dataset with list of records
						daT.Fill(objDS, "OrderEntry")
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return (objDS)

	End Function

    ''' <summary>
    ''' This method uses a query to return a sorted typed DataSet
    ''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsOrderEntry

		Dim objDS As clsDsOrderEntry

		Try
			' Checked before the dataset is created, so a rejected sort leaves nothing
			' half-filled.
			CheckOrderBy(strOrderBy)
			Dim strSQL As String
			strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry] ORDER BY " & strOrderBy
			Using cnT As New SqlConnection(g_strConnectionString)
				cnT.Open()
				Using cmdT As New SqlCommand(strSQL, cnT)
					'Get data adapter based on query above
					Using daT As New SqlDataAdapter(cmdT)
						'Build an empty dataset
						objDS = New clsDsOrderEntry
						'Fill dataset with list of records
						daT.Fill(objDS, "OrderEntry")
					End Using
				End Using
				cnT.Close()
			End Using
		Catch xThread As ThreadAbortException
			'Let thread aborts pass through unchanged
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
		End Try
		Return (objDS)

	End Function

#End Region

#End Region

End Class
