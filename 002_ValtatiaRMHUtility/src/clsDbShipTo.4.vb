' Reads rows from the ShipTo table with SqlClient and returns them either as a clsDtShipTo table
' or as a clsDsShipTo set. Every retrieval method runs the same eighteen-column SELECT. Some
' narrow it with a WHERE built from the names of caller-supplied SqlParameters or from a single
' ID, and some add an ORDER BY whose text first passes through ValidOrderBy. Each retrieval method
' then opens its own connection from g_strConnectionString, fills a newly created result and
' disposes the connection, command and adapter, so nothing is kept between calls. Any failure
' other than a thread abort, including a rejected parameter name or sort string, reaches the
' caller as an ApplicationException that keeps the original exception as its InnerException.
Partial Friend NotInheritable Class clsDbShipTo

#Region "Data Retrieval"
    ''' <summary>
    ''' Retrieve all data from the ShipTo table.
    ''' </summary>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTable() As clsDtShipTo
        Dim strSQL As String

        Try
            ' The column list is repeated word for word in every method of this region, so adding
            ' or dropping a ShipTo column means editing each copy. Fill matches the result columns
            ' to the columns of the target table by name.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
                        "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
                        "[SyncGuid] " & _
                    "FROM [ShipTo]"

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                ' The connection is opened before Fill, so Fill uses it as it is. The Using block
                ' disposes it, and so closes it, even when Fill throws and the Close call below is
                ' skipped.
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        ' A new clsDtShipTo is created on every call, so results from separate
                        ' calls never share rows or state.
                        GetDataTable = New clsDtShipTo
                        ' Fill adds one DataRow per result row. An empty ShipTo table gives an
                        ' empty clsDtShipTo, not Nothing.
                        objDA.Fill(GetDataTable)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A ThreadAbortException is passed on unchanged so that the general handler below does
            ' not wrap it.
            Throw
        Catch exAll As Exception
            ' Any other failure, from opening the connection through Fill, becomes an
            ' ApplicationException whose message carries the provider's text. Its InnerException
            ' keeps the original, so callers can still reach SqlException details.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all data from the ShipTo table in the given sort order.
    ''' </summary>
    ''' <param name="strOrderBy">Sort string</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtShipTo
        ' Same query as GetDataTable() plus ORDER BY. strOrderBy must be a list of columns, each
        ' with an optional ASC or DESC.
        Dim strSQL As String

        Try
            ' ValidOrderBy runs while the SQL text is built, inside the Try. An invalid sort
            ' string therefore fails before any connection is opened and surfaces as the inner
            ' exception of the wrapped ApplicationException.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo] " & _
        "ORDER BY " & ValidOrderBy(strOrderBy)

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTableSort = New clsDtShipTo
                        objDA.Fill(GetDataTableSort)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function        ' GetDataTableSort() Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters.
    ''' It uses the '=' operator for every parameter.
    ''' </summary>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        ' Collects one condition per parameter. The conditions are joined with AND, so a row is
        ' returned only when every condition holds.
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo]"

            ' Each parameter name doubles as a column name: "@City" becomes the condition "[City]
            ' = @City". The text after the '@' must therefore be a ShipTo column, or the server
            ' rejects the query at Fill.
            For Each objParam In aspParams
                ' This check throws inside the Try, so a name without '@' also reaches the caller
                ' wrapped in the outer ApplicationException, before any connection is opened.
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                ' Trim removes every leading and trailing '@', so "@@Zip" also gives "[Zip]",
                ' while the placeholder on the right keeps the full name as given.
                astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
            Next
            ' With no parameters the list stays empty and no WHERE is added, so every row is
            ' returned. Two parameters, @City and @Zip, give " WHERE [City] = @City AND [Zip] =
            ' @Zip".
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    ' AddRange attaches the caller's own SqlParameter objects, and a SqlParameter
                    ' can belong to only one parameter collection. Pass new SqlParameter objects
                    ' on each call rather than objects already used in an earlier call.
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTable = New clsDtShipTo
                        objDA.Fill(GetDataTable)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters, sorted as given.
    ''' It uses the '=' operator for every parameter.
    ''' </summary>
    ''' <param name="strOrderBy">Sort string</param>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo]"

            ' Builds the same AND-joined equality filter as GetDataTable(aspParams), one condition
            ' per parameter name.
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' ORDER BY has to follow the WHERE clause, so it is appended after the filter. If "Zip
            ' DESC" passes ValidOrderBy, a single @State parameter gives "... WHERE [State] =
            ' @State ORDER BY Zip DESC".
            strSQL = strSQL & " ORDER BY " & ValidOrderBy(strOrderBy)

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    ' SqlClient binds parameters by name, so the order of aspParams does not have
                    ' to match the order of the placeholders in the WHERE text.
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTableSort = New clsDtShipTo
                        objDA.Fill(GetDataTableSort)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters.
    ''' If the parameter value is a string, then the 'LIKE' operator, else it will use the '=' operator (good for booleans and integers)
    ''' </summary>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
                                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
                                "[SyncGuid] " & _
                            "FROM [ShipTo]"

            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                ' The operator is chosen per parameter from the runtime type of its Value. A
                ' String value gets LIKE, used as the whole pattern with no wildcards added, so
                ' the caller supplies % or _. For example, "Smi%" on @Name matches names that
                ' begin with Smi.
                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    ' Values that are not strings, such as Integer or Boolean, compare with '='. A
                    ' DBNull or Nothing value also lands here, and under the usual ANSI_NULLS
                    ' setting "= NULL" matches no rows.
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If
            Next
            ' Mixed filters combine with AND. @City = "Ber%" and @StoreID = 3 give " WHERE [City]
            ' LIKE @City AND [StoreID] = @StoreID".
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTableLike = New clsDtShipTo
                        objDA.Fill(GetDataTableLike)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters, sorted as given.
    ''' If the parameter value is a string, then the 'LIKE' operator, else it will use the '=' operator (good for booleans and integers)
    ''' </summary>
    ''' <param name="strOrderBy">Sort string</param>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
                                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
                                "[SyncGuid] " & _
                            "FROM [ShipTo]"

            ' Builds the same LIKE-or-equals filter as GetDataTableLike. Only the ORDER BY below
            ' differs.
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' The sort text becomes part of the SQL itself rather than a parameter value.
            ' ValidOrderBy is the only check applied to it before it is sent to the server.
            strSQL = strSQL & " ORDER BY " & ValidOrderBy(strOrderBy)

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTableLikeSort = New clsDtShipTo
                        objDA.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function    ' GetDataTableLikeSort() Function

    ''' <summary>
    ''' Retrieve the row acording to the given parameters.
    ''' </summary>
    ''' <param name="intID">The ID of the row to retrieve.</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtShipTo
        Dim strSQL As String

        Try
            ' Filters on the ID column through a single @ID placeholder. An ID that matches
            ' nothing, such as 0 when no such row exists, gives an empty table rather than an
            ' error.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo] " & _
        "WHERE [ID] = @ID"

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    objCmd.Parameters.AddWithValue("@ID", intID)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTable = New clsDtShipTo
                        objDA.Fill(GetDataTable)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve the row acording to the given parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Column to sort on</param>
    ''' <param name="intID">The ID of the row to retrieve.</param>
    ''' <returns>Filled clsDtShipTo</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtShipTo
        ' The sort string is still checked by ValidOrderBy here. An empty or Nothing strOrderBy
        ' leaves the order unspecified.
        Dim strSQL As String

        Try
            ' A sort string that fails ValidOrderBy still makes this call fail before any query
            ' runs, even though the WHERE already limits the rows to the given ID.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo] " & _
        "WHERE [ID] = @ID " & _
        "ORDER BY " & ValidOrderBy(strOrderBy)

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddWithValue("@ID", intID)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataTableSort = New clsDtShipTo
                        objDA.Fill(GetDataTableSort)
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows from the ShipTo table.
    ''' </summary>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSet() As clsDsShipTo
        Dim strSQL As String

        Try
            ' Same query as GetDataTable(), but the rows are loaded into a clsDsShipTo set instead
            ' of a table on its own.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo]"

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSet = New clsDsShipTo
                        ' The source table name "ShipTo" decides which DataTable in the set
                        ' receives the rows. Fill adds a table of that name if the set has none,
                        ' so changing this string loads the rows into a different table.
                        objDA.Fill(GetDataSet, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows from the ShipTo table in the given sort order.
    ''' </summary>
    ''' <param name="strOrderBy">Column(s) to sort by</param>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsShipTo
        ' Same query as GetDataSet() plus ORDER BY. strOrderBy must be a sort list that passes
        ' ValidOrderBy.
        Dim strSQL As String

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo] " & _
        "ORDER BY " & ValidOrderBy(strOrderBy)

            ' Connection handling matches GetDataSet(). Only the ORDER BY in the text differs.
            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSetSort = New clsDsShipTo
                        objDA.Fill(GetDataSetSort, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters.
    ''' It uses the '=' operator for every parameter.
    ''' </summary>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo]"

            ' Builds the equality filter as in GetDataTable(aspParams). The matching rows go into
            ' the ShipTo table of a new clsDsShipTo.
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    ' A parameter whose name passed the '@' check but names no ShipTo column fails
                    ' at Fill with a server error, which the catch below wraps.
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSet = New clsDsShipTo
                        objDA.Fill(GetDataSet, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters, sorted as given.
    ''' It uses the '=' operator for every parameter.
    ''' </summary>
    ''' <param name="strOrderBy">Column(s) to sort by</param>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo]"

            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
            Next
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' For example, @CustomerID = 5 with sort "Name" gives "... WHERE [CustomerID] =
            ' @CustomerID ORDER BY Name", provided "Name" passes ValidOrderBy.
            strSQL = strSQL & " ORDER BY " & ValidOrderBy(strOrderBy)

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSetSort = New clsDsShipTo
                        objDA.Fill(GetDataSetSort, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters.
    ''' If the parameter value is a string, then the 'LIKE' operator, else it will use the '=' operator (good for booleans and integers)
    ''' </summary>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
                                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
                                "[SyncGuid] " & _
                            "FROM [ShipTo]"

            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                ' Chooses LIKE for String values and '=' for all others, as in GetDataTableLike.
                ' The matching rows are loaded into the set's ShipTo table.
                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSetLike = New clsDsShipTo
                        objDA.Fill(GetDataSetLike, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Retrieve all rows acording to the given parameters, sorted as given.
    ''' If the parameter value is a string, then the 'LIKE' operator, else it will use the '=' operator (good for booleans and integers)
    ''' </summary>
    ''' <param name="strOrderBy">Column(s) to sort by</param>
    ''' <param name="aspParams">SqlParameters to add to query</param>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShipTo
        Dim strSQL As String
        Dim objParam As SqlClient.SqlParameter
        Dim astrWhere As New List(Of String)

        Try
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
                                "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
                                "[SyncGuid] " & _
                            "FROM [ShipTo]"

            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                End If
                ' Same per-parameter operator choice as GetDataSetLike. An empty parameter list
                ' leaves only the ORDER BY.
                If TypeOf objParam.Value Is String Then
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & objParam.ParameterName)
                Else
                    astrWhere.Add("[" & objParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & objParam.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(astrWhere.ToArray, " AND ")
            ' The ORDER BY is appended after any WHERE. With no parameters the text reads "FROM
            ' [ShipTo] ORDER BY ...".
            strSQL = strSQL & " ORDER BY " & ValidOrderBy(strOrderBy)

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddRange(aspParams)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSetLikeSort = New clsDsShipTo
                        objDA.Fill(GetDataSetLikeSort, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function        ' GetDataSetLikeSort()

    ''' <summary>
    ''' Retrieve the row acording to the given parameters.
    ''' </summary>
    ''' <param name="intID">The ID of the row to retrieve.</param>
    ''' <returns>Filled clsDsShipTo</returns>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsShipTo
        Dim strSQL As String

        Try
            ' Same single-ID lookup as GetDataTable(intID). Here the row lands in the ShipTo table
            ' of a new clsDsShipTo.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], " & _
            "[SyncGuid] " & _
        "FROM [ShipTo] " & _
        "WHERE [ID] = @ID"

            Using objConn As New SqlClient.SqlConnection(g_strConnectionString)
                objConn.Open()
                Using objCmd As New SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.Parameters.AddWithValue("@ID", intID)
                    Using objDA As New SqlClient.SqlDataAdapter(objCmd)
                        GetDataSet = New clsDsShipTo
                        ' If no row has this ID, the set's ShipTo table stays empty, and the set
                        ' itself is still returned.
                        objDA.Fill(GetDataSet, "ShipTo")
                    End Using
                End Using
                objConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exAll.Message, exAll)

        End Try
    End Function

    ''' <summary>
    ''' Returns the sort string unchanged if it holds only column names, brackets, dots, commas and spaces.
    ''' </summary>
    ''' <param name="strOrderBy">Sort string</param>
    ''' <returns>The sort string</returns>
    Private Shared Function ValidOrderBy(ByVal strOrderBy As String) As String
        ' Allows only column names, each optionally followed by ASC or DESC, separated by commas,
        ' so "[City] DESC, Zip" or "dbo.ShipTo.Name ASC" pass but any value with
        ' a semicolon, quote, dash or parenthesis is rejected. An empty string also passes.
        If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' The exception carries the rejected text. Every caller invokes this while building
            ' its SQL inside a Try, so the exception reaches outside code as the InnerException of
            ' that caller's ApplicationException.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        ' Nothing or blank text gives "(SELECT NULL)", which leaves the order unspecified.
        If String.IsNullOrWhiteSpace(strOrderBy) Then Return "(SELECT NULL)"
        ' A string that matched the pattern is returned exactly as given, with no trimming or
        ' bracketing. The column names in it must exist in ShipTo, or the server rejects the query
        ' at Fill.
        Return strOrderBy
    End Function

#End Region

End Class        ' clsDbShipTo
