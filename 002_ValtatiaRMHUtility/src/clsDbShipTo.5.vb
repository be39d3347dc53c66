Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo

#Region "Methods - Public - Get DataSet"

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database using the supplied sort as the
    ''' sort order. The first table in the returned data set contains the
    ''' records from the database.
    ''' </summary>
    ''' <param name="strOrderBy">An SQL substring denoting a sort field
    ''' and optional "DESC" following the sort field name. Fields and
    ''' "DESC" should be embedded in square brackets ([]). Multiple
    ''' fields should be delimited with commas. The string should follow
    ''' the syntax of a standard SQL ORDER BY clause. Do not include the words
    ''' "ORDER BY." For example, to sort descending by NAME, followed by
    ''' ID use the following string argument: [NAME] DESC,[ID]</param>
    ''' <param name="intId">Primary key ID</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsShipTo
        ' The ORDER BY text is appended after the ID filter exactly as given, so it must be
        ' non-empty. An empty string leaves a bare "ORDER BY " that the server rejects. This
        ' method opens and closes its own connection from g_strConnectionString.
        Dim dsReturn As clsDsShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]" _
             & " WHERE [ID] = @ID" _
             & " ORDER BY " & strOrderBy

            Using scConn As New SqlConnection(g_strConnectionString)
                scConn.Open()

                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlDataAdapter(scCmd)
                        dsReturn = New clsDsShipTo
                        ' The name "ShipTo" selects which table of the data set Fill loads. If the
                        ' data set has no table of that name, Fill adds a new one.
                        sdaAdapter.Fill(dsReturn, "ShipTo")
                    End Using
                End Using

                scConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so it is not wrapped into
            ' ApplicationException. The runtime would raise it again at the end of the catch block
            ' anyway.
            Throw

        Catch ex As Exception
            ' Every other failure surfaces as ApplicationException with the original kept as
            ' InnerException. This includes a server error, a rejected ORDER BY string and the
            ' parameter-name check.
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        ' Reached only when the Try completed, so dsReturn is always assigned here. No matching
        ' row gives an empty "ShipTo" table, never Nothing.
        Return dsReturn

    End Function

#End Region

#Region "Methods - Public - Get Record"

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database. The first table in the
    ''' returned data set contains the records from the database.
    ''' </summary>
    ''' <param name="intId">Primary key ID</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsShipTo
        ' Opens its own connection. At most the rows whose [ID] equals intID are returned, and an
        ' unknown ID gives an empty table rather than an error.
        Dim dsReturn As clsDsShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]" _
             & " WHERE [ID] = @ID"

            Using scConn As New SqlConnection(g_strConnectionString)
                scConn.Open()

                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlDataAdapter(scCmd)
                        dsReturn = New clsDsShipTo
                        ' Fill loads the result into the data set's "ShipTo" table, adding one of
                        ' that name if the data set has none.
                        sdaAdapter.Fill(dsReturn, "ShipTo")
                    End Using
                End Using

                ' Disposal at End Using would also close the connection; closing here first
                ' changes nothing.
                scConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve the records matching the SQL condition supplied by the
    ''' parameterized arguments. The first table in the returned data set
    ''' contains the records from the database.
    ''' </summary>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsShipTo
        ' Parameters arrive as a ParamArray, so calling with none passes an empty array and
        ' returns the whole table.
        Dim dsReturn As clsDsShipTo

        Try
            Dim strWhere As New List(Of String)
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            For Each spParam As SqlParameter In aspParams
                ' Names are checked before the connection opens, so a bad name fails without a
                ' round trip. The ApplicationException thrown here is caught by the handler below
                ' and wrapped again, so callers see its text inside the outer message and the
                ' exception itself in InnerException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                ' The column name is the parameter name with the '@' removed and wrapped in
                ' brackets, so "@City" gives "[City] = @City". The name must match a ShipTo column
                ' exactly. Trim strips every leading and trailing '@', so "@@City" also yields
                ' "[City]".
                strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                 & " = " & spParam.ParameterName)
            Next

            If strWhere.Count > 0 Then
                ' Conditions are joined with AND, so "@City" and "@State" produce " WHERE [City] =
                ' @City AND [State] = @State". With no parameters the WHERE is left off and every
                ' row in ShipTo is returned.
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scConn As New SqlConnection(g_strConnectionString)
                scConn.Open()

                Using scCmd As New SqlCommand(strSQL, scConn)
                    ' Each SqlParameter can belong to only one parameter collection at a time, and
                    ' disposing this command does not detach them. The same parameter objects
                    ' therefore cannot be passed to a second call, so build fresh ones each time.
                    scCmd.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCmd)
                        dsReturn = New clsDsShipTo
                        sdaAdapter.Fill(dsReturn, "ShipTo")
                    End Using
                End Using

                ' Disposal at End Using closes the connection as well.
                scConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Retrieve the records matching the SQL condition supplied by the
    ''' parameterized arguments. The first table in the returned data set
    ''' contains the records from the database.
    ''' </summary>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>
    ''' An SQL LIKE condition is used when the parameter is a string,
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsShipTo
        ' Same as GetRecord with parameters, except that String values are compared with LIKE.
        Dim dsReturn As clsDsShipTo

        Try
            Dim strWhere As New List(Of String)
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                ' Only a String value gets LIKE; any other type, including DBNull, gets "=". No
                ' wildcards are added. "Smith" matches only that text, while "Sm%" matches a
                ' prefix, and any '%', '_' or '[' already in the value acts as a pattern
                ' character. Under the default ANSI_NULLS setting, a DBNull value compared with
                ' "=" matches no rows.
                If TypeOf spParam.Value Is String Then
                    strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                     & " LIKE " & spParam.ParameterName)
                Else
                    strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                     & " = " & spParam.ParameterName)
                End If
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scConn As New SqlConnection(g_strConnectionString)
                scConn.Open()

                Using scCmd As New SqlCommand(strSQL, scConn)
                    ' Parameters are attached only after the SQL text is final. A SqlParameter can
                    ' belong to only one collection, so each call needs new parameter objects.
                    scCmd.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCmd)
                        dsReturn = New clsDsShipTo
                        sdaAdapter.Fill(dsReturn, "ShipTo")
                    End Using
                End Using

                ' Disposal at End Using closes the connection as well.
                scConn.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dsReturn

    End Function

#End Region

#Region "Methods - Public - Get DataRow"

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database. By default, the first record is returned.
    ''' </summary>
    ''' <param name="scConnection">An existing open database connection.</param>
    ''' <returns>DataRow</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrShipTo
        Dim drReturn As clsDrShipTo = Nothing

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            ' The caller owns scConnection, and it is never disposed here. Fill opens a closed
            ' connection and closes it again, but leaves an already open one open.
            Using scCmd As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    Using dtTable As New clsDtShipTo
                        ' No ORDER BY is sent, so which row arrives first is up to the server and
                        ' can differ between calls. Every row of ShipTo is still read before one
                        ' is kept.
                        sdaAdapter.Fill(dtTable)

                        ' With no rows, drReturn stays Nothing, so callers must test for Nothing.
                        If dtTable.Rows.Count > 0 Then
                            drReturn = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return drReturn

    End Function

