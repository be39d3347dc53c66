' Runs read-only SELECT queries against the SupplierList table and returns the results as a single
' typed row, a typed table or a typed data set. Every method selects the same ten columns. Most
' methods then build a WHERE clause from the names of the SqlParameter objects passed in, with the
' name minus '@' used as the column. The Sort variants append the caller's ORDER BY text. The
' command runs through a SqlDataAdapter on the caller's connection and transaction, which these
' methods never dispose. Failures other than ThreadAbortException come back as
' ApplicationException with the original exception inside.
#Region "clsDbSupplierList Object"
Option Explicit On 
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplierList

  '****************************************************************************************************************************************
  '***** These are all the functions that are incorporated from clsDbBase and included here only for backward compatibility ***************
  '****************************************************************************************************************************************

#Region "***** GetDataRowLike Functions *****"


  '*** NEW Generation of GetDataRowLike ***

  Friend Shared Function GetDataRowLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDrSupplierList

    ' Returns the first row matching every parameter, or Nothing when no row matches. String
    ' values are compared with LIKE and all other values with =. For example, @SupplierID = 5 and
    ' @ReorderNumber = "AB%" produce WHERE [SupplierID] = @SupplierID AND [ReorderNumber] LIKE
    ' @ReorderNumber.
    Dim drTempDR As clsDrSupplierList = Nothing
    Try

      'Create the WHERE and ORDER clauses for the SQL string and add the parameters to the data adaptor
      Dim strWhere As String
      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        ' The parameter name doubles as the column name once its '@' is trimmed, so a name without
        ' the prefix cannot be turned into both a placeholder and a column. This exception is
        ' raised inside the Try, so the general Catch below wraps it again.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        ' A value of DBNull or Nothing is not a String, so it takes the equality branch. Under SQL
        ' Server's default ANSI_NULLS setting, "= NULL" matches no rows.
        If TypeOf spParam.Value Is String Then
          ' No wildcards are added here, so the caller puts % or _ into the value. A string
          ' without them behaves like an equality test.
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      ' With no parameters there is no WHERE clause. Without an ORDER BY, which row comes back
      ' first is up to the server.
      If lstWhere.Count > 0 Then
        strWhere = " WHERE " + Join(lstWhere.ToArray, " AND ")
        strSQL = strSQL + strWhere
      End If

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        ' The caller's own parameter objects are attached, not copies. Their names must therefore
        ' match the placeholders written into the WHERE clause above.
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          ' The table is disposed when the block ends, but the row taken from it keeps its values
          ' for the caller.
          Using dtTemp As New clsDtSupplierList
            sdaTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then
              ' The cast relies on clsDtSupplierList producing rows of type clsDrSupplierList. Any
              ' rows after the first are discarded.
              drTempDR = CType(dtTemp.Rows(0), clsDrSupplierList)
            Else
              'NEW: If no rows returned, drTempDR will already be set to Nothing at this point
              'But we do not throw an error here anymore
            End If
          End Using
        End Using
      End Using


    Catch ex As Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged so that it keeps its own type and is not wrapped like
      ' other errors.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, so SQL errors and the '@' check above
      ' can still be told apart by callers.
      Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    ' Nothing here means the query succeeded but found no rows. Errors never reach this line.
    Return drTempDR

  End Function


#End Region

#Region "***** GetDataRow Functions *****"


  Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDrSupplierList

    ' Looks up a single row by its ID column and returns Nothing when none exists. If several rows
    ' share the ID, only the first one returned is kept.
    Dim drTempDR As clsDrSupplierList = Nothing
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
        cmdTemp.Parameters.AddWithValue("@ID", intID)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          Using dtTemp As New clsDtSupplierList
            sdaTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then
              drTempDR = CType(dtTemp.Rows(0), clsDrSupplierList)
            Else
              'NEW: If no rows returned, drTempDR will already be set to Nothing at this point
              'But we do not throw an error here anymore
            End If
          End Using
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return drTempDR

  End Function

#End Region

