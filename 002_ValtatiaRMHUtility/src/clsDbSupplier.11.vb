Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSupplier

#Region " Data retrieval functions "

#Region " GetDataTable "

#Region " Get all records "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="strOrderBy">Order by condition.</param>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDtSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY "
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            ' The pattern admits only a comma-separated list of column names, each optionally
            ' followed by ASC or DESC. For example, "[SupplierName] DESC, City" passes, while
            ' anything containing parentheses, quotes, semicolons or hyphens is rejected before any
            ' SQL is built. Appending "" turns Nothing into an empty string, which passes the check
            ' and leaves the order unspecified.
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
            strSql &= If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' Command
            Using scmSelect As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSelect)
                    ' Fill opens a closed connection and closes it again afterwards, but leaves an
                    ' already open one open. If the connection has a pending local transaction,
                    ' stTransaction must be that transaction or the command fails.
                    GetDataTableSort = New clsDtSupplier
                    ' If Fill fails part way, the Catch below throws, so a partly filled table is
                    ' never returned.
                    sdaSupplier.Fill(GetDataTableSort)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so the wrapping below never reports them as
            ' data errors.
            Throw
        Catch ex As Exception
            ' The order-by and parameter-name exceptions thrown inside this Try are also caught
            ' here and wrapped again, so their text appears after this prefix. Every failure keeps
            ' the original as the inner exception, so callers only need to catch
            ' ApplicationException.
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region " Get by certain parameters "
#Region " Equality condition "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <remarks>Uses equality condition (column = value).</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            ' The caller's SqlParameter objects are added to the command as they are, and a
            ' SqlParameter can belong to only one parameter collection. Build fresh parameter
            ' objects for each call instead of reusing them across calls.
            For Each sqlParam In aspParams
                ' The "@" is required because the same name serves as the SQL placeholder and,
                ' once stripped, as the column name.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' The parameter name is also the column name, so "@City" becomes "[City] = @City".
                ' Each name must be "@" followed by an exact Supplier column name, or the server
                ' rejects the statement. Trim strips every leading and trailing "@", not just one.
                ' A DBNull.Value parameter gives "[col] = @col", which matches no rows under the
                ' connection's default null comparison.
                alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            ' An empty parameter array leaves the list empty, so no WHERE clause is added.
            If alstr.Count > 0 Then
                ' Conditions are only ever combined with AND. For example, "@City" and "@State"
                ' give " WHERE [City] = @City AND [State] = @State". With no parameters the WHERE
                ' clause is left out and every row is returned.
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' Command
            Using scmSelect As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSelect.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSelect)
                    GetDataTable = New clsDtSupplier
                    sdaSupplier.Fill(GetDataTable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="strOrderBy">Order by condition.</param>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <remarks>Uses equality condition (column = value).</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            For Each sqlParam In aspParams
                ' Parameter names are validated before the order-by clause.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Same mapping as the unsorted overload: "@Name" compares column [Name] for
                ' equality.
                alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            If alstr.Count > 0 Then
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' The order-by clause is checked only after the WHERE clause is built, so a bad
            ' parameter name is reported before a bad sort. The same rule applies here, and an empty
            ' or Nothing value leaves the rows unsorted.
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
            ' ORDER BY must follow WHERE in the statement, which is why it is appended last.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            ' Command
            Using scmSelect As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSelect.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSelect)
                    ' A failed Fill is rethrown by the Catch, so no partial table reaches the
                    ' caller.
                    GetDataTableSort = New clsDtSupplier
                    sdaSupplier.Fill(GetDataTableSort)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


