' Reads rows of the WorksheetHeader_PurchaseOrder table into newly created typed DataTable or
' DataSet objects; nothing here writes to the table. Each method builds its own SQL text over one
' shared list of 23 columns. It then opens its own connection from g_strConnectionString, fills a
' fresh result with a SqlDataAdapter and disposes everything before returning. Filtering variants
' turn each SqlParameter passed in into a WHERE term named after the parameter and join the terms
' with AND. The Like variants compare string values with LIKE, and the Sort variants append an
' ORDER BY clause.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.Drawing
Imports System.Windows.Forms

Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

#Region "GetDataTable"

	''' <summary>
	''' Returns every row, ordered by strOrderBy. That text is placed after ORDER BY exactly as
	''' given, so it must be valid ORDER BY text over the selected columns, such as "[PONumber]
	''' DESC, [ID]". An empty string produces invalid SQL, which comes back as the wrapped
	''' ApplicationException below.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtWorksheetHeader_PurchaseOrder

		Try

			' Column names are bracketed because To is a reserved word in T-SQL and would not
			' parse bare. Fill matches result columns to the table's columns by name.
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] ORDER BY " & strOrderBy

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				' The connection is opened before Fill, so Fill leaves it open afterwards. The
				' enclosing Using block, not the adapter, closes it, and it does so even when Fill
				' throws before the explicit Close is reached.
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						' A new instance is assigned to the function's return value before Fill,
						' so each call returns its own table with no rows left over from earlier
						' calls. When no rows match, the result is an empty table, not Nothing.
						GetDataTableSort = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTableSort)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			' A ThreadAbortException is rethrown unchanged rather than wrapped. The runtime raises
			' it again at the end of the catch block anyway, and wrapping it would hide its type
			' from outer handlers.
			Throw
		Catch ex As Exception
			' Every other failure, such as a failed connection, an unknown column or bad SQL text,
			' is wrapped with the table name and the original message. The original exception
			' stays reachable through InnerException.
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns the rows in which each column named by a parameter equals that parameter's value.
	''' With no parameters the query gets no WHERE clause and returns every row.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				' Names are checked before any connection is opened, so a bad name fails without
				' touching the database. The ApplicationException thrown here is caught by the
				' outer handler and reaches the caller wrapped inside a second
				' ApplicationException.
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				' The column name is the parameter name with '@' trimmed from both ends, so a
				' parameter name must spell a real column. For example, "@SupplierID" becomes
				' "[SupplierID] = @SupplierID".
				sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)

			Next p

			' Terms are joined with AND, so a row must satisfy every condition. Two parameters
			' give "WHERE [SupplierID] = @SupplierID AND [CurrencyID] = @CurrencyID".
			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")


			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					' The caller's own parameter objects are added to this command. An
					' SqlParameter can belong to only one parameter collection at a time, so an
					' object already attached to another command raises an error here.
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataTable = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTable)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the equality filter of the ParamArray GetDataTable with an ORDER BY clause. The
	''' same rules apply to strOrderBy as in the single-argument GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)

			Next p

			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")

			' ORDER BY must follow WHERE in a SELECT statement, which is why it is appended only
			' after the filter terms. With no parameters it follows the FROM clause directly,
			' giving "FROM [WorksheetHeader_PurchaseOrder] ORDER BY [PONumber]".
			strSql &= " ORDER BY " & strOrderBy


			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataTableSort = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTableSort)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works like the ParamArray GetDataTable, except that parameters holding strings are compared
	''' with LIKE. The caller therefore supplies wildcards such as % or _ inside the value itself. A
	''' string without wildcards matches much as an equality test would.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				' The operator is chosen by the runtime type of Value, not by the parameter's
				' SqlDbType. With "@PONumber" = "PO-1%" and "@SupplierID" = 7, the clause becomes
				' "[PONumber] LIKE @PONumber AND [SupplierID] = @SupplierID". A Value of Nothing
				' is not a String, so it takes '='.
				If TypeOf (p.Value) Is String Then
					sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
				Else
					sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
				End If

			Next p

			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataTableLike = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTableLike)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Filters as GetDataTableLike does, then appends strOrderBy after the WHERE terms. The order
	''' text follows the same rules as in the other Sort methods.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				' As in GetDataTableLike, only values whose runtime type is String get LIKE.
				' Numbers, dates, GUIDs and Nothing keep the '=' comparison.
				If TypeOf (p.Value) Is String Then
					sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
				Else
					sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
				End If

			Next p

			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")

			strSql &= " ORDER BY " & strOrderBy

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataTableLikeSort = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTableLikeSort)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtWorksheetHeader_PurchaseOrder

		Try

			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID"

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddWithValue("@ID", intID)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataTable = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTable)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' The same ID lookup, with strOrderBy appended after the fixed WHERE clause. The order text
	''' follows the same rules as in the other Sort methods.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtWorksheetHeader_PurchaseOrder

		Try

			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddWithValue("@ID", intID)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataTableSort = New clsDtWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataTableSort)

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "GetDataSet"

	''' <summary>
	''' Returns every row, unfiltered and in whatever order the server produces, inside a new typed
	''' DataSet rather than a standalone table.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsWorksheetHeader_PurchaseOrder

		Try

			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataSet = New clsDsWorksheetHeader_PurchaseOrder
						' Fill with a table name loads the rows into the DataSet table of that
						' name and creates that table if the DataSet lacks one. Callers therefore
						' read the rows from the "WorksheetHeader_PurchaseOrder" table of the
						' result.
						adpSql.Fill(GetDataSet, "WorksheetHeader_PurchaseOrder")

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns all rows in a new DataSet, ordered by strOrderBy. That text must be valid ORDER BY
	''' text over the selected columns, as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsWorksheetHeader_PurchaseOrder

		Try

			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] ORDER BY " & strOrderBy

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataSetSort = New clsDsWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataSetSort, "WorksheetHeader_PurchaseOrder")

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Works as the ParamArray GetDataTable does, with AND-joined equality terms built from the
	''' parameter names, but fills a DataSet table instead of returning a bare DataTable.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				' This name check runs before the connection opens. A failure here is wrapped by
				' the outer catch with the GetDataSet prefix.
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)

			Next p

			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataSet = New clsDsWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataSet, "WorksheetHeader_PurchaseOrder")

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Equality filter plus ORDER BY, with the result placed in a DataSet. This is the DataSet
	''' counterpart of the two-argument GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)

			Next p

			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")

			' Appended after the WHERE terms, so the statement stays in valid SELECT … WHERE …
			' ORDER BY order.
			strSql &= " ORDER BY " & strOrderBy

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataSetSort = New clsDsWorksheetHeader_PurchaseOrder
						adpSql.Fill(GetDataSetSort, "WorksheetHeader_PurchaseOrder")

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' The DataSet counterpart of GetDataTableLike: string values get LIKE with caller-supplied
	''' wildcards, and every other value gets '='. The result is not sorted.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsWorksheetHeader_PurchaseOrder

		Try

			Dim sarrWhere As New List(Of String)
			Dim strSql As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

			For Each p As SqlParameter In aspParams

				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)

				If TypeOf (p.Value) Is String Then
					sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
				Else
					sarrWhere.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
				End If

			Next p

			If sarrWhere.Count > 0 Then strSql &= " WHERE " & Join(sarrWhere.ToArray, " AND ")

			Using conCustomers As New SqlClient.SqlConnection(g_strConnectionString)
				conCustomers.Open()

				Using cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)
					cmdSql.Parameters.AddRange(aspParams)

					Using adpSql As New SqlClient.SqlDataAdapter(cmdSql)

						GetDataSetLike = New clsDsWorksheetHeader_PurchaseOrder
						' The rows go into the DataSet table named
						' "WorksheetHeader_PurchaseOrder", the same table the other GetDataSet
						' methods fill. Code reading the result can therefore treat every DataSet
						' variant alike.
						adpSql.Fill(GetDataSetLike, "WorksheetHeader_PurchaseOrder")

					End Using 'adpSql As New SqlClient.SqlDataAdapter(cmdSql)

				End Using 'cmdSql As New SqlClient.SqlCommand(strSql, conCustomers)

				conCustomers.Close()

			End Using	'conCustomers As New SqlClient.SqlConnection(g_strConnectionString)

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' Errors are wrapped with the same GetDataSet prefix as the other DataSet methods,
			' with the original exception kept as InnerException.
			Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
		End Try

	End Function

#End Region
	
End Class 'clsDbWorksheetHeader_PurchaseOrder
