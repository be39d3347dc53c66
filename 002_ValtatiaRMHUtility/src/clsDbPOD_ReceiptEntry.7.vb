Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry

#Region "Public Shared Methods for retrieving data"

#Region "Return a single record in a DataRow instance"

    ''' <summary>
    ''' Retrieve a single DataRow based on any number of provided parameters. The parameters are expected to be named identically
    ''' to columns in the table, prefixed with "@", and String values will be used in a "LIKE" match in the WHERE condition.
    ''' Nothing will be returned if no records meet the query conditions. If more than one record meets the
    ''' query conditions, the first one is returned.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDrPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                                ByVal ParamArray aspParams() As SqlParameter) As clsDrPOD_ReceiptEntry
        ' Stays Nothing when no row matches, so callers must test for Nothing rather than expect
        ' an empty row.
        Dim drReturn As clsDrPOD_ReceiptEntry = Nothing

        Try
            Dim strSELECT As String
            Dim spParameter As SqlParameter
            Dim listConditions As New List(Of String)

            ' Fill maps result columns to the typed table by name. This column list and
            ' clsDtPOD_ReceiptEntry have to change together, and the same list is repeated in
            ' every method of this class.
            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            ' The name check runs before any SQL is built. Its ApplicationException is caught by
            ' the general Catch below and wrapped again, so callers find the '@' message in
            ' InnerException.
            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then _
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' Trimming the '@' turns "@StoreID" into the column name [StoreID]. The parameter
                ' name must therefore spell a real column of the table, or the server rejects the
                ' statement.
                If TypeOf spParameter.Value Is String Then
                    ' Only a value whose runtime type is String gets LIKE, so % and _ inside it
                    ' act as wildcards. For example, "@Description" with the value "Bolt%" becomes
                    ' "[Description] LIKE @Description" and matches every description that starts
                    ' with Bolt. Numbers, dates, Nothing and DBNull values take the equality
                    ' branch below.
                    listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    ' A DBNull value here gives "[col] = @col" with NULL, which matches no row
                    ' under SQL Server's default ANSI_NULLS behaviour. This method therefore
                    ' cannot select rows where a column is null.
                    listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            ' With no parameters no WHERE is added and every row in the table is read. Conditions
            ' combine only with AND, so OR cannot be expressed.
            If listConditions.Count > 0 Then strSELECT &= " WHERE " & Join(listConditions.ToArray, " AND ")

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                ' AddRange attaches the caller's own SqlParameter objects to this command. ADO.NET
                ' allows a parameter in only one collection at a time, so callers should build new
                ' parameters for each call rather than reuse them across commands.
                scmdSELECT.Parameters.AddRange(aspParams)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    ' The returned row stays attached to this table through its Table property
                    ' after the Using block ends.
                    Using dtReturn As New clsDtPOD_ReceiptEntry
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. An already open connection is left open, so the caller keeps
                        ' control of its state.
                        sdaSELECT.Fill(dtReturn)
                        ' Without ORDER BY the server returns rows in no guaranteed order. When
                        ' several rows match, the row that counts as first can differ from one
                        ' call to the next.
                        If dtReturn.Rows.Count > 0 Then _
                            drReturn = CType(dtReturn.Rows(0), clsDrPOD_ReceiptEntry)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' This clause must stay above the general Catch so that a thread abort leaves as
            ' itself and is not wrapped in ApplicationException.
            Throw
        Catch exError As Exception
            ' Every other failure, whether from the server, the cast or the '@' check, reaches the
            ' caller as ApplicationException with the original exception kept as InnerException.
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        ' Return the DataRow
        Return drReturn
    End Function

    ''' <summary>
    ''' Retrieve a single DataRow based on an ID value. Nothing will be returned if no
    ''' record matches "[ID] = intID".
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDrPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                                ByVal intID As Int32) As clsDrPOD_ReceiptEntry

        Dim drReturn As clsDrPOD_ReceiptEntry = Nothing

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                ' AddWithValue sends @ID as SQL int, inferred from the Int32 argument.
                scmdSELECT.Parameters.AddWithValue("@ID", intID)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    Using dtReturn As New clsDtPOD_ReceiptEntry
                        ' As in GetDataRowLike, Fill opens and closes a closed connection itself
                        ' and leaves an open one open.
                        sdaSELECT.Fill(dtReturn)
                        ' As in GetDataRowLike, any row beyond the first is discarded, and with no
                        ' ORDER BY the choice of first row is not guaranteed.
                        If dtReturn.Rows.Count > 0 Then _
                            drReturn = CType(dtReturn.Rows(0), clsDrPOD_ReceiptEntry)
                    End Using
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataRow: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        ' Return the DataRow
        Return drReturn
    End Function

#End Region

