Imports System.Data.SqlClient
Imports System.Reflection
Partial Friend NotInheritable Class clsDbPOD_Receipt

#Region " FILLDATASET "

    ''' <summary>
    ''' Fill a DataSet with a DataTable with all records from the POD_Receipt table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOD_Receipt

        'Define the sql statement.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' strOrderBy is added to the statement as SQL text, so it must be a non-empty ORDER BY
        ' list such as "[Number], [ID]". Any failure, including a bad list, reaches the caller as
        ' an ApplicationException with the original held in InnerException.
        Try

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                ' The connection is opened here, so Fill leaves it open and the Using block closes
                ' it even when Fill throws. Fill writes into the table named POD_Receipt in the
                ' typed data set.
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(cstrSql & " ORDER BY " & strOrderBy, sqlConnection)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            ' The abort is passed up unwrapped, so callers see the ThreadAbortException itself
            ' rather than an ApplicationException.
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is also copied
            ' into the new message.
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' This line is reached only after Fill has completed, so the result is never Nothing. A
        ' query with no rows gives an empty POD_Receipt table.
        Return typDataSet

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Fill a DataSet with all records from the POD_Receipt table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPOD_Receipt

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        Try
            ' Each parameter adds one condition, in the order the parameters were passed.
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                ' This check runs inside the Try, so a name without '@' also reaches the caller
                ' wrapped in an ApplicationException. No query is run in that case.
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                ' The column name is taken from the parameter name with the '@' trimmed off both
                ' ends, so every name must be a POD_Receipt column. For example "@StoreID" becomes
                ' "[StoreID] = @StoreID".
                lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
            Next
            ' Conditions are joined with AND, so "@StoreID" and "@Status" give "WHERE [StoreID] =
            ' @StoreID AND [Status] = @Status". With no parameters there is no WHERE clause and
            ' every row in the table is returned.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' These are the same SqlParameter objects whose names were written into the
                    ' WHERE text. A SqlParameter can belong to only one SqlParameterCollection, so
                    ' callers must pass new parameter objects on every call.
                    sqlCommand.Parameters.AddRange(aspParams)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                ' This covers the success path. On an error, End Using still closes the
                ' connection.
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' An empty table is returned when nothing matches the conditions.
        Return typDataSet

    End Function 'GetDataSet

    ''' <summary>
    ''' Fill a DataSet with all records from the POD_Receipt table.
    ''' </summary>
    ''' <remarks>OrderBy and Where parameters must be separately constructed.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOD_Receipt

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' The WHERE conditions are built the same way as in GetDataSet: each parameter name starts
        ' with '@' and names a column.
        Try
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            ' ORDER BY has to follow the WHERE clause, so it is appended only after the conditions
            ' are built. strOrderBy is inserted as SQL text and must be a non-empty list such as
            ' "[DatePosted] DESC, [ID]".
            strSql &= " ORDER BY " & strOrderBy

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        Return typDataSet

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Fill a DataSet with all records from the POD_Receipt table.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPOD_Receipt

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' The parameter names follow the same rules as GetDataSet. What differs is how string
        ' values are compared.
        Try
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. Only String
                ' values use LIKE, so the caller supplies any % or _ wildcards; "PO%" matches
                ' values that start with PO. Numbers, dates and a Value of Nothing use equality.
                If TypeOf (drParam.Value) Is String Then
                    lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] LIKE " & drParam.ParameterName)
                Else
                    lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
                End If
            Next
            ' With no parameters, all rows are returned.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        Return typDataSet

    End Function 'GetDataSetLike

    ''' <summary>
    ''' Fill a DataSet with all records from the POD_Receipt table.
    ''' </summary>
    ''' <remarks>OrderBy and Where parameters must be separately constructed.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPOD_Receipt

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' This combines the LIKE matching of GetDataSetLike with a caller-given ORDER BY.
        Try
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                ' As in GetDataSetLike, only String values are matched with LIKE and the caller
                ' supplies the wildcards. Every other value is compared with equality.
                If TypeOf (drParam.Value) Is String Then
                    lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] LIKE " & drParam.ParameterName)
                Else
                    lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            ' This must come after the WHERE clause. strOrderBy goes in as SQL text, and an empty
            ' value leaves a bare ORDER BY that the server rejects.
            strSql &= " ORDER BY " & strOrderBy

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    sqlCommand.Parameters.AddRange(aspParams)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        Return typDataSet

    End Function 'GetDataSetLikeSort

    ''' <summary>
    ''' Fill a DataSet with the POD_Receipt record that matches the specified primary key value.
    ''' </summary>
    ''' <param name="intID">A Integer containing the ID value of the record.</param>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPOD_Receipt

        'Define the sql statement.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        Try

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                ' AddWithValue infers an int parameter from the Integer argument.
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(cstrSql, sqlConnection)

                    'Add the ID parameter.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' When no record has this ID, the data set holds an empty POD_Receipt table, not Nothing.
        Return typDataSet

    End Function 'GetDataSet

    ''' <summary>
    ''' Fill a DataSet with the POD_Receipt record that matches the specified primary key value.
    ''' </summary>
    ''' <param name="intID">A Integer containing the ID value of the record.</param>
    ''' <remarks>OrderBy and Where parameters must be separately constructed.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPOD_Receipt

        'Define the sql statement.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' The ID condition is already part of the constant, so ORDER BY can be appended directly.
        ' strOrderBy must still be valid SQL text even when the ID filter leaves a single row.
        Try

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(cstrSql & " ORDER BY " & strOrderBy, sqlConnection)

                    'Add the ID parameter.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataSet: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' This is empty when no record has this ID.
        Return typDataSet

    End Function 'GetDataSetSort

#End Region

#Region " FILLITEM "

    ''' <summary>
    ''' Fill a DataSet with the POD_Receipt record that matches the specified primary key value.
    ''' </summary>
    ''' <param name="intID">A Integer containing the ID value of the record.</param>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPOD_Receipt

        'Define the sql statement.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt] WHERE [ID] = @ID"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' This runs the same query as GetDataSet(intID), but errors are reported under the
        ' GetRecord name.
        Try

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(cstrSql, sqlConnection)

                    'Add ID parameter
                    sqlCommand.Parameters.AddWithValue("@ID", intID)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' An empty table is returned when the ID is not found.
        Return typDataSet

    End Function 'GetRecord

    ''' <summary>
    ''' Fill a DataSet with all records from the POD_Receipt table that match the specified criteria.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPOD_Receipt

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"
        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' This takes equality conditions only. Each parameter name must start with '@' and name a
        ' column.
        Try
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
            Next
            ' With no parameters, the whole table is returned.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' These parameter objects become owned by this command's collection, so pass
                    ' fresh ones on each call.
                    sqlCommand.Parameters.AddRange(aspParams)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        Return typDataSet

    End Function 'GetRecord

    ''' <summary>
    ''' Fill a DataSet with all records from the POD_Receipt table that match the specified criteria.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsPOD_Receipt

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        'Defines the DataSet to be returned.
        Dim typDataSet As clsDsPOD_Receipt

        ' String values are matched with LIKE and all other values with equality. The name rules
        ' are the same as in GetRecord.
        Try
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                ' Only String values use LIKE, with caller-supplied wildcards. Any other value
                ' type is compared with equality.
                If TypeOf (drParam.Value) Is String Then
                    lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] LIKE " & drParam.ParameterName)
                Else
                    lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")

            'Open the connection.
            Using sqlConnection As New SqlConnection(g_strConnectionString)
                sqlConnection.Open()

                'Setup the command object.
                Using sqlCommand As New SqlCommand(strSql, sqlConnection)
                    ' The same ownership rule applies as in GetRecord: pass new parameter objects
                    ' on each call.
                    sqlCommand.Parameters.AddRange(aspParams)

                    'Setup the data adapter.
                    Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                        'Create a new instance of a DataSet object to populate.
                        typDataSet = New clsDsPOD_Receipt

                        'Fill the DataSet.
                        sqlDataAdapter.Fill(typDataSet, "POD_Receipt")

                    End Using 'sqlDataAdapter
                End Using 'sqlCommand
                sqlConnection.Close()
            End Using 'sqlConnection

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetRecord: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        Return typDataSet

    End Function 'GetRecordLike

    ''' <summary>
    ''' Fill a clsDrPOD_Receipt object with the first data row of the POD_Receipt table.
    ''' </summary>
    ''' <returns>The clsDrPOD_Receipt object.</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPOD_Receipt

        'Defines the data row to be returned.
        Dim drPOD_Receipt As clsDbPOD_Receipt.clsDrPOD_Receipt = Nothing

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        ' This overload uses the caller's connection and neither opens nor closes it itself. Fill
        ' opens a closed connection and closes it again afterwards, but leaves an already open
        ' connection open.
        Try

            'Setup the command object.
            Using sqlCommand As New SqlCommand(strSql, scConnection)

                'Setup the data adapter.
                Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                    'Create a new instance of a DataTable object to populate.
                    Using dtPOD_Receipt As New clsDtPOD_Receipt

                        'Fill the DataTable.
                        sqlDataAdapter.Fill(dtPOD_Receipt)

                        ' There is no ORDER BY, so when several rows come back, which one is first
                        ' depends on the order the server returns them. With no rows, Nothing is
                        ' returned.
                        If dtPOD_Receipt.Rows.Count > 0 Then
                            drPOD_Receipt = DirectCast(dtPOD_Receipt.Rows(0), clsDrPOD_Receipt)
                        End If
                    End Using 'dtPOD_Receipt
                End Using 'sqlDataAdapter
            End Using 'sqlCommand

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' This is Nothing when the table has no rows.
        Return drPOD_Receipt

    End Function 'GetDataRow

    ''' <summary>
    ''' Fill a clsDrPOD_Receipt object with the first record from the POD_Receipt table that matches the specified criteria.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOD_Receipt

        'Defines the data row to be returned.
        Dim drPOD_Receipt As clsDbPOD_Receipt.clsDrPOD_Receipt = Nothing

        'Define the sql statement.
        Dim strSql As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [DocType], [DocOption], [Number], [Status], [OrderID], [OrderNo], [SupplierID], [UserID], [DatePosted], [OrderDate], [RequiredDate], [LocationType], [LocationID], [Reference], [AddrTo], [ShipTo], [PurchaserID], [Requisitioner], [ShipViaID], [FOBPoint], [Freight], [CurrencyID], [ExchangeRate], [InvDiscValue], [ExternalDocNo], [SupplierDocNo], [SupplierDelNo], [SupplierDelDate], [PostingComment], [TotalAmount], [SyncGuid] FROM [POD_Receipt]"

        ' This uses the caller's connection, which is left in the state it was passed in. The
        ' parameter names follow the same rules as GetDataSet: each name starts with '@', names a
        ' column, and all conditions are joined with AND.
        Try
            Dim lstrWhere As New List(Of String)
            Dim drParam As SqlParameter
            For Each drParam In aspParams
                If Not drParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & drParam.ParameterName)
                lstrWhere.Add("[" & drParam.ParameterName.Trim("@"c) & "] = " & drParam.ParameterName)
            Next
            ' With no parameters there is no filter, and the first row the server returns is
            ' taken.
            If lstrWhere.Count > 0 Then strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")

            'Setup the command object.
            Using sqlCommand As New SqlCommand(strSql, scConnection)

                'Add parameters passed by caller.
                sqlCommand.Parameters.AddRange(aspParams)

                'Setup the data adapter.
                Using sqlDataAdapter As New SqlDataAdapter(sqlCommand)

                    'Create a new instance of a DataTable object to populate.
                    Using dtPOD_Receipt As New clsDtPOD_Receipt

                        'Fill the DataTable.
                        sqlDataAdapter.Fill(dtPOD_Receipt)

                        ' When no record matches, the result is Nothing. When several match, all
                        ' rows but the first are ignored, and the first is not fixed by any ORDER
                        ' BY.
                        If dtPOD_Receipt.Rows.Count > 0 Then
                            drPOD_Receipt = DirectCast(dtPOD_Receipt.Rows(0), clsDrPOD_Receipt)
                        End If
                    End Using 'dtPOD_Receipt
                End Using 'sqlDataAdapter
            End Using 'sqlCommand

        Catch ex As Threading.ThreadAbortException
            Throw 'Pass this exception up the stack.
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_Receipt.GetDataRow: Error retrieving data from table " & Chr(34) & "POD_Receipt" & Chr(34) & ": " & ex.Message, ex)
        End Try

        ' This is Nothing when no record matched.
        Return drPOD_Receipt

    End Function 'GetDataRow

#End Region

End Class