#End Region
#Region " ""Like"" condition "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <remarks>Uses "like" condition for String parameter values.</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTableLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Only values whose .NET type is String get LIKE, so any wildcards ("%" or "_")
                ' must be inside the value. For example, "Acme%" matches names starting with Acme.
                ' DBNull.Value uses IS NULL, and values of every other type, including SqlString,
                ' use "=".
                If TypeOf sqlParam.Value Is String Then
                    ' A String value without wildcards still goes through LIKE, so "%" or "_"
                    ' typed by a user acts as a pattern character.
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                ElseIf TypeOf sqlParam.Value Is DBNull Then
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] IS NULL")
                Else
                    ' Other non-string values, including dates and numbers, use plain equality.
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If alstr.Count > 0 Then
                ' All conditions, LIKE and equality mixed, are joined with AND.
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' Command
            Using scmSelect As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSelect.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSelect)
                    GetDataTableLike = New clsDtSupplier
                    sdaSupplier.Fill(GetDataTableLike)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="strOrderBy">Order by condition.</param>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <remarks>Uses "like" condition for String parameter values.</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDtSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Only a String value switches the condition to LIKE, so wildcards must be placed
                ' in the value by the caller.
                If TypeOf sqlParam.Value Is String Then
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                ElseIf TypeOf sqlParam.Value Is DBNull Then
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] IS NULL")
                Else
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If alstr.Count > 0 Then
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' Validation follows the WHERE build, so parameter errors are reported first. Only
            ' column names, each optionally followed by ASC or DESC, are allowed, and an empty
            ' value leaves the rows unsorted.
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
            ' ORDER BY must come after WHERE, hence the append after the conditions.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            ' Command
            Using scmSelect As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSelect.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSelect)
                    GetDataTableLikeSort = New clsDtSupplier
                    sdaSupplier.Fill(GetDataTableLikeSort)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


