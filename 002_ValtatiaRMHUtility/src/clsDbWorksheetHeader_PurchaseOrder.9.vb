Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading
Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder

#Region " Data-retrieval Methods "

#Region " GetRecord "

#Region " GetRecord() "

    ''' <summary>
    ''' Fetch a record from this table in the database.
    ''' </summary>
    ''' <param name="scConnection">Active connection object</param>
    ''' <param name="intID">Record id</param>
    ''' <returns>A DataSet with the given record (or empty DataSet)</returns>
    ''' <remarks>Fetches a single DataRow using 'select...where' syntax</remarks>
    Friend Shared Function GetRecord(scConnection As SqlConnection, _
                                     intID As Integer) As clsDsWorksheetHeader_PurchaseOrder
        ' Assigned only after a successful Fill. Every failure path throws, so the Return below
        ' never sees an unassigned value.
        Dim dsWorksheetHeader_PurchaseOrder As clsDsWorksheetHeader_PurchaseOrder
        Try
            ' The columns are bracketed because TO is a reserved word in T-SQL. The same column
            ' list is repeated in every query of this class; change them together.
            Const SQL As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID"
            ' No transaction is given, so this overload cannot run on a connection with a pending
            ' local transaction, because SqlClient rejects a command that is not enlisted in it.
            ' The overloads taking stTransaction cover that case.
            Using scSelect As New SqlCommand(SQL, scConnection)
                ' AddWithValue infers SqlDbType.Int from the Integer argument.
                scSelect.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dsWorksheetHeader_PurchaseOrder = New clsDsWorksheetHeader_PurchaseOrder
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that was already open is left open. The table name must match the
                    ' typed table in the DataSet. Otherwise Fill adds a separate table with that
                    ' name and the typed table stays empty.
                    sdaAdapter.Fill(dsWorksheetHeader_PurchaseOrder, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            ' ThreadAbortException is rethrown unchanged rather than wrapped, so callers still see
            ' the abort as its own type and not hidden inside an ApplicationException. The runtime
            ' would raise it again at the end of the catch in any case.
            Throw
        Catch oExcept As Exception
            ' The original exception is kept as InnerException; only its message is copied into
            ' the new one.
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetRecord: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
                )
        End Try

        Return dsWorksheetHeader_PurchaseOrder
    End Function ' GetRecord

#End Region ' GetRecord()

#Region " GetRecord(params) "

    ''' <summary>
    ''' Fetch one or more records from this table in the database, using the provided 
    '''     parameter list to filter the SELECT.
    ''' </summary>
    ''' <param name="scConnection">The connection.</param>
    ''' <param name="aspParams">The filters.</param>
    ''' <returns>A DataSet with the given record(s) (or empty DataSet)</returns>
    ''' <remarks>Fetches DataRows using 'select...where...and...' syntax</remarks>
    Friend Shared Function GetRecord(scConnection As SqlConnection, _
                                     ParamArray aspParams() As SqlParameter) _
                         As clsDsWorksheetHeader_PurchaseOrder
        Dim dsWorksheetHeader_PurchaseOrder As clsDsWorksheetHeader_PurchaseOrder
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            ' Each parameter name, without its '@', becomes the column name. "@SupplierID" gives
            ' "[SupplierID] = @SupplierID". The name must therefore match a column of this table
            ' apart from the '@'. Trim also removes any trailing '@'. If Nothing is passed for the
            ' whole array, this loop fails and the error surfaces as an ApplicationException.
            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Two filters give "WHERE [SupplierID] = @SupplierID AND [CurrencyID] = @CurrencyID".
            ' With no filters aspParams is an empty array, the WHERE is left off, and every row of
            ' the table is returned.
            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Use the given connection, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection)
                ' A SqlParameter can belong to only one SqlParameterCollection, so the caller's
                ' instances are attached to this command. A parameter that already belongs to
                ' another command's collection is rejected, and that error is wrapped below.
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dsWorksheetHeader_PurchaseOrder = New clsDsWorksheetHeader_PurchaseOrder
                    sdaAdapter.Fill(dsWorksheetHeader_PurchaseOrder, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetRecord: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
                )
        End Try

        Return dsWorksheetHeader_PurchaseOrder
    End Function ' GetRecord

#End Region ' GetRecord(params)

#End Region ' GetRecord

#Region " GetRecordLike "

    ''' <summary>
    ''' Fetch one or more records from this table in the database, using the provided 
    '''     parameter list to filter the SELECT using LIKE.
    ''' </summary>
    ''' <param name="scConnection">The connection.</param>
    ''' <param name="aspParams">The filters.</param>
    ''' <returns>A DataSet with the given record(s) (or empty DataSet)</returns>
    ''' <remarks>Fetches DataRows using 'select...where...and...' syntax</remarks>
    Friend Shared Function GetRecordLike(scConnection As SqlConnection, _
                             ParamArray aspParams() As SqlParameter) _
                         As clsDsWorksheetHeader_PurchaseOrder
        Dim dsWorksheetHeader_PurchaseOrder As clsDsWorksheetHeader_PurchaseOrder
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                If TypeOf spParam.Value Is String Then
                    ' Only String values get LIKE, so % and _ in the value act as wildcards. For
                    ' example, @PONumber = "PO10%" gives "[PONumber] LIKE @PONumber" and matches
                    ' every number starting with PO10. A string without wildcards selects the same
                    ' rows as =. Integers, dates and DBNull fall through to =.
                    strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A DBNull.Value filter becomes "[Col] = @Col". Under the default ANSI_NULLS
                    ' ON setting that matches no row.
                    strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Use the given connection, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection)
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dsWorksheetHeader_PurchaseOrder = New clsDsWorksheetHeader_PurchaseOrder
                    sdaAdapter.Fill(dsWorksheetHeader_PurchaseOrder, "WorksheetHeader_PurchaseOrder")
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetRecord: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
                )
        End Try

        Return dsWorksheetHeader_PurchaseOrder
    End Function ' GetRecordLike

#End Region ' GetRecordLike

#Region " GetDataRow "

#Region " GetDataRow(scConnection, stTransaction) "

    ''' <summary>
    ''' Fetch the first record from this table in the database.
    ''' </summary>
    ''' <param name="scConnection">The connection</param>
    ''' <param name="stTransaction">Optional Transaction object</param>
    ''' <returns>The first DataRow object (or <c>Nothing</c> if not found)</returns>
    ''' <remarks>
    ''' Fetches a DataRow for the first row without WHERE clauses
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, _
                                      stTransaction As SqlTransaction) _
                           As clsDrWorksheetHeader_PurchaseOrder
        Dim drWorksheetHeader_PurchaseOrder As clsDrWorksheetHeader_PurchaseOrder = Nothing
        Try
            Const SQL As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            ' Without ORDER BY, SQL Server returns rows in no guaranteed order, so the "first" row
            ' can differ between calls. The whole table is read to return one row.
            Using scSelect As New SqlCommand(SQL, scConnection, stTransaction)
                ' Create the adapter and table, fill the table.
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    Using dtWorksheetHeader_PurchaseOrder As New clsDtWorksheetHeader_PurchaseOrder
                        sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                        ' The cast needs clsDtWorksheetHeader_PurchaseOrder to create its rows as
                        ' clsDrWorksheetHeader_PurchaseOrder. If it does not, the
                        ' InvalidCastException is wrapped like any other error. An empty result
                        ' leaves the Nothing set above.
                        If dtWorksheetHeader_PurchaseOrder.Rows.Count > 0 Then _
                            drWorksheetHeader_PurchaseOrder = CType(dtWorksheetHeader_PurchaseOrder.Rows(0), clsDrWorksheetHeader_PurchaseOrder)
                    End Using
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataRow: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return drWorksheetHeader_PurchaseOrder
    End Function ' GetDataRow

#End Region ' GetDataRow(scConnection, stTransaction)

#Region " GetDataRow(scConnection, stTransaction, params) "

    ''' <summary>
    ''' Fetch the first record from this table in the database, using the provided 
    '''     parameter list to filter the SELECT.
    ''' </summary>
    ''' <param name="scConnection">The connection</param>
    ''' <param name="stTransaction">Optional Transaction object</param>
    ''' <param name="aspParams">The filters</param>
    ''' <returns>The first DataRow object (or <c>Nothing</c> if not found)</returns>
    ''' <remarks>Fetches a DataRow using 'select...where...and...' syntax</remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, _
                                      stTransaction As SqlTransaction, _
                                      ParamArray aspParams() As SqlParameter) _
                           As clsDrWorksheetHeader_PurchaseOrder
        Dim drWorksheetHeader_PurchaseOrder As clsDrWorksheetHeader_PurchaseOrder = Nothing
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Use the given connection and transaction, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    Using dtWorksheetHeader_PurchaseOrder As New clsDtWorksheetHeader_PurchaseOrder
                        sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                        ' All matching rows are read, but only the first is returned. Which row is
                        ' first is not fixed, because the query has no ORDER BY.
                        If dtWorksheetHeader_PurchaseOrder.Rows.Count > 0 Then _
                            drWorksheetHeader_PurchaseOrder = CType(dtWorksheetHeader_PurchaseOrder.Rows(0), clsDrWorksheetHeader_PurchaseOrder)
                    End Using
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataRow: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return drWorksheetHeader_PurchaseOrder
    End Function ' GetDataRow

