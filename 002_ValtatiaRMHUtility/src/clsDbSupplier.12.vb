' Reads rows of the SQL Server Supplier table into DataSets, and every query selects the same 38
' columns into a table named "Supplier". The Get functions run on a connection and optional
' transaction that the caller supplies, and each returns a new clsDsSupplier. The Fill subs open
' their own connection from g_strConnectionString and add rows to a DataSet that the caller passes
' in. Filters come either from one integer bound to @ID or from SqlParameter arrays: each name,
' with its '@' removed, becomes a column name, and the conditions are joined with AND. The Like
' variants compare strings with LIKE and DBNull with IS NULL, and the Sort variants check the
' ORDER BY text against cstrOrderByPattern before using it.
Imports System.Data.SqlClient
Imports System.Threading
Partial Friend NotInheritable Class clsDbSupplier

#Region "Get DataSet"

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSupplier
        Dim strSelect As String
        Dim spParam As SqlParameter
        ' Holds one condition per parameter, in the order the caller gave them, so they can be
        ' joined with AND.
        Dim asWhere As New List(Of String)
        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                ' The name must start with '@' because it serves twice: as the SQL placeholder,
                ' and with the '@' removed as the column name. The Catch below rewraps this
                ' exception, so callers see it as the InnerException.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Example: @City with the value "Ber%" yields "[City] LIKE @City", which
                    ' matches Berlin. Without wildcards, LIKE behaves much like an equality test.
                    ' Trim removes '@' from both ends of the name, not only the start.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    ' IS NULL is written out because "= NULL" matches nothing under SQL Server's
                    ' default ANSI_NULLS setting. The parameter is still added to the command
                    ' below, even though the SQL text no longer refers to it.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    ' Numbers, dates, GUIDs and a Value left as Nothing all fall through to here
                    ' and compare with "=".
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The ORDER BY text goes into the SQL as text, not as a parameter, so it must first
            ' match cstrOrderByPattern, ignoring case. Nothing skips the check and means no
            ' sorting. This check must stay ahead of the append on the next line, and it runs
            ' before anything touches the database.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The clause is appended after the WHERE because SQL requires that order. An empty or
            ' whitespace-only value that passed the check adds no ORDER BY, so the server decides
            ' the row order.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy

            ' The transaction goes to the command because SQL Server rejects a command on a
            ' connection that has a pending local transaction unless the command is enlisted in
            ' it. stTransaction may be Nothing when no transaction is open.
            Using scmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' The caller's own SqlParameter objects join this command's collection, so they
                ' must not already belong to another command's parameter collection.
                scmSelect.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                    ' The result is created only here, so an earlier failure leaves nothing to
                    ' return. Fill opens the connection itself if it is closed, and leaves it
                    ' closed again afterwards.
                    GetDataSetLikeSort = New clsDsSupplier
                    ' Rows go into the table named "Supplier". When nothing matches, that table
                    ' simply has no rows and no error is raised.
                    sdaDataAdapter.Fill(GetDataSetLikeSort, "Supplier")
                End Using
            End Using

        Catch excError As ThreadAbortException
            ' A thread abort is rethrown untouched so the general handler below does not wrap it
            ' as an ApplicationException. This Catch must stay ahead of the Exception one.
            Throw
        Catch excError As Exception
            ' Every other failure is rewrapped with the table name and the original message,
            ' keeping the original as InnerException. This includes the parameter-name and ORDER
            ' BY checks thrown above.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Returns the Supplier rows whose ID equals intID in a new clsDsSupplier, using the caller's
    ''' connection and transaction. An ID that does not exist yields an empty table, not an error.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsSupplier
        Dim strSelect As String

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

            Using scmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so @ID is sent as
                ' an int.
                scmSelect.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                    GetDataSet = New clsDsSupplier
                    sdaDataAdapter.Fill(GetDataSet, "Supplier")
                End Using
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Function


#End Region

#Region "Get Record"

    ''' <summary>
    ''' Runs the same single-ID query as GetDataSet(intID) and returns a result of the same shape.
    ''' The two differ only in the method name in the wrapped error message.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsSupplier
        Dim strSelect As String

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

            Using scmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                scmSelect.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                    GetRecord = New clsDsSupplier
                    sdaDataAdapter.Fill(GetRecord, "Supplier")
                End Using
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            ' Because the message names GetRecord, a logged failure from this method can be told
            ' apart from the identical GetDataSet(intID) query.
            Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Function

    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSupplier
        Dim strSelect As String
        Dim spParam As SqlParameter
        Dim asWhere As New List(Of String)

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Example: @Code = "A1" and @CurrencyID = 2 give "WHERE [Code] = @Code AND
                ' [CurrencyID] = @CurrencyID". Repeating a name adds the same condition twice.
                asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                ' The placeholders written above are the parameters' own names, so the SQL text
                ' and this collection always agree.
                scmSelect.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                    GetRecord = New clsDsSupplier
                    sdaDataAdapter.Fill(GetRecord, "Supplier")
                End Using
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Like GetRecord, but string values are compared with LIKE and DBNull with IS NULL. Other
    ''' values still use "=".
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSupplier
        Dim strSelect As String
        Dim spParam As SqlParameter
        Dim asWhere As New List(Of String)
        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"
            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the Value the caller set, not at its SqlDbType. A parameter
                ' declared as NVarChar whose Value is Nothing therefore falls through to "=".
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    ' Example: @Address2 = DBNull.Value yields "[Address2] IS NULL", which returns
                    ' suppliers that have no second address line.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scmSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                scmSelect.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                    GetRecordLike = New clsDsSupplier
                    sdaDataAdapter.Fill(GetRecordLike, "Supplier")
                End Using
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Function

#End Region

#Region "Fill"

    ''' <summary>
    ''' Loads the whole Supplier table into the caller's DataSet over a fresh connection from
    ''' g_strConnectionString, with no transaction. Rows are added to whatever the "Supplier" table
    ''' already holds, because Fill does not clear it first.
    ''' </summary>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet)
        Dim strSelect As String

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' The Using block disposes, and so closes, the connection even when the query throws.
            ' The explicit Close below is reached only on success.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        ' Fill creates a "Supplier" table in dsDataSet if there is none, so any
                        ' DataSet can be passed, not only a clsDsSupplier.
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Loads all Supplier rows sorted by strOrderBy over its own connection. This statement always
    ''' ends in ORDER BY, so an empty, whitespace-only or Nothing sort falls back to "(SELECT
    ''' NULL)". SQL Server accepts that constant, but it imposes no order.
    ''' </summary>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String)
        Dim strSelect As String

        Try
            ' The text is checked before the SELECT is built. Nothing bypasses the check and
            ' reaches the fallback on the next line.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' Example: if "SupplierName DESC" passes the check, the query ends with "ORDER BY
            ' SupplierName DESC". With Nothing, it ends with "ORDER BY (SELECT NULL)".
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlParameter())
        Dim strSelect As String
        Dim spParam As SqlParameter
        Dim asWhere As New List(Of String)

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                ' The name is checked before any SQL or connection exists, so a bad name fails
                ' without a trip to the database.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    scmSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Combines the exact-match filter of Fill(dsDataSet, aspParams) with a sort. Unlike
    ''' FillSort(dsDataSet, strOrderBy), an empty sort adds no ORDER BY at all rather than "(SELECT
    ''' NULL)".
    ''' </summary>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter())
        Dim strSelect As String
        Dim spParam As SqlParameter
        Dim asWhere As New List(Of String)

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' Here the ORDER BY check comes after the WHERE is built, while FillSort(dsDataSet,
            ' strOrderBy) checks first. In both, the check runs before the connection opens.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    scmSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Loads rows over its own connection into dsDataSet's "Supplier" table. Each parameter's
    ''' condition is LIKE, IS NULL or "=", chosen by the type of its Value.
    ''' </summary>
    Friend Overloads Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal ParamArray aspParams As SqlParameter())
        Dim strSelect As String
        Dim spParam As SqlParameter
        Dim asWhere As New List(Of String)

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Strings use LIKE and need their own wildcards. DBNull uses IS NULL, and other
                ' types use "=".
                If TypeOf spParam.Value Is String Then
                    ' Example: @SupplierName = "%Tools" matches names that end in Tools, while
                    ' "Tools" alone matches only that exact name.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    ' The DBNull parameter is still attached to the command below; only the SQL
                    ' text stops referring to it.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    scmSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the same way as FillLike, then applies the optional sort. An empty or
    ''' whitespace-only sort adds no ORDER BY, so the server decides the order.
    ''' </summary>
    Friend Overloads Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter())
        Dim strSelect As String
        Dim spParam As SqlParameter
        Dim asWhere As New List(Of String)

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Add parameters to WHERE clause
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SELECT statement
            If asWhere.Count > 0 Then strSelect &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' The ORDER BY text is inserted as SQL, since it cannot be a parameter. The same column
            ' list check applies here as in the other sorting methods.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' Example: if "City" passes the check, @City = "Ber%" with strOrderBy "City" gives
            ' "... WHERE [City] LIKE @City ORDER BY City".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    scmSelect.Parameters.AddRange(aspParams)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the Supplier rows whose ID equals intID into dsDataSet over its own connection.
    ''' Because Fill adds to the existing table, calling this for several IDs in turn collects all
    ''' their rows in one table.
    ''' </summary>
    Friend Overloads Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal intID As Integer)
        Dim strSelect As String

        Try
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    ' The parameter is created here, unlike in the ParamArray overloads, so the
                    ' caller needs no SqlParameter objects.
                    scmSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Single-ID load with a sort. The WHERE matches on ID, so the sort matters only when more than
    ''' one row has that ID. An empty sort falls back to "ORDER BY (SELECT NULL)", as in the
    ''' unfiltered FillSort.
    ''' </summary>
    Friend Overloads Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal intID As Integer)
        Dim strSelect As String

        Try
            ' Checked before the statement is built, as in FillSort(dsDataSet, strOrderBy).
            ' Nothing skips the check and leads to the fallback.
            If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSelect = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmSelect As New SqlCommand(strSelect, scConnection)
                    scmSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaDataAdapter As New SqlDataAdapter(scmSelect)
                        sdaDataAdapter.Fill(dsDataSet, "Supplier")
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch excError As ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbSupplier.Fill: Error retrieving data from table ""Supplier"": " & excError.Message, excError)
        End Try
    End Sub

#End Region

End Class