#Region "***** GetDataTable Functions *****"


  ''' <summary>
  ''' Returns every row in SupplierList with no filter or ordering. An empty table still yields an
  ''' empty clsDtSupplierList, not Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          ' The table is created inside the Try block. If Fill fails, the exception is thrown
          ' before the table can be returned.
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  ''' <summary>
  ''' Returns the whole table sorted by strOrderBy, which is appended as is and must be a valid
  ''' ORDER BY list, e.g. "[Cost] DESC, [ID]". An empty string leaves "ORDER BY" with nothing after
  ''' it, and the server rejects that as an ApplicationException.
  ''' </summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] ORDER BY " & strOrderBy

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        ' The check is applied to each parameter in turn, so one bad name aborts the query even if
        ' the others are valid.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
      Next

      ' Passing no parameters drops the WHERE clause and returns the whole table, the same result
      ' as the two-argument overload.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  ''' <summary>
  ''' Combines the equality filter with caller-supplied ordering. The WHERE clause is appended first
  ''' because SQL requires ORDER BY to come after it.
  ''' </summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
      ' The ORDER BY text is added even when no parameters were given, so this overload also
      ' serves as a plain sorted read.
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  ''' <summary>
  ''' Returns all rows matching the parameters, with LIKE for string values and = for others. This
  ''' mirrors GetDataRowLike but keeps every row, not just the first.
  ''' </summary>
  Friend Shared Function GetDataTableLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        If TypeOf spParam.Value Is String Then
          ' For example, @ReorderNumber = "%7" matches every reorder number ending in 7.
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Conditions are joined with AND, so a row must satisfy all parameters. There is no way to
      ' express OR through this method.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  ''' <summary>
  ''' Same filter as GetDataTableLike, with strOrderBy appended after the WHERE clause, e.g.
  ''' "[SupplierID], [Cost]".
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
      ' The sort text is inserted without checks, so column names in it must be ones the SELECT
      ' list or the table provides.
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  ''' <summary>
  ''' Filters by ID like GetDataRow but returns a table with zero or more rows. No match gives an
  ''' empty table, not Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddWithValue("@ID", intID)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

  ''' <summary>
  ''' Filters by ID and applies strOrderBy. With a unique ID the sort only has an effect if several
  ''' rows share that ID.
  ''' </summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDtSupplierList

    Dim dtTempDT As clsDtSupplierList
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddWithValue("@ID", intID)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dtTempDT = New clsDtSupplierList
          sdaTemp.Fill(dtTempDT)
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dtTempDT

  End Function

#End Region

#Region "***** GetDataSet Functions *****"


  ''' <summary>
  ''' Fills the typed data set instead of a bare table. Passing "SupplierList" to Fill makes the
  ''' adapter load rows into the data set's table of that name, creating one if the set has none.
  ''' </summary>
  Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsSupplierList

    Dim dsTempDS As clsDsSupplierList
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dsTempDS = New clsDsSupplierList
          ' The table name given here has to match the name the typed data set uses. Otherwise the
          ' rows land in a separate, untyped table.
          sdaTemp.Fill(dsTempDS, "SupplierList")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dsTempDS

  End Function

  ''' <summary>
  ''' Whole-table read into the data set, sorted by the caller's ORDER BY text, which is appended
  ''' without checks.
  ''' </summary>
  Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsSupplierList

    Dim dsTempDS As clsDsSupplierList
    Try

      Dim strSQL As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList] ORDER BY " & strOrderBy

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dsTempDS = New clsDsSupplierList
          sdaTemp.Fill(dsTempDS, "SupplierList")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dsTempDS

  End Function

  ''' <summary>
  ''' Equality filter built from the parameter names, as in GetDataTable, with the result placed in
  ''' the data set's SupplierList table.
  ''' </summary>
  Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsSupplierList

    Dim dsTempDS As clsDsSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        ' Strings are compared with = here too. Callers wanting wildcard matching use
        ' GetDataSetLike.
        lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dsTempDS = New clsDsSupplierList
          sdaTemp.Fill(dsTempDS, "SupplierList")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dsTempDS

  End Function

  ''' <summary>
  ''' Equality filter plus caller ordering, loaded into the data set. The WHERE clause must come
  ''' before ORDER BY, which is why it is appended first.
  ''' </summary>
  Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsSupplierList

    Dim dsTempDS As clsDsSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
      ' This line always runs, so strOrderBy is required even when no filter parameters are
      ' passed.
      strSQL = strSQL & " ORDER BY " & strOrderBy

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dsTempDS = New clsDsSupplierList
          sdaTemp.Fill(dsTempDS, "SupplierList")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dsTempDS

  End Function

  ''' <summary>
  ''' Like GetDataTableLike, but the matching rows are loaded into the data set's SupplierList
  ''' table. String parameters use LIKE, others use =.
  ''' </summary>
  Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsSupplierList

    Dim dsTempDS As clsDsSupplierList
    Try

      Dim strSQL As String
      Dim lstWhere As New List(Of String)

      strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] FROM [SupplierList]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        If TypeOf spParam.Value Is String Then
          ' The LIKE pattern comes entirely from the parameter value. An empty string therefore
          ' matches only empty column values.
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim({"@"c}) & "] = " & spParam.ParameterName)
        End If
      Next

      ' An empty parameter list leaves the query unfiltered, so the data set receives every row of
      ' SupplierList.
      If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdTemp.Parameters.AddRange(aspParams)
        Using sdaTemp As New SqlDataAdapter(cmdTemp)
          dsTempDS = New clsDsSupplierList
          ' Fill adds the rows to a fresh data set each call, so results from earlier calls are
          ' never merged in.
          sdaTemp.Fill(dsTempDS, "SupplierList")
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)
    End Try

    Return dsTempDS

  End Function

#End Region


End Class
#End Region
