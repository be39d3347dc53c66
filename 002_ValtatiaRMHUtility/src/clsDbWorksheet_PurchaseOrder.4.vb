' Reads rows of the Worksheet_PurchaseOrder table into typed containers: the first group of
' methods fills a new clsDtWorksheet_PurchaseOrder table, and the second fills a new
' clsDsWorksheet_PurchaseOrder set. Every method selects the same twelve columns, opens its own
' connection from the shared g_strConnectionString, fills a freshly created result and disposes
' connection, command and adapter before returning. No state is kept between calls, so the methods
' need no call order. Filters come in three shapes: none, a single ID value, or SqlParameters
' whose names double as column names, matched by equality or, in the Like variants, by LIKE for
' string values. Any failure other than a thread abort is rethrown as an ApplicationException that
' keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder
#Region "Methods - Data Tables - vb.net"
#Region "GetDataTableSort"
    ''' <summary>
    ''' Returns every row, ordered by strOrderBy. That text is pasted after ORDER BY exactly as
    ''' given, so it must be a valid SQL sort list such as "[OrderNumber], [ID] DESC". An empty
    ''' string leaves a bare ORDER BY that the server rejects, and that rejection surfaces as the
    ''' wrapped ApplicationException below.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]" & _
                   " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        ' The function name doubles as the return variable. If Fill throws, the
                        ' exception leaves the method, so the caller never receives a partly
                        ' filled table.
                        GetDataTableSort = New clsDtWorksheet_PurchaseOrder
                        ' Fill matches result columns to the typed table's columns by name. The
                        ' connection is already open, so the adapter leaves it open and the Using
                        ' blocks close it.
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                ' This explicit close covers the normal path; if anything above throws, disposing
                ' cn at End Using closes it instead.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps the failure with the table name and original message, keeping ex as
            ' InnerException so the server error and its stack stay available to callers.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTableSort
#Region "GetDataTable"
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name must carry the "@" because it is used unchanged as the SQL placeholder.
                ' A name without it stops the method before any connection is opened; the outer
                ' Catch then wraps this exception like any other.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The column name is the parameter name with "@" trimmed from both ends, so
                ' "@OrderNumber" filters [OrderNumber]. A name that matches no column fails at the
                ' server, not here.
                strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            ' Clauses are joined with AND, so each added parameter can only narrow the result.
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' The same objects that produced the clauses are attached here, so
                    ' placeholders and values line up by name. A SqlParameter can belong to only
                    ' one SqlParameterCollection, so callers should pass new parameter objects on
                    ' each call rather than reuse ones already given to a query.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataTable = New clsDtWorksheet_PurchaseOrder
                        ' A query that matches nothing still returns a new, empty typed table
                        ' rather than Nothing.
                        da.Fill(GetDataTable)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTable
#Region "GetDataTableSort"
    ''' <summary>
    ''' Applies the same equality filter as the parameter-only GetDataTable, then sorts the matching
    ''' rows by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Validation runs before the connection opens, so a malformed name costs no round
                ' trip to the server.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")
            ' ORDER BY is appended after any WHERE clause, as SQL syntax requires. With no
            ' parameters the result is the whole table, sorted.
            strSQL &= " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataTableSort = New clsDtWorksheet_PurchaseOrder
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTableSort
#Region "GetDataTableLike"
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The branch depends on the .NET type of Value, not on the parameter's SqlDbType.
                ' An Integer, a Decimal or DBNull takes the "=" branch even when the parameter is
                ' declared as a text type.
                If TypeOf spParam.Value Is String Then
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values compare with "=". A DBNull value produces "= @Name", which
                    ' under standard SQL NULL comparison matches no row.
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' Parameters are attached only after the whole SQL text is built, because
                    ' clause building only reads their names and values.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataTableLike = New clsDtWorksheet_PurchaseOrder
                        da.Fill(GetDataTableLike)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTableLike
#Region "GetDataTableLikeSort"
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            ' LIKE and "=" clauses mix under one AND. A string parameter and an integer parameter
            ' give one LIKE test and one equality test.
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")
            ' The sort is applied after filtering; strOrderBy is not checked here, so an invalid
            ' sort list fails at the server.
            strSQL &= " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataTableLikeSort = New clsDtWorksheet_PurchaseOrder
                        da.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTableLikeSort
#Region "GetDataTable"
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"

            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataTable = New clsDtWorksheet_PurchaseOrder
                        da.Fill(GetDataTable)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTable
