Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

    ''' <summary>
    ''' Returns the first row whose columns equal every given parameter value, or Nothing. Each
    ''' parameter name without its '@' must name a column of POD_ReceiptEntry, or the server rejects
    ''' the query. Every failure except a thread abort is raised as an ApplicationException with the
    ''' original as the inner exception.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrPOD_ReceiptEntry

        ' This stays Nothing when the query returns no rows.
        Dim drPOD_ReceiptEntry As clsDrPOD_ReceiptEntry = Nothing

        Try

            Dim param As SqlParameter
            Dim strSelectBase As String
            Dim lstWhereFields As New List(Of String)
            Dim strWhere As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' loop through the passed parameters and build the where statement
            For Each param In aspParams
                ' The parameter name is used both as the column name and as the placeholder, so
                ' "@StoreID" becomes "[StoreID] = @StoreID". Without the '@' the condition would
                ' read "[StoreID] = StoreID" and compare the column with itself. A Nothing entry
                ' in the array fails here and surfaces as an ApplicationException.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' add the parameter to the where array list
                lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
            Next
            ' Example: @StoreID = 3 and @ReceiptID = 17 give " WHERE [StoreID] = @StoreID AND
            ' [ReceiptID] = @ReceiptID". With no parameters the WHERE is left out and the whole
            ' table is read.
            strWhere = IIf(lstWhereFields.Count > 0, " WHERE " & Join(lstWhereFields.ToArray, " AND "), "")

            ' complete the SQL statement
            strSelectBase &= strWhere

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddRange(aspParams)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        Using dtPOD_ReceiptEntry As New clsDtPOD_ReceiptEntry
                            ' retrieve the record for the current key
                            DataAdapter.Fill(dtPOD_ReceiptEntry)

                            ' return the first record
                            If dtPOD_ReceiptEntry.Rows.Count > 0 Then
                                ' get the row from the table
                                drPOD_ReceiptEntry = dtPOD_ReceiptEntry.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged rather than being wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        ' Returns Nothing when no row matches. When several rows match, it returns the first one
        ' the server sent, and with no ORDER BY that row is not fixed.
        Return drPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Works like GetDataRow with parameters, except that String values are matched with LIKE and
    ''' all other values with '='.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrPOD_ReceiptEntry

        Dim drPOD_ReceiptEntry As clsDrPOD_ReceiptEntry = Nothing

        Try

            Dim param As SqlParameter
            Dim strSelectBase As String
            Dim lstWhereFields As New List(Of String)
            Dim strWhere As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' loop through the passed parameters and build the where statement
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' If the parameter if of type string use the LIKE statement
                If TypeOf param.Value Is String Then
                    ' Only String values are compared with LIKE, so the caller puts any wildcards
                    ' in the value itself. "Freight%" matches values starting with Freight, and a
                    ' value without % or _ acts much like equality.
                    lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & param.ParameterName)
                Else
                    ' Values of any other type use '=', including Nothing and DBNull. A DBNull
                    ' value compared with '=' matches no row while ANSI_NULLS is on.
                    lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
                End If
            Next
            ' The conditions are joined with AND. With no parameters, the first row of the whole
            ' table is returned.
            strWhere = IIf(lstWhereFields.Count > 0, " WHERE " & Join(lstWhereFields.ToArray, " AND "), "")

            ' complete the SQL statement
            strSelectBase &= strWhere

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddRange(aspParams)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        Using dtPOD_ReceiptEntry As New clsDtPOD_ReceiptEntry
                            ' retrieve the record for the current key
                            DataAdapter.Fill(dtPOD_ReceiptEntry)

                            ' return the first record
                            If dtPOD_ReceiptEntry.Rows.Count > 0 Then
                                ' get the row from the table
                                drPOD_ReceiptEntry = dtPOD_ReceiptEntry.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return drPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Looks up one row by ID and returns Nothing when no row has that ID. A call with a single
    ''' Integer argument picks this overload rather than the ParamArray one.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPOD_ReceiptEntry

        Dim drPOD_ReceiptEntry As clsDrPOD_ReceiptEntry = Nothing

        Try

            Dim strSelectBase As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                ' The Integer ID is bound as a parameter and is never placed in the SQL text.
                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddWithValue("@ID", intID)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        Using dtPOD_ReceiptEntry As New clsDtPOD_ReceiptEntry
                            ' retrieve the record for the current key
                            DataAdapter.Fill(dtPOD_ReceiptEntry)

                            ' return the first record
                            If dtPOD_ReceiptEntry.Rows.Count > 0 Then
                                ' get the row from the table
                                drPOD_ReceiptEntry = dtPOD_ReceiptEntry.Rows(0)
                            End If
                        End Using
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return drPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Returns every row of POD_ReceiptEntry in no fixed order. A call with no arguments picks this
    ''' overload rather than the ParamArray one.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim strSelectBase As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        ' This is not in a Using block because the table is returned and the
                        ' caller owns it.
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        ' This is always assigned when reached. Any failure before the Fill throws out of the
        ' method.
        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy. strOrderBy is pasted into the SQL text, so it
    ''' must pass the pattern check first. Concatenating with "" turns Nothing into "" before
    ''' IsMatch sees it. The pattern admits only a comma-separated list of column names, each
    ''' optionally followed by ASC or DESC. "[LineNumber] DESC, ID" passes, while "ID; x" and
    ''' "ID--" are rejected. An empty expression passes the check and leaves the order unspecified.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim strSelectBase As String

            ' only allow column names, brackets, commas and sort directions in the sort expression
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Returns all rows whose columns equal every given parameter value. The WHERE clause is built
    ''' as in GetDataRow, and with no parameters the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim param As SqlParameter
            Dim strSelectBase As String
            Dim lstWhereFields As New List(Of String)
            Dim strWhere As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' loop through the passed parameters and build the where statement
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' add the parameter to the where array list
                lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
            Next
            ' An empty parameter list gives no WHERE clause, and every row is returned.
            strWhere = IIf(lstWhereFields.Count > 0, " WHERE " & Join(lstWhereFields.ToArray, " AND "), "")

            ' complete the SQL statement
            strSelectBase &= strWhere

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddRange(aspParams)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Filters as GetDataTable with parameters does, then sorts by strOrderBy. strOrderBy must pass
    ''' the same pattern check as in GetDataTableSort(strOrderBy).
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, ParamArray aspParams As SqlParameter()) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim param As SqlParameter
            Dim strSelectBase As String
            Dim lstWhereFields As New List(Of String)
            Dim strWhere As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' loop through the passed parameters and build the where statement
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' add the parameter to the where array list
                lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
            Next
            ' The conditions are joined with AND, so a row must satisfy every parameter.
            strWhere = IIf(lstWhereFields.Count > 0, " WHERE " & Join(lstWhereFields.ToArray, " AND "), "")

            ' only allow column names, brackets, commas and sort directions in the sort expression
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' complete the SQL statement
            strSelectBase &= strWhere
            ' ORDER BY must come after the WHERE clause. Parameter names are checked before the
            ' sort expression, so a bad name is reported first. Both checks happen before any
            ' connection is opened.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelectBase &= " ORDER BY " & strOrderBy

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddRange(aspParams)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Returns all rows that match every parameter. String values use LIKE and all other values use
    ''' '='.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim param As SqlParameter
            Dim strSelectBase As String
            Dim lstWhereFields As New List(Of String)
            Dim strWhere As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' loop through the passed parameters and build the where statement
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' If the parameter if of type string use the LIKE statement
                If TypeOf param.Value Is String Then
                    lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & param.ParameterName)
                Else
                    lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
                End If
            Next
            ' String parameters produce LIKE conditions here. Example: @Description = "Bolt%" and
            ' @StoreID = 3 give " WHERE [Description] LIKE @Description AND [StoreID] = @StoreID".
            strWhere = IIf(lstWhereFields.Count > 0, " WHERE " & Join(lstWhereFields.ToArray, " AND "), "")

            ' complete the SQL statement
            strSelectBase &= strWhere

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddRange(aspParams)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Filters as GetDataTableLike does, then sorts by strOrderBy after the pattern check.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ParamArray aspParams As SqlParameter()) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim param As SqlParameter
            Dim strSelectBase As String
            Dim lstWhereFields As New List(Of String)
            Dim strWhere As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' loop through the passed parameters and build the where statement
            For Each param In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' If the parameter if of type string use the LIKE statement
                If TypeOf param.Value Is String Then
                    lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & param.ParameterName)
                Else
                    lstWhereFields.Add("[" & param.ParameterName.Trim(New Char() {"@"c}) & "] = " & param.ParameterName)
                End If
            Next
            ' The same AND-joined clause as in GetDataTableLike, placed before the ORDER BY.
            strWhere = IIf(lstWhereFields.Count > 0, " WHERE " & Join(lstWhereFields.ToArray, " AND "), "")

            ' only allow column names, brackets, commas and sort directions in the sort expression
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' complete the SQL statement
            strSelectBase &= strWhere
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelectBase &= " ORDER BY " & strOrderBy

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddRange(aspParams)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Returns the rows with the given ID as a table, which is empty rather than Nothing when no
    ''' row matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim strSelectBase As String

            ' Only the ID value is bound as a parameter; the filter text itself is fixed.
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddWithValue("@ID", intID)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDtPOD_ReceiptEntry

        Dim dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry

        Try

            Dim strSelectBase As String

            ' only allow column names, brackets, commas and sort directions in the sort expression
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' strOrderBy has already passed the pattern check above and follows the ID filter.
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    ' add the parameters if there are any
                    Command.Parameters.AddWithValue("@ID", intID)

                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dtPOD_ReceiptEntry = New clsDtPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dtPOD_ReceiptEntry)
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the other methods.
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dtPOD_ReceiptEntry

    End Function

    ''' <summary>
    ''' Returns the whole table inside a data set, in no fixed order.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPOD_ReceiptEntry

        Dim dsPOD_ReceiptEntry As clsDsPOD_ReceiptEntry

        Try

            Dim strSelectBase As String

            ' create the select statement
            strSelectBase = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"

            ' connect to the database instance
            Using Conn As New SqlClient.SqlConnection(g_strConnectionString)
                ' create a connection to the instance of SQL Server
                Conn.Open()

                Using Command As New SqlClient.SqlCommand(strSelectBase, Conn)
                    Using DataAdapter As New SqlClient.SqlDataAdapter(Command)
                        dsPOD_ReceiptEntry = New clsDsPOD_ReceiptEntry
                        ' retrieve the record for the current key
                        DataAdapter.Fill(dsPOD_ReceiptEntry, "POD_ReceiptEntry")
                    End Using
                End Using

                ' close the connection to the instance
                Conn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Throw an application exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
        End Try

        Return dsPOD_ReceiptEntry

    End Function

End Class