#End Region ' GetDataRow(scConnection, stTransaction, params)

#Region " GetDataRowLike(scConnection, stTransaction, params) "

    ''' <summary>
    ''' Fetch the first record from this table in the database, using the provided 
    '''     parameter list to filter the SELECT using LIKE.
    ''' </summary>
    ''' <param name="scConnection">The connection</param>
    ''' <param name="stTransaction">Optional Transaction object</param>
    ''' <param name="aspParams">The filters</param>
    ''' <returns>The first DataRow object (or <c>Nothing</c> if not found)</returns>
    ''' <remarks>Fetches a DataRow using 'select...where...and...' syntax</remarks>
    Friend Shared Function GetDataRowLike(scConnection As SqlConnection, _
                              stTransaction As SqlTransaction, _
                              ParamArray aspParams() As SqlParameter) _
                           As clsDrWorksheetHeader_PurchaseOrder
        Dim drWorksheetHeader_PurchaseOrder As clsDrWorksheetHeader_PurchaseOrder = Nothing
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                If TypeOf spParam.Value Is String Then
                    strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Use the given connection and transaction, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    Using dtWorksheetHeader_PurchaseOrder As New clsDtWorksheetHeader_PurchaseOrder
                        sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                        If dtWorksheetHeader_PurchaseOrder.Rows.Count > 0 Then _
                            drWorksheetHeader_PurchaseOrder = CType(dtWorksheetHeader_PurchaseOrder.Rows(0), clsDrWorksheetHeader_PurchaseOrder)
                    End Using
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataRow: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return drWorksheetHeader_PurchaseOrder
    End Function ' GetDataRowLike

#End Region ' GetDataRowLike(scConnection, stTransaction, params)

#Region " GetDataRow(scConnection, stTransaction, intID) "

    ''' <summary>Fetch DataRow object.</summary>
    ''' <param name="scConnection">The connection.</param>
    ''' <param name="stTransaction">Optional Transaction object.</param>
    ''' <param name="intID">Record id.</param>
    ''' <returns>The DataRow object (or <c>Nothing</c> if not found).</returns>
    ''' <remarks>Fetches a DataRow using 'select...where' syntax.</remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, _
                                      stTransaction As SqlTransaction, _
                                      intID As Integer) _
                           As clsDrWorksheetHeader_PurchaseOrder
        Dim drWorksheetHeader_PurchaseOrder As clsDrWorksheetHeader_PurchaseOrder = Nothing
        Try
            Const SQL As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID"
            Using scSelect As New SqlCommand(SQL, scConnection, stTransaction)
                scSelect.Parameters.AddWithValue("@ID", intID)

                ' Create the adapter and table, fill the table.
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    Using dtWorksheetHeader_PurchaseOrder As New clsDtWorksheetHeader_PurchaseOrder
                        sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                        ' If more than one row has this ID, only the first is kept; if none does,
                        ' Nothing is returned.
                        If dtWorksheetHeader_PurchaseOrder.Rows.Count > 0 Then _
                            drWorksheetHeader_PurchaseOrder = CType(dtWorksheetHeader_PurchaseOrder.Rows(0), clsDrWorksheetHeader_PurchaseOrder)
                    End Using
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataRow: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return drWorksheetHeader_PurchaseOrder
    End Function ' GetDataRow

#End Region ' GetDataRow(scConnection, stTransaction, intID)

#End Region ' GetDataRow

#Region " GetDataTable "

#Region " GetDataTable(scConnection, stTransaction) "

    ''' <summary>
    ''' Fetch the entire contents of the <c>WorksheetHeader_PurchaseOrder</c> database table.
    ''' </summary>
    ''' <param name="scConnection">Active connection object.</param>
    ''' <param name="stTransaction">Optional Transaction object.</param>
    ''' <returns>A populated DataTable object.</returns>
    ''' <remarks>Fetches a DataTable using simple 'select' syntax.</remarks>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, _
                                        stTransaction As SqlTransaction) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtWorksheetHeader_PurchaseOrder As clsDtWorksheetHeader_PurchaseOrder
        Try
            ' Every row of the table is read in one Fill, with no filter and no limit.
            Const SQL As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            Using scSelect As New SqlCommand(SQL, scConnection, stTransaction)
                ' Create the adapter and table, fill the table.
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dtWorksheetHeader_PurchaseOrder = New clsDtWorksheetHeader_PurchaseOrder
                    ' The new table is returned to the caller undisposed, and the caller owns it
                    ' from then on.
                    sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataTable: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return dtWorksheetHeader_PurchaseOrder
    End Function ' GetDataTable

