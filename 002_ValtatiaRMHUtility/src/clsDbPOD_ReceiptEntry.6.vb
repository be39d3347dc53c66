' Reads rows of the POD_ReceiptEntry table, either into the typed data set clsDsPOD_ReceiptEntry
' or as a single typed row. Every query selects the same fixed list of 25 columns. Filtered
' overloads turn each SqlParameter's name, minus its '@', into a column name and join the
' conditions with AND; the Like variants use LIKE where a parameter holds a string. Sorted
' overloads check the caller's sort text with IsSafeOrderBy before appending it after ORDER BY.
' Data set methods open and close their own connection from g_strConnectionString, the GetDataRow
' overloads use a connection the caller passes, and failures other than thread aborts come back as
' ApplicationException wrapping the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

#Region " SELECT Methods "

    ''' <summary>
    ''' Checks that a sort clause only holds column names, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function IsSafeOrderBy(ByVal strOrderBy As String) As Boolean
        ' A missing sort clause is refused rather than treated as "no sort", because each caller
        ' would otherwise append a bare ORDER BY with nothing after it.
        If strOrderBy Is Nothing Then Return False
        ' The pattern needs at least one identifier, so an empty or whitespace-only string fails,
        ' and so does any punctuation other than commas and brackets. For example, "LineNumber
        ' asc, [ID] DESC" matches because IgnoreCase accepts lower-case keywords. "ID ASC DESC"
        ' fails because each name allows one direction, and "ID; x" fails on the semicolon. Names
        ' must start with a letter or underscore, so a column name that starts with a digit or
        ' contains a space would be rejected even inside brackets.
        Return Regex.IsMatch(strOrderBy, "^\s*\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?(\s*,\s*\[?[A-Za-z_][A-Za-z0-9_]*\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set. 
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPOD_ReceiptEntry
        Try
            ' The check runs inside the Try, so a rejected sort surfaces to the caller as an
            ' ApplicationException whose inner exception is this ArgumentException.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            ' Only text that matched IsSafeOrderBy reaches this concatenation, and no WHERE clause
            ' is added, so every row of the table is returned in the requested order.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] ORDER BY " & strOrderBy
            ' The connection is created and disposed per call, so each call gets its own
            ' connection and none is shared between calls.
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsPOD_ReceiptEntry
                        ' Rows go into the data set's table named "POD_ReceiptEntry", and the
                        ' selected column names line up with that table's columns. The function
                        ' name doubles as the return variable, so a Fill failure leaves nothing
                        ' returned and goes to the Catch below.
                        sdaAdapter.Fill(GetDataSetSort, "POD_ReceiptEntry")
                    End Using
                End Using
                ' End Using would also close the connection, including on an exception path where
                ' this line is skipped.
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it isn't wrapped in the ApplicationException
            ' below and keeps its own type for whoever handles it.
            Throw
        Catch expErr As Exception
            ' The original exception is kept as InnerException, and its message is appended, so
            ' the SQL error text survives the wrapping.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            ' Each parameter produces one equality condition. For example, @StoreID and @ReceiptID
            ' give "WHERE [StoreID] = @StoreID AND [ReceiptID] = @ReceiptID". With no parameters
            ' the loop adds nothing and the whole table is read.
            For Each parm As SqlParameter In aspParams
                ' The name is used twice, once stripped as the column name and once whole as the
                ' placeholder, so a name without '@' would not bind to the placeholder; it is
                ' rejected before any SQL runs.
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, so "@ReceiptID" becomes the
                ' bracketed column [ReceiptID]. The column is taken from the parameter name, so
                ' callers must name parameters exactly after table columns.
                asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            ' Join with " AND " means every condition must hold; there is no way to express OR
            ' through these overloads.
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' The same parameter objects whose names built the WHERE text are bound here,
                    ' so the placeholders and values always match one to one.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetDataSet, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            ' The sort text is checked after the WHERE clause is built but before a connection is
            ' opened, so a bad sort fails without touching the database.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            ' ORDER BY must follow WHERE in SQL, which is why it is appended only after the filter
            ' conditions.
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetDataSetSort, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            ' The caller's sort text appears in no message here; only the underlying error's
            ' message is appended.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' The operator is chosen by the runtime type of Value. A string such as "ABC%"
                ' becomes "[Description] LIKE @Description", so the caller supplies any wildcards;
                ' without them LIKE behaves as an exact match apart from pattern characters.
                If TypeOf (parm.Value) Is String Then
                    asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    ' Non-string values, including a Value of Nothing, fall through to plain
                    ' equality. For example, an Integer 5 for @LineNumber gives "[LineNumber] =
                    ' @LineNumber".
                    asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            ' Mixed parameters combine under AND. For example, "@Description" = "Box%" and
            ' "@StoreID" = 3 give "WHERE [Description] LIKE @Description AND [StoreID] =
            ' @StoreID".
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetLike = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetDataSetLike, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' This is the same LIKE-or-equals rule as GetDataSetLike, applied before the sort
                ' is added.
                If TypeOf (parm.Value) Is String Then
                    asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            ' Validation happens after the LIKE conditions are built, and a failure is wrapped
            ' into ApplicationException by the Catch below.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetLikeSort = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetDataSetLikeSort, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPOD_ReceiptEntry
        Try
            ' The ID is passed as a parameter rather than concatenated, so this overload needs no
            ' name checks or sort validation.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetDataSet, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPOD_ReceiptEntry
        Try
            ' The sort is applied to the rows matching one ID; the same IsSafeOrderBy rule holds
            ' as for the unfiltered sort.
            If Not IsSafeOrderBy(strOrderBy) Then Throw New ArgumentException("Invalid sort order: " & strOrderBy)
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetDataSetSort, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set.  Uses parameters to filter on.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPOD_ReceiptEntry
        Try
            ' This runs the same query as GetDataSet(intID) and fills the whole data set rather
            ' than returning a single row; only the method name in the error message differs.
            Dim strSQL As String = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        ' If no row has the given ID, the data set comes back with an empty
                        ' POD_ReceiptEntry table rather than Nothing.
                        GetRecord = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetRecord, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set. 
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Filtering matches GetDataSet with parameters: one equality per parameter, column
                ' taken from the name without '@'.
                asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetRecord, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data set. 
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' As in GetDataSetLike, string values use LIKE and everything else uses equality,
                ' so callers must add their own wildcards.
                If TypeOf (parm.Value) Is String Then
                    asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
                Else
                    asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
                End If
            Next
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsPOD_ReceiptEntry
                        sdaAdapter.Fill(GetRecordLike, "POD_ReceiptEntry")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetRecord: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data row object.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry
        ' Nothing is the result when the query returns no rows; callers must check for it before
        ' using the row.
        GetDataRow = Nothing
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            ' The caller's connection is used and is neither opened nor closed here.
            ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, but
            ' leaves an already open one open.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using DT As New clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry
                        ' Fill loads every row the query returns into the typed table, even though
                        ' only one row is handed back.
                        sdaAdapter.Fill(DT)
                        If DT.Rows.Count > 0 Then
                            ' Only the first row is returned and any others are dropped. With no
                            ' ORDER BY, which row comes first is whatever order the server
                            ' returns. The cast works because the typed table creates rows of the
                            ' typed row class.
                            GetDataRow = DirectCast(DT.Rows(0), clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

    ''' <summary>
    ''' Fetches data from the database and returns it in the form of a data row object.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry
        ' Nothing stays the result when no row matches the filter.
        GetDataRow = Nothing
        Try
            Dim strSQL As String
            Dim asArray As New List(Of String)
            strSQL = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], [EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], [LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], [SyncGuid] FROM [POD_ReceiptEntry]"
            For Each parm As SqlParameter In aspParams
                If Not parm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
                End If
                ' Conditions are built exactly as in GetDataSet, one equality per parameter joined
                ' with AND.
                asArray.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
            Next
            If asArray.Count > 0 Then strSQL &= " WHERE " & Join(asArray.ToArray, " AND ")
            ' The command runs on the caller's connection, so it shares that connection's state
            ' with whatever the caller does before and after.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using DT As New clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry
                        sdaAdapter.Fill(DT)
                        If DT.Rows.Count > 0 Then
                            ' When several rows match, only the first is returned; a filter on a
                            ' column that identifies one row makes the choice unambiguous.
                            GetDataRow = DirectCast(DT.Rows(0), clsDbPOD_ReceiptEntry.clsDrPOD_ReceiptEntry)
                        End If
                    End Using
                End Using
            End Using
        Catch thrErr As Threading.ThreadAbortException
            Throw
        Catch expErr As Exception
            ' Errors are wrapped with the method name GetDataRow, and the original exception is
            ' kept as the inner exception.
            Throw New ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & expErr.Message, expErr)
        End Try
    End Function

#End Region

End Class