#Region "Return a collection of records in a DataTable instance"

#Region "Get all records"

    ''' <summary>
    ''' Retrieves a set of all records from table POD_ReceiptEntry. An empty DataTable instance will be returned 
    ''' if no data is retrieved.
    ''' </summary>
    ''' <returns>A DataTable instance containing the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtPOD_ReceiptEntry
        ' Assigned only inside the Try. Any failure before the assignment leaves the method by
        ' throwing, so the Return below never sees it unset.
        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)

                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    ' The new table is not in a Using block because it is returned; the caller
                    ' owns it and is responsible for disposing it. An empty result still yields a
                    ' table, with zero rows.
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieves a set of all records from table POD_ReceiptEntry. An empty DataTable instance will be returned 
    ''' if no data is retrieved.
    ''' </summary>
    ''' <returns>A DataTable instance containing the requested data.</returns>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry] ORDER BY " & strOrderBy

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)

                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function

#End Region

#Region "Retrive records based on any number of conditions expressed as SqlParameters"

    ''' <summary>
    ''' Retrieve a set of records based on any number of provided parameters. The parameters are expected to be named identically
    ''' to columns in the table and prefixed with "@". An empty DataTable instance will be returned if no records meet the 
    ''' query conditions.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDtPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String
            Dim spParameter As SqlParameter
            Dim listConditions As New List(Of String)

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then _
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' Unlike the Like methods, every value here is compared with =, strings included,
                ' so % and _ in a string are matched literally.
                listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            If listConditions.Count > 0 Then strSELECT &= " WHERE " & Join(listConditions.ToArray, " AND ")

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                ' The WHERE text and the parameter collection are built from the same objects, so
                ' their names always agree.
                scmdSELECT.Parameters.AddRange(aspParams)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function


    ''' <summary>
    ''' Retrieve a set of records based on any number of provided parameters. The parameters are expected to be named identically
    ''' to columns in the table and prefixed with "@". An empty DataTable instance will be returned if no records meet the 
    ''' query conditions.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDtPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String
            Dim spParameter As SqlParameter
            Dim listConditions As New List(Of String)

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then _
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' No parameters means no WHERE clause, so the sorted result holds every row.
            If listConditions.Count > 0 Then strSELECT &= " WHERE " & Join(listConditions.ToArray, " AND ")

            ' ORDER BY must follow the WHERE clause, so it is appended only after the conditions.
            ' strOrderBy follows the same rules as in the parameterless GetDataTableSort.
            strSELECT &= " ORDER BY " & strOrderBy

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                scmdSELECT.Parameters.AddRange(aspParams)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function

#End Region

