' Reads rows from the OrderEntry table, either into the typed dataset clsDsOrderEntry or as a
' single typed row clsDrOrderEntry, and every query selects the same fixed list of 24 columns.
' Filters come in two forms. One is an integer ID. The other is a set of SqlParameter objects:
' each name, minus its '@', becomes a column name in a WHERE clause joined with AND, and each
' value is sent as a real parameter; the Like variants compare string values with LIKE instead of
' "=". The dataset methods open and dispose their own connection built from g_strConnectionString.
' The DataRow methods run on a connection the caller supplies and return only the first row, or
' Nothing. Any failure other than a thread abort is rethrown as an ApplicationException prefixed
' with the class name, with the original kept as InnerException.
Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbOrderEntry

#Region " Public Methods "

#Region " Retrieval "

    ''' <summary>
    ''' Gets all the data from the table and returns it in a Strongly Typed DataSet
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        ' ds is only assigned once the adapter exists, and every failure path throws, so a caller
        ' either gets an exception or a filled dataset, which may hold zero rows.
        Dim ds As clsDsOrderEntry = Nothing

        Try

            ' Each parameter adds one "[Column] = @Name" condition to this list. With no
            ' parameters the list stays empty and the query returns every row in the table.
            Dim asbSql As New System.Collections.Generic.List(Of String)
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                ' The '@' check runs inside the Try, so this ApplicationException is caught below
                ' and wrapped again. The caller sees an outer ApplicationException whose
                ' InnerException carries this message.
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' The column name is the parameter name with '@' trimmed from both ends. For
                ' example, "@StoreID" with value 3 yields "[StoreID] = @StoreID", and the 3
                ' travels separately as a parameter. A name that matches no column still builds a
                ' query; the server's error then comes back wrapped in the ApplicationException
                ' below.
                asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next

            If asbSql.Count > 0 Then
                ' Conditions are joined with AND. Parameters "@StoreID" and "@OrderID" give "
                ' WHERE [StoreID] = @StoreID AND [OrderID] = @OrderID", so only rows matching both
                ' are returned.
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If


            ' The connection is created, opened and disposed within this call, so no connection is
            ' shared between calls. Leaving the Using closes it even when Fill throws.
            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    ' The caller's own SqlParameter objects are attached here. They supply the
                    ' values for the placeholders written into the WHERE clause above.
                    scmSql.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        ' Rows go into the dataset's table named "OrderEntry". Because the
                        ' connection is already open, the adapter leaves it open for the
                        ' surrounding Using to close.
                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            ' A thread abort is rethrown as is, so it is not turned into the ApplicationException
            ' below.
            Throw

        Catch x As Exception
            ' Every other failure is wrapped with the table name and the original message: the '@'
            ' check, opening the connection, or the query itself. The original exception is kept
            ' as InnerException.
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Works like the parameter overload of GetDataSet, but can add an ORDER BY after the WHERE
    ''' clause. That is the position SQL requires.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            Dim asbSql As New System.Collections.Generic.List(Of String)
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next

            If asbSql.Count > 0 Then
                ' The WHERE text is appended before any sort is considered. The final statement
                ' therefore reads SELECT ... FROM [OrderEntry] WHERE ... ORDER BY ....
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If
            ' The ORDER BY text is concatenated into the SQL rather than sent as a parameter. Any
            ' value other than Nothing must match cstrOrderByPattern, compared case-insensitively.
            ' A mismatch throws before a connection is opened and, being inside the Try, reaches
            ' the caller wrapped in a second ApplicationException.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' A Nothing or blank strOrderBy passes the check above and leaves the rows unsorted.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then sbSql &= " ORDER BY " & strOrderBy


            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Works like the parameter overload of GetDataSet, except that a parameter whose value is a
    ''' String is compared with LIKE. The caller therefore puts any % or _ wildcards into the value
    ''' itself.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            Dim asbSql As New System.Collections.Generic.List(Of String)
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' The test is on the runtime type of Value. "@Description" with "Cof%" gives
                ' "[Description] LIKE @Description" and matches text starting with Cof. "@StoreID"
                ' with the Integer 3 still gives "[StoreID] = @StoreID". A Nothing or DBNull value
                ' is not a String, so it takes the "=" branch.
                If TypeOf p.Value Is String Then
                    ' A string with no wildcards still behaves like equality, except that SQL
                    ' Server reads any %, _ or [ characters in it as pattern syntax.
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            If asbSql.Count > 0 Then
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If


            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Combines the string-LIKE filter of GetDataSetLike with the sort handling of GetDataSetSort.
    ''' The conditions are built first, and the checked sort text is appended after them.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            Dim asbSql As New System.Collections.Generic.List(Of String)
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf p.Value Is String Then
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            If asbSql.Count > 0 Then
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If
            ' As in GetDataSetSort, the sort text is matched against cstrOrderByPattern before it
            ' is concatenated into the SQL. Nothing skips the check.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' Blank or whitespace-only text adds no ORDER BY, so rows come back in whatever order
            ' the server produces.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then sbSql &= " ORDER BY " & strOrderBy


            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Gets data from the table by ID Constraint and returns it in a Strongly Typed DataSet
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            ' The ID is the only filter. Its value goes in as @ID, which AddWithValue types from
            ' the Integer argument.
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]" &
                " WHERE [ID] = @ID"

            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        ' The dataset holds every row whose ID equals intID, which may be none. It
                        ' is not a single row object, so callers read it through the table.
                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Fetches by ID like GetDataSet(intID), but always writes an ORDER BY clause into the
    ''' statement.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            ' The sort text is checked before the SQL string is built, so an invalid value throws
            ' without opening any connection.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' ORDER BY is always appended here, so blank text is replaced by "(SELECT NULL)", a
            ' constant expression SQL Server accepts that imposes no order. For example,
            ' strOrderBy = "" gives "... WHERE [ID] = @ID ORDER BY (SELECT NULL)", while "Price
            ' DESC" sorts by price, highest first.
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]" &
                " WHERE [ID] = @ID" &
                " ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Gets the record from the table by ID Constraint and returns it in a Strongly Typed DataSet
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            ' Runs the same ID query as GetDataSet(intID); only the method name in the error
            ' message differs. A missing ID yields a dataset with an empty OrderEntry table, not
            ' Nothing.
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]" &
                " WHERE [ID] = @ID"

            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Gets the record from the table by AutoGen or PrimaryKey Constraint and returns it in a Strongly Typed DataSet
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            Dim asbSql As New System.Collections.Generic.List(Of String)
            ' Builds the same AND-joined equality filter as the parameter overload of GetDataSet.
            ' The result holds one record only when the parameters identify one; with no
            ' parameters it holds the whole table.
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next

            If asbSql.Count > 0 Then
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If


            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Gets the record from the table by AutoGen or PrimaryKey Constraint and returns it in a Strongly Typed DataSet
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsOrderEntry

        Dim ds As clsDsOrderEntry = Nothing

        Try

            Dim asbSql As New System.Collections.Generic.List(Of String)
            ' String values use LIKE here, so a wildcard such as "A%" can place several rows in
            ' the returned dataset despite the method's name.
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf p.Value Is String Then
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            If asbSql.Count > 0 Then
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If


            Using scVb As New SqlConnection(g_strConnectionString)
                scVb.Open()

                Using scmSql As New SqlCommand(sbSql, scVb)
                    scmSql.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(scmSql)
                        ds = New clsDsOrderEntry

                        da.Fill(ds, "OrderEntry")
                    End Using
                End Using

                scVb.Close()
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return ds

    End Function

#End Region

#Region " Retrieval - DR "

    ''' <summary>
    ''' Gets the record from the table and returns it in a Strongly Typed DataRow
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbOrderEntry.clsDrOrderEntry

        ' There is no filter, so the returned row is the first row the server sends from the whole
        ' table, or Nothing when the table is empty. With no ORDER BY, which row comes first is
        ' not fixed.
        Dim dr As clsDbOrderEntry.clsDrOrderEntry = Nothing

        Try
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            ' The caller owns scConnection; this method neither opens, closes nor disposes it.
            ' SqlDataAdapter.Fill opens a closed connection only for the fill and closes it again,
            ' and leaves an open one open.
            Using scmSql As New SqlCommand(sbSql, scConnection)
                Using da As New SqlDataAdapter(scmSql)
                    ' The CType below relies on the rows of clsDtOrderEntry being clsDrOrderEntry
                    ' instances, which is why the typed table is filled rather than a plain
                    ' DataTable.
                    Using dt As New clsDbOrderEntry.clsDtOrderEntry
                        da.Fill(dt)
                        ' Only the first row is kept and any further rows are discarded. An empty
                        ' result leaves dr as Nothing, which callers must check before use.
                        If dt.Rows.Count > 0 Then
                            dr = CType(dt.Rows(0), clsDbOrderEntry.clsDrOrderEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            ' Failures from the caller's connection, such as a connection that cannot be opened,
            ' surface here wrapped like every other error.
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Gets the record from the table and returns it in a Strongly Typed DataRow
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbOrderEntry.clsDrOrderEntry

        ' Each parameter becomes "[Column] = @Name", exactly as in GetDataSet. With no parameters
        ' this matches the whole table and behaves like the connection-only overload.
        Dim dr As clsDbOrderEntry.clsDrOrderEntry = Nothing

        Try
            Dim asbSql As New System.Collections.Generic.List(Of String)
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
            Next

            If asbSql.Count > 0 Then
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If

            Using scmSql As New SqlCommand(sbSql, scConnection)
                ' The caller's parameters supply the values for the WHERE placeholders, and the
                ' command runs on the caller's connection as passed.
                scmSql.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(scmSql)
                    Using dt As New clsDbOrderEntry.clsDtOrderEntry
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' When several rows match, only the first one returned is used, and no
                            ' ORDER BY decides which that is.
                            dr = CType(dt.Rows(0), clsDbOrderEntry.clsDrOrderEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Gets the record from the table and returns it in a Strongly Typed DataRow
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbOrderEntry.clsDrOrderEntry

        Dim dr As clsDbOrderEntry.clsDrOrderEntry = Nothing

        Try
            Dim asbSql As New System.Collections.Generic.List(Of String)
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]"

            'Dynamically build the where clause, on the fly.
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' String values switch to LIKE, so "Cof%" can match many rows. Only the first is
                ' returned, and non-string values still use "=".
                If TypeOf p.Value Is String Then
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & p.ParameterName)
                Else
                    asbSql.Add("[" & p.ParameterName.Trim(New Char() {"@"c}) & "] = " & p.ParameterName)
                End If
            Next

            If asbSql.Count > 0 Then
                sbSql &= " WHERE " & Join(asbSql.ToArray, " AND ")
            End If

            Using scmSql As New SqlCommand(sbSql, scConnection)
                scmSql.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(scmSql)
                    Using dt As New clsDbOrderEntry.clsDtOrderEntry
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            dr = CType(dt.Rows(0), clsDbOrderEntry.clsDrOrderEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Gets the record from the table and returns it in a Strongly Typed DataRow
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbOrderEntry.clsDrOrderEntry

        Dim dr As clsDbOrderEntry.clsDrOrderEntry = Nothing

        Try
            ' Looks up a single ID on the caller's connection, following the same open/close
            ' behaviour as the other DataRow overloads.
            Dim sbSql As String = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [OrderEntry]" &
                " WHERE [ID] = @ID"

            Using scmSql As New SqlCommand(sbSql, scConnection)
                scmSql.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlDataAdapter(scmSql)
                    Using dt As New clsDbOrderEntry.clsDtOrderEntry
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' If no row has that ID, dr stays Nothing and is returned as such
                            ' rather than raising an error.
                            dr = CType(dt.Rows(0), clsDbOrderEntry.clsDrOrderEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch xThread As ThreadAbortException
            Throw

        Catch x As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & x.Message, x)

        End Try

        ' The result is either the typed row for intID or Nothing. Exceptions are the only other
        ' outcome.
        Return dr

    End Function

#End Region

#End Region

End Class