#End Region ' GetDataTable(scConnection, stTransaction)

#Region " GetDataTableSort(strOrderBy, scConnection, stTransaction) "

    ''' <summary>
    ''' Fetch the entire contents of the <c>WorksheetHeader_PurchaseOrder</c> database table.
    ''' </summary>
    ''' <param name="strOrderBy">The columns by which to sort in SQL syntax.</param>
    ''' <param name="scConnection">Active connection object.</param>
    ''' <param name="stTransaction">Optional Transaction object.</param>
    ''' <returns>A populated DataTable object.</returns>
    ''' <remarks>Fetches a DataTable using simple 'select' syntax.</remarks>
    Friend Shared Function GetDataTableSort(strOrderBy As String, _
                                            scConnection As SqlConnection, _
                                            stTransaction As SqlTransaction) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtWorksheetHeader_PurchaseOrder As clsDtWorksheetHeader_PurchaseOrder
        Try
            ' Only allow column names, separators and sort directions in the ORDER BY clause.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)

            ' strOrderBy is joined into the SQL text, not passed as a parameter, so it must first
            ' pass the pattern check above. Only column names, each optionally followed by ASC or
            ' DESC, are allowed. "[PONumber] DESC, [ID]" passes; anything with a quote, semicolon,
            ' dash or parenthesis fails. Nothing becomes an empty string, which fails because the
            ' pattern needs at least one column. The ArgumentException is thrown inside the Try, so
            ' callers receive it wrapped in an ApplicationException.
            Dim SQL As String = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "ORDER BY " & strOrderBy
            Using scSelect As New SqlCommand(SQL, scConnection, stTransaction)
                ' Create the adapter and table, fill the table.
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dtWorksheetHeader_PurchaseOrder = New clsDtWorksheetHeader_PurchaseOrder
                    sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataTable: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return dtWorksheetHeader_PurchaseOrder
    End Function ' GetDataTableSort

