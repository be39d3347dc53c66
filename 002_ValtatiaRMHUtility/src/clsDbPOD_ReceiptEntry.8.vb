Option Explicit On
Option Strict On

Imports System.Linq
Imports System.Text
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' This class is a database table component.
''' </summary>
''' <remarks>You should not modify this code since it may be regenerated at any time!</remarks>
Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

#Region " Public General Methods "
   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>When searching for NULL columns, use the standard SQL "IS NULL" phrase.<p></p>
   ''' <b>Example:</b><p></p>
   ''' <code>ds = myTable.GetDataSetSort(&quot;ColumnName ASC&quot;, new SqlParameter("@Reference", DBNull.Value)
   ''' </code></remarks>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
      Try
         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            ' This check runs inside the Try, so its ApplicationException reaches the caller
            ' wrapped in the outer ApplicationException, with this one as InnerException.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Trim strips every leading and trailing '@', and what remains is used as the column
            ' name. For example, "@ReceiptID" becomes "[ReceiptID] = @ReceiptID". Each parameter
            ' name must therefore match a column of POD_ReceiptEntry, or the server rejects the
            ' query.
            aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
         Next
         If aList.Count > 0 Then
            ' With no parameters nothing is added and every row of the table is returned. With
            ' several parameters, all conditions must hold. For example, @StoreID = 1 and
            ' @ReceiptID = 7 give "WHERE [StoreID] = @StoreID AND [ReceiptID] = @ReceiptID".
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         ' The sort text is concatenated into the SQL rather than passed as a parameter, so it
         ' goes through ValidateOrderByClause first.
         strSQL = strSQL & " ORDER BY " & ValidateOrderByClause(strOrderBy)
         Using scCommand As New SqlCommand(strSQL, scConnection)
            ' A SqlParameter can belong to only one SqlParameterCollection at a time. Callers
            ' should pass new SqlParameter objects on each call rather than reuse ones already
            ' added to another command.
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetDataSetSort = New clsDsPOD_ReceiptEntry
               ' Fill puts the rows into the set's table named "POD_ReceiptEntry", creating one if
               ' the set has none by that name. Columns are matched by name, so the SELECT list
               ' must keep the same column names as the typed table.
               sdaAdapter.Fill(GetDataSetSort, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         ' ThreadAbortException is rethrown as it is, so the general handler below does not wrap
         ' it in an ApplicationException.
         Throw
      Catch ex As Exception
         ' Every other failure is wrapped with the original as InnerException, whether it comes
         ' from the server, the adapter or the checks above. Callers that need the SqlException
         ' must read InnerException.
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>When searching for NULL columns, use the standard SQL "IS NULL" phrase. 
   ''' When searching using strings, pass the parameter in the usual way. However, the operator used will be LIKE instead of the usual = (equals) operator.
   ''' This permits the use of wildcards. The wildcard character is % (percent sign) and can represent any string of zero or more characters.
   ''' <p></p>
   ''' <b>Examples:</b><p></p>
   ''' <code>ColumnName LIKE 'Some%'</code> or
   ''' <code>ColumnName LIKE '%That%'</code><p></p>
   ''' <code>ds = myTable.GetDataSetSort(&quot;ColumnName ASC&quot;, new SqlParameter("@Reference", DBNull.Value)
   ''' </code></remarks>
   Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
      Try

         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Only a value whose runtime type is String gets LIKE, so '%' and '_' act as wildcards
            ' and '[...]' as a character set. A string with none of these still matches exactly.
            ' DBNull, Nothing and every non-string value fall through to "=".
            If TypeOf (spParam.Value) Is String Then
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
               ' A DBNull.Value parameter lands here as "= @Name". Under the default ANSI_NULLS
               ' setting that comparison is never true, so it matches no rows.
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
         Next
         If aList.Count > 0 Then
            ' The conditions are joined with AND, and a string parameter such as "@Description" =
            ' "Bolt%" becomes "[Description] LIKE @Description".
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         ' The sort is applied after the WHERE conditions built above, and is subject to the same
         ' validation as in GetDataSetSort.
         strSQL = strSQL & " ORDER BY " & ValidateOrderByClause(strOrderBy)
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetDataSetLikeSort = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetDataSetLikeSort, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function
   
   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>When searching for NULL columns, use the standard SQL "IS NULL" phrase. 
   ''' When searching using strings, pass the parameter in the usual way. However, the operator used will be LIKE instead of the usual = (equals) operator.
   ''' This permits the use of wildcards. The wildcard character is % (percent sign) and can represent any string of zero or more characters.
   ''' <p></p>
   ''' <b>Examples:</b><p></p>
   ''' <code>ColumnName LIKE 'Some%'</code> or
   ''' <code>ColumnName LIKE '%That%'</code><p></p>
   ''' <code>ds = myTable.GetDataSetLike(new SqlParameter("@Reference", DBNull.Value)
   ''' </code></remarks>
   Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
      Try

         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            If TypeOf (spParam.Value) Is String Then
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
         Next
         If aList.Count > 0 Then
            ' This builds the same WHERE clause as GetDataSetLikeSort, but without any sort.
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         ' No ORDER BY is added, so row order is whatever the server returns.
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetDataSetLike = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetDataSetLike, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>This a simplified version of the GetDataSet method. No searching or sorting is possible.</remarks>
   Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, intID As Integer) As clsDsPOD_ReceiptEntry
      Try
         Dim strSQL As String
         ' This overload filters by ID alone. A call with an Integer as second argument resolves
         ' here, while SqlParameter arguments resolve to the ParamArray overloads.
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddWithValue("@ID", intID)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetDataSet = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetDataSet, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>The strOrderBy parameter allows you to specify one or more 
   ''' columns on which to sort.</remarks>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, intID As Integer) As clsDsPOD_ReceiptEntry
      Try
         Dim strSQL As String
         ' The ORDER BY only decides the order among the rows that match @ID.
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID ORDER BY " & ValidateOrderByClause(strOrderBy)
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddWithValue("@ID", intID)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetDataSetSort = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetDataSetSort, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function
   
   ''' <summary>
   ''' Retrieves a single record. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>This a simplified version of the GetRecord method. The method allows you to retrieve those rows 
   ''' based on the primary key.</remarks>
   Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, intID As Integer) As clsDsPOD_ReceiptEntry
      Try
         Dim strSQL As String
         ' This runs the same query as GetDataSet(scConnection, intID); only the error message
         ' text differs.
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddWithValue("@ID", intID)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetRecord = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetRecord, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function
   
   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>When searching for NULL columns, use the standard SQL "IS NULL" phrase.<p></p>
   ''' <b>Example:</b><p></p>
   ''' <code>ds = myTable.GetRecord(new SqlParameter("@Reference", DBNull.Value)
   ''' </code></remarks>
   Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
      Try

         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Every matching row is returned; nothing limits the result to one row.
            aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
         Next
         If aList.Count > 0 Then
            ' This builds the same exact-match WHERE clause as GetDataSetSort, without sorting.
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetRecord = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetRecord, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDsPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks>When searching for NULL columns, use the standard SQL "IS NULL" phrase. 
   ''' When searching using strings, pass the parameter in the usual way. However, the operator used will be LIKE instead of the usual = (equals) operator.
   ''' This permits the use of wildcards. The wildcard character is % (percent sign) and can represent any string of zero or more characters.
   ''' <p></p>
   ''' <b>Examples:</b><p></p>
   ''' <code>ColumnName LIKE 'Some%'</code> or
   ''' <code>ColumnName LIKE '%That%'</code><p></p>
   ''' <code>ds = myTable.GetRecordLike(new SqlParameter("@Reference", DBNull.Value)
   ''' </code></remarks>
   Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
      Try

         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Same rule as GetDataSetLikeSort: string values use LIKE and all other values use
            ' "=".
            If TypeOf (spParam.Value) Is String Then
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
         Next
         If aList.Count > 0 Then
            ' This builds the same LIKE/equals WHERE clause as GetDataSetLike.
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetRecordLike = New clsDsPOD_ReceiptEntry
               sdaAdapter.Fill(GetRecordLike, "POD_ReceiptEntry")
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try

   End Function
   

   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with at most one row, or no row if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDRPOD_ReceiptEntry representing the records, or Nothing if no record is found.</returns>
   ''' <remarks></remarks>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry
      ' This stays Nothing unless a row is found, and that is what the method returns when the
      ' table is empty.
      Dim drData As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry = Nothing
      Try
         Dim strSQL As String
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         ' There is no WHERE clause, so the whole table is read and only its first row is kept.
         ' Without ORDER BY, which row comes first is up to the server.
         Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dt As New clsDtPOD_ReceiptEntry
                  sdaAdapter.Fill(dt)
                  If dt.Rows.Count > 0 Then
                     ' Only the first row is kept; any further rows are dropped.
                     drData = CType(dt.Rows(0), clsDrPOD_ReceiptEntry)
                  End If
               End Using
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
      Return drData
   End Function

   ''' <summary>
   ''' Filters by exact column matches built from the parameters. A call with only a connection and
   ''' a transaction resolves to the overload without a ParamArray, which applies no filter.
   ''' </summary>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry

      Dim drData As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry = Nothing
      Try
         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
         Next
         If aList.Count > 0 Then
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         ' The command joins stTransaction. When the connection has a pending local transaction,
         ' SqlCommand requires that transaction here and otherwise throws
         ' InvalidOperationException. Nothing is accepted when no transaction is pending.
         Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dt As New clsDtPOD_ReceiptEntry
                  sdaAdapter.Fill(dt)
                  If dt.Rows.Count > 0 Then
                     ' With several matches, only the first row the server returns is kept, since
                     ' no ORDER BY is applied. The result is Nothing when no row matches.
                     drData = CType(dt.Rows(0), clsDrPOD_ReceiptEntry)
                  End If
               End Using
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
      Return drData

   End Function

   ''' <summary>
   ''' Like the exact-match GetDataRow, except that string values are compared with LIKE, so
   ''' wildcards in them widen the match.
   ''' </summary>
   Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry

      Dim drData As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry = Nothing
      Try
         Dim strSQL As String
         Dim spParam As SqlParameter
         Dim aList As New System.Collections.Generic.List(Of String)
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' String values use LIKE and all other values use "=", as in GetDataSetLikeSort.
            If TypeOf (spParam.Value) Is String Then
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
            Else
               aList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            End If
         Next
         If aList.Count > 0 Then
            ' The conditions are joined with AND, so every parameter narrows the match further.
            strSQL = strSQL & " WHERE " & Join(aList.ToArray(), " AND ")
         End If
         Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
            scCommand.Parameters.AddRange(aspParams)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dt As New clsDtPOD_ReceiptEntry
                  sdaAdapter.Fill(dt)
                  If dt.Rows.Count > 0 Then
                     drData = CType(dt.Rows(0), clsDrPOD_ReceiptEntry)
                  End If
               End Using
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
      Return drData

   End Function

   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with at most one row, or no row if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDRPOD_ReceiptEntry representing the records, or Nothing if no record is found.</returns>
   ''' <remarks>This a simplified version of the GetDataRow method. No searching or sorting is possible.
   ''' The GetDataRow method allows you to retrieve those rows
   ''' based on the primary key.</remarks>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, intID As Integer) As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry
      ' An Integer third argument resolves to this overload, and SqlParameter arguments resolve to
      ' the ParamArray one.
      Dim drDetails As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry = Nothing
      Try
         Dim strSQL As String
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"
         Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
            ' AddWithValue with an Integer sends the value as SQL int.
            scCommand.Parameters.AddWithValue("@ID", intID)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dt As New clsDtPOD_ReceiptEntry
                  sdaAdapter.Fill(dt)
                  ' If ID is not unique in the table, only the first returned row is kept.
                  If dt.Rows.Count > 0 Then
                     drDetails = CType(dt.Rows(0), clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry)
                  End If
               End Using
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
      Return drDetails
   End Function
   
   ''' <summary>
   ''' Retrieves a set of records. The dataset will contain a DataTable 
   ''' named "POD_ReceiptEntry"
   ''' with one or more rows, or no rows if no records are found.
   ''' </summary>
   ''' <param name="scConnection">The SqlConnection to be used. The connection MUST already be opened.</param>
   ''' <returns>A clsDtPOD_ReceiptEntry representing the records.</returns>
   ''' <remarks></remarks>
   Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry
      Try
         Dim strSQL As String
         ' There is no WHERE clause, so every row of the table is loaded into memory.
         strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
         Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               GetDataTable = New clsDtPOD_ReceiptEntry
               ' Fill(DataTable) loads the typed table directly; no table name is involved, unlike
               ' the DataSet overloads.
               sdaAdapter.Fill(GetDataTable)
            End Using
         End Using
      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & ex.Message, ex)
      End Try
   End Function

#End Region

#Region " Friend General Methods "

   ''' <summary>
   ''' Accepts only column lists made of names, brackets, dots, commas and blanks
   ''' (for example "[LineNumber] ASC, [ID] DESC").
   ''' </summary>
   Private Shared Function ValidateOrderByClause(ByVal strOrderBy As String) As String
      ' The pattern allows only column names, each optionally followed by ASC or DESC, separated
      ' by commas. "[LineNumber] ASC, [ID] DESC" passes. Text containing ';', quotes, '-' or
      ' parentheses is rejected, so expressions and function calls cannot be used for sorting.
      ' Nothing is not checked and passes through.
      If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
         Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
      End If
      ' A blank clause gives "(SELECT NULL)", which leaves the order unspecified; any other clause
      ' is returned unchanged.
      If String.IsNullOrWhiteSpace(strOrderBy) Then Return "(SELECT NULL)"
      Return strOrderBy
   End Function

#End Region

End Class
