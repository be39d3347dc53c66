Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Collections.Generic
Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region "Methods"

	''' <summary>
	''' Fills a typed DataSet with the records matching the specified parameters.
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlConnection"/></param>
	''' <param name="stTransaction">The <see cref="SqlTransaction"/></param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <returns>A type <see cref="clsDsWorksheet_PurchaseOrder"/> filled with data</returns>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheet_PurchaseOrder

		' The ThreadAbortException Catch must stay ahead of the general Exception Catch, because
		' the first matching Catch handles the exception.
		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				' This check sits inside the Try, so its ApplicationException reaches the caller
				' wrapped in the ApplicationException thrown by the general Catch, with this one
				' as the inner exception.
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				' LIKE is chosen only when the value's runtime type is String. Numbers, GUIDs,
				' dates and a value of Nothing or DBNull all get "=". A NULL compared with "=" is
				' never true under SQL Server's default settings, so such a parameter matches no
				' rows.
				If (TypeOf pspParam.Value Is String) Then
					' The column name is the parameter name with its '@' stripped, so a parameter
					' named "@ItemDescription" yields "[ItemDescription] LIKE @ItemDescription".
					' Parameter names must therefore match column names of Worksheet_PurchaseOrder
					' exactly. A string value is used as a LIKE pattern: "Widget%" matches every
					' description starting with "Widget", '_' matches any single character, and a
					' string with no wildcards behaves as an equality test.
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pspParam.ParameterName)
				Else
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
				End If
			Next 'pspParam
			' All conditions are combined with AND. With no parameters no WHERE is added, and
			' every row of the table is returned.
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			' With a caller-supplied connection, the adapter opens it only if it is closed and
			' closes it again afterwards, so the connection is left in the state it was found. If
			' the connection has a pending local transaction, stTransaction must be that
			' transaction; Nothing is accepted only when no transaction is pending.
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' The caller's SqlParameter objects join this command's collection. ADO.NET
				' refuses to add a parameter that still belongs to another collection, so each
				' call needs its own parameter instances rather than ones passed to an earlier
				' call.
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetDataSetLike = New clsDsWorksheet_PurchaseOrder
					' The source table name must match the typed data set's table name so the rows
					' land in that typed table rather than in a newly added one.
					sdaAdapter.Fill(GetDataSetLike, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Function


	''' <summary>
	''' Fills a typed DataSet with the records matching the specified parameters.
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlConnection"/></param>
	''' <param name="stTransaction">The <see cref="SqlTransaction"/></param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <returns>A type <see cref="clsDsWorksheet_PurchaseOrder"/> filled with data</returns>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheet_PurchaseOrder

		' Filters exactly as GetDataSetLike does, then applies the caller's sort.
		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				If (TypeOf pspParam.Value Is String) Then
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pspParam.ParameterName)
				Else
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
				End If
			Next 'pspParam
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			' ORDER BY is appended only after the WHERE clause, which SQL requires to come first.
			' strOrderBy is inserted as given and must be a complete sort list such as
			' "[OrderNumber], [ItemID] DESC". Nothing or an empty string leaves a bare ORDER BY,
			' which fails as a syntax error and is reported wrapped.
			strSql = strSql & " ORDER BY " & strOrderBy
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetDataSetLikeSort = New clsDsWorksheet_PurchaseOrder
					sdaAdapter.Fill(GetDataSetLikeSort, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Function


	''' <summary>
	''' Fills a typed DataSet with a single record.
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlConnection"/></param>
	''' <param name="stTransaction">The <see cref="SqlTransaction"/></param>
	''' <param name="intID">The primary ID to search on</param>
	''' <returns>A type <see cref="clsDsWorksheet_PurchaseOrder"/> filled with data</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder

		' When no row has the given ID, the result holds an empty table rather than raising an
		' exception.
		Try
			Dim strSql As String
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
			  " FROM [Worksheet_PurchaseOrder]" & _
			  " WHERE [ID] = @ID"
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetDataSet = New clsDsWorksheet_PurchaseOrder
					sdaAdapter.Fill(GetDataSet, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Function


	''' <summary>
	''' Fills a typed DataSet with a record matching the value of the passed parameters.
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlConnection"/></param>
	''' <param name="stTransaction">The <see cref="SqlTransaction"/></param>
	''' <param name="intID">The primary ID to search on</param>
	''' <returns>A type <see cref="clsDsWorksheet_PurchaseOrder"/> filled with data</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder

		' Runs the same query as GetDataSet and returns the same result; only the method name in
		' the error message differs.
		Try
			Dim strSql As String
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
			  " FROM [Worksheet_PurchaseOrder]" & _
			  " WHERE [ID] = @ID"
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetRecord = New clsDsWorksheet_PurchaseOrder
					sdaAdapter.Fill(GetRecord, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetRecord: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Function


	''' <summary>
	''' Fills a typed DataSet with a record matching the value of the passed parameters.
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlConnection"/></param>
	''' <param name="stTransaction">The <see cref="SqlTransaction"/></param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <returns>A type <see cref="clsDsWorksheet_PurchaseOrder"/> filled with data</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheet_PurchaseOrder

		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				' Unlike GetRecordLike, every condition here is an equality, so a string value
				' such as "Widget%" matches only that literal text.
				aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
			Next 'pspParam
			' With no parameters there is no WHERE, so this returns every row, not a single
			' record.
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetRecord = New clsDsWorksheet_PurchaseOrder
					sdaAdapter.Fill(GetRecord, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetRecord: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Function


	''' <summary>
	''' Fills a typed DataSet with a record matching the value of the passed parameters.
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlConnection"/></param>
	''' <param name="stTransaction">The <see cref="SqlTransaction"/></param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <returns>A type <see cref="clsDsWorksheet_PurchaseOrder"/> filled with data</returns>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheet_PurchaseOrder

		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				' String values become LIKE patterns; all other values become equality tests, as
				' in GetDataSetLike.
				If (TypeOf pspParam.Value Is String) Then
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pspParam.ParameterName)
				Else
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
				End If
			Next 'pspParam
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			Using scmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scmCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					GetRecordLike = New clsDsWorksheet_PurchaseOrder
					sdaAdapter.Fill(GetRecordLike, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetRecord: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Function


	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	''' <remarks>
	''' This function creates it's own connection to prevent the DataSet from being tied to a specific connection which can be closed behind the DataSet's back.
	''' </remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet)

		' Rows are added to whatever the passed data set already holds in this table; nothing is
		' cleared first. Filling twice into a table without a primary key therefore duplicates
		' rows, while a table with a primary key has matching rows refreshed.
		Try
			Dim strSql As String
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
				" FROM [Worksheet_PurchaseOrder]"
			' A new connection from g_strConnectionString is opened for each call. Using disposes
			' it even when the fill throws.
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub


	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	''' <remarks>
	''' This function creates it's own connection to prevent the DataSet from being tied to a specific connection which can be closed behind the DataSet's back.
	''' </remarks>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, strOrderBy As String)

		Try
			Dim strSql As String
			' There is no WHERE here, so ORDER BY follows FROM directly. strOrderBy has the same
			' requirements as in GetDataSetLikeSort.
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
				" FROM [Worksheet_PurchaseOrder] ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub


	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <remarks>
	''' This function creates it's own connection to prevent the DataSet from being tied to a specific connection which can be closed behind the DataSet's back.
	''' </remarks>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)

		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				' Equality only: string values are matched literally, not as patterns.
				aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
			Next 'pspParam
			' With no parameters the whole table is read into the data set.
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub


	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <remarks>
	''' This function creates it's own connection to prevent the DataSet from being tied to a specific connection which can be closed behind the DataSet's back.
	''' </remarks>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
			Next 'pspParam
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			' ORDER BY is appended after the optional WHERE. The conditions here are equalities
			' only, unlike FillLikeSort.
			strSql = strSql & " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub


	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <remarks>
	''' This function creates it's own connection to prevent the DataSet from being tied to a specific connection which can be closed behind the DataSet's back.
	''' </remarks>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)

		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				' Only string values are treated as LIKE patterns; everything else is compared
				' with "=".
				If (TypeOf pspParam.Value Is String) Then
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pspParam.ParameterName)
				Else
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
				End If
			Next 'pspParam
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub

	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	''' <param name="aspParams">Parameters to search on</param>
	''' <remarks>
	''' This function creates it's own connection to prevent the DataSet from being tied to a specific connection which can be closed behind the DataSet's back.
	''' </remarks>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)

		Try
			Dim strSql As String
			Dim pspParam As SqlParameter
			Dim aszWhereClauses As New List(Of String)
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
			For Each pspParam In aspParams
				If (Not pspParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pspParam.ParameterName)
				' Pattern matching applies to string values only, and the sort is appended after
				' the WHERE clause.
				If (TypeOf pspParam.Value Is String) Then
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & pspParam.ParameterName)
				Else
					aszWhereClauses.Add("[" & pspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & pspParam.ParameterName)
				End If
			Next 'pspParam
			If (aszWhereClauses.Count > 0) Then strSql &= " WHERE " & Join(aszWhereClauses.ToArray, " AND ")
			strSql = strSql & " ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					scmCommand.Parameters.AddRange(aspParams)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub


	''' <summary>
	''' Fills a <see cref="DataSet"/> with records from table "Worksheet_PurchaseOrder" which match the specific record ID.
	''' </summary>
	''' <param name="dsDataSet">DataTable to fill.</param>
	''' <param name="intID">ID value to use to look up records to return.</param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, intID As Integer)

		' When no row has this ID, no rows are added and no exception is raised.
		Try
			Dim strSql As String
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
			  " FROM [Worksheet_PurchaseOrder]" & _
			  " WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					scmCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub

	''' <summary>
	''' Filters on [ID] as Fill does, then appends the caller's sort. strOrderBy has the same
	''' requirements as in GetDataSetLikeSort.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, strOrderBy As String, intID As Integer)

		Try
			Dim strSql As String
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
			  " FROM [Worksheet_PurchaseOrder]" & _
			  " WHERE [ID] = @ID ORDER BY " & strOrderBy
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()
				Using scmCommand As New SqlCommand(strSql, scConnection)
					scmCommand.Parameters.AddWithValue("@ID", intID)
					Using sdaAdapter As New SqlDataAdapter(scmCommand)
						sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
					End Using 'sdaAdapter
				End Using 'scmCommand
				scConnection.Close()
			End Using 'scConnection
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub

	''' <summary>
	''' Fills a <see cref="DataSet"/> with the records from the table "Worksheet_PurchaseOrder".
	''' </summary>
	''' <param name="dsDataSet">The <see cref="DataSet"/> to fill with records.</param>
	'''<param name="scConnection">An existing <see cref="SqlConnection"/> to use.  
	'''	<para>This <see cref="SqlConnection"/> remains open after the method completes.</para></param>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)

		' No transaction is passed, so this fails if the caller's connection has a pending local
		' transaction. The adapter opens a closed connection and closes it when done, so the
		' connection is open afterwards only if it was open on entry.
		Try
			Dim strSql As String
			strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid]" & _
				" FROM [Worksheet_PurchaseOrder]"
			Using scmCommand As New SqlCommand(strSql, scConnection)
				Using sdaAdapter As New SqlDataAdapter(scmCommand)
					sdaAdapter.Fill(dsDataSet, "Worksheet_PurchaseOrder")
				End Using 'sdaAdapter
			End Using 'scmCommand
		Catch extException As Threading.ThreadAbortException
			Throw 'Do not wrap the ThreadAbortException.
		Catch extException As Exception
			Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Fill: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & extException.Message, extException)
		End Try

	End Sub


#End Region 'Methods

End Class 'clsDbWorksheet_PurchaseOrder
