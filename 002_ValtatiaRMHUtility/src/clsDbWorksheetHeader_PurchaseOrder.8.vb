' Reads rows of the WorksheetHeader_PurchaseOrder table into a new
' clsDtWorksheetHeader_PurchaseOrder table or a new clsDsWorksheetHeader_PurchaseOrder set, and
' every query selects the same fixed list of 23 columns. Each method builds its SQL text, attaches
' parameters to a SqlCommand on the caller's connection, and lets a SqlDataAdapter fill the new
' container. Filters come either from a fixed [ID] = @ID test or from caller-supplied
' SqlParameters whose names double as column names. The "Like" variants compare string values with
' LIKE, and the "Sort" variants append the caller's ORDER BY text after any WHERE clause. No state
' is kept between calls, and every failure except a thread abort reaches the caller as an
' ApplicationException that wraps the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder


#Region " Enums "

#End Region

#Region " Public Shared Methods "

#Region " GetDataTableSort() Overloads "

#Region " Get full data set sorted "

    ''' <summary>
    ''' Returns rows matching every supplied parameter by equality, ordered by strOrderBy.
    ''' strOrderBy is inserted into the SQL text as given, so it must already be a valid ORDER BY
    ''' list such as "[PONumber] DESC". With no parameters the whole table comes back sorted, and
    ''' when no rows match an empty table is returned rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtHeader_PurchaseOrders As clsDtWorksheetHeader_PurchaseOrder

        Try

            ' Holds one condition per parameter. The conditions are later joined with AND, so each
            ' added parameter narrows the result.
            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                ' The column name is derived from the parameter name, so a name without the
                ' leading '@' could not serve as both column and placeholder. This exception is
                ' raised inside the Try, so the generic Catch below wraps it again: callers see an
                ' ApplicationException whose InnerException carries this message.
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                ' Trim strips '@' from both ends of the name. A parameter named "@SupplierID"
                ' therefore yields "[SupplierID] = @SupplierID", which means the name must match a
                ' column of the table exactly.
                aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
            Next
            ' Example: parameters "@WorksheetID" and "@SupplierID" produce " WHERE [WorksheetID] =
            ' @WorksheetID AND [SupplierID] = @SupplierID". An empty parameter array leaves the
            ' query unfiltered.
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            ' ORDER BY has to follow the WHERE clause in SQL, so it is appended only after the
            ' conditions have been added.
            strSQL &= " ORDER BY " & strOrderBy
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The same SqlParameter objects that named the columns also supply the values, so
                ' placeholders and values stay in step. AddRange rejects a parameter that another
                ' command's collection already holds, so callers pass new parameter objects for
                ' each call.
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dtHeader_PurchaseOrders = New clsDtWorksheetHeader_PurchaseOrder
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but it leaves an already open connection open. The caller therefore keeps
                    ' ownership of scConnection.
                    SDA.Fill(dtHeader_PurchaseOrders)
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not hidden inside an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other error, including the parameter-name check above, is wrapped with the table
            ' name, and the original exception stays available as InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        ' Reached only after Fill succeeds, because every Catch branch throws.
        Return dtHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataTableLike() Overloads "

#Region " Get full data set "

#End Region

#Region " Get full data set including WHERE clause "

    ''' <summary>
    ''' Works like the equality filter, except that parameters whose Value is a String are compared
    ''' with LIKE. No wildcards are added here, so a caller who wants a partial match puts them into
    ''' the value itself, for example "PO1%".
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtHeader_PurchaseOrders As clsDtWorksheetHeader_PurchaseOrder

        Try

            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                ' The operator depends on the runtime type of Value. A String such as "ACME%" on
                ' "@To" gives "[To] LIKE @To", while an Integer or a Date gives an equality test.
                If TypeOf spSqlParameter.Value Is String Then
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            ' Both kinds of condition are joined with AND. A call with @SupplierID = 5 and
            ' @PONumber = "12%" returns only rows whose SupplierID is 5 and whose PONumber starts
            ' with "12".
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Parameter values go to the server as values, so a LIKE pattern is matched by the
                ' database rather than being spliced into the SQL text.
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dtHeader_PurchaseOrders = New clsDtWorksheetHeader_PurchaseOrder
                    ' An empty result leaves the new table with no rows, and that empty table is
                    ' what the caller receives.
                    SDA.Fill(dtHeader_PurchaseOrders)
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure, including a parameter name without '@', in an
            ' ApplicationException that keeps the original as InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dtHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataTableLikeSort() Overloads "

#Region " Get full data set "

#End Region

#Region " Get full data set including WHERE clause "

    ''' <summary>
    ''' Combines the LIKE-or-equality filter of GetDataTableLike with the caller's ORDER BY text,
    ''' which is appended after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtHeader_PurchaseOrders As clsDtWorksheetHeader_PurchaseOrder

        Try

            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                ' As in GetDataTableLike, only String values switch to LIKE; numeric, date and
                ' other values keep the equality test.
                If TypeOf spSqlParameter.Value Is String Then
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            ' The sort text is appended whether or not any WHERE clause was built, so with no
            ' parameters the whole table is returned in that order.
            strSQL &= " ORDER BY " & strOrderBy
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dtHeader_PurchaseOrders = New clsDtWorksheetHeader_PurchaseOrder
                    ' Rows are filled in the order the server returns them, which here follows
                    ' strOrderBy.
                    SDA.Fill(dtHeader_PurchaseOrders)
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dtHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataTable() Overloads "

