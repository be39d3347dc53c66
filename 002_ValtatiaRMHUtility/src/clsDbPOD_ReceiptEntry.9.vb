' Reads rows of the POD_ReceiptEntry table into the typed table clsDtPOD_ReceiptEntry or the typed
' data set clsDsPOD_ReceiptEntry, using a connection and transaction supplied by the caller. Every
' shared method builds one SELECT over the same 25 columns. It may then add a WHERE clause, either
' built from parameter names (with = or, in the Like variants, LIKE for string values) or fixed to
' a single ID, and may append caller-supplied ORDER BY text. The query runs through a
' SqlDataAdapter, and no state is kept between calls. Errors other than a thread abort come back
' as ApplicationException, with the original kept as the inner exception.
Option Strict On
Option Explicit On

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

  ' *** DataAccess.vb - Data Access Methods for Table: POD_ReceiptEntry

#Region "Methods - Data Access"

#Region "Data Access Methods - No Parameters"

    ''' <summary>
    '''  Get a data table using a standard SQL select
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <returns>A data table</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                       ByVal scConnection As SqlClient.SqlConnection, _
                                                       ByVal stTransaction As SqlClient.SqlTransaction) As clsDtPOD_ReceiptEntry
      ' Everything from building the SQL to filling the table sits inside this Try, so a failure
      ' at any step reaches the caller as the wrapped ApplicationException below.
      Try
        ' strOrderBy is appended exactly as given, without quoting or checking. For example,
        ' "ReceiptID, LineNumber" produces "... FROM [POD_ReceiptEntry] ORDER BY ReceiptID,
        ' LineNumber". An empty string leaves a bare "ORDER BY", which SQL Server rejects, so the
        ' call ends in the ApplicationException raised in the Catch.
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] ORDER BY " + strOrderBy
        ' The command runs on the caller's connection and inside stTransaction when one is given.
        ' If a transaction is passed, it has to belong to scConnection, or the command fails when
        ' it executes. The Using blocks dispose of the command and adapter but leave the
        ' connection to its owner.
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            ' A new typed table is created on each call, so the result never contains rows from an
            ' earlier call.
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            ' Fill opens the connection itself if it is closed and closes it again afterwards; an
            ' already open connection is left open. Columns are matched to the typed table by
            ' name, so the SELECT list and clsDtPOD_ReceiptEntry must agree.
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        ' A thread abort is rethrown unchanged so that the general Catch below does not wrap it as
        ' an ApplicationException.
        Throw
      Catch Exp As Exception
        ' The database error text is copied into the message and the original exception is kept as
        ' InnerException, so callers can still get at the underlying SqlException.
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#Region "Data Access Methods - List of Parameters"

    ''' <summary>
    '''  Get a data table using a standard SQL select with a parameter list
    ''' </summary>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data table</returns>
    ''' <remarks>Parameter names must have a leading "@"</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                                   ByVal stTransaction As SqlClient.SqlTransaction, _
                                                   ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_ReceiptEntry
      Try
        ' Collects one "[Column] = @Column" condition for each parameter, to be joined into the
        ' WHERE clause after the loop.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        ' With no parameters the loop does nothing, no WHERE is added, and the method returns
        ' every row of the table.
        For Each spParam In aspParams
          ' This check must run before the Trim below. A name without "@" would produce a
          ' condition whose placeholder does not match a SQL parameter. The first bad name aborts
          ' the whole call, and no query is sent.
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' The column name comes from the parameter name, so each parameter must be named after a
          ' real column. For example, "@ReceiptID" becomes "[ReceiptID] = @ReceiptID". Under SQL
          ' Server's default ANSI_NULLS setting, a DBNull value compared with = matches no rows.
          liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
        Next
        ' Leaving out the WHERE when the list is empty keeps the statement valid for a call with
        ' no parameters.
        If liWhere.Count > 0 Then
          ' Conditions are combined with AND, so every parameter must match. With @StoreID and
          ' @ReceiptID the clause reads " WHERE [StoreID] = @StoreID AND [ReceiptID] =
          ' @ReceiptID".
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          ' The caller's parameter objects are added to the command as they are, so their names
          ' and values are exactly what the placeholders built above refer to. Adding a parameter
          ' is what gives each @name in the text its value.
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            ' A fresh typed table receives the filtered rows. If nothing matches, the table comes
            ' back empty rather than Nothing.
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        ' The message names GetDataTable whatever the overload. Check the stack trace, not the
        ' text, to see which method failed.
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

    ''' <summary>
    '''  Get a data table using a standard SQL select with a parameter list
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data table</returns>
    ''' <remarks>Parameter names must have a leading "@"</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                       ByVal scConnection As SqlClient.SqlConnection, _
                                                       ByVal stTransaction As SqlClient.SqlTransaction, _
                                                       ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_ReceiptEntry
      Try
        ' Builds the WHERE clause the same way as the unsorted parameter overload, so the same
        ' naming rules apply to aspParams.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        ' Each parameter must carry a leading "@", and its trimmed name must match a column of
        ' POD_ReceiptEntry.
        For Each spParam In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' For example, "@LineNumber" gives the condition "[LineNumber] = @LineNumber".
          liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
        Next
        If liWhere.Count > 0 Then
          ' With parameters @ReceiptID and @EntryType the clause becomes " WHERE [ReceiptID] =
          ' @ReceiptID AND [EntryType] = @EntryType".
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        ' ORDER BY must be appended after the optional WHERE, because SQL requires that clause
        ' order. Reversing these steps would produce invalid SQL. strOrderBy is not checked here,
        ' so an empty string makes the statement fail.
        strSQL += " ORDER BY " + strOrderBy
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          ' The parameter objects are attached only after the text is complete. Their names must
          ' still match the placeholders written into the WHERE clause.
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            ' Rows arrive in the order given by strOrderBy. Without it, SQL Server returns rows in
            ' no guaranteed order.
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        ' Errors are wrapped the same way as in the other methods, keeping the original exception
        ' inside.
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#Region "Data Access Methods - List of Parameters (Like comparison on strings)"

    ''' <summary>
    '''  Get a data table using a standard SQL select with a parameter list
    ''' </summary>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data table</returns>
    ''' <remarks>Parameter names must have a leading "@"
    ''' Paramaters using strings are compared with LIKE
    ''' Others are compared with =</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
                                                       ByVal stTransaction As SqlClient.SqlTransaction, _
                                                       ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_ReceiptEntry
      Try
        ' The WHERE clause here uses LIKE for string values and = for everything else.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        ' As in the equality variants, no parameters means no WHERE, so the whole table is
        ' returned.
        For Each spParam In aspParams
          ' The "@" prefix is required before the name is turned into a column reference.
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' The operator is chosen from the runtime type of Value, not from the parameter's
          ' SqlDbType. A parameter typed as text whose Value is DBNull or Nothing therefore falls
          ' through to =.
          If TypeOf spParam.Value Is String Then
            ' The caller supplies any wildcards in the value itself. For example, @Description =
            ' "Bolt%" gives "[Description] LIKE @Description" and matches descriptions starting
            ' with "Bolt". A value with no wildcard matches only the same text, subject to the
            ' column's collation.
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
          Else
            ' Numbers, dates, GUIDs and other non-string values are compared with =. For example,
            ' @StoreID = 3 gives "[StoreID] = @StoreID".
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
          End If
        Next
        If liWhere.Count > 0 Then
          ' Mixed conditions are joined with AND. For example, @Description = "%cap%" with
          ' @ReceiptID = 12 gives " WHERE [Description] LIKE @Description AND [ReceiptID] =
          ' @ReceiptID".
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          ' The parameter values reach the server as values bound to the placeholders. LIKE
          ' wildcards inside those values stay active as pattern characters.
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            ' The typed table is filled with the matching rows, or left empty if nothing matches.
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

    ''' <summary>
    '''  Get a data table using a standard SQL select with a parameter list (Using LIKE comparison on strings)
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data table</returns>
    ''' <remarks>Parameter names must have a leading "@"
    ''' Parameters using strings are compared with LIKE
    ''' Others are compared with =</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                                           ByVal scConnection As SqlClient.SqlConnection, _
                                                           ByVal stTransaction As SqlClient.SqlTransaction, _
                                                           ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPOD_ReceiptEntry
      Try
        ' This is the sorted counterpart of GetDataTableLike. The WHERE clause is built the same
        ' way, and the caller's ORDER BY text is then added.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        For Each spParam In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' As in GetDataTableLike, only a Value that is a String at run time switches the
          ' condition to LIKE.
          If TypeOf spParam.Value Is String Then
            ' For example, @OrderNumber = "PO-1%" produces "[OrderNumber] LIKE @OrderNumber".
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
          Else
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
          End If
        Next
        If liWhere.Count > 0 Then
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        ' The sort clause has to follow the WHERE clause. It is added even when no parameters were
        ' given, so strOrderBy must never be empty here.
        strSQL += " ORDER BY " + strOrderBy
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            ' The result follows the requested sort and is empty rather than Nothing when no row
            ' matches.
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#Region "Data Access Methods - Primary Key"

    ''' <summary>
    '''  Get a data table based on the Primary Key
    ''' </summary>
    ''' <param name="intID">The ID</param>
    ''' <returns>A data table</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                                   ByVal stTransaction As SqlClient.SqlTransaction, _
                                                   ByVal intID As Integer) As clsDtPOD_ReceiptEntry
      Try
        ' The filter is fixed to the ID column, so a single key value selects the row. If no row
        ' has that ID, the returned table is empty.
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          ' AddWithValue infers an Int SQL type from the Integer argument. This overload needs no
          ' naming rules because the placeholder is fixed as @ID.
          sqlCommand.Parameters.AddWithValue("@ID", intID)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            ' The typed table is filled in the same way as in the other GetDataTable methods.
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        ' Errors are wrapped in the same way as in the parameter-list overloads.
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

    ''' <summary>
    '''  Get a data table based on the Primary Key
    ''' </summary>
    ''' <param name="intID">The ID</param>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <returns>A data table</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                                       ByVal scConnection As SqlClient.SqlConnection, _
                                                       ByVal stTransaction As SqlClient.SqlTransaction, _
                                                       ByVal intID As Integer) As clsDtPOD_ReceiptEntry
      Try
        ' The ID filter and the ORDER BY are joined in one string, with ORDER BY placed after the
        ' WHERE as SQL requires. Sorting only changes the order of the rows that share the given
        ' ID.
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID" + " ORDER BY " + strOrderBy
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          ' The key value is bound as a parameter, not written into the SQL text.
          sqlCommand.Parameters.AddWithValue("@ID", intID)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dtReturn As New clsDtPOD_ReceiptEntry
            daAdapter.Fill(dtReturn)
            Return dtReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#Region "Data Access Methods - Get Data Set"

#Region "Data Access Methods - No Parameters"

    ''' <summary>
    '''  Get a data set for the POD_ReceiptEntry table
    ''' </summary>
    ''' <returns>A data set of POD_ReceiptEntry records</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                                                 ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPOD_ReceiptEntry
      Try
        ' The data set methods use the same SELECT as the table methods, so the column list must
        ' stay in step with the typed data set's table definition.
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                                & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            ' A new typed data set is created on each call, so the result holds only rows from
            ' this query.
            Dim dsReturn As New clsDsPOD_ReceiptEntry
            ' The table name argument sends the rows into the data set's table called
            ' POD_ReceiptEntry. If the data set has a table of that name it is filled; otherwise
            ' Fill adds one, so the name must match the typed data set's table.
            daAdapter.Fill(dsReturn, "POD_ReceiptEntry")
            Return dsReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        ' The data set methods report themselves as GetDataSet in the message, but keep the
        ' original exception as InnerException just like the table methods.
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

    ''' <summary>
    '''  Get a data set for the POD_ReceiptEntry table
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <returns>A data set of POD_ReceiptEntry records</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                                     ByVal scConnection As SqlClient.SqlConnection, _
                                                     ByVal stTransaction As SqlClient.SqlTransaction) As clsDsPOD_ReceiptEntry
      Try
        ' As in GetDataTableSort, strOrderBy is added as given. For example, "LineNumber DESC"
        ' yields "... FROM [POD_ReceiptEntry] ORDER BY LineNumber DESC".
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                                & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] ORDER BY " + strOrderBy
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dsReturn As New clsDsPOD_ReceiptEntry
            ' The rows go into the named table in the requested order.
            daAdapter.Fill(dsReturn, "POD_ReceiptEntry")
            Return dsReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#Region "Data Access Methods - List of Parameters"

    ''' <summary>
    '''  Get a data set for the POD_ReceiptEntry table
    ''' </summary>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data set of POD_ReceiptEntry records</returns>
    ''' <remarks>Parameter names must have a leading "@"</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                                                 ByVal stTransaction As SqlClient.SqlTransaction, _
                                                 ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOD_ReceiptEntry
      Try
        ' The WHERE clause is built the same way as in the GetDataTable parameter overload, but
        ' the result is returned inside a data set.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        ' With no parameters, every row of POD_ReceiptEntry is loaded into the data set.
        For Each spParam In aspParams
          ' A name without a leading "@" stops the call before any SQL is sent.
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' "@SyncGuid" becomes "[SyncGuid] = @SyncGuid". Each name must match a column.
          liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
        Next
        If liWhere.Count > 0 Then
          ' Each condition must hold, because they are joined with AND.
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          ' The caller's parameters supply the values for the placeholders written into the WHERE
          ' text.
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dsReturn As New clsDsPOD_ReceiptEntry
            ' The filtered rows are loaded into the POD_ReceiptEntry table of the typed data set.
            daAdapter.Fill(dsReturn, "POD_ReceiptEntry")
            Return dsReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

    ''' <summary>
    '''  Get a data set for the POD_ReceiptEntry table
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data set of POD_ReceiptEntry records</returns>
    ''' <remarks>Parameter names must have a leading "@"</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                                     ByVal scConnection As SqlClient.SqlConnection, _
                                                     ByVal stTransaction As SqlClient.SqlTransaction, _
                                                     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOD_ReceiptEntry
      Try
        ' This is the sorted form of the data set parameter overload. Filtering comes first and
        ' the caller's sort text is added after it.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        For Each spParam In aspParams
          ' The prefix check still guards the column names built below.
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
        Next
        If liWhere.Count > 0 Then
          ' With two parameters, for example, the clause becomes " WHERE [ReceiptID] = @ReceiptID
          ' AND [LineNumber] = @LineNumber".
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        ' ORDER BY has to come after the optional WHERE. An empty strOrderBy makes the statement
        ' invalid, which ends in the wrapped exception.
        strSQL += " ORDER BY " + strOrderBy
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dsReturn As New clsDsPOD_ReceiptEntry
            ' The data set's table receives the rows already sorted by the server.
            daAdapter.Fill(dsReturn, "POD_ReceiptEntry")
            Return dsReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#Region "Data Access Methods - List of Parameters (Like comparison on strings)"

    ''' <summary>
    '''  Get a data set for the POD_ReceiptEntry table (Using LIKE comparison on strings)
    ''' </summary>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data set of POD_ReceiptEntry records</returns>
    ''' <remarks>Parameter names must have a leading "@"
    ''' Paramaters using strings are compared with LIKE
    ''' Others are compared with =</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
                                                     ByVal stTransaction As SqlClient.SqlTransaction, _
                                                     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOD_ReceiptEntry
      Try
        ' The data set version of the LIKE search. String values are matched as patterns and all
        ' other values must be equal.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        For Each spParam In aspParams
          ' The "@" prefix is still required, because the trimmed name becomes the column
          ' reference.
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' A String Value selects LIKE, while any other runtime type, including DBNull, selects
          ' =.
          If TypeOf spParam.Value Is String Then
            ' For example, @Comment = "%damaged%" gives "[Comment] LIKE @Comment" and matches
            ' comments that contain that word anywhere.
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
          Else
            ' Non-string values such as @EntryType = 1 produce "[EntryType] = @EntryType".
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
          End If
        Next
        If liWhere.Count > 0 Then
          ' All the LIKE and = conditions are joined with AND into a single WHERE clause.
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dsReturn As New clsDsPOD_ReceiptEntry
            ' The matching rows land in the POD_ReceiptEntry table inside the returned data set.
            daAdapter.Fill(dsReturn, "POD_ReceiptEntry")
            Return dsReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

    ''' <summary>
    '''  Get a data set for the POD_ReceiptEntry table (Using LIKE comparison on strings)
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort by (ie. "Column1, Column2"); " ORDER BY " is added</param>
    ''' <param name="aspParams">The Parameter List</param>
    ''' <returns>A data set of POD_ReceiptEntry records</returns>
    ''' <remarks>Parameter names must have a leading "@"
    ''' Paramaters using strings are compared with LIKE
    ''' Others are compared with =</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                                         ByVal scConnection As SqlClient.SqlConnection, _
                                                         ByVal stTransaction As SqlClient.SqlTransaction, _
                                                         ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOD_ReceiptEntry
      Try
        ' This is the sorted data set LIKE search, with the same condition rules as GetDataSetLike
        ' followed by the caller's ORDER BY.
        Dim liWhere As New List(Of String)
        Dim spParam As SqlClient.SqlParameter
        Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM]," _
                               & " [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
        For Each spParam In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
          ' As in the other Like variants, the runtime type of Value decides between LIKE and =.
          If TypeOf spParam.Value Is String Then
            ' For example, @Description = "Washer%" with strOrderBy "LineNumber" gives "... WHERE
            ' [Description] LIKE @Description ORDER BY LineNumber".
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
          Else
            liWhere.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
          End If
        Next
        If liWhere.Count > 0 Then
          strSQL += " WHERE " + Join(liWhere.ToArray, " AND ")
        End If
        ' The ORDER BY is added last and unconditionally, so a sort expression must always be
        ' supplied.
        strSQL += " ORDER BY " + strOrderBy
        Using sqlCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          sqlCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
            Dim dsReturn As New clsDsPOD_ReceiptEntry
            ' The sorted rows are loaded into the data set's POD_ReceiptEntry table and returned.
            daAdapter.Fill(dsReturn, "POD_ReceiptEntry")
            Return dsReturn
          End Using
        End Using
      Catch Exp As System.Threading.ThreadAbortException
        Throw
      Catch Exp As Exception
        ' Any failure, such as a bad column name taken from a parameter or an invalid sort
        ' expression, arrives here and is wrapped with the original exception kept inside.
        Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " + Exp.Message, Exp)
      End Try
    End Function

#End Region

#End Region

#End Region

End Class
