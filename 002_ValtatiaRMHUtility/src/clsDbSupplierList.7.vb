' Reads rows of the SupplierList table, always the same ten columns, either into a new
' clsDsSupplierList or into a DataSet the caller passes in, as a table named "SupplierList". The
' overloads differ in three ways: the filter (none, a single ID, or a list of SqlParameters),
' whether ORDER BY text is added after checking by SupplierListOrderBy, and whose connection runs
' the query. With a parameter list, each parameter name without its '@' is used as the column to
' match, and the matches are joined with AND. Overloads without a connection argument open and
' close their own connection from g_strConnectionString. Any failure comes back as an
' ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSupplierList

#Region " Public Methods "

#Region "   GetDataSetLikeSort"

	''' <summary>
	''' Returns a new clsDsSupplierList filled from the caller's connection and transaction,
	''' filtered and sorted. stTransaction must be Nothing or a transaction on scConnection, because
	''' SqlCommand rejects a mismatch when the command runs. String values are matched with LIKE and
	''' all other values with "=". With no parameters there is no WHERE clause, so the query returns
	''' all rows in the order given by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			' Each SELECT in this class lists the same ten columns. A column added to the table
			' must be added to each string, or the rows read by some overloads will lack it.
			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				' The name must carry a leading '@' because it is used twice: once as the
				' placeholder in the SQL text, and, with the '@' trimmed, as the column name. A
				' bad name throws here, before any SQL runs, and the Catch below wraps the error.
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' A value that is not a String, including DBNull, gets "=". Under SQL Server's
				' default ANSI_NULLS setting, "= NULL" matches no rows, so a null filter returns
				' an empty result rather than the rows that hold NULL.
				If TypeOf aspParam.Value Is String Then
					' Trim removes '@' from both ends, so "@ReorderNumber" becomes
					' "[ReorderNumber] LIKE @ReorderNumber". The caller adds any wildcards to the
					' value itself, for example "AB%". The bracketed name must be a real
					' SupplierList column, or the server rejects the query.
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
				Else
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
				End If
			Next
			' Worked example: @SupplierID = 5 and @ReorderNumber = "AB%" give " WHERE [SupplierID]
			' = @SupplierID AND [ReorderNumber] LIKE @ReorderNumber".
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If
			' The sort text is pasted into the SQL rather than passed as a parameter, so it must
			' go through SupplierListOrderBy. Empty or null text passes and leaves the order
			' unspecified.
			strSql &= " ORDER BY " & SupplierListOrderBy(strOrderBy)

			' The command runs on the caller's connection. SqlDataAdapter.Fill opens a closed
			' connection and closes it again, and leaves an open one open, so the caller's
			' connection keeps its state.
			Using oscCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' The same SqlParameter objects that produced the WHERE text are bound here, so
				' each placeholder in the SQL has a matching value.
				oscCommand.Parameters.AddRange(aspParams)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					Dim dsDataSet As New clsDsSupplierList

					' Fill creates or fills the DataTable named "SupplierList" in the new typed
					' DataSet, and returns the DataSet to the caller, who owns it.
					oscDataAdapter.Fill(dsDataSet, "SupplierList")
					Return dsDataSet
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			' This also catches the ApplicationException thrown for a missing '@' and for a
			' refused sort text, so those messages arrive nested under this prefix, with the
			' original as InnerException.
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "   GetDataSet"

	''' <summary>
	''' Returns a new clsDsSupplierList holding the rows whose [ID] equals intID, read on the
	''' caller's connection and transaction. A missing ID gives an empty table, not an error.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsSupplierList
		Try
			Dim strSql As String

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

			Using oscCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' AddWithValue infers the SQL type from the Integer argument. The ID is sent as a
				' parameter, so it never becomes part of the SQL text.
				oscCommand.Parameters.AddWithValue("@ID", intID)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					Dim dsDataSet As New clsDsSupplierList

					oscDataAdapter.Fill(dsDataSet, "SupplierList")
					Return dsDataSet
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "   GetRecord"

	''' <summary>
	''' Runs the same query as GetDataSet(scConnection, stTransaction, intID). Only the method name
	''' in the wrapped error message differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsSupplierList
		Try
			Dim strSql As String

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

			Using oscCommand As New SqlCommand(strSql, scConnection, stTransaction)
				oscCommand.Parameters.AddWithValue("@ID", intID)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					Dim dsDataSet As New clsDsSupplierList

					oscDataAdapter.Fill(dsDataSet, "SupplierList")
					Return dsDataSet
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Exact-match lookup on the caller's connection. Unlike GetRecordLike, it uses "=" for every
	''' value, including strings, so "AB%" matches only the literal text "AB%".
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' Worked example: @ItemID = 12 and @SupplierID = 3 give " WHERE [ItemID] = @ItemID
				' AND [SupplierID] = @SupplierID".
				strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If

			Using oscCommand As New SqlCommand(strSql, scConnection, stTransaction)
				oscCommand.Parameters.AddRange(aspParams)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					Dim dsDataSet As New clsDsSupplierList

					oscDataAdapter.Fill(dsDataSet, "SupplierList")
					Return dsDataSet
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Same as GetRecord with parameters, except that String values are matched with LIKE. This
	''' gives no ORDER BY, unlike GetDataSetLikeSort.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' Type-based choice: @Cost = 9.5D gives "[Cost] = @Cost", while @ReorderNumber =
				' "A%" gives "[ReorderNumber] LIKE @ReorderNumber".
				If TypeOf aspParam.Value Is String Then
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
				Else
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
				End If
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If

			Using oscCommand As New SqlCommand(strSql, scConnection, stTransaction)
				oscCommand.Parameters.AddRange(aspParams)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					Dim dsDataSet As New clsDsSupplierList

					oscDataAdapter.Fill(dsDataSet, "SupplierList")
					Return dsDataSet
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Function