#Region " Get full data set "

    ''' <summary>
    ''' Looks up rows by [ID] through a fixed placeholder, so no parameter-name checks are needed.
    ''' If no row has that ID, the returned table is empty.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtHeader_PurchaseOrders As clsDtWorksheetHeader_PurchaseOrder

        Try

            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID"

            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                SC.Parameters.AddWithValue("@ID", intID)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dtHeader_PurchaseOrders = New clsDtWorksheetHeader_PurchaseOrder
                    ' The table is filled directly, not added to a DataSet, so the caller receives
                    ' the rows as a standalone table.
                    SDA.Fill(dtHeader_PurchaseOrders)
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException that names the table and keeps the
            ' original as InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dtHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " Get sorted datatable "

    ''' <summary>
    ''' Performs the same ID lookup with an ORDER BY clause appended. The sort affects the result
    ''' only when more than one row can share the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtWorksheetHeader_PurchaseOrder
        Dim dtHeader_PurchaseOrders As clsDtWorksheetHeader_PurchaseOrder

        Try

            Dim strSQL As String
            ' The trailing space after "@ID" separates the WHERE and ORDER BY clauses; without it
            ' the two would run together into invalid SQL.
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The ID is passed as a parameter value, while strOrderBy becomes part of the
                ' statement text itself.
                SC.Parameters.AddWithValue("@ID", intID)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dtHeader_PurchaseOrders = New clsDtWorksheetHeader_PurchaseOrder
                    SDA.Fill(dtHeader_PurchaseOrders)
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dtHeader_PurchaseOrders

    End Function

#End Region


#Region " GetDataSet() Overloads "

#Region " Get full data set "

    ''' <summary>
    ''' Loads the entire table, unfiltered and unsorted, into a new typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    ' Rows are written into the DataSet table named
                    ' "WorksheetHeader_PurchaseOrder". Fill creates a table of that name if the
                    ' DataSet lacks one, so this name must match the one callers read from.
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message names GetDataSet so that DataSet failures can be told apart from the
            ' DataTable methods above.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#Region " Get sorted full data set "

    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy. Because there is no WHERE clause, the space
    ''' after the table name is all that separates FROM from ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "ORDER BY " & strOrderBy

            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    ' Uses the same target table name as the other DataSet methods, so every
                    ' variant fills the same table of the typed set.
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#Region " Get full data set including WHERE clause "

    ''' <summary>
    ''' DataSet counterpart of the equality filter. Each parameter name, minus its '@', is used as a
    ''' column, and all conditions must hold together.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                ' The '@' check runs before any SQL is sent, so a badly named parameter fails
                ' without touching the database.
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
            Next
            ' With no parameters the statement has no WHERE clause, so this overload then returns
            ' the same rows as GetDataSet(scConnection).
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' The caller's parameters are attached unchanged, so their declared types and
                ' sizes are the ones sent to the server.
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure, including the '@' check, in an ApplicationException that keeps
            ' the original as InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataSetSort() Overloads "