#End Region ' GetDataTableSort(strOrderBy, scConnection, stTransaction)

#Region " GetDataTable(scConnection, stTransaction, params) "

    ''' <summary>
    ''' Fetch one or more records from this table in the database, using the provided 
    '''     parameter list to filter the SELECT.
    ''' </summary>
    ''' <param name="scConnection">Active connection object.</param>
    ''' <param name="stTransaction">Optional Transaction object.</param>
    ''' <param name="aspParams">The filters.</param>
    ''' <returns>A populated DataTable object.</returns>
    ''' <remarks>Fetches a DataTable using 'select...where...and...' syntax.</remarks>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, _
                                        stTransaction As SqlTransaction, _
                                        ParamArray aspParams() As SqlParameter) _
        As clsDtWorksheetHeader_PurchaseOrder
        Dim dtWorksheetHeader_PurchaseOrder As clsDtWorksheetHeader_PurchaseOrder
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Use the given connection and transaction, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dtWorksheetHeader_PurchaseOrder = New clsDtWorksheetHeader_PurchaseOrder
                    sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataTable: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return dtWorksheetHeader_PurchaseOrder
    End Function ' GetDataTable

#End Region ' GetDataTable(scConnection, stTransaction, params)

#Region " GetDataTableSort(strOrderBy, scConnection, stTransaction, params) "

    ''' <summary>
    ''' Fetches records filtered on the specified conditions, and sorted as specified.
    ''' </summary>
    ''' <param name="strOrderBy">The columns by which to sort in SQL syntax.</param>
    ''' <param name="scConnection">Active connection object.</param>
    ''' <param name="stTransaction">Optional <see cref="SqlTransaction" /> object.</param>
    ''' <param name="aspParams">The filters.</param>
    ''' <returns>Filled <see cref="clsDtWorksheetHeader_PurchaseOrder" /> DataTable object.</returns>
    ''' <remarks>
    ''' Fetches a DataTable using 'select...where...and...order by...' syntax.
    ''' </remarks>
    Friend Shared Function GetDataTableSort(strOrderBy As String, _
                                            scConnection As SqlConnection, _
                                            stTransaction As SqlTransaction, _
                                            ParamArray aspParams() As SqlParameter) _
                           As clsDtWorksheetHeader_PurchaseOrder
        Dim dtWorksheetHeader_PurchaseOrder As clsDtWorksheetHeader_PurchaseOrder
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' WHERE has to come before ORDER BY in the text. The ORDER BY check below uses the
            ' same pattern as the unfiltered overload, and a rejected strOrderBy also ends up as
            ' an ApplicationException.
            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Only allow column names, separators and sort directions in the ORDER BY clause.
            If Not Regex.IsMatch(If(strOrderBy, String.Empty), "^\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then _
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)

            ' Add the ORDER BY clause.
            strSQL &= " ORDER BY " & strOrderBy

            ' Use the given connection and transaction, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dtWorksheetHeader_PurchaseOrder = New clsDtWorksheetHeader_PurchaseOrder
                    sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataTable: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return dtWorksheetHeader_PurchaseOrder
    End Function ' GetDataTableSort