#End Region
#Region " Single parameter, primary key "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="intID">Supplier.ID value to be used to retrieve associated data.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32) _
        As clsDtSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(CONST_STR_SQL_STATEMENT, scConnection, stTransaction)
                ' AddWithValue infers an int parameter from the Int32. An ID with no matching row
                ' yields an empty table, not an error.
                scmSupplier.Parameters.AddWithValue("@ID", intID)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataTable = New clsDtSupplier
                    ' The fill goes into the typed table, so the selected column names must match
                    ' its columns for values to land in typed columns.
                    sdaSupplier.Fill(GetDataTable)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataTable object.
    ''' </summary>
    ''' <param name="strOrderBy">Order by condition.</param>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="intID">Supplier.ID value to be used to retrieve associated data.</param>
    ''' <returns>clsDtSupplier object if successful.</returns>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Int32) _
        As clsDtSupplier
        Try
            ' Sorting only has an effect here if several rows share the same ID value, since the
            ' WHERE keeps one ID.
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID ORDER BY "
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            ' Same rule as the other sorted overloads. An empty value leaves the order unspecified.
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
            strSql &= If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' The parameter is added after validation, so an invalid order-by clause never
                ' reaches the server.
                scmSupplier.Parameters.AddWithValue("@ID", intID)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataTableSort = New clsDtSupplier
                    sdaSupplier.Fill(GetDataTableSort)
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


#End Region

#End Region
#End Region
#Region " GetDataSet "

#Region " Get all records "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataSet object.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <returns>clsDsSupplier object if successful.</returns>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDsSupplier
        Try
            ' No ORDER BY is applied, so the row order is whatever the server returns.
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(CONST_STR_SQL_STATEMENT, scConnection, stTransaction)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataSet = New clsDsSupplier
                    ' Filling with the source name "Supplier" sends the rows into the data set's
                    ' table of that name. A different name here would make Fill put rows in a
                    ' separate table.
                    sdaSupplier.Fill(GetDataSet, "Supplier")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataSet object.
    ''' </summary>
    ''' <param name="strOrderBy">Order by condition.</param>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <returns>clsDsSupplier object if successful.</returns>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
        As clsDsSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY "
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            ' Same check as the table overloads. Appending "" lets Nothing through as empty, which
            ' leaves the order unspecified.
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
            strSql &= If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataSetSort = New clsDsSupplier
                    ' Rows go into the data set table named "Supplier", in the order given by the
                    ' validated ORDER BY.
                    sdaSupplier.Fill(GetDataSetSort, "Supplier")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region " Get by certain parameters "
#Region " Equality condition "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataSet object.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDsSupplier object if successful.</returns>
    ''' <remarks>Uses equality condition (column = value).</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            For Each sqlParam In aspParams
                ' The leading "@" is required because the name, once stripped, becomes the column
                ' name in the condition.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' For example, "@Zip" yields "[Zip] = @Zip". The name must match a Supplier column
                ' exactly.
                alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            If alstr.Count > 0 Then
                ' With no parameters the WHERE clause is omitted and the whole table is loaded
                ' into the data set.
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSupplier.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataSet = New clsDsSupplier
                    ' Fill targets the table named "Supplier" in the typed data set.
                    sdaSupplier.Fill(GetDataSet, "Supplier")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataSet object.
    ''' </summary>
    ''' <param name="strOrderBy">Order by condition.</param>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDsSupplier object if successful.</returns>
    ''' <remarks>Uses equality condition (column = value).</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            For Each sqlParam In aspParams
                ' Parameter names are checked before the order-by clause, so their errors are
                ' reported first.
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next
            If alstr.Count > 0 Then
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' The order-by clause may contain only column names, each optionally followed by ASC or
            ' DESC. An empty value leaves the rows unsorted.
            If Not Regex.IsMatch(strOrderBy & "", cstrOrderByPattern, RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
            ' ORDER BY is appended after the WHERE clause because SQL requires that order.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSupplier.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataSetSort = New clsDsSupplier
                    sdaSupplier.Fill(GetDataSetSort, "Supplier")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


#End Region
#Region " ""Like"" condition "


    ''' <summary>
    ''' Retrieves Supplier records and returns a strongly typed System.Data.DataSet object.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection object.</param>
    ''' <param name="stTransaction">SqlTransaction object.</param>
    ''' <param name="aspParams">Array of SqlParameter objects to be used as WHERE condition parameters; if no parameters are given, retrieves all Supplier records. You can retrieve specific records based on Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, DBTimeStamp, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, SyncGuid.</param>
    ''' <returns>clsDsSupplier object if successful.</returns>
    ''' <remarks>Uses "like" condition for String parameter values.</remarks>
    ''' <exception cref="System.ApplicationException">Thrown in case of any error.</exception>
    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsSupplier
        Try
            Const CONST_STR_SQL_STATEMENT As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            Dim alstr As New List(Of String)
            Dim sqlParam As SqlParameter
            Dim strSql As String = CONST_STR_SQL_STATEMENT
            For Each sqlParam In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                ' Only .NET String values use LIKE, and wildcards must be in the value.
                ' DBNull.Value uses IS NULL, and other types use "=".
                If TypeOf sqlParam.Value Is String Then
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                ElseIf TypeOf sqlParam.Value Is DBNull Then
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] IS NULL")
                Else
                    alstr.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next
            If alstr.Count > 0 Then
                ' Mixed LIKE and equality conditions are all joined with AND.
                strSql &= " WHERE " & Join(alstr.ToArray(), " AND ")
            End If
            ' Command
            Using scmSupplier As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
                ' Add parameters
                scmSupplier.Parameters.AddRange(aspParams)
                ' Fill data set
                Using sdaSupplier As SqlDataAdapter = New SqlDataAdapter(scmSupplier)
                    GetDataSetLike = New clsDsSupplier
                    ' Fill targets the "Supplier" table in the data set. A failure here is wrapped
                    ' below, so no partly filled data set is returned.
                    sdaSupplier.Fill(GetDataSetLike, "Supplier")
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw
        Catch ex As Exception
            ' Validation errors thrown above are wrapped again here, with the original kept as the
            ' inner exception.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try
    End Function


#End Region
#End Region

#End Region

#End Region

End Class
