' Reads rows of the WorksheetHeader_PurchaseOrder table through ADO.NET and returns them as a
' typed DataSet, a typed DataTable or a single typed DataRow. Every method issues the same
' 23-column SELECT. Some add a WHERE clause on a fixed @ID placeholder; others build it from
' caller-supplied SqlParameters whose names, minus the '@', double as column names. Some also
' append caller-supplied ORDER BY text. The DataSet methods open and dispose their own connection
' from g_strConnectionString, while the DataRow and DataTable methods run on a SqlConnection the
' caller passes in. Every failure except ThreadAbortException leaves as an ApplicationException
' holding the original as InnerException.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder
#Region "Data Retrieval - SELECT"
    ''' <summary>
    ''' Returns the DataSet for the table WorksheetHeader_PurchaseOrder. A filter is applied based on the
    ''' parameters passed and the rows are sorted by the given ORDER BY clause.
    ''' </summary>
    ''' <returns>DataSet.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        ' The Try covers SQL building as well as execution. The ApplicationException thrown below
        ' for a badly named parameter is therefore caught by the general Catch and rewrapped, so
        ' it reaches the caller with the data-retrieval message prefixed.
        Try
            Dim strSQL As String
            ' Holds one condition per parameter. They are joined with AND after the loop, so a row
            ' is returned only when every condition holds.
            Dim asWhere As New List(Of String)

            ' The columns are listed by name, so the result has exactly these 23 columns whatever
            ' else the table gains. [To] must stay bracketed because TO is a reserved word in
            ' T-SQL. Every query in this region repeats this list, so adding or removing a column
            ' means editing all of them.
            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            ' Each parameter's name, minus its '@', is used as the column to filter on, so a
            ' caller filters PONumber by passing a parameter named "@PONumber". A name that
            ' matches no column makes the server reject the query. An empty ParamArray skips the
            ' loop entirely.
            For Each spParam As SqlParameter In aspParams
                ' Names are checked before anything reaches the database. The first name without a
                ' leading '@' aborts the whole call, so no query runs at all.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if the value of the param is a string assume it is a like, otherwise it is an equals.
                    If TypeOf spParam.Value Is String Then
                        ' With a string value, wildcards in the value take effect. For example,
                        ' "@PONumber" with value "PO-1%" yields [PONumber] LIKE @PONumber and
                        ' matches every number starting with PO-1; a string without wildcards
                        ' behaves like equality. Trim strips '@' from both ends of the name to
                        ' give the bracketed column name.
                        asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Any non-string value, including Nothing and DBNull.Value, gives an
                        ' equality test. For example, "@SupplierID" with value 12 yields
                        ' [SupplierID] = @SupplierID. Under SQL Server's default ANSI_NULLS
                        ' setting, = never matches NULL, so this path cannot select rows whose
                        ' column is NULL.
                        asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' Two parameters, "@WorksheetID" = 7 and "@PONumber" = "A%", give WHERE [WorksheetID]
            ' = @WorksheetID AND [PONumber] LIKE @PONumber. With no parameters, no WHERE is added
            ' and every row is read. The ORDER BY text that follows is inserted exactly as passed,
            ' so strOrderBy must be a valid sort list such as "[PONumber] DESC"; an empty string
            ' leaves a bare ORDER BY, which the server rejects.
            If asWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(asWhere.ToArray, " AND ")

            'ORDER BY CLAUSE ADDED HERE
            strSQL = strSQL + " ORDER BY " + strOrderBy

            ' This method owns its connection. The Using block disposes it even when Fill throws,
            ' so callers need no connection of their own.
            Using scConnection As New SqlConnection(g_strConnectionString)
                ' The connection is opened before the command is built, so a bad connection string
                ' or unreachable server fails here and is wrapped by the general Catch.
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The caller's SqlParameter objects are attached as they are, and their names
                    ' already match the placeholders written into the WHERE text. ADO.NET refuses
                    ' a SqlParameter that still belongs to another command's collection, so
                    ' reusing parameter objects from an earlier call can make this line throw.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdDataAdapter As New SqlDataAdapter(scCommand)
                        ' A new typed dataset is created on every call. Fill loads the rows into
                        ' its table named WorksheetHeader_PurchaseOrder; when nothing matches,
                        ' that table is simply empty and no error is raised.
                        GetDataSetLikeSort = New clsDsWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(GetDataSetLikeSort, "WorksheetHeader_PurchaseOrder")
                    End Using
                End Using
                ' The explicit Close runs only on success. On failure the enclosing Using still
                ' disposes, and so closes, the connection.
                scConnection.Close()
            End Using
        Catch eException As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged. This Catch must stay ahead of the
            ' general one below, which would otherwise wrap it as well.
            Throw
        Catch eException As Exception
            ' Every other failure, including the bad-parameter-name exception raised above, is
            ' rewrapped with the table name in the message and the original kept as
            ' InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataSet for the table WorksheetHeader_PurchaseOrder. A specific record ID is specified. A
    ''' DataSet is returned containing the selected rows.
    ''' </summary>
    ''' <returns>DataSet.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder
        ' Loads the rows whose ID equals intID into a new typed dataset. An ID that does not exist
        ' returns the dataset with an empty table rather than Nothing or an error.
        Try
            Dim strSQL As String

            ' The filter is fixed to [ID] through a placeholder, so the integer travels as a
            ' parameter value and is never written into the SQL text.
            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID"

            ' Like GetDataSetLikeSort, this method opens and disposes its own connection built
            ' from g_strConnectionString.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdDataAdapter As New SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsWorksheetHeader_PurchaseOrder
                        ' The table name passed to Fill decides which table of the dataset
                        ' receives the rows; the other lookups in this region use the same name.
                        sdDataAdapter.Fill(GetDataSet, "WorksheetHeader_PurchaseOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataSet for the table WorksheetHeader_PurchaseOrder. A specific record ID is specified. A
    ''' DataSet is returned containing the selected rows.
    ''' </summary>
    ''' <returns>DataSet.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder
        ' Performs the same lookup by ID as GetDataSet and then applies the caller's sort. The
        ' sort only orders rows already restricted to that ID, so it can never widen the result.
        Try
            Dim strSQL As String

            ' strOrderBy is appended after WHERE [ID] = @ID exactly as given. It must therefore be
            ' valid ORDER BY text, for example "[DateCreated]"; otherwise the whole call fails
            ' with a wrapped exception.
            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] " & _
                "WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' intID is again sent as a typed parameter; only the sort text is part of the
                    ' statement itself.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdDataAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsWorksheetHeader_PurchaseOrder
                        ' Each call returns a new dataset, so callers may keep or modify it
                        ' without affecting later calls.
                        sdDataAdapter.Fill(GetDataSetSort, "WorksheetHeader_PurchaseOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataSet: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataSet for the table WorksheetHeader_PurchaseOrder filtered by a specific ID.
    ''' A DataSet is returned containing the selected rows.
    ''' </summary>
    ''' <returns>DataSet.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsWorksheetHeader_PurchaseOrder
        ' Produces the same query and result as GetDataSet(intID): all listed columns of the rows
        ' with that ID, in a new typed dataset, read over a connection this method opens itself.
        Try
            Dim strSQL As String

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]" & _
                " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' The ID is bound through @ID, matching the placeholder in the WHERE text
                    ' above.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdDataAdapter As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(GetRecord, "WorksheetHeader_PurchaseOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            ' Failures are reported under the GetRecord name, with the provider's exception kept
            ' as InnerException.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetRecord: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataSet for the table WorksheetHeader_PurchaseOrder.  A filter is applied based in the
    ''' parameters passed. A DataSet is returned containing the selected rows.
    ''' </summary>
    ''' <returns>DataSet.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        ' Filters by equality only. Unlike GetRecordLike and GetDataSetLikeSort, string values are
        ' compared with =, so "@PONumber" = "PO-1%" matches only a PO number that literally ends
        ' in a percent sign.
        Try
            Dim strSQL As String
            Dim asWhere As New List(Of String)

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            ' Each parameter becomes [Column] = @Column, and all of them are combined with AND. An
            ' empty ParamArray applies no filter, and the whole table is returned.
            For Each spParam As SqlParameter In aspParams
                ' An invalid name stops the call before the connection is opened.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With "@WorksheetID" = 7 and "@SupplierID" = 3, the statement ends WHERE
            ' [WorksheetID] = @WorksheetID AND [SupplierID] = @SupplierID.
            If asWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The same parameter objects that produced the WHERE text supply its values,
                    ' so names and placeholders cannot drift apart.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdDataAdapter As New SqlDataAdapter(scCommand)
                        ' A new typed dataset is created on each call; no matches leaves its table
                        ' empty.
                        GetRecord = New clsDsWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(GetRecord, "WorksheetHeader_PurchaseOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetRecord: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataSet for the table WorksheetHeader_PurchaseOrder.  A filter is applied based in the
    ''' parameters passed. A DataSet is returned containing the selected rows.
    ''' </summary>
    ''' <returns>DataSet.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsWorksheetHeader_PurchaseOrder
        ' Behaves like GetDataSetLikeSort without the ORDER BY: string values become LIKE tests,
        ' other values equality tests, and rows come back in whatever order the server chooses.
        Try
            Dim strSQL As String
            Dim asWhere As New List(Of String)

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The first name lacking '@' aborts the call; the error is then rewrapped by
                    ' the general Catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if the value of the param is a string assume it is a like, otherwise it is an equals.
                    If TypeOf spParam.Value Is String Then
                        ' Because the choice depends on the value's runtime type, passing 12 as a
                        ' String rather than an Integer turns the test into a LIKE, which SQL
                        ' Server then evaluates as a string comparison.
                        asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Dates, numbers, Guids and Nothing all take this equality branch.
                        asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' With no parameters the query reads every row of the table.
            If asWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The parameters are added after the text is complete; their values are never
                    ' placed in the SQL string.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdDataAdapter As New SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(GetRecordLike, "WorksheetHeader_PurchaseOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            ' Errors from this method carry the GetRecord prefix in their message.
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetRecord: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first DataRow for the table WorksheetHeader_PurchaseOrder. No filter is applied.
    ''' </summary>
    ''' <returns>clsDrWorksheetHeader_PurchaseOrder or Nothing.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
        ' Returns the first row of the unfiltered query, or Nothing when the table is empty. With
        ' no ORDER BY, which row comes first is up to the server and can differ between calls.
        Try
            Dim strSQL As String
            ' Presetting the result to Nothing gives the function a defined value before either
            ' branch assigns it.
            GetDataRow = Nothing

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            ' Runs on the caller's connection and never closes it. SqlDataAdapter.Fill opens a
            ' closed connection for the duration of the fill and closes it afterwards, but leaves
            ' an already-open one open, so either state works.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    ' The rows are loaded into a temporary typed table created for this call only.
                    Using dtTable As New clsDtWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(dtTable)
                        ' Zero rows yields Nothing, so callers must test the result before using
                        ' it. Several rows are not an error; only the first is returned.
                        If dtTable.Rows.Count > 0 Then
                            ' The cast to the typed row class relies on the typed table producing
                            ' rows of that class; a failed cast would be wrapped like any other
                            ' exception.
                            GetDataRow = CType(dtTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
                        Else
                            GetDataRow = Nothing
                        End If
                    End Using
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first DataRow for the table WorksheetHeader_PurchaseOrder. A filter is applied based in 
    ''' the parameters passed.
    ''' </summary>
    ''' <returns>clsDrWorksheetHeader_PurchaseOrder or Nothing.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
        ' Returns the first row matching every supplied parameter by equality, or Nothing. String
        ' values are not treated as patterns here, unlike in GetDataRowLike.
        Try
            Dim strSQL As String
            Dim asWhere As New List(Of String)
            GetDataRow = Nothing

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            ' Each parameter name becomes both the column and the placeholder, so "@ID" with value
            ' 5 yields [ID] = @ID.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Without parameters this reduces to the unfiltered GetDataRow(scConnection) query.
            If asWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Parameters are bound to a command on the caller's connection, so the same rule
                ' against reusing SqlParameter objects across commands applies.
                scCommand.Parameters.AddRange(aspParams)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(dtTable)
                        ' When several rows match, only the first is returned. Without an ORDER
                        ' BY, which one is first is not fixed.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = CType(dtTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
                        Else
                            GetDataRow = Nothing
                        End If
                    End Using
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first DataRow for the table WorksheetHeader_PurchaseOrder.  A filter is applied based in 
    ''' the parameters passed.
    ''' </summary>
    ''' <returns>clsDrWorksheetHeader_PurchaseOrder or Nothing.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
        ' Returns the first row in which string parameters match by LIKE and all others match by
        ' equality, or Nothing when no row matches.
        Try
            Dim strSQL As String
            Dim asWhere As New List(Of String)
            GetDataRowLike = Nothing

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Name validation happens before the command is created, so a bad name never
                    ' touches the caller's connection.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    'if the value of the param is a string assume it is a like, otherwise it is an equals.
                    If TypeOf spParam.Value Is String Then
                        ' A value such as "%Smith%" for "@Requisitioner" matches any requisitioner
                        ' containing Smith; the first such row is returned.
                        asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Non-string values such as an Integer SupplierID are compared exactly.
                        asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' All conditions are ANDed, so each added parameter can only narrow the match.
            If asWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(dtTable)
                        ' An empty result gives Nothing; otherwise the first filled row is cast to
                        ' the typed row class.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRowLike = CType(dtTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
                        Else
                            GetDataRowLike = Nothing
                        End If
                    End Using
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first DataRow for the table WorksheetHeader_PurchaseOrder.  A filter is applied based in 
    ''' the parameters passed.
    ''' </summary>
    ''' <returns>clsDrWorksheetHeader_PurchaseOrder or Nothing.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder
        ' Looks up a row by ID on the caller's connection and returns it typed, or Nothing when
        ' that ID does not exist.
        Try
            Dim strSQL As String
            GetDataRow = Nothing

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]" & _
                " WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The ID is passed as an int parameter; the caller's connection may be open or
                ' closed, as in the other DataRow methods.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtWorksheetHeader_PurchaseOrder
                        sdDataAdapter.Fill(dtTable)
                        ' Should several rows share the ID, only the first one read is returned.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = CType(dtTable.Rows(0), clsDbWorksheetHeader_PurchaseOrder.clsDrWorksheetHeader_PurchaseOrder)
                        Else
                            GetDataRow = Nothing
                        End If
                    End Using
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataRow: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataTable for the table WorksheetHeader_PurchaseOrder. No filter is applied.
    ''' </summary>
    ''' <returns>DataTable.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
        ' Reads the whole table, unfiltered and unsorted, into a new typed table using the
        ' caller's connection. Fill leaves the connection open or closed, as it found it.
        Try
            Dim strSQL As String

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    ' Unlike the DataRow methods, the table is not wrapped in a Using, because it
                    ' is handed to the caller, who then owns it.
                    GetDataTable = New clsDtWorksheetHeader_PurchaseOrder
                    ' An empty database table yields an empty typed table, never Nothing.
                    sdDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataTable for the table WorksheetHeader_PurchaseOrder. No filter is applied.
    ''' </summary>
    ''' <returns>DataTable.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
        ' Returns the whole table, unfiltered, ordered by the caller's sort text. That text is
        ' appended exactly as given and must be a valid ORDER BY list such as "[DateCreated]
        ' DESC".
        Try
            Dim strSQL As String

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    GetDataTableSort = New clsDtWorksheetHeader_PurchaseOrder
                    ' Rows arrive in the order produced by strOrderBy, and the typed table keeps
                    ' that order.
                    sdDataAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

    ''' <summary>
    ''' Returns the DataTable for the table WorksheetHeader_PurchaseOrder.  A filter is applied based in the parameters
    ''' passed.
    ''' </summary>
    ''' <returns>DataTable.</returns>
    ''' <exception cref="System.ApplicationException">
    ''' Thrown when encountering a provider specific exception or <c>ThreadAbortException.</c>
    ''' </exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbWorksheetHeader_PurchaseOrder.clsDtWorksheetHeader_PurchaseOrder
        ' Applies an equality filter over the caller's parameters and returns all matching rows in
        ' a new typed table on the caller's connection. String values are compared with =, not
        ' LIKE.
        Try
            Dim strSQL As String
            Dim asWhere As New List(Of String)

            strSQL = "SELECT " & _
                "[ID], " & _
                "[WorksheetID], " & _
                "[PONumber], " & _
                "[DateCreated], " & _
                "[To], " & _
                "[ShipTo], " & _
                "[Requisitioner], " & _
                "[ShipVia], " & _
                "[FOBPoint], " & _
                "[Terms], " & _
                "[TaxRate], " & _
                "[Shipping], " & _
                "[Freight], " & _
                "[RequiredDate], " & _
                "[ConfirmingTo], " & _
                "[Remarks], " & _
                "[SupplierID], " & _
                "[CurrencyID], " & _
                "[ExchangeRate], " & _
                "[DBTimeStamp], " & _
                "[OtherFees], " & _
                "[MasterPOID], " & _
                "[SyncGuid] " & _
                "FROM [WorksheetHeader_PurchaseOrder]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' A missing '@' aborts the call before any SQL runs, and the exception is
                    ' rewrapped below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' "@CurrencyID" with value 2 yields [CurrencyID] = @CurrencyID.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters no WHERE is added, so this returns the same rows as
            ' GetDataTable(scConnection).
            If asWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The values are bound here; the WHERE text only names the placeholders.
                scCommand.Parameters.AddRange(aspParams)
                Using sdDataAdapter As New SqlDataAdapter(scCommand)
                    GetDataTable = New clsDtWorksheetHeader_PurchaseOrder
                    ' Zero matches give an empty typed table, not Nothing, so callers can iterate
                    ' the result without a null check.
                    sdDataAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch eException As Threading.ThreadAbortException
            Throw
        Catch eException As Exception
            Throw New ApplicationException("clsDbWorksheetHeader_PurchaseOrder.GetDataTable: Error retrieving data from table ""WorksheetHeader_PurchaseOrder"": " & eException.Message, eException)
        End Try
    End Function

#End Region


End Class
