' Reads rows from the Supplier table of the SQL Server database named by g_strConnectionString
' into the typed classes clsDtSupplier and clsDrSupplier. Every method selects the same fixed
' column list. The query can be narrowed by an integer ID, by equality filters, or by the Like
' filters, which choose LIKE, IS NULL or equality from each value's type. It can also be ordered
' by sort text that is checked against cstrOrderByPattern. Each call opens and closes its own
' connection, so calls share only the connection string and the sort pattern. Failures other than
' thread aborts reach the caller wrapped in an ApplicationException that names the table.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSupplier

#Region "Select"

#Region "One Row"

  ''' <summary>
  ''' Returns the first row of an unfiltered, unordered SELECT, or Nothing when the table is empty.
  ''' With no ORDER BY the server decides which row comes first, so callers cannot rely on which
  ''' supplier they get when several exist.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrSupplier
    Dim drResult As clsDrSupplier = Nothing
    Dim strSQL As String

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      ' The nested Using blocks dispose the command, adapter and connection even when Fill throws.
      ' The explicit Close runs only on the success path.
      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          Using adp As New SqlDataAdapter(sqlCmd)
            Using dt As New clsDtSupplier
              adp.Fill(dt)
              ' The typed table is disposed at End Using, so only the cast row reference leaves
              ' this block. drResult stays Nothing when no row came back.
              If dt.Rows.Count > 0 Then
                drResult = CType(dt.Rows(0), clsDrSupplier)
              End If
            End Using
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' ThreadAbortException is caught ahead of the general handler and rethrown as is, so an
      ' aborting thread is never turned into an ApplicationException.
      Throw

    Catch ex As Exception
      ' Any other failure is wrapped with the table name and the inner message, and the original
      ' exception is kept as InnerException. This covers opening the connection, running the query
      ' and the row cast.
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    ' Reached only on success, because every failure leaves through one of the Throw statements
    ' above.
    Return drResult

  End Function

  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplier
    Dim drResult As clsDrSupplier = Nothing
    Dim strSQL As String
    Dim lstClauses As New List(Of String)
    Dim aspParam As SqlParameter

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      ' The loop runs before the connection opens, so a badly named parameter is refused without
      ' any database round trip.
      For Each aspParam In aspParams
        ' This Throw happens inside the Try, so the caller receives it wrapped by the general
        ' handler below, with this message appended after the table text.
        If Not aspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        End If
        ' Trim removes '@' from both ends, so the bracketed name must match a Supplier column or
        ' the server reports an invalid column name. A DBNull value here produces "= NULL", which
        ' matches no row under SQL Server's default ANSI_NULLS setting. The Like variants emit IS
        ' NULL for that case.
        lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
      Next
      ' Joining with " AND " gives a single clause with no stray AND when there is one parameter.
      ' The Count test keeps an empty list from producing a bare WHERE.
      If lstClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          ' The caller's parameter objects themselves are attached to the command. A SqlParameter
          ' can belong to only one SqlParameterCollection at a time, so a parameter already
          ' attached elsewhere raises an error, which the handler below wraps.
          sqlCmd.Parameters.AddRange(aspParams)

          Using adp As New SqlDataAdapter(sqlCmd)
            Using dt As New clsDtSupplier
              adp.Fill(dt)
              If dt.Rows.Count > 0 Then
                drResult = CType(dt.Rows(0), clsDrSupplier)
              End If
            End Using
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drResult

  End Function

  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplier
    Dim drResult As clsDrSupplier = Nothing
    Dim strSQL As String
    Dim lstClauses As New List(Of String)
    Dim aspParam As SqlParameter

    Try
      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      ' Clauses are emitted in the order the arguments were passed, so the WHERE text lists the
      ' conditions in the caller's order.
      For Each aspParam In aspParams
        If Not aspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        End If
        ' String values use LIKE, so the caller supplies the wildcards, as in "Acme%". A string
        ' without % or _ still matches only the exact text. Numbers and dates use equality, and
        ' DBNull.Value uses IS NULL.
        If TypeOf aspParam.Value Is String Then
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
        ElseIf TypeOf aspParam.Value Is DBNull Then
          ' The IS NULL clause does not reference the parameter, yet the parameter is still added
          ' to the command below. SQL Server accepts a supplied parameter that the text never
          ' uses.
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
        Else
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
        End If
      Next
      If lstClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddRange(aspParams)

          Using adp As New SqlDataAdapter(sqlCmd)
            Using dt As New clsDtSupplier
              adp.Fill(dt)
              If dt.Rows.Count > 0 Then
                drResult = CType(dt.Rows(0), clsDrSupplier)
              End If
            End Using
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drResult

  End Function

  Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrSupplier
    Dim drResult As clsDrSupplier = Nothing
    Dim strSQL As String

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          ' AddWithValue infers SqlDbType.Int from the Int32 argument. The value is sent as a
          ' parameter and never enters the SQL text.
          sqlCmd.Parameters.AddWithValue("@ID", intID)

          Using adp As New SqlDataAdapter(sqlCmd)
            Using dt As New clsDtSupplier
              adp.Fill(dt)
              If dt.Rows.Count > 0 Then
                drResult = CType(dt.Rows(0), clsDrSupplier)
              End If
            End Using
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drResult

  End Function

#End Region

