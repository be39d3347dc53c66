Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbShipTo

#Region "Data Access - GetRecord"

''' <summary>
''' Reads the ShipTo row with the given ID on the caller's connection, inside stTransaction when
''' that is not Nothing.
''' </summary>
Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
          ByVal intID As Integer) As clsDsShipTo
    ' -- Retrieves a specific record --

    Try
        ' The column list is the same in every query in this class. A column added or removed here
        ' has to be changed in all of them so each overload fills the same shape.
        Const cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] " & _
             "WHERE [ID] = @ID"

        ' stTransaction may be Nothing. If scConnection has a pending local transaction, the
        ' command must carry that same transaction or SqlClient refuses to run it. The connection
        ' may be open or closed: Fill opens a closed connection and closes it again afterwards,
        ' but leaves an open one open.
        Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection, stTransaction)

            ' intID goes in as a parameter rather than being concatenated, so the SQL text stays
            ' constant for every ID.
            scmdSelect.Parameters.AddWithValue("@ID", intID)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                ' A fresh data set is returned on each call. No matching row gives an empty ShipTo
                ' table, not Nothing.
                Dim dsDataSet As New clsDsShipTo

                sdaAdaptor.Fill(dsDataSet, "ShipTo")

                ' Return results
                Return dsDataSet
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        ' ThreadAbortException is rethrown unchanged so it is not wrapped like other errors. This
        ' Catch must stay above Catch Exception, which would otherwise take it.
        Throw
    Catch eX As Exception
        ' Every other failure, including SQL errors and the '@' check, surfaces as an
        ' ApplicationException with the original kept as InnerException.
        Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Function

''' <summary>
''' Each parameter name selects a column to match with =. An empty ParamArray returns the whole
''' table. Runs on the caller's connection and optional transaction.
''' </summary>
Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal stTransaction As SqlClient.SqlTransaction, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShipTo
    ' -- Retrieves a record based on parameter values. Each parameter name is the
    '    columnname while the value is the required value --

    Try
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] " & _
             "FROM [ShipTo]"
        Dim spParam As SqlClient.SqlParameter

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            ' A name without '@' is rejected before any SQL is built. The exception is raised
            ' inside the Try, so the general Catch below wraps it again and the caller finds it as
            ' the InnerException of a second ApplicationException.
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Each parameter name, less its '@', becomes the column name. For example "@StoreID"
            ' with value 3 yields "[StoreID] = @StoreID". The name must match a ShipTo column
            ' exactly, and all conditions are joined with AND.
            liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        ' Create and execute the sql command
        Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            ' Add the parameters and their values
            scmdSelect.Parameters.AddRange(aspParams)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                Dim dsDataSet As New clsDsShipTo

                sdaAdaptor.Fill(dsDataSet, "ShipTo")

                ' Return results
                Return dsDataSet
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Function

''' <summary>
''' Works like the parameter form of GetRecord, except that string values are matched with LIKE; the
''' operator rule is in the loop below.
''' </summary>
Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShipTo
    ' -- Retrieves a record based on parameter values. Each parameter is the
    '    column name and LIKE is used if the value is a string and = if the value is not a string --
    Try
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
        "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
        "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] " & _
        "FROM [ShipTo]"

        Dim spParam As SqlClient.SqlParameter

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            ' Only the runtime type of Value picks the operator. A String value gets LIKE, so the
            ' caller must supply any % or _ wildcards (for example "Sm%"); a string with no
            ' wildcard must match the whole value. Numbers, dates, Nothing and DBNull get =, and a
            ' DBNull value compared with = matches no rows under the default ANSI_NULLS setting.
            If TypeOf spParam.Value Is String Then
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        ' Create and execute the sql command
        Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            ' Add the parameters and their values
            scmdSelect.Parameters.AddRange(aspParams)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                Dim dsDataSet As New clsDsShipTo

                sdaAdaptor.Fill(dsDataSet, "ShipTo")

                ' Return results
                Return dsDataSet
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Function

#End Region '"Data Access - GetRecord"

#Region "Data Access - Fill"

Friend Shared Sub Fill(ByVal dsDataSet As DataSet)
    ' -- Retrieves all data from the table --

    Try
        Const cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Each overload of this kind opens its own connection from g_strConnectionString and runs
        ' without a transaction. The Using block closes and disposes the connection even when Fill
        ' throws.
        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    ' Rows go into the caller's data set under the table name ShipTo. Fill adds to
                    ' whatever that table already holds. If the table has a primary key, rows with
                    ' a matching key are refreshed instead of duplicated.
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