#End Region ' GetDataTableSort(strOrderBy, scConnection, stTransaction, params)

#Region " GetDataTableLike(scConnection, stTransaction, params) "

    ''' <summary>
    ''' Fetch one or more records from this table in the database, using the provided 
    '''     parameter list to filter the SELECT using LIKE.
    ''' </summary>
    ''' <param name="scConnection">Active connection object.</param>
    ''' <param name="stTransaction">Optional <see cref="SqlTransaction" /> object.</param>
    ''' <param name="aspParams">The filters.</param>
    ''' <returns>Filled <see cref="clsDtWorksheetHeader_PurchaseOrder" /> DataTable object.</returns>
    ''' <remarks>
    ''' Fetches a DataTable using 'select...where...and...' syntax.
    ''' </remarks>
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, _
                                             stTransaction As SqlTransaction, _
                                             ParamArray aspParams() As SqlParameter) _
        As clsDtWorksheetHeader_PurchaseOrder
        Dim dtWorksheetHeader_PurchaseOrder As clsDtWorksheetHeader_PurchaseOrder
        Try
            Dim strSQL As String
            Dim strWhereClauses As New List(Of String)
            strSQL = "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], [Requisitioner], [ShipVia], [FOBPoint], [Terms], " & _
                "[TaxRate], [Shipping], [Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], [CurrencyID], [ExchangeRate], [DBTimeStamp], " & _
                "[OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                ' Using a parameterized query somewhat protects us from SQL-injection attack.
                If spParam.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)

                ' Compose WHERE clauses.
                If TypeOf spParam.Value Is String Then
                    ' The type of the value chooses LIKE, not the type of the column. A number
                    ' passed as the string "10" is compared with LIKE.
                    strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    strWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If strWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(strWhereClauses.ToArray, " AND ")

            ' Use the given connection and transaction, and get the specified fields for 
            ' the specified records.
            Using scSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scSelect.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scSelect)
                    dtWorksheetHeader_PurchaseOrder = New clsDtWorksheetHeader_PurchaseOrder
                    sdaAdapter.Fill(dtWorksheetHeader_PurchaseOrder)
                End Using
            End Using
        Catch oExcept As ThreadAbortException
            Throw
        Catch oExcept As Exception
            Throw New ApplicationException( _
                "clsDbWorksheetHeader_PurchaseOrder.GetDataTable: " & _
                "Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & _
                oExcept.Message, _
                oExcept _
            )
        End Try

        Return dtWorksheetHeader_PurchaseOrder
    End Function ' GetDataTableLike

#End Region ' GetDataTableLike(scConnection, stTransaction, params)

#End Region ' GetDataTable

#End Region ' Data-retrieval Methods

End Class
