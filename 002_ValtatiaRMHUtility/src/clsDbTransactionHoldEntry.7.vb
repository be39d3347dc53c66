Option Compare Binary
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransactionHoldEntry
   #Region "Methods"
   #Region "Data Retrieval (Select)"
   #Region "GetDataRow"
   ''' <summary>
   ''' Returns a data row for a single entry using the name/value pairs supplied.
   ''' </summary>
   ''' <param name="aspParams">An array of SqlParameters matching the 
   ''' criteria to be used to select the single entry.</param>
   ''' <returns>A clsDrTransactionHoldEntry object containing the selected entry.</returns>
   ''' <remarks>This function allows selection criteria in addition to the primary
   ''' key of the data table.</remarks>
   Friend Shared Function GetDataRow( _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDrTransactionHoldEntry
      ' Stays Nothing when no row matches the criteria.
      Dim drRow As clsDrTransactionHoldEntry = Nothing
      
      ' ThreadAbortException is caught ahead of the general handler and rethrown unchanged, so
      ' only other exceptions get wrapped.
      Try
         
         'Build the query.
         Dim strQuery As String
         Dim lstrParams As New List(Of String)
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Add the specified where criteria for all given parameters.
         For Each par As SqlParameter In aspParams
            'Make sure the parameter name begins with the leading '@' character.
            If Not par.ParameterName.StartsWith("@") Then
               ' A name without '@' would be written into the SQL as a bare identifier instead of
               ' a placeholder. It is refused before any connection is opened.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
            End If
            ' Each parameter name is used twice. With its '@' trimmed it becomes the bracketed
            ' column name, and as given it is the placeholder, so "@StoreID" yields "[StoreID] =
            ' @StoreID". Each name must therefore match a column of TransactionHoldEntry, or the
            ' query fails with an invalid column error. Passing the same name twice also fails
            ' when the command runs.
            lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
         Next
         'Add the criteria to the query.
         If lstrParams.Count > 0 Then
            ' With no parameters no WHERE is added and the whole table is read, so the row
            ' returned is whichever comes first. Two parameters give " WHERE [StoreID] = @StoreID
            ' AND [ItemID] = @ItemID"; criteria are only ever combined with AND.
            strQuery &= " WHERE " & Join(lstrParams.ToArray(), " AND ")
         End If
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            ' Fill leaves a connection it finds open still open. The Using below closes it whether
            ' or not Fill throws.
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               ' The caller's own SqlParameter objects join this command's collection. A
               ' SqlParameter already held by another collection is rejected, so each call needs
               ' fresh parameter objects.
               cmmd.Parameters.AddRange(aspParams)
               Using adapter As New SqlDataAdapter(cmmd)
                 Using dt As New clsDtTransactionHoldEntry
                    adapter.Fill(dt)
                    If dt.Rows.Count > 0 Then
                       ' Only the first row is kept. With no ORDER BY, SQL Server does not fix
                       ' which matching row comes first, so the criteria should match at most one
                       ' entry. The cast relies on clsDtTransactionHoldEntry producing
                       ' clsDrTransactionHoldEntry rows; otherwise InvalidCastException is raised
                       ' and wrapped.
                       drRow = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
                    End If
                 End Using
               End Using
            End Using 'cmmd
            ' Closing here and again on disposal is harmless; disposal alone covers the exception
            ' path.
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         ' Every failure inside the Try becomes a new ApplicationException with the original as
         ' InnerException. This includes the '@' check above, so callers catch one type and read
         ' the cause there.
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the row.
      Return drRow
      
   End Function
   ''' <summary>
   ''' Returns a data row for a single entry using the name/value pairs supplied.
   ''' </summary>
   ''' <param name="aspParams">An array of SqlParameters matching the 
   ''' criteria to be used to select the single entry.</param>
   ''' <returns>A clsDrTransactionHoldEntry object containing the selected entry.</returns>
   ''' <remarks>This function allows selection criteria in addition to the primary
   ''' key of the data table.</remarks>
   Friend Shared Function GetDataRowLike( _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDrTransactionHoldEntry
      ' Stays Nothing when no row matches the criteria.
      Dim drRow As clsDrTransactionHoldEntry = Nothing
      
      Try
         
         'Build the query.
         Dim strQuery As String
         Dim lstrParams As New List(Of String)
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Add the specified where criteria for all given parameters.
         For Each par As SqlParameter In aspParams
            'Make sure the parameter name begins with the leading '@' character.
            If Not par.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
            End If
            ' Only String values get LIKE, so '%' and '_' in them act as wildcards. For example,
            ' "@Description" set to "%cable%" yields "[Description] LIKE @Description". Numbers,
            ' dates, DBNull and Nothing are not String and fall through to "=".
            If TypeOf (par.Value) Is String Then
               lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
            Else
               lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
            End If
         Next
         'Add the criteria to the query.
         If lstrParams.Count > 0 Then
            ' String and non-String criteria can mix. For example: " WHERE [Description] LIKE
            ' @Description AND [StoreID] = @StoreID".
            strQuery &= " WHERE " & Join(lstrParams.ToArray(), " AND ")
         End If
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               cmmd.Parameters.AddRange(aspParams)
               Using adapter As New SqlDataAdapter(cmmd)
                 Using dt As New clsDtTransactionHoldEntry
                    adapter.Fill(dt)
                    If dt.Rows.Count > 0 Then
                       ' As in GetDataRow, only the first row is kept, and which row comes first
                       ' is not fixed without ORDER BY.
                       drRow = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
                    End If
                 End Using
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the row.
      Return drRow
      
   End Function
   #End Region 
   #Region "Overload 1 (PK as INT)"
   ''' <summary>
   ''' Returns a clsDrTransactionHoldEntry object for the selected ID.
   ''' </summary>
   ''' <param name="intID">The primary key of the entry.</param>
   ''' <returns>A clsDrTransactionHoldEntry object containing the selected entry.</returns>
   ''' <remarks>This function allows selection of a single ID only so only one 
   '''  data row will be returned. Nothing is returned if no entry has the
   '''  provided primary key.</remarks>
   Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrTransactionHoldEntry
      ' Stays Nothing when no entry has this ID, so callers must test the result for Nothing.
      Dim drRow As clsDrTransactionHoldEntry = Nothing
      Try
         
         'Build the query.
         Dim strQuery As String
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry] " & _
            "WHERE [ID] = @ID"
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               ' AddWithValue infers SqlDbType.Int from the Integer argument, matching the @ID
               ' placeholder in the WHERE clause.
               cmmd.Parameters.AddWithValue("@ID", intID)
               Using adapter As New SqlDataAdapter(cmmd)
                 Using dt As New clsDtTransactionHoldEntry
                    adapter.Fill(dt)
                    If dt.Rows.Count > 0 Then
                       drRow = DirectCast(dt.Rows(0), clsDrTransactionHoldEntry)
                    End If
                 End Using
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataRow: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the row.
      Return drRow
      
   End Function
   #End Region 
   #End Region 'Data Retrieval
   #Region "Data Retrieval (Select)"
   #Region "GetDataTable"
   ''' <summary>
   ''' Makes sure the sort columns contain only column names, brackets, commas,
   ''' dots and spaces, so they cannot alter the query.
   ''' </summary>
   ''' <param name="strOrderBy">A string containing a comma-delimited list of 
   ''' columns to sort by.</param>
   Private Shared Sub CheckOrderByColumns(ByVal strOrderBy As String)
      ' The pattern allows only a comma-separated list of column names, each optionally followed
      ' by ASC or DESC. So "[Price] DESC, [ID]" passes, but text with a semicolon, quote, dash or
      ' parenthesis throws. Only the shape is checked: a word that is not a column still fails
      ' when the query runs.
      ' Nothing and "" pass here, and callers then leave the order unspecified.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, cstrOrderByPattern, RegexOptions.IgnoreCase) Then
         Throw New ApplicationException("Invalid sort columns: " & strOrderBy)
      End If
   End Sub
   ''' <summary>
   ''' Returns all entries in the data table.
   ''' </summary>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   Friend Shared Function GetDataTable() As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      
      Try
         
         'Build the query.
         Dim strQuery As String
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
             Using adapter As New SqlDataAdapter(cmmd)
               ' The table is not in a Using because it is handed to the caller, who owns and
               ' disposes it. It is assigned on every path that reaches Return; any earlier
               ' failure leaves through the Catch.
               dt = New clsDtTransactionHoldEntry
               adapter.Fill(dt)
             End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         ' Any failure, including a connection error, reaches the caller as ApplicationException
         ' with the cause as InnerException.
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   ''' <summary>
   ''' Returns all entries in the data table, sorted by the requested column(s).
   ''' </summary>
   ''' <param name="strOrderBy">A string containing a comma-delimited list of 
   ''' columns to sort by.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String _
   ) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      
      Try
         
         ' Runs before the sort text is concatenated, and inside the Try, so a rejected sort
         ' string is wrapped like other errors.
         CheckOrderByColumns(strOrderBy)
         'Build the query.
         Dim strQuery As String
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry] " & _
            "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
             Using adapter As New SqlDataAdapter(cmmd)
               ' Not disposed here; the caller owns the returned table.
               dt = New clsDtTransactionHoldEntry
               adapter.Fill(dt)
             End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         ' A sort string rejected by CheckOrderByColumns is wrapped here too, with its own message
         ' kept in the text.
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   ''' <summary>
   ''' Returns all entries in the data table, using the name/value pairs supplied.
   ''' </summary>
   ''' <param name="aspParams">An array of SqlParameters matching the 
   ''' criteria to be used to select the single entry.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   Friend Shared Function GetDataTable( _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      
      Try
         
         'Build the query.
         Dim strQuery As String
         Dim lstrParams As New List(Of String)
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Add the specified where criteria for all given parameters.
         For Each par As SqlParameter In aspParams
            'Make sure the parameter name begins with the leading '@' character.
            If Not par.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
            End If
            ' Same mapping as GetDataRow: "@ItemID" becomes "[ItemID] = @ItemID", so names must be
            ' column names.
            lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
         Next
         'Add the criteria to the query.
         If lstrParams.Count > 0 Then
            ' With no parameters no WHERE is added, giving the same rows as GetDataTable().
            strQuery &= " WHERE " & Join(lstrParams.ToArray(), " AND ")
         End If
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               cmmd.Parameters.AddRange(aspParams)
               Using adapter As New SqlDataAdapter(cmmd)
                 ' Not disposed here; the caller owns the returned table.
                 dt = New clsDtTransactionHoldEntry
                 adapter.Fill(dt)
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   ''' <summary>
   ''' Returns all entries in the data table, sorted by the requested column(s)
   ''' and using the name/value pairs supplied.
   ''' </summary>
   ''' <param name="strOrderBy">A string containing a comma-delimited list of 
   ''' columns to sort by.</param>
   ''' <param name="aspParams">An array of SqlParameters matching the 
   ''' criteria to be used to select the single entry.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      
      Try
         
         'Build the query.
         Dim strQuery As String
         Dim lstrParams As New List(Of String)
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Add the specified where criteria for all given parameters.
         For Each par As SqlParameter In aspParams
            'Make sure the parameter name begins with the leading '@' character.
            If Not par.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
            End If
            ' Same mapping as GetDataRow: the trimmed name is the column and the full name is the
            ' placeholder.
            lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
         Next
         'Add the criteria to the query.
         If lstrParams.Count > 0 Then
            strQuery &= " WHERE " & Join(lstrParams.ToArray(), " AND ")
         End If
         'Add the sort columns.
         CheckOrderByColumns(strOrderBy)
         ' ORDER BY must follow the WHERE clause in SQL Server, so it is appended only after the
         ' criteria. The check on the line above runs first, so unchecked sort text never reaches
         ' the query.
         If Not String.IsNullOrWhiteSpace(strOrderBy) Then strQuery &= " ORDER BY " & strOrderBy
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               cmmd.Parameters.AddRange(aspParams)
               Using adapter As New SqlDataAdapter(cmmd)
                 ' Not disposed here; the caller owns the returned table.
                 dt = New clsDtTransactionHoldEntry
                 adapter.Fill(dt)
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   ''' <summary>
   ''' Returns all entries in the data table, using the name/value pairs supplied.
   ''' </summary>
   ''' <param name="aspParams">An array of SqlParameters matching the 
   ''' criteria to be used to select the single entry.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   Friend Shared Function GetDataTableLike( _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      
      Try
         
         'Build the query.
         Dim strQuery As String
         Dim lstrParams As New List(Of String)
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Add the specified where criteria for all given parameters.
         For Each par As SqlParameter In aspParams
            'Make sure the parameter name begins with the leading '@' character.
            If Not par.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
            End If
            ' Only String values are matched with LIKE, so their '%' and '_' act as wildcards. All
            ' other values use "=".
            If TypeOf (par.Value) Is String Then
               lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
            Else
               lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
            End If
         Next
         'Add the criteria to the query.
         If lstrParams.Count > 0 Then
            ' With no parameters every row is returned; otherwise all criteria must hold.
            strQuery &= " WHERE " & Join(lstrParams.ToArray(), " AND ")
         End If
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               cmmd.Parameters.AddRange(aspParams)
               Using adapter As New SqlDataAdapter(cmmd)
                 ' Not disposed here; the caller owns the returned table.
                 dt = New clsDtTransactionHoldEntry
                 adapter.Fill(dt)
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   ''' <summary>
   ''' Returns all entries in the data table, sorted by the requested column(s)
   ''' and using the name/value pairs supplied.
   ''' </summary>
   ''' <param name="strOrderBy">A string containing a comma-delimited list of 
   ''' columns to sort by.</param>
   ''' <param name="aspParams">An array of SqlParameters matching the 
   ''' criteria to be used to select the single entry.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   Friend Shared Function GetDataTableLikeSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      
      Try
         
         'Build the query.
         Dim strQuery As String
         Dim lstrParams As New List(Of String)
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry]"
         
         'Add the specified where criteria for all given parameters.
         For Each par As SqlParameter In aspParams
            'Make sure the parameter name begins with the leading '@' character.
            If Not par.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
            End If
            ' String values use LIKE with wildcards; other values use "=". This is the same rule
            ' as GetDataTableLike.
            If TypeOf (par.Value) Is String Then
               lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & par.ParameterName)
            Else
               lstrParams.Add("[" & par.ParameterName.Trim(New Char() {"@"c}) & "] = " & par.ParameterName)
            End If
         Next
         'Add the criteria to the query.
         If lstrParams.Count > 0 Then
            ' Criteria are combined with AND. With no parameters only the sort applies.
            strQuery &= " WHERE " & Join(lstrParams.ToArray(), " AND ")
         End If
         'Add the sort columns.
         CheckOrderByColumns(strOrderBy)
         ' Appended after the WHERE clause, as SQL Server requires, and only once the check above
         ' has passed.
         If Not String.IsNullOrWhiteSpace(strOrderBy) Then strQuery &= " ORDER BY " & strOrderBy
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               cmmd.Parameters.AddRange(aspParams)
               Using adapter As New SqlDataAdapter(cmmd)
                 ' Not disposed here; the caller owns the returned table.
                 dt = New clsDtTransactionHoldEntry
                 adapter.Fill(dt)
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   #End Region 
   #Region "Overload 1 (PK as INT)"
   ''' <summary>
   ''' Returns a clsDtTransactionHoldEntry object for the selected entry.
   ''' </summary>
   ''' <param name="intID">The primary key of the entry.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   ''' <remarks>This function allows selection of a single ID only so only one
   '''  data row will be returned. The table is empty if no entry has the
   '''  provided primary key.</remarks>
   Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      Try
         
         'Build the query.
         Dim strQuery As String
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry] " & _
            "WHERE [ID] = @ID"
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               ' The ID is passed as a parameter, so the query text is the same for every ID.
               cmmd.Parameters.AddWithValue("@ID", intID)
               Using adapter As New SqlDataAdapter(cmmd)
                 ' Not disposed here; the caller owns the returned table.
                 dt = New clsDtTransactionHoldEntry
                 ' An ID with no entry yields an empty table, never Nothing.
                 adapter.Fill(dt)
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   ''' <summary>
   ''' Returns a clsDtTransactionHoldEntry object for the selected entry.
   ''' </summary>
   ''' <param name="intID">The primary key of the entry.</param>
   ''' <param name="strOrderBy">A string containing a comma-delimited list of 
   ''' columns to sort by.</param>
   ''' <returns>A clsDtTransactionHoldEntry object containing the selected entry.</returns>
   ''' <remarks>This function allows selection of a single ID only so only one
   '''  data row will be returned. The table is empty if no entry has the
   '''  provided primary key.</remarks>
   Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal intID As Integer _
   ) As clsDtTransactionHoldEntry
      Dim dt As clsDtTransactionHoldEntry
      Try
         
         ' Checked before the sort text is built into the query. A rejected string is wrapped by
         ' the Catch below.
         CheckOrderByColumns(strOrderBy)
         'Build the query.
         Dim strQuery As String
         'Start with the basic select query.
         strQuery = _
            "SELECT [ID], " & _
               "[EntryKey], " & _
               "[StoreID], " & _
               "[TransactionHoldID], " & _
               "[RecallID], " & _
               "[Description], " & _
               "[QuantityPurchased], " & _
               "[QuantityOnOrder], " & _
               "[QuantityRTD], " & _
               "[QuantityReserved], " & _
               "[Price], " & _
               "[FullPrice], " & _
               "[PriceSource], " & _
               "[Comment], " & _
               "[DetailID], " & _
               "[Taxable], " & _
               "[ItemID], " & _
               "[SalesRepID], " & _
               "[SerialNumber1], " & _
               "[SerialNumber2], " & _
               "[SerialNumber3], " & _
               "[VoucherNumber], " & _
               "[VoucherExpirationDate], " & _
               "[DBTimeStamp], " & _
               "[DiscountReasonCodeID], " & _
               "[ReturnReasonCodeID], " & _
               "[TaxChangeReasonCodeID], " & _
               "[ItemTaxID], " & _
               "[ComponentQuantityReserved], " & _
               "[TransactionTime], " & _
               "[IsAddMoney], " & _
               "[VoucherID], " & _
               "[SyncGuid] " & _
            "FROM [TransactionHoldEntry] " & _
            "WHERE [ID] = @ID " & _
            "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)
         
         'Execute the query.
         Using cnn As New SqlConnection(g_strConnectionString)
            cnn.Open()
            Using cmmd As New SqlCommand(strQuery, cnn)
               ' The ID goes in as an Int parameter; only the sort columns are built into the
               ' text.
               cmmd.Parameters.AddWithValue("@ID", intID)
               Using adapter As New SqlDataAdapter(cmmd)
                 ' Not disposed here; the caller owns the returned table.
                 dt = New clsDtTransactionHoldEntry
                 ' An ID with no entry yields an empty table, never Nothing.
                 adapter.Fill(dt)
               End Using
            End Using 'cmmd
            cnn.Close()
         End Using 'cnn
         
      Catch ex As Threading.ThreadAbortException
         'Do Nothing...
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbTransactionHoldEntry.GetDataTable: " & _
            "Error retrieving data from table ""TransactionHoldEntry"": " & _
            ex.Message, ex)
      End Try
      
      'Return the data table.
      Return dt
      
   End Function
   #End Region 
   #End Region 'Data Retrieval
   #End Region  'Methods
End Class