#Region " Get full data set sorted "

    ''' <summary>
    ''' Filters by equality on each parameter and sorts by strOrderBy, returning the result in a new
    ''' typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                ' Example: "@WorksheetID" set to 7 becomes "[WorksheetID] = @WorksheetID", and the
                ' value 7 is supplied when the parameter is attached below.
                aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
            Next
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            ' Appended after the WHERE clause, or directly after the table name when no parameters
            ' were given.
            strSQL &= " ORDER BY " & strOrderBy
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataSetLike() Overloads "

#Region " Get full data set "

#End Region

#Region " Get full data set including WHERE clause "

    ''' <summary>
    ''' DataSet counterpart of GetDataTableLike: String values are matched with LIKE, and any
    ''' wildcards must already be in the value.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                ' A String value such as "%freight%" on "@Remarks" becomes "[Remarks] LIKE
                ' @Remarks", while a non-String value keeps "=".
                If TypeOf spSqlParameter.Value Is String Then
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            ' Conditions are joined with AND, so LIKE and equality tests must all be true for a
            ' row to be returned.
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    ' Matching rows go into the "WorksheetHeader_PurchaseOrder" table of the new
                    ' DataSet.
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataSetLikeSort() Overloads "

#Region " Get full data set sorted "

    ''' <summary>
    ''' Combines the LIKE-or-equality filter with the caller's ORDER BY text and returns the result
    ''' in a new typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim aslColumns As New Generic.List(Of String)
            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"
            For Each spSqlParameter As SqlParameter In aspParams
                If Not spSqlParameter.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParameter.ParameterName)
                ' As in the other Like methods, the runtime type of Value, not its SqlDbType,
                ' decides between LIKE and equality.
                If TypeOf spSqlParameter.Value Is String Then
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spSqlParameter.ParameterName)
                Else
                    aslColumns.Add("[" & spSqlParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & spSqlParameter.ParameterName)
                End If
            Next
            If aslColumns.Count > 0 Then strSQL &= " WHERE " & Join(aslColumns.ToArray, " AND ")
            ' The sort text follows the optional WHERE clause, so with no parameters this returns
            ' the whole table in the requested order.
            strSQL &= " ORDER BY " & strOrderBy
            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                SC.Parameters.AddRange(aspParams)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#End Region

#Region " GetDataSet() Overloads "

#Region " Get full data set "

    ''' <summary>
    ''' Loads the rows whose [ID] equals intID into a new typed DataSet. If nothing matches, the
    ''' DataSet table is present but empty.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID"

            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' AddWithValue types @ID from the Integer argument, matching the fixed placeholder
                ' in the SQL text above.
                SC.Parameters.AddWithValue("@ID", intID)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#Region " Get sorted full data set "

    ''' <summary>
    ''' Runs the ID lookup with an ORDER BY clause and returns the result in a new typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder
        Dim dsHeader_PurchaseOrders As clsDsWorksheetHeader_PurchaseOrder

        Try

            Dim strSQL As String
            strSQL = _
                "SELECT [ID], [WorksheetID], [PONumber], [DateCreated], [To], [ShipTo], " & _
                "[Requisitioner], [ShipVia], [FOBPoint], [Terms], [TaxRate], [Shipping], " & _
                "[Freight], [RequiredDate], [ConfirmingTo], [Remarks], [SupplierID], " & _
                "[CurrencyID], [ExchangeRate], [DBTimeStamp], [OtherFees], [MasterPOID], [SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy

            Using SC As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Only the ID is parameterised here; the sort text is already part of the command
                ' text.
                SC.Parameters.AddWithValue("@ID", intID)
                Using SDA As SqlDataAdapter = New SqlDataAdapter(SC)
                    dsHeader_PurchaseOrders = New clsDsWorksheetHeader_PurchaseOrder
                    ' Fills the same named table as every other DataSet method in this class.
                    SDA.Fill(dsHeader_PurchaseOrders, "WorksheetHeader_PurchaseOrder")
                End Using ' SDA
            End Using ' SC

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure in an ApplicationException and keeps the original as
            ' InnerException.
            Throw New System.ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & ex.Message, ex)
        End Try

        Return dsHeader_PurchaseOrders

    End Function

#End Region

#End Region


#End Region

End Class