#End Region

#Region "Methods - Public - Get DataRow(Of Parameterized)"

    ''' <summary>
    ''' Retrieve the first record matching the SQL condition supplied by the
    ''' paramterized arguments.
    ''' </summary>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <param name="scConnection">An existing open database connection.</param>
    ''' <returns>DataRow</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrShipTo
        ' Returns the first row matching all parameters with "=", or Nothing when none match.
        ' Without ORDER BY, the first of several matches is not fixed.
        Dim drReturn As clsDrShipTo = Nothing

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            Dim strWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                 & " = " & spParam.ParameterName)
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' As elsewhere, these parameter objects cannot be reused in another call.
                scCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    Using dtTable As New clsDtShipTo
                        sdaAdapter.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' When several rows match, only this first one is returned, and the
                            ' rest are discarded with the table.
                            drReturn = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Retrieve the first record matching the SQL condition supplied by the
    ''' paramterized arguments.
    ''' </summary>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <param name="scConnection">An existing open database connection.</param>
    ''' <returns>DataRow</returns>
    ''' <remarks>
    ''' An SQL LIKE condition is used when the parameter is a string,
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataRowLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrShipTo
        ' Same as GetDataRow with parameters, but String values use LIKE and the caller supplies
        ' any wildcards.
        Dim drReturn As clsDrShipTo = Nothing

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            Dim strWhere As New System.Collections.Generic.List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                    & " LIKE " & spParam.ParameterName)
                Else
                    strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                        & " = " & spParam.ParameterName)
                End If
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' The parameter objects become tied to this command and cannot be passed to
                ' another call.
                scCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    Using dtTable As New clsDtShipTo
                        sdaAdapter.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' When several rows match, only the first is kept. Without ORDER BY,
                            ' which one that is can vary.
                            drReturn = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve the record with the supplied primary key ID.
    ''' </summary>
    ''' <param name="scConnection">An existing open database connection.</param>
    ''' <param name="intId">Primary key ID</param>
    ''' <returns>DataRow</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, intID As Integer) As clsDrShipTo
        ' Looks up one row by [ID] on the caller's connection, returning Nothing when the ID is
        ' absent.
        Dim drReturn As clsDrShipTo = Nothing

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]" _
             & " WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the value, so an Integer is sent as int.
                scCmd.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    Using dtTable As New clsDtShipTo
                        sdaAdapter.Fill(dtTable)

                        If dtTable.Rows.Count > 0 Then
                            ' An absent ID leaves drReturn as Nothing.
                            drReturn = dtTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return drReturn

    End Function

#End Region