#Region "All Rows"

  ''' <summary>
  ''' Returns every Supplier row in server order. An empty table yields an empty clsDtSupplier, not
  ''' Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtSupplier
    Dim dtResult As clsDtSupplier

    Dim strSQL As String

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          Using adp As New SqlDataAdapter(sqlCmd)
            ' The table is not wrapped in Using because it is the return value, and the caller
            ' owns it from here on.
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Returns all rows, sorted by caller-supplied ORDER BY text that is pasted into the SQL. Column
  ''' names and sort directions cannot be passed as SqlParameters, so the pattern check below is
  ''' what limits that text before the query is built.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String

    Try

      ' Only a comma-separated list of column names, each optionally followed by ASC or DESC,
      ' may appear, so "[SupplierName] DESC, [ID]" passes, while text with a quote, semicolon,
      ' parenthesis or minus sign is refused. An empty string or Nothing passes too and leaves
      ' the order unspecified.
      If Not Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' SQL Server needs an expression after ORDER BY, so blank or whitespace input gets the
      ' constant subquery (SELECT NULL), which fixes no order. For example, strOrderBy = "" ends
      ' the text with ORDER BY (SELECT NULL), while "[City] DESC" ends it with ORDER BY [City]
      ' DESC.
      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Applies the same equality filter as the parameterised GetDataRow, but returns every matching
  ''' row instead of the first. With no parameters it returns the whole table.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String
    Dim lstClauses As New List(Of String)
    Dim aspParam As SqlParameter

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      For Each aspParam In aspParams
        If Not aspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        End If
        lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
      Next
      If lstClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddRange(aspParams)

          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Returns equality-filtered, sorted rows. The WHERE part is built before the sort text is
  ''' checked, but both steps come before the connection opens, so a rejected sort costs no round
  ''' trip. Unlike GetDataTableSort(strOrderBy), a blank sort leaves the ORDER BY clause off instead
  ''' of appending (SELECT NULL). In both cases the result is unordered.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String
    Dim lstClauses As New List(Of String)
    Dim aspParam As SqlParameter

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      For Each aspParam In aspParams
        If Not aspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        End If
        lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
      Next
      If lstClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")
      End If

      If Not Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' Appending after the WHERE keeps the clause order that SQL requires. For example,
      ' @State='CA' with "[SupplierName]" gives ... WHERE [State] = @State ORDER BY
      ' [SupplierName].
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddRange(aspParams)

          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String
    Dim lstClauses As New List(Of String)
    Dim aspParam As SqlParameter

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      For Each aspParam In aspParams
        If Not aspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        End If
        ' The TypeOf tests inspect the Value object, not SqlDbType. A date passed as text
        ' therefore gets LIKE, and a parameter whose Value is Nothing matches neither test and
        ' falls to the equality branch.
        If TypeOf aspParam.Value Is String Then
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
        ElseIf TypeOf aspParam.Value Is DBNull Then
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
        Else
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
        End If
      Next
      If lstClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddRange(aspParams)

          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Combines the GetDataTableLike filters with the optional ORDER BY of
  ''' GetDataTableSort(strOrderBy, params). The sort text is validated after the clauses are built
  ''' and before the connection opens, and a blank sort leaves ORDER BY off.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String
    Dim lstClauses As New List(Of String)
    Dim aspParam As SqlParameter

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier]"

      For Each aspParam In aspParams
        If Not aspParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
        End If
        If TypeOf aspParam.Value Is String Then
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & aspParam.ParameterName)
        ElseIf TypeOf aspParam.Value Is DBNull Then
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] IS NULL")
        Else
          lstClauses.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
        End If
      Next
      If lstClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")
      End If

      If Not Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddRange(aspParams)

          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Returns a table rather than a single row for an ID lookup, holding zero rows when the ID is
  ''' absent. A caller that wants the row must check Rows.Count before indexing Rows(0).
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String

    Try

      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID"

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddWithValue("@ID", intID)

          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

  ''' <summary>
  ''' Performs an ID lookup and validates the sort text before any SQL is built. strOrderBy comes
  ''' before intID, matching the other Sort overloads. Because the filter is one ID, the ordering
  ''' changes something only if more than one row carries that ID.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtSupplier
    Dim dtResult As clsDtSupplier
    Dim strSQL As String

    Try

      If Not Regex.IsMatch(If(strOrderBy, ""), cstrOrderByPattern, RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' The sort text follows the WHERE, keeping the clause order valid. The (SELECT NULL)
      ' fallback keeps the statement well formed when no sort is given, as in the unfiltered Sort
      ' overload.
      strSQL = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], " & _
                      "[Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], " & _
                        "[TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], " & _
                        "[CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], " & _
                        "[CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], " & _
                        "[CustomDate5], [Notes], [Terms], [SyncGuid] FROM [Supplier] WHERE [ID] = @ID ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

      Using sqlConn As New SqlConnection(g_strConnectionString)
        sqlConn.Open()
        Using sqlCmd As New SqlCommand(strSQL, sqlConn)

          sqlCmd.Parameters.AddWithValue("@ID", intID)

          Using adp As New SqlDataAdapter(sqlCmd)
            dtResult = New clsDtSupplier
            adp.Fill(dtResult)
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtResult

  End Function

#End Region

#End Region


End Class