#Region "Retrive records based on any number of conditions expressed as SqlParameters using LIKE"

    ''' <summary>
    ''' Retrieve a set of records based on any number of provided parameters. The parameters are expected to be named identically
    ''' to columns in the table, prefixed with "@", and String values will be used in a "LIKE" match in the WHERE condition.
    ''' An empty DataTable instance will be returned if no records meet the 
    ''' query conditions.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDtPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String
            Dim spParameter As SqlParameter
            Dim listConditions As New List(Of String)

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then _
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' Same rule as GetDataRowLike: only String values use LIKE, with % and _ as
                ' wildcards. All other values, DBNull included, use =.
                If TypeOf spParameter.Value Is String Then
                    listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            If listConditions.Count > 0 Then strSELECT &= " WHERE " & Join(listConditions.ToArray, " AND ")

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                scmdSELECT.Parameters.AddRange(aspParams)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve a set of records based on any number of provided parameters. The parameters are expected to be named identically
    ''' to columns in the table, prefixed with "@", and String values will be used in a "LIKE" match in the WHERE condition.
    ''' An empty DataTable instance will be returned if no records meet the query conditions.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDtPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String
            Dim spParameter As SqlParameter
            Dim listConditions As New List(Of String)

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then _
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                If TypeOf spParameter.Value Is String Then
                    listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            If listConditions.Count > 0 Then strSELECT &= " WHERE " & Join(listConditions.ToArray, " AND ")

            ' The sort is appended after the WHERE clause, and strOrderBy must be a complete ORDER
            ' BY list.
            strSELECT &= " ORDER BY " & strOrderBy

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                scmdSELECT.Parameters.AddRange(aspParams)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function
#End Region

#Region "Retrieve a specific record instance by the record ID"

    ''' <summary>
    ''' Retrieve a set of records based on an ID value. An empty DataTable instance will be returned if no
    ''' record matches "[ID] = intID".
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDtPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                                ByVal intID As Int32) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID"

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                ' As in GetDataRow, @ID is sent as SQL int inferred from the Int32 argument.
                scmdSELECT.Parameters.AddWithValue("@ID", intID)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Retrieve a set of records based on an ID value. An empty DataTable instance will be returned if no
    ''' record matches "[ID] = intID".
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDtPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDtPOD_ReceiptEntry

        Dim dtReturn As clsDtPOD_ReceiptEntry

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                scmdSELECT.Parameters.AddWithValue("@ID", intID)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dtReturn = New clsDtPOD_ReceiptEntry
                    sdaSELECT.Fill(dtReturn)

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataTable: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dtReturn
    End Function

#End Region

#End Region

#Region "Return a collection of records in a typed DataSet instance"

#Region "Get all records"

    ''' <summary>
    ''' Retrieves a set of all records from table POD_ReceiptEntry. An empty DataSet object instance will be returned 
    ''' if no data is retrieved.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDsPOD_ReceiptEntry"/> containing the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsPOD_ReceiptEntry

        Dim dsReturn As clsDsPOD_ReceiptEntry

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)

                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    ' The data set is returned to the caller, who owns it and is responsible for
                    ' disposing it.
                    dsReturn = New clsDsPOD_ReceiptEntry
                    ' The table name must match the table defined in clsDsPOD_ReceiptEntry. If no
                    ' table of that name exists, Fill adds a new untyped table and leaves the
                    ' typed one empty.
                    sdaSELECT.Fill(dsReturn, "POD_ReceiptEntry")

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dsReturn
    End Function

    ''' <summary>
    ''' Retrieves a set of all records from table POD_ReceiptEntry. An empty DataSet object instance will be returned 
    ''' if no data is retrieved.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDsPOD_ReceiptEntry"/> containing the requested data.</returns>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection) As clsDsPOD_ReceiptEntry

        Dim dsReturn As clsDsPOD_ReceiptEntry

        Try

            Dim strSELECT As String

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry] ORDER BY " & strOrderBy

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)

                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dsReturn = New clsDsPOD_ReceiptEntry
                    ' Same table-name rule as in GetDataSet; the sort order from strOrderBy is
                    ' kept as the row order in the filled table.
                    sdaSELECT.Fill(dsReturn, "POD_ReceiptEntry")

                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dsReturn
    End Function

#End Region

#Region "Retrieve records based on any number of conditions expressed as SqlParameters"

    ''' <summary>
    ''' Retrieve a set of records based on any number of provided parameters. The parameters are expected to be named identically
    ''' to columns in the table and prefixed with "@". An empty DataSet instance will be returned if no records meet the 
    ''' query conditions.
    ''' </summary>
    ''' <returns>An instance of <see cref="clsDsPOD_ReceiptEntry"/> with the requested data.</returns>
    ''' <exception cref="System.Threading.ThreadAbortException">Rethrown unchanged.</exception>
    ''' <exception cref="System.ApplicationException">Error retrieving data from table "POD_ReceiptEntry". See inner exception.</exception>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_ReceiptEntry

        Dim dsReturn As clsDsPOD_ReceiptEntry

        Try

            Dim strSELECT As String
            Dim spParameter As SqlParameter
            Dim listConditions As New List(Of String)

            strSELECT = "SELECT [ID], [DBTimeStamp], [StoreID], [LinkID], [ReceiptID], [LineNumber], [EntryType], " & _
                "[EntryID], [ItemTaxID], [OrderNumber], [Description], [UOMID], [Quantity], [QtyInvoiced], [QtyPerUOM], [UnitCost], " & _
                "[LineDiscRate], [UnitCostRMS], [UnitCostInv], [OrderEntryID], [InventoryOfflineID], [Comment], [Correction], [BIDPrice], " & _
                "[SyncGuid] FROM [POD_ReceiptEntry]"

            For Each spParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then _
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' As in the parameter form of GetDataTable, strings are compared with =, so % and
                ' _ match literally.
                listConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' No parameters means no WHERE, so the data set receives every row.
            If listConditions.Count > 0 Then strSELECT &= " WHERE " & Join(listConditions.ToArray, " AND ")

            Using scmdSELECT As New SqlCommand(strSELECT, scConnection)
                scmdSELECT.Parameters.AddRange(aspParams)
                Using sdaSELECT As New SqlDataAdapter(scmdSELECT)
                    dsReturn = New clsDsPOD_ReceiptEntry
                    ' Same table-name rule as in GetDataSet; with no parameters every row of the
                    ' table is loaded.
                    sdaSELECT.Fill(dsReturn, "POD_ReceiptEntry")
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New System.ApplicationException("clsDbPOD_ReceiptEntry.GetDataSet: Error retrieving data from table ""POD_ReceiptEntry"": " & _
                exError.Message, exError)
        End Try

        Return dsReturn
    End Function

#End Region

#End Region

#End Region

End Class