#Region "GetDataTableSort"
    ''' <summary>
    ''' Looks up rows by ID and sorts them. The sort only changes the result if several rows share
    ''' that ID, but strOrderBy must still be valid SQL or the whole query fails.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtWorksheet_PurchaseOrder
        Try
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID" & _
                   " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataTableSort = New clsDtWorksheet_PurchaseOrder
                        da.Fill(GetDataTableSort)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataTableSort
#End Region 'Methods - Data Tables - vb.net
#Region "Methods - Data Sets - vb.net"
#Region "GetDataSet"
    ''' <summary>
    ''' Returns the whole table, unfiltered and in whatever order the server produces, inside a
    ''' typed DataSet rather than a bare DataTable.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsWorksheet_PurchaseOrder
        Try
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSet = New clsDsWorksheet_PurchaseOrder
                        ' The source-table name makes Fill load rows into the set's table called
                        ' "Worksheet_PurchaseOrder". If the typed set defines that table, its
                        ' columns and types are used; otherwise Fill creates a table of that name.
                        da.Fill(GetDataSet, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names the DataSet path, which tells these failures apart from those of
            ' the DataTable methods above.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSet
#Region "GetDataSetSort"
    ''' <summary>
    ''' DataSet counterpart of the parameterless GetDataTableSort, with the same rule that
    ''' strOrderBy is inserted verbatim after ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsWorksheet_PurchaseOrder
        Try
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]" & _
                   " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSetSort = New clsDsWorksheet_PurchaseOrder
                        da.Fill(GetDataSetSort, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSetSort
#Region "GetDataSet"
    ''' <summary>
    ''' DataSet counterpart of the parameter GetDataTable. It keeps the same "@" check,
    ''' name-to-column mapping and AND join, and loads the result into the named table of a new set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            ' With an empty parameter list no WHERE clause is added, so this overload behaves like
            ' the parameterless GetDataSet.
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSet = New clsDsWorksheet_PurchaseOrder
                        da.Fill(GetDataSet, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSet
#Region "GetDataSetSort"
    ''' <summary>
    ''' Applies the equality filter, then the sort, and loads the result into a DataSet. The WHERE
    ''' clause is built first so that ORDER BY ends up last in the text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")
            strSQL &= " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' Parameters attached here become owned by this command's collection for the
                    ' rest of the call.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSetSort = New clsDsWorksheet_PurchaseOrder
                        da.Fill(GetDataSetSort, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSetSort
#Region "GetDataSetLike"
    ''' <summary>
    ''' DataSet counterpart of GetDataTableLike: string values use LIKE with caller-supplied
    ''' wildcards, and all other values use "=".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' As in the DataTable variant, the test is on the runtime type of Value, so a
                ' Nothing or DBNull value falls to the equality branch.
                If TypeOf spParam.Value Is String Then
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")

            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSetLike = New clsDsWorksheet_PurchaseOrder
                        da.Fill(GetDataSetLike, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSetLike
#Region "GetDataSetLikeSort"
    ''' <summary>
    ''' Applies the filter of GetDataSetLike plus the verbatim sort. With no parameters it becomes a
    ''' plain sorted read of the whole table.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        Try
            Dim strClauses As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    strClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If strClauses.Count > 0 Then strSQL &= " WHERE " & Join(strClauses.ToArray(), " AND ")
            strSQL &= " ORDER BY " & strOrderBy
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSetLikeSort = New clsDsWorksheet_PurchaseOrder
                        ' Rows go into the table named "Worksheet_PurchaseOrder", matching the
                        ' name used by every other DataSet method here, so callers can read them
                        ' from the same table.
                        da.Fill(GetDataSetLikeSort, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSetLikeSort
#Region "GetDataSet"
    ''' <summary>
    ''' Looks up rows by ID and returns them in a DataSet. An unknown ID leaves the named table
    ''' empty rather than raising an error.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder
        Try
            Dim strSQL As String = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], [OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"
            Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                cn.Open()
                Using cm As New SqlClient.SqlCommand(strSQL, cn)
                    ' The placeholder name "@ID" must match the one in strSQL exactly, or the
                    ' server reports an undeclared variable.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlClient.SqlDataAdapter(cm)
                        GetDataSet = New clsDsWorksheet_PurchaseOrder
                        da.Fill(GetDataSet, "Worksheet_PurchaseOrder")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & _
                ex.Message, ex)
        End Try
    End Function
#End Region 'GetDataSet
#End Region 'Methods - Data Sets - vb.net
End Class