#Region "Methods - Public - Get DataTable(Of Parameterized)"

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database. Returns an empty table if no
    ''' records are found.
    ''' </summary>
    ''' <param name="scConnection">An existing database connection.</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataTable(scConnection As SqlConnection) As clsDtShipTo
        ' The caller owns scConnection and it is never disposed here. Fill leaves its open or
        ' closed state as it found it.
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            Using scCmd As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    ' Returns every ShipTo row in server order. No rows gives an empty table, not
                    ' Nothing.
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database. Returns an empty table if no
    ''' records are found.
    ''' </summary>
    ''' <param name="scConnection">An existing database connection.</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection) As clsDtShipTo
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]" _
             & " ORDER BY " & strOrderBy

            ' strOrderBy is appended exactly as given. An empty or malformed string makes the
            ' server reject the statement, which is reported as ApplicationException.
            Using scCmd As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database.
    ''' Returns an empty table if no records are found.
    ''' </summary>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <param name="scConnection">An existing database connection.</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtShipTo
        ' Exact-match filter on the caller's connection. An empty parameter list returns all rows.
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            Dim strWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                 & " = " & spParam.ParameterName)
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' The parameters become tied to this command, so the caller must create new ones
                ' for any later call.
                scCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the database.
    ''' Returns an empty table if no records are found.
    ''' </summary>
    ''' <param name="scConnection">An existing database connection.</param>
    ''' <param name="strOrderBy">An SQL substring denoting a sort field
    ''' and optional "DESC" following the sort field name. Fields and
    ''' "DESC" should be embedded in square brackets ([]). Multiple
    ''' fields should be delimited with commas. The string should follow
    ''' the syntax of a standard SQL ORDER BY clause. Do not include the words
    ''' "ORDER BY." For example, to sort descending by NAME, followed by
    ''' ID use the following string argument: [NAME] DESC,[ID]</param>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, _
      ParamArray aspParams() As SqlParameter) As clsDtShipTo
        ' Combines the "=" filter with a caller-supplied sort.
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"

            Dim strWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If

                strWhere.Add(("[" & spParam.ParameterName.Trim("@"c) & "]") _
                 & " = " & spParam.ParameterName)
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            ' ORDER BY must follow the WHERE clause, so it is appended only after the conditions.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' These parameter objects cannot be reused in another call after this.
                scCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Overload procedure.
    ''' Retrieve record(s) from the table based on the parameters.
    ''' Uses SQL LIKE comparison. Returns an empty table if no
    ''' records are found.
    ''' </summary>
    ''' <param name="aspParams">One or more fully defined parameters.</param>
    ''' <param name="scConnection">An existing database connection.</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' An SQL LIKE condition is used when the parameter is a string. This
    ''' method sets the LIKE condition. It is the caller's responsibility
    ''' to supply wildcards. Throws an exception if an error occurs.
    ''' </remarks>
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, _
     ParamArray aspParams() As SqlParameter) As clsDtShipTo
        ' Strings use LIKE and other values use "=". The caller supplies wildcards, so "Main%"
        ' matches addresses starting with "Main".
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"


            Dim strWhere As New Generic.List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                End If

                If TypeOf (spParam.Value) Is String Then
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" _
                     & " LIKE " & spParam.ParameterName)
                Else
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" _
                     & " = " & spParam.ParameterName)
                End If
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' Each SqlParameter can sit in only one collection, so these cannot be passed
                ' again.
                scCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Same filtering as GetDataTableLike with strOrderBy appended after the WHERE. The same rules
    ''' apply: string values use LIKE, the caller supplies wildcards, and an empty sort string makes
    ''' the statement fail.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtShipTo
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]"


            Dim strWhere As New Generic.List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & spParam.ParameterName)
                End If

                If TypeOf (spParam.Value) Is String Then
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" _
                     & " LIKE " & spParam.ParameterName)
                Else
                    strWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" _
                     & " = " & spParam.ParameterName)
                End If
            Next

            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray, " AND ")
            End If

            ' ORDER BY follows the WHERE clause, as the SQL grammar requires.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' The parameters become tied to this command and cannot be reused in another call.
                scCmd.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function


#End Region

#Region "Methods - Public - Query"

    ''' <summary>
    ''' Returns a table rather than a row, so an absent ID gives an empty table instead of Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, intID As Integer) As clsDtShipTo
        Dim dtReturn As clsDtShipTo

        Try
            Dim strSQL As String = "SELECT" _
             & " [Address]," _
             & " [Address2]," _
             & " [City]," _
             & " [Company]," _
             & " [Country]," _
             & " [CustomerID]," _
             & " [HQID]," _
             & " [LastUpdated]," _
             & " [Name]," _
             & " [State]," _
             & " [StoreID]," _
             & " [Zip]," _
             & " [ID]," _
             & " [DBTimeStamp]," _
             & " [EmailAddress]," _
             & " [PhoneNumber]," _
             & " [FaxNumber]," _
             & " [SyncGuid]" _
             & " FROM [ShipTo]" _
             & " WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' An Integer is sent as an int parameter, as AddWithValue infers the type from the
                ' value.
                scCmd.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCmd)
                    dtReturn = New clsDtShipTo
                    ' The table holds every row whose [ID] equals intID, or none.
                    sdaAdapter.Fill(dtReturn)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " _
             & ex.Message, ex)

        End Try

        Return dtReturn

    End Function

#End Region

End Class