''' <summary>
''' Reads all rows on its own connection, sorted by strOrderBy, which is appended as it stands.
''' </summary>
Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
    ' -- Retrieves all data from the table --

    Try
        Dim cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] ORDER BY " & strOrderBy

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values. Each parameter name is the
    '    columnname while the value is the required value --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip]," & _
             " [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                ' Add the parameters and their values
                scmdSelect.Parameters.AddRange(aspParams)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

''' <summary>
''' The conditions follow the same rules as Fill. The sort text is added after the WHERE clause, or
''' straight after FROM when there are no parameters.
''' </summary>
Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values. Each parameter name is the
    '    columnname while the value is the required value --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        ' ORDER BY has to follow the WHERE clause, so it is appended only after the conditions are
        ' built.
        strSql &= " ORDER BY " & strOrderBy

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                ' Add the parameters and their values
                scmdSelect.Parameters.AddRange(aspParams)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub


''' <summary>
''' Uses its own connection. String values are matched with LIKE and all others with =, as in
''' GetRecordLike.
''' </summary>
Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values. Each parameter is the
    '    column name and LIKE is used if the value is a string and = if the value is not a string --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                ' Add the parameters and their values
                scmdSelect.Parameters.AddRange(aspParams)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

''' <summary>
''' Combines the LIKE rule of FillLike with the ORDER BY of FillSort. The sort text always comes
''' last.
''' </summary>
Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values. Each parameter is the
    '    column name and LIKE is used if the value is a string and = if the value is not a string --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        strSql &= " ORDER BY " & strOrderBy

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
                ' Add the parameters and their values
                scmdSelect.Parameters.AddRange(aspParams)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)
    ' -- Retrieves a specific record --

    Try
        Const cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] " & _
             "WHERE [ID] = @ID"

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection)

                scmdSelect.Parameters.AddWithValue("@ID", intID)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)
    ' -- Retrieves a specific record --

    Try
        ' The ID filter is fixed text ahead of ORDER BY. strOrderBy must still be a valid ORDER BY
        ' list.
        Dim cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] " & _
             "WHERE [ID] = @ID ORDER BY " & strOrderBy

        Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection)

                scmdSelect.Parameters.AddWithValue("@ID", intID)

                ' Create data adaptor and dataset and then fill the dataset
                Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                    sdaAdaptor.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
            scConnection.Close()
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
    ByVal scConnection As SqlClient.SqlConnection)
    ' -- Retrieves all data from the table --

    Try
        Const cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' No transaction is set here, so this overload cannot run on a connection with a pending
        ' local transaction. The open or closed connection rule described at GetRecord applies.
        Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                sdaAdaptor.Fill(dsDataSet, "ShipTo")
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection)
    ' -- Retrieves all data from the table --

    Try
        Dim cstrSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] ORDER BY " & strOrderBy

        Using scmdSelect As New SqlClient.SqlCommand(cstrSql, scConnection)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                sdaAdaptor.Fill(dsDataSet, "ShipTo")
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub


Friend Shared Sub Fill(ByVal dsDataSet As DataSet, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values. Each parameter name is the
    '    columnname while the value is the required value --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
            ' Add the parameters and their values
            scmdSelect.Parameters.AddRange(aspParams)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                sdaAdaptor.Fill(dsDataSet, "ShipTo")
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values. Each parameter name is the
    '    columnname while the value is the required value --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        strSql &= " ORDER BY " & strOrderBy

        Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
            ' Add the parameters and their values
            scmdSelect.Parameters.AddRange(aspParams)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                sdaAdaptor.Fill(dsDataSet, "ShipTo")
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

''' <summary>
''' Runs on the caller's connection with no transaction. String values use LIKE and all others use
''' =.
''' </summary>
Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, _
    ByVal scConnection As SqlClient.SqlConnection, _
    ByVal ParamArray aspParams() As SqlClient.SqlParameter)
    ' -- Retrieves a set of records based on parameter values.
    '    Each parameter is the column name and LIKE is used if the value is a string and = if the value is not a string --

    Try
        Dim spParam As SqlClient.SqlParameter
        Dim liParams As New Generic.List(Of String)
        Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], " & _
             "[Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], " & _
             "[ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

        ' Build SQL and add the parameter columns to the where clause
        For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            If TypeOf spParam.Value Is String Then
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
                liParams.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
        Next

        ' Add the WHERE clause if required
        If liParams.Count > 0 Then strSql = [String].Concat(strSql, " WHERE ", [String].Join(" AND ", liParams.ToArray))

        Using scmdSelect As New SqlClient.SqlCommand(strSql, scConnection)
            ' Add the parameters and their values
            scmdSelect.Parameters.AddRange(aspParams)

            ' Create data adaptor and dataset and then fill the dataset
            Using sdaAdaptor As New SqlClient.SqlDataAdapter(scmdSelect)
                sdaAdaptor.Fill(dsDataSet, "ShipTo")
            End Using
        End Using

    Catch eX As Threading.ThreadAbortException
        Throw
    Catch eX As Exception
        Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & eX.Message, eX)
    End Try
End Sub

#End Region

End Class ' clsDbShipTo