#End Region

#Region "   Fill"

	''' <summary>
	''' Loads every row of SupplierList into the caller's DataSet on a private connection. If the
	''' "SupplierList" table already exists there, Fill adds the rows to it. When that table has a
	''' primary key, rows with a matching key are updated in place instead of being added twice.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
		Try
			Dim strSql As String

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

			' Opening the connection here, rather than leaving that to Fill, means the Close below
			' decides when it is released.
			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				' Close runs only on success. On an exception the Using block disposes the
				' connection, which closes it as well.
				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Loads all rows ordered by strOrderBy on a private connection. The sort text is checked while
	''' the SQL string is built, so a refused sort throws before any connection is opened.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
		Try
			Dim strSql As String

			' With an empty sort the SQL ends in "ORDER BY (SELECT NULL)", which is valid but
			' gives no defined order.
			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] ORDER BY " & SupplierListOrderBy(strOrderBy)

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Exact-match filter into the caller's DataSet on a private connection. If intID is passed as
	''' an Integer, the Fill(dsDataSet, intID) overload is chosen instead of this one.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' Every value uses "=", so string values get no wildcard matching here. FillLike
				' is the variant that uses LIKE.
				strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					oscCommand.Parameters.AddRange(aspParams)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Exact-match filter plus checked ORDER BY, on a private connection. The WHERE clause must
	''' come before ORDER BY in the SQL text, which is why the sort is appended only after the loop.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If
			' Worked example: @SupplierID = 4 with "[Cost] DESC" gives "... WHERE [SupplierID] =
			' @SupplierID ORDER BY [Cost] DESC".
			strSql &= " ORDER BY " & SupplierListOrderBy(strOrderBy)

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					oscCommand.Parameters.AddRange(aspParams)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Like Fill with parameters, but String values use LIKE. Results go into the caller's DataSet
	''' on a private connection, with no defined order.
	''' </summary>
	Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				' Only the value's runtime type decides between LIKE and "=". A numeric value
				' passed as a String, for example "5", therefore gets LIKE.
				If TypeOf aspParam.Value Is String Then
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
				Else
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
				End If
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					oscCommand.Parameters.AddRange(aspParams)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Combines the LIKE and "=" filter of FillLike with the checked ORDER BY, on a private
	''' connection.
	''' </summary>
	Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				If TypeOf aspParam.Value Is String Then
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
				Else
					strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
				End If
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If
			' The sort follows the WHERE clause. An empty strOrderBy still appends "ORDER BY
			' (SELECT NULL)", so the SQL text always ends in a valid ORDER BY.
			strSql &= " ORDER BY " & SupplierListOrderBy(strOrderBy)

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					oscCommand.Parameters.AddRange(aspParams)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Loads the rows whose [ID] equals intID into the caller's DataSet on a private connection. If
	''' nothing matches, no rows are added.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)
		Try
			Dim strSql As String

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					' The ID goes in as a parameter, so the SQL text stays the same for every ID.
					oscCommand.Parameters.AddWithValue("@ID", intID)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' ID filter plus checked ORDER BY on a private connection. The sort is checked while the
	''' string is built, before the connection opens.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)
		Try
			Dim strSql As String

			' Worked example: intID = 7 with an empty sort gives "... WHERE [ID] = @ID ORDER BY
			' (SELECT NULL)".
			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & SupplierListOrderBy(strOrderBy)

			Using oscConnection As New SqlConnection(g_strConnectionString)
				oscConnection.Open()

				Using oscCommand As New SqlCommand(strSql, oscConnection)
					oscCommand.Parameters.AddWithValue("@ID", intID)
					Using oscDataAdapter As New SqlDataAdapter(oscCommand)
						oscDataAdapter.Fill(dsDataSet, "SupplierList")
					End Using
				End Using

				oscConnection.Close()
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Loads all rows through the caller's connection, with no transaction set on the command. The
	''' caller's connection state is kept, because Fill restores a closed connection to closed.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection)
		Try
			Dim strSql As String

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

			' No transaction is attached. If scConnection has a pending local transaction,
			' SqlCommand refuses to run this command.
			Using oscCommand As New SqlCommand(strSql, scConnection)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					oscDataAdapter.Fill(dsDataSet, "SupplierList")
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' All rows, checked ORDER BY, on the caller's connection with no transaction.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection)
		Try
			Dim strSql As String

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] ORDER BY " & SupplierListOrderBy(strOrderBy)

			Using oscCommand As New SqlCommand(strSql, scConnection)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					oscDataAdapter.Fill(dsDataSet, "SupplierList")
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Exact-match filter through the caller's connection with no transaction. Each value uses "=",
	''' as in the other non-Like overloads.
	''' </summary>
	Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If

			' Parameters are bound to a command on scConnection. The WHERE text built above refers
			' to them by name.
			Using oscCommand As New SqlCommand(strSql, scConnection)
				oscCommand.Parameters.AddRange(aspParams)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					oscDataAdapter.Fill(dsDataSet, "SupplierList")
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Exact-match filter plus checked ORDER BY through the caller's connection with no
	''' transaction. The parameter order sets only the order of the AND terms, not the result.
	''' </summary>
	Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
		Try
			Dim strSql As String
			Dim aspParam As SqlParameter
			Dim strParameters As New List(Of String)

			strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"
			For Each aspParam In aspParams
				If Not aspParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
				End If
				strParameters.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
			Next
			If strParameters.Count > 0 Then
				strSql &= " WHERE " & Join(strParameters.ToArray, " AND ")
			End If
			' Worked example: @ItemID = 12 with "ID desc" gives "... WHERE [ItemID] = @ItemID
			' ORDER BY ID desc". The text passes the check because of IgnoreCase.
			strSql &= " ORDER BY " & SupplierListOrderBy(strOrderBy)

			Using oscCommand As New SqlCommand(strSql, scConnection)
				oscCommand.Parameters.AddRange(aspParams)
				Using oscDataAdapter As New SqlDataAdapter(oscCommand)
					oscDataAdapter.Fill(dsDataSet, "SupplierList")
				End Using
			End Using
		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A call to Response.End() has been made 
			' (or possibly Server.Abort on ASP.NET 2.0).
			' Rethrowing the ThreadAbortException 
			' prevents ASP.NET from producing an error.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSupplierList.Fill: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

#End Region

#Region " Private Methods "

	' Allows only a comma-separated list of column names, each optionally followed by ASC or DESC
	' (e.g. "[Cost] DESC, [ID]").
	Private Shared Function SupplierListOrderBy(ByVal strOrderBy As String) As String
		' \w allows letters, digits and underscore. Parentheses, quotes, semicolons and "-" fail,
		' so "[Cost] DESC, [ID]" passes and "LEN([Cost])" is refused. Null or empty text skips the
		' check and gives "(SELECT NULL)", which leaves the order unspecified.
		Dim strItem As String = "(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?"
		' The anchors make the whole text match, not just a part of it. Items may be dotted, so
		' "[s].[Cost] ASC, ID" passes. Text of only spaces is not empty, yet it fails the pattern,
		' which needs at least one item, so it throws instead of falling back to no order.
		If Not String.IsNullOrEmpty(strOrderBy) AndAlso Not Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
		End If
		If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"
		' The checked text is returned unchanged, with its own spacing and case. Names are not
		' compared with the table's columns, so an unknown column fails at the server and comes
		' back wrapped by the caller's Catch.
		Return strOrderBy
	End Function

#End Region

End Class
