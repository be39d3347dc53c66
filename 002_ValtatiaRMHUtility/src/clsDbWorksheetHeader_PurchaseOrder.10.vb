Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a typed DataTable.
    '' </summary>
    '' <param name="strOrderBy">String to order the records by.</param>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataTable containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                                ByVal scConnection As SqlConnection, _
                                                ByVal stTransaction As SqlTransaction, _
                                                ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_PurchaseOrder

        ' Builds a SELECT over the fixed column list with one condition per parameter, then sorts
        ' by strOrderBy. String values become LIKE tests and all other values become equality
        ' tests. The conditions are joined with AND, so every one must hold. With no parameters
        ' the WHERE clause is left off and every row is returned in the given order.
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The column name is taken from the parameter name, so a name without '@'
                    ' would put the same bare word in both the column and the placeholder
                    ' position. This throw sits inside the Try, so callers receive it wrapped in
                    ' the outer ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if value is a String then use LIKE as a condition, else =
                    If TypeOf spParam.Value Is String Then
                        ' Trim removes every '@' from both ends of the name, so "@PONumber" with
                        ' value "PO-1%" gives "[PONumber] LIKE @PONumber". Any % or _ wildcards
                        ' must be in the value itself; without them LIKE compares the whole
                        ' string.
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Any non-string value ends up here, including Nothing and DBNull. A null
                        ' value gives "= NULL", which matches no rows under SQL Server's default
                        ' ANSI_NULLS setting, so this test never returns rows where that column is
                        ' null.
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            ' The ORDER BY text is appended after the WHERE clause because SQL requires that
            ' order. strOrderBy goes in verbatim and must be a valid ORDER BY list such as
            ' "[PONumber] DESC". An empty or Nothing value leaves a bare ORDER BY, and the query
            ' fails with the wrapped ApplicationException below.
            strSqlSelect &= " ORDER BY " & strOrderBy
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create the strongly typed table and fill it with data
                    GetDataTableLikeSort = New clsDtWorksheetHeader_PurchaseOrder
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that is already open is left open. The command carries
                    ' stTransaction because ADO.NET rejects a command whose connection has a
                    ' pending local transaction that is not set on it; Nothing is accepted when no
                    ' transaction is open. Rows are mapped into the typed table by column name, so
                    ' the SELECT list must match its columns. When no row matches, the result is
                    ' an empty table, not Nothing.
                    daCustomers.Fill(GetDataTableLikeSort)
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not wrapped as a data error by the
            ' general handler below.
            Throw
        Catch Excp As Exception
            ' Wraps every other failure, including the missing '@' check above. The original
            ' exception is kept as InnerException so the SqlException details stay available.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a typed DataTable.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="intID">Integer parameter for column ID in the WHERE condition.</param>
    '' <returns>DataTable containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal intID As Integer) As clsDtWorksheetHeader_PurchaseOrder

        ' Looks up a record by ID only. AddWithValue infers an int SQL parameter from the Integer
        ' argument. An ID with no matching row gives an empty table.
        Try
            Dim strSqlSelect As String

            'Build the SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] " & _
                           "WHERE [ID] = @ID"
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                ' The name must match the @ID placeholder in the statement text above.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create the strongly typed table and fill it with data
                    GetDataTable = New clsDtWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataTable)
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a typed DataTable.
    '' </summary>
    '' <param name="strOrderBy">String to order the records by.</param>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="intID">Integer parameter for column ID in the WHERE condition.</param>
    '' <returns>DataTable containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal intID As Integer) As clsDtWorksheetHeader_PurchaseOrder

        ' Runs the same ID lookup as GetDataTable, with strOrderBy appended verbatim after the
        ' WHERE clause. It must be a valid ORDER BY list; an empty value leaves a bare ORDER BY
        ' and the query fails.
        Try
            Dim strSqlSelect As String

            'Build the SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] " & _
                           "WHERE [ID] = @ID ORDER BY " & strOrderBy
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create the strongly typed table and fill it with data
                    GetDataTableSort = New clsDtWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataTableSort)
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction) As clsDsWorksheetHeader_PurchaseOrder

        ' Returns every row in the table with no filter. A call to GetDataSet with only the
        ' connection and transaction resolves to this overload rather than the ParamArray one,
        ' because VB prefers a candidate that needs no ParamArray expansion. Both give the same
        ' rows.
        Try
            Dim strSqlSelect As String

            'Build the SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSet = New clsDsWorksheetHeader_PurchaseOrder
                    ' The source table name sends the rows into the dataset table of that name.
                    ' Fill creates a new untyped table when none matches, so this string must stay
                    ' equal to the typed dataset's table name.
                    daCustomers.Fill(GetDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="strOrderBy">String to order the records by.</param>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction) As clsDsWorksheetHeader_PurchaseOrder

        ' Returns every row, sorted by strOrderBy as given. An empty value leaves a bare ORDER BY
        ' and the query fails.
        Try
            Dim strSqlSelect As String

            'Build the SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] ORDER BY " & strOrderBy
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSetSort = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataSetSort, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder

        ' Equality-only filter: every parameter becomes "[Column] = @Column", whether or not its
        ' value is a string, and the conditions are joined with AND. For example, "@SupplierID" =
        ' 7 and "@CurrencyID" = 1 give "WHERE [SupplierID] = @SupplierID AND [CurrencyID] =
        ' @CurrencyID".
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The same '@' rule as in GetDataTableLikeSort applies here. This exception
                    ' also reaches the caller wrapped by the catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'take the column name from the parameter name, adding in the required SQL syntax characters
                    asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSet = New clsDsWorksheetHeader_PurchaseOrder
                    ' Rows go into the typed dataset table named "WorksheetHeader_PurchaseOrder",
                    ' the same target as the unfiltered GetDataSet.
                    daCustomers.Fill(GetDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="strOrderBy">String to order the records by.</param>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder

        ' Works like the equality-only GetDataSet, with strOrderBy appended after the WHERE
        ' clause.
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'take the column name from the parameter name, adding in the required SQL syntax characters
                    asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            ' Must come after the WHERE clause; strOrderBy is inserted verbatim.
            strSqlSelect &= " ORDER BY " & strOrderBy
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSetSort = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataSetSort, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder

        ' Works like GetDataTableLikeSort but returns the typed dataset unsorted: string values
        ' match with LIKE and all others with =.
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if value is a String then use LIKE as a condition, else =
                    If TypeOf spParam.Value Is String Then
                        ' Wildcards come only from the value, so "PO%" matches every PONumber that
                        ' starts with "PO".
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Null values end up here and give "= NULL", which selects nothing under
                        ' the default ANSI_NULLS setting.
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSetLike = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataSetLike, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="strOrderBy">String to order the records by.</param>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                              ByVal scConnection As SqlConnection, _
                                              ByVal stTransaction As SqlTransaction, _
                                              ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder

        ' Pattern filter plus sort; this is the dataset counterpart of GetDataTableLikeSort.
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if value is a String then use LIKE as a condition, else =
                    If TypeOf spParam.Value Is String Then
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            ' ORDER BY goes last, after any WHERE clause.
            strSqlSelect &= " ORDER BY " & strOrderBy
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSetLikeSort = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataSetLikeSort, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="intID">Integer parameter for column ID in the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder

        ' Looks up a single ID into the typed dataset and runs the same query as GetRecord with an
        ' Integer. An Integer third argument selects this overload, while SqlParameter arguments
        ' select the ParamArray overload.
        Try
            Dim strSqlSelect As String

            'Build the SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] " & _
                           "WHERE [ID] = @ID"
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetDataSet = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetDataSet, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="intID">Integer parameter for column ID in the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                  ByVal stTransaction As SqlTransaction, _
                                  ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder

        ' Same query and result as GetDataSet by ID; only the error text differs.
        Try
            Dim strSqlSelect As String

            'Build the SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder] " & _
                           "WHERE [ID] = @ID"
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetRecord = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetRecord, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetRecord: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder

        ' Same equality-only filter as GetDataSet with parameters. More than one row can come back
        ' when the parameters do not identify a single record.
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'take the column name from the parameter name, adding in the required SQL syntax characters
                    asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetRecord = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetRecord, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetRecord: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function
    '' <summary>
    '' Retrieves records within the WorksheetHeader_PurchaseOrder table and returns them as a DataSet.
    '' </summary>
    '' <param name="scConnection">SqlConnection for the database connection.</param>
    '' <param name="stTransaction">SqlTransaction for the database connection transaction.</param>
    '' <param name="aspParams">Paired array listing any parameters to build the WHERE condition.</param>
    '' <returns>DataSet containing retrieved table data.</returns>
    '' <remarks></remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder

        ' Variant of GetRecord that allows patterns: string values use LIKE, so a pattern value
        ' can return many rows.
        Try
            Dim strSqlSelect As String
            Dim asParameterList As New List(Of String)

            'Build initial SELECT statement
            strSqlSelect = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] FROM [WorksheetHeader_PurchaseOrder]"

            'If passed an array of params (Column and Value)
            For Each spParam As SqlParameter In aspParams
                'and we're missing the leading "@" in the parameter name: error
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if value is a String then use LIKE as a condition, else =
                    If TypeOf spParam.Value Is String Then
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        asParameterList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next
            'Finish off the SQL SELECT statement by adding the WHERE condition (if needed)
            If asParameterList.Count > 0 Then strSqlSelect &= " WHERE " & Join(asParameterList.ToArray, " AND ")
            'Instantiate the command based on the constructed SQL SELECT statement
            Using cmdSelect As New SqlCommand(strSqlSelect, scConnection, stTransaction)
                'Add parameters (if any) to the SqlCommand object
                cmdSelect.Parameters.AddRange(aspParams)
                'Create the data adapter
                Using daCustomers As New SqlDataAdapter(cmdSelect)
                    'Create and fill the strongly typed dataset
                    GetRecordLike = New clsDsWorksheetHeader_PurchaseOrder
                    daCustomers.Fill(GetRecordLike, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch SQLExcept As System.Threading.ThreadAbortException
            Throw
        Catch Excp As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetRecord: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & Excp.Message, Excp)
        End Try

    End Function

End Class
