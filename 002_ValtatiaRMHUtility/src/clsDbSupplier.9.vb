' Reads rows of the SQL Server Supplier table into the typed table, row and dataset classes
' clsDtSupplier, clsDrSupplier and clsDsSupplier. Every method selects the same fixed column list
' and differs only in how it filters and sorts the result. The filter is either a single ID, or
' caller-built SqlParameters whose names double as column names, or nothing. Sorting, where
' offered, is a raw ORDER BY string. The parameter variants turn each parameter into one condition
' joined with AND: equality, or in the Like variants LIKE for strings and IS NULL for DBNull. Any
' failure other than a thread abort is rethrown as an ApplicationException that carries the
' original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

    ' Functions to retrieve data from this table.

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplier
        ' Returns the first Supplier row that matches all parameters under the Like rules, or
        ' Nothing when none match. With no parameters it returns the first row of the whole table.
        ' No ORDER BY is sent, so when several rows match, SQL Server alone decides which one
        ' comes back first.
        GetDataRowLike = Nothing

        ' The name check, query building and database access all run inside this Try, so each of
        ' their errors leaves through the same wrapping Catch below.
        Try

            Dim strQuery As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Build WHERE clause.

            For Each spParam In aspParams

                ' Column names are taken from parameter names, so a name must start with @ to
                ' serve as both the bracketed column and the placeholder. The ApplicationException
                ' raised here is itself caught below and wrapped a second time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Example: @SupplierName = "A%" and @State = DBNull.Value give " WHERE
                ' [SupplierName] LIKE @SupplierName AND [State] IS NULL". Because strings use
                ' LIKE, % and _ inside the value act as wildcards. A string with neither behaves
                ' like an equality test.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips every @ from both ends of the name, so "@City" becomes the
                    ' column [City] while the placeholder text stays "@City".
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    ' DBNull needs IS NULL because "= NULL" matches no row under SQL Server's
                    ' default ANSI_NULLS setting. The parameter is still attached to the command
                    ' below, even though the query text no longer names it.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    ' Every value that is neither a String nor DBNull, such as a number, date or
                    ' Guid, is matched exactly with =.
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If

            Next ' spParam

            ' With no parameters the WHERE clause is left out entirely, and every row of the table
            ' qualifies.
            If asWhere.Count > 0 Then strQuery &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                ' The caller's own SqlParameter objects are attached to this command and supply
                ' the values for the placeholders written into the WHERE clause above.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    ' Note: dtSupplier is declared to
                    ' be an object of type clsdtSupplier,
                    ' which is a class that inherits
                    ' DataTable.

                    Using dtSupplier As New clsDtSupplier

                        ' Fill opens the connection if it arrives closed and closes it again
                        ' afterwards; a connection that is already open is left open.
                        daSelect.Fill(dtSupplier)

                        If dtSupplier.Rows.Count > 0 Then
                            ' Only the first row is kept. The CType relies on the typed table
                            ' creating its rows as clsDrSupplier.
                            GetDataRowLike = CType(dtSupplier.Rows(0), clsDrSupplier)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged instead of being wrapped, so it reaches callers
            ' with its own type.
            Throw
        Catch ex As Exception
            ' The wrapper keeps the database or validation exception as InnerException and puts
            ' the table name in front of its message.
            Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Looks up a supplier by its ID through a fixed parameterised query and returns the first
    ''' matching row, or Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrSupplier
        GetDataRow = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    ' Note: dtSupplier is declared to
                    ' be an object of type clsdtSupplier,
                    ' which is a class that inherits
                    ' DataTable.

                    Using dtSupplier As New clsDtSupplier

                        daSelect.Fill(dtSupplier)

                        If dtSupplier.Rows.Count > 0 Then
                            GetDataRow = CType(dtSupplier.Rows(0), clsDrSupplier)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row of the Supplier table as a typed table, unfiltered and in no guaranteed
    ''' order. An empty table yields an empty clsDtSupplier rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtSupplier
        GetDataTable = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    ' The table is created and assigned to the result before Fill runs. If Fill
                    ' throws, the exception propagates, so a caller never receives a partly filled
                    ' table.
                    GetDataTable = New clsDtSupplier

                    daSelect.Fill(GetDataTable)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same as the unfiltered GetDataTable, but strOrderBy is appended verbatim after ORDER BY. It
    ''' must therefore be a complete SQL sort list such as "[SupplierName], [City] DESC". An empty
    ''' string leaves ORDER BY with nothing after it; SQL Server rejects that, and the error arrives
    ''' wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtSupplier
        GetDataTableSort = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataTableSort = New clsDtSupplier

                    daSelect.Fill(GetDataTableSort)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns all rows whose columns equal the given parameter values, with the conditions joined
    ''' by AND. Unlike the Like variants, every parameter here, strings included, becomes an
    ''' equality test. With no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
        GetDataTable = Nothing

        Try

            Dim strQuery As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Build WHERE clause.

            For Each spParam In aspParams

                ' The same leading-@ rule applies, since the text after the @ is used as the
                ' column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Example: @Code = "X1" and @CurrencyID = 2 give " WHERE [Code] = @Code AND
                ' [CurrencyID] = @CurrencyID". A DBNull value also produces "= @Name" here, which
                ' matches no row under default ANSI_NULLS; GetDataTableLike emits IS NULL for that
                ' case.
                asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)

            Next ' spParam

            If asWhere.Count > 0 Then strQuery &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                ' Attaching the parameters supplies the values for every placeholder named in the
                ' WHERE text.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataTable = New clsDtSupplier

                    daSelect.Fill(GetDataTable)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter of the parameter GetDataTable with a caller-supplied ORDER BY
    ''' list, which is inserted into the SQL text as given.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
        GetDataTableSort = Nothing

        Try

            Dim strQuery As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Build WHERE clause.

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)

            Next ' spParam

            If asWhere.Count > 0 Then strQuery &= " WHERE " & Join(asWhere.ToArray, " AND ")

            ' SQL requires ORDER BY to follow WHERE, so the sort text is added only after the
            ' conditions have been joined. With no parameters the query becomes a plain sorted
            ' select of the whole table.
            strQuery &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataTableSort = New clsDtSupplier

                    daSelect.Fill(GetDataTableSort)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Applies the same per-parameter rules as GetDataRowLike (LIKE for strings, IS NULL for
    ''' DBNull, = otherwise) but returns every matching row as a typed table instead of only the
    ''' first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
        GetDataTableLike = Nothing

        Try

            Dim strQuery As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Build WHERE clause.

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The branch is chosen by the runtime type of Value, not by the column's SQL type.
                ' A numeric column filtered with a string value therefore gets LIKE rather than =.
                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If

            Next ' spParam

            ' Conditions are combined with AND only; there is no way to express OR through these
            ' parameters.
            If asWhere.Count > 0 Then strQuery &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    ' The result exists before Fill, so if no row matches, an empty table is
                    ' returned rather than Nothing.
                    GetDataTableLike = New clsDtSupplier

                    daSelect.Fill(GetDataTableLike)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The Like filter of GetDataTableLike followed by the caller's ORDER BY text. strOrderBy must
    ''' be a valid sort list naming columns of Supplier.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
        GetDataTableLikeSort = Nothing

        Try

            Dim strQuery As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Build WHERE clause.

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is DBNull Then
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
                Else
                    asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If

            Next ' spParam

            If asWhere.Count > 0 Then strQuery &= " WHERE " & Join(asWhere.ToArray, " AND ")

            ' The sort text comes after the WHERE clause, which may be absent when no parameters
            ' are passed.
            strQuery &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                ' Even parameters turned into IS NULL are attached here; only the ones written as
                ' placeholders affect the query result.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataTableLikeSort = New clsDtSupplier

                    daSelect.Fill(GetDataTableLikeSort)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID as a typed table rather than a single row. An
    ''' unmatched ID yields an empty table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSupplier
        GetDataTable = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                ' The parameter name @ID must match the placeholder in the fixed query text above.
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataTable = New clsDtSupplier

                    daSelect.Fill(GetDataTable)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSupplier
        GetDataTableSort = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataTableSort = New clsDtSupplier

                    daSelect.Fill(GetDataTableSort)

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Loads the whole Supplier table into a typed dataset instead of a standalone table, for
    ''' callers that work with clsDsSupplier.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsSupplier
        GetDataSet = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataSet = New clsDsSupplier

                    ' Passing a table name makes Fill load the dataset table called "Supplier",
                    ' creating it if the dataset has none by that name. Callers read the rows back
                    ' through that name.
                    daSelect.Fill(GetDataSet, "Supplier")

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The whole table loaded into the typed dataset with the caller's ORDER BY text appended
    ''' verbatim.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsSupplier
        GetDataSetSort = Nothing

        Try

            Dim strQuery As String

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataSetSort = New clsDsSupplier

                    ' Rows enter the dataset table in the order the query returns them, so the
                    ' sort is kept in the table's row order.
                    daSelect.Fill(GetDataSetSort, "Supplier")

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Equality-filtered rows, as in the parameter GetDataTable, loaded into the "Supplier" table
    ''' of a typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier
        GetDataSet = Nothing

        Try

            Dim strQuery As String
            Dim spParam As SqlParameter
            Dim asWhere As New List(Of String)

            strQuery = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

            ' Build WHERE clause.

            For Each spParam In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Every parameter becomes a "[Column] = @Column" test whatever its value type, so
                ' DBNull values match no row here.
                asWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)

            Next ' spParam

            If asWhere.Count > 0 Then strQuery &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strQuery, scConnection)

                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)

                    GetDataSet = New clsDsSupplier

                    ' The filtered rows land in the dataset table named "Supplier", the same name
                    ' the unfiltered GetDataSet uses, so callers find them in the same place.
                    daSelect.Fill(GetDataSet, "Supplier")

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

End Class
