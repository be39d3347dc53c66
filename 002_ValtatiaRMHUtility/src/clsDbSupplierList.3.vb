Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbSupplierList
  ' Get the Data Row
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplierList
    ' Returns the first row that matches all filters, or Nothing when none match. String values
    ' use LIKE, so several rows can qualify, and with no ORDER BY the row that comes first is not
    ' fixed.
    Dim drData As clsDrSupplierList = Nothing
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        ' The name minus '@' doubles as the column name, so "@ItemID" filters [ItemID]. This check
        ' runs inside the Try, so its exception reaches the caller wrapped a second time by the
        ' general Catch below.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        ' Only a String value switches to LIKE, and the caller supplies any % or _ wildcards; a
        ' string without them has to match the whole value. Numbers, GUIDs and DBNull all compare
        ' with =.
        If TypeOf (spParam.Value) Is String Then
          ' Trim strips '@' from both ends, so a trailing '@' is dropped from the column name too.
          ' For example, "@Cost" with a Decimal value gives "[Cost] = @Cost".
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
        Else
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
        End If
      Next
      ' With no parameters the WHERE clause is left out and every row qualifies. Example:
      ' @SupplierID = 3 and @ReorderNumber = "12%" give " WHERE [SupplierID] = @SupplierID AND
      ' [ReorderNumber] LIKE @ReorderNumber".
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          ' A SqlParameter can belong to only one parameter collection, so each call needs
          ' parameter objects that have not already been added to another command.
          cmdTemp.Parameters.AddRange(aspParams)           ' Add bind variable
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            Using dtData As New clsDtSupplierList         ' New data table
              daTemp.Fill(dtData)                            ' Fill the dataTable
              If dtData.Rows.Count > 0 Then                  ' If we have a record...
                drData = dtData.Rows(0)                    ' Return it
              End If
            End Using
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      ' The abort is rethrown unwrapped. This Catch must stay ahead of the general one, which
      ' would otherwise turn it into an ApplicationException.
      Throw
    Catch ex As Exception                                    ' On any other error...
      ' Every other failure becomes an ApplicationException with the original kept as
      ' InnerException. That includes a failed open, an unknown column name and the '@' check
      ' above.
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataRow: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    ' Nothing here means no matching row, not an error, because failures always throw.
    Return drData                                            ' and return what we get
  End Function

  ' Get the Data Row
  Friend Shared Function GetDataRow(ByVal intID As Integer) _
                            As clsDrSupplierList
    ' Looks up by [ID] and returns the first row found, or Nothing when the ID does not exist.
    Dim drData As clsDrSupplierList = Nothing
    Try
      Dim strSql As String            ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList] " & _
               "WHERE [ID] = @ID"
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          ' AddWithValue infers SqlDbType.Int from the Integer argument.
          cmdTemp.Parameters.AddWithValue("@ID", intID)     ' Add bind variable
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            Using dtData As New clsDtSupplierList          ' New data table
              daTemp.Fill(dtData)                            ' Fill the dataTable
              If dtData.Rows.Count > 0 Then                  ' If we have a record...
                drData = dtData.Rows(0)                    ' Return it
              End If
            End Using
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataRow: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    Return drData                                            ' and return what we get
  End Function

  ' Get the complete data table
  Friend Shared Function GetDataTable() As clsDtSupplierList
    ' On success this always returns a new table, empty when the database table has no rows. It is
    ' never Nothing, since any failure throws.
    Try
      Dim strSql As String                                    ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList]"
      Using cnTemp As New SqlConnection(g_strConnectionString)        ' Create SQL connection
        cnTemp.Open()                                               ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)             ' Set up SQL command
          Using daTemp As New SqlDataAdapter(cmdTemp)               ' Add the adapter
            GetDataTable = New clsDtSupplierList                ' New data table
            daTemp.Fill(GetDataTable)                               ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                              ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException                ' If the thread is aborted
      Throw
    Catch ex As Exception                                           ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the complete data table
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) _
                             As clsDtSupplierList
    ' strOrderBy is appended verbatim after ORDER BY, so it must be a complete sort list such as
    ' "[ItemID], [Cost] DESC". An empty or invalid value fails at Fill and surfaces as the wrapped
    ' ApplicationException.
    Try
      Dim strSql As String                                    ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList] " & _
               "ORDER BY " & strOrderBy
      Using cnTemp As New SqlConnection(g_strConnectionString)        ' Create SQL connection
        cnTemp.Open()                                               ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)             ' Set up SQL command
          Using daTemp As New SqlDataAdapter(cmdTemp)               ' Add the adapter
            GetDataTableSort = New clsDtSupplierList          ' New data table
            daTemp.Fill(GetDataTableSort)                           ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                              ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException                ' If the thread is aborted
      Throw
    Catch ex As Exception                                           ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the complete data table
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) _
                                 As clsDtSupplierList
    ' Exact-match filter. Every parameter, strings included, is compared with =, so % and _ in a
    ' string are literal characters rather than wildcards.
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        ' A DBNull value compared with = matches no row where the column is NULL under default
        ' ANSI_NULLS settings.
        strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                   "] = " & spParam.ParameterName)
      Next
      ' With no parameters the whole table is returned.
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataTable = New clsDtSupplierList        ' New data table
            daTemp.Fill(GetDataTable)                          ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the complete data table
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                    ByVal ParamArray aspParams() As SqlParameter) _
                             As clsDtSupplierList
    ' Same exact-match filter as GetDataTable(ParamArray), then sorted by strOrderBy under the
    ' same rules as GetDataTableSort(String).
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                   "] = " & spParam.ParameterName)
      Next
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      ' ORDER BY has to follow the WHERE clause, so it is appended only after the filter list is
      ' joined.
      strSql &= " ORDER BY " & strOrderBy
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataTableSort = New clsDtSupplierList        ' New data table
            daTemp.Fill(GetDataTableSort)                          ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function


  ' Get the table with the "LIKE" filter
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) _
                                 As clsDtSupplierList
    ' Same per-type rule as GetDataRowLike, but returns every matching row instead of the first,
    ' in an empty table when none match.
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
        Else
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
        End If
      Next
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataTableLike = New clsDtSupplierList        ' New data table
            daTemp.Fill(GetDataTableLike)                          ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    ' and return what we get
  End Function


  ' Get the table with the "LIKE" filter
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                    ByVal ParamArray aspParams() As SqlParameter) _
                                 As clsDtSupplierList
    ' LIKE filter followed by a sort. strOrderBy follows the same rules as in
    ' GetDataTableSort(String).
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
        Else
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
        End If
      Next
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      strSql &= " ORDER BY " & strOrderBy
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataTableLikeSort = New clsDtSupplierList        ' New data table
            daTemp.Fill(GetDataTableLikeSort)                          ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    ' and return what we get
  End Function


  ' Get the complete data table
  Friend Shared Function GetDataTable(ByVal intID As Integer) _
                             As clsDtSupplierList
    ' Same [ID] lookup as GetDataRow, but returns a table, which is empty rather than Nothing when
    ' the ID is not found.
    Try
      Dim strSql As String                                    ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList] " & _
               "WHERE [ID] = @ID"
      Using cnTemp As New SqlConnection(g_strConnectionString)        ' Create SQL connection
        cnTemp.Open()                                               ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)             ' Set up SQL command
          cmdTemp.Parameters.AddWithValue("@ID", intID)         ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)               ' Add the adapter
            GetDataTable = New clsDtSupplierList                ' New data table
            daTemp.Fill(GetDataTable)                               ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                              ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException                ' If the thread is aborted
      Throw
    Catch ex As Exception                                           ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the complete data table
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) _
                             As clsDtSupplierList
    ' strOrderBy is placed after the fixed [ID] filter and must still be a valid sort list.
    Try
      Dim strSql As String                                    ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList] " & _
               "WHERE [ID] = @ID" & _
               " ORDER BY " & strOrderBy
      Using cnTemp As New SqlConnection(g_strConnectionString)        ' Create SQL connection
        cnTemp.Open()                                               ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)             ' Set up SQL command
          cmdTemp.Parameters.AddWithValue("@ID", intID)         ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)               ' Add the adapter
            GetDataTableSort = New clsDtSupplierList                ' New data table
            daTemp.Fill(GetDataTableSort)                               ' Fill the dataTable
          End Using
        End Using
        cnTemp.Close()                                              ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException                ' If the thread is aborted
      Throw
    Catch ex As Exception                                           ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataTable: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the complete data set
  Friend Shared Function GetDataSet() As clsDsSupplierList
    ' Fill with a table name loads the rows into the DataTable named "SupplierList" in the data
    ' set, and adds one if the set has no table by that name. The name must match the table the
    ' caller reads.
    Try
      Dim strSql As String                                    ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList]"
      Using cnTemp As New SqlConnection(g_strConnectionString)        ' Create SQL connection
        cnTemp.Open()                                               ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)             ' Set up SQL command
          Using daTemp As New SqlDataAdapter(cmdTemp)               ' Add the adapter
            GetDataSet = New clsDsSupplierList()                   ' New data set
            daTemp.Fill(GetDataSet, "SupplierList")             ' Fill the dataSet
          End Using
        End Using
        cnTemp.Close()                                              ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException                ' If the thread is aborted
      Throw
    Catch ex As Exception                                           ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataSet: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the complete data set
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSupplierList
    ' Data set form of GetDataTableSort(String), with the same strOrderBy rules and the same
    ' "SupplierList" table name.
    Try
      Dim strSql As String                                    ' The select SQL statement to be used
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate], [SyncGuid] " & _
               "FROM [SupplierList]" & _
               " ORDER BY " & strOrderBy
      Using cnTemp As New SqlConnection(g_strConnectionString)        ' Create SQL connection
        cnTemp.Open()                                               ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)             ' Set up SQL command
          Using daTemp As New SqlDataAdapter(cmdTemp)               ' Add the adapter
            GetDataSetSort = New clsDsSupplierList()               ' New data set
            daTemp.Fill(GetDataSetSort, "SupplierList")         ' Fill the dataSet
          End Using
        End Using
        cnTemp.Close()                                              ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException                ' If the thread is aborted
      Throw
    Catch ex As Exception                                           ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataSet: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
  End Function

  ' Get the data set with the "=" filter
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) _
                                 As clsDsSupplierList
    ' Exact-match filter as in GetDataTable(ParamArray), loaded into the "SupplierList" table of a
    ' new data set.
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                   "] = " & spParam.ParameterName)
      Next
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataSet = New clsDsSupplierList        ' New data set
            daTemp.Fill(GetDataSet, "SupplierList")          ' Fill the dataSet
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataSet: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    ' and return what we get
  End Function

  ' Get the sorted data set with the "=" filter
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String,
                                 ByVal ParamArray aspParams() As SqlParameter) _
                                 As clsDsSupplierList
    ' Exact-match filter, then the sort, loaded into the "SupplierList" table of a new data set.
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                   "] = " & spParam.ParameterName)
      Next
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      strSql &= " ORDER BY " & strOrderBy
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataSetSort = New clsDsSupplierList        ' New data set
            daTemp.Fill(GetDataSetSort, "SupplierList")          ' Fill the dataSet
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataSet: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    ' and return what we get
  End Function

  ' Get the data set with the "LIKE" filter
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) _
                                 As clsDsSupplierList
    ' Per-type LIKE or = filter as in GetDataTableLike, loaded into the "SupplierList" table of a
    ' new data set.
    Try
      Dim strSql As String            ' The select SQL statement to be used
      Dim strParamList As New List(Of String)
      strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost]," & _
               " [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate]," & _
               " [SyncGuid] " & _
               "FROM [SupplierList]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
             "Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] LIKE " & spParam.ParameterName)
        Else
          strParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & _
                     "] = " & spParam.ParameterName)
        End If
      Next
      If strParamList.Count > 0 Then
        strSql &= " WHERE " & Join(strParamList.ToArray, " AND ")
      End If
      Using cnTemp As New SqlConnection(g_strConnectionString) ' Create SQL connection
        cnTemp.Open()                                        ' Open the connection
        Using cmdTemp As New SqlCommand(strSql, cnTemp)      ' Set up SQL command
          cmdTemp.Parameters.AddRange(aspParams)             ' Add bind variables
          Using daTemp As New SqlDataAdapter(cmdTemp)        ' Add the adapter
            GetDataSetLike = New clsDsSupplierList        ' New data set
            daTemp.Fill(GetDataSetLike, "SupplierList")          ' Fill the dataSet
          End Using
        End Using
        cnTemp.Close()                                       ' Close the connection
      End Using
    Catch threadEx As Threading.ThreadAbortException         ' If the thread is aborted
      Throw
    Catch ex As Exception                                    ' On any other error...
      Throw New ApplicationException( _
         "clsDbSupplierList.GetDataSet: Error retrieving data from table " & _
         """SupplierList"": " & ex.Message, ex)
    End Try
    ' and return what we get
  End Function

End Class
