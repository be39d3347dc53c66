' Reads rows of the Worksheet_PurchaseOrder table through ADO.NET into the typed table, dataset
' and row classes clsDtWorksheet_PurchaseOrder, clsDsWorksheet_PurchaseOrder and
' clsDrWorksheet_PurchaseOrder. Every function selects the same twelve columns. Each then narrows
' them either by one integer ID bound as @ID or by caller-supplied SqlParameters whose names
' become column names in an AND-joined WHERE clause. The Sort variants pass their ORDER BY text
' through ValidateOrderBy before splicing it into the SQL, and the Like variants compare string
' values with LIKE instead of equality. Every function wraps failures in an ApplicationException
' that names the method, but lets a thread abort pass through unwrapped.
Option Strict On

Imports System.Data.SqlClient
Imports System.Exception
Imports System.Reflection
Imports System.Text
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region "Public Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Guards the free-text sort clause used by every Sort function. It returns normally when the
    ''' text is acceptable and throws otherwise, so each caller must run it before the text is
    ''' concatenated into strSql.
    ''' </summary>
    Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)

        ' Nothing is not checked here, and the caller then leaves the order unspecified.
        If strOrderBy Is Nothing Then Exit Sub

        ' Only column names, each optionally followed by ASC or DESC, pass. "[Price] DESC, [ID]"
        ' is accepted, while anything holding ';', quotes, parentheses or '-' is rejected
        ' before it reaches the SQL text.
        If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

            ' The rejected text is echoed into the message. Every caller invokes this inside its
            ' own Try, so the general handler there wraps this exception again and callers find it
            ' as the InnerException.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

    ''' <summary>
    ''' Returns the typed table holding the rows whose ID equals intID. An ID that matches nothing
    ''' yields an empty table, not Nothing or an error.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal intID As Integer) As clsDtWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder] " _
                   & "WHERE [ID] = @ID"

            ' The Using blocks dispose the command and adapter even when Fill throws. The
            ' connection belongs to the caller and is not disposed here. Fill opens it if it is
            ' closed and closes it again afterwards, leaving an already open connection open.
            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int
                ' parameter and the ID value never enters the SQL text.
                sqlCommand.Parameters.AddWithValue("@ID", intID)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    ' Assigning to the function name sets the return value. If Fill throws, the
                    ' handler below throws instead of returning, so a partly filled table never
                    ' reaches the caller.
                    GetDataTable = New clsDtWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataTable)

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            ' A thread abort is rethrown unchanged so it is not wrapped in the
            ' ApplicationException below.
            Throw

        Catch ex As System.Exception

            ' Any other failure, such as a closed server or a missing column, is reported with the
            ' method and table name prefixed to the original message, and the original exception
            ' is kept as InnerException.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Same single-ID lookup as GetDataTable but with a caller-chosen sort. strOrderBy is validated
    ''' before any SQL is built, so a rejected clause throws before the database is touched.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal intID As Integer) As clsDtWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            ValidateOrderBy(strOrderBy)

            ' When strOrderBy is Nothing or whitespace, the clause becomes ORDER BY (SELECT NULL),
            ' a constant T-SQL expression that imposes no order and keeps the fixed ORDER BY
            ' keyword valid. Nothing gives "... WHERE [ID] = @ID ORDER BY (SELECT NULL)", while
            ' "[Price] DESC" gives "... WHERE [ID] = @ID ORDER BY [Price] DESC".
            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder] " _
                   & "WHERE [ID] = @ID " _
                   & "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddWithValue("@ID", intID)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataTableSort = New clsDtWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataTableSort)

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            ' Failures here, including a clause rejected by ValidateOrderBy, arrive wrapped with
            ' the table name and the original message.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataTable: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Loads every row of the table, with no filter and no ORDER BY, into a new typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSet = New clsDsWorksheet_PurchaseOrder()

                    ' Rows go into the dataset table named "Worksheet_PurchaseOrder", so this name
                    ' has to match the typed table that callers read from the returned dataset.
                    sqlDataAdapter.Fill(GetDataSet, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Whole-table load with a validated sort. A Nothing or blank strOrderBy still emits ORDER BY
    ''' (SELECT NULL), as in the single-ID Sort functions.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String,
                                         ByVal scConnection As SqlClient.SqlConnection) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            ValidateOrderBy(strOrderBy)

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder] " _
                   & "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSetSort = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSetSort, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    ' One name serves both as the bracketed column and as the placeholder in the
                    ' SQL text, so a name without the leading '@' is refused before any SQL is
                    ' run.
                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    ' Trim strips '@' from both ends, so "@StoreID" becomes the column [StoreID].
                    ' The name goes into the SQL text as written, so it must name an existing
                    ' column of the table or the server rejects the query.
                    lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            ' The WHERE keyword is added only when at least one clause exists, so an empty
            ' ParamArray leaves an unfiltered SELECT.
            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' The caller's own SqlParameter objects are attached, so their values and any
                ' SqlDbType the caller set are exactly what the server receives.
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSet = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSet, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Applies the same filter as the ParamArray GetDataSet, followed by an optional sort. Here a
    ''' Nothing or blank strOrderBy adds no ORDER BY at all, rather than the (SELECT NULL) used by
    ''' the unfiltered and single-ID Sort functions.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String,
                                         ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            ' Validation still precedes the concatenation below, so a rejected clause throws
            ' before the command is created or run.
            ValidateOrderBy(strOrderBy)

            ' With strOrderBy "[Price] DESC" and a single @WorksheetID parameter, the text ends
            ' "... WHERE [WorksheetID] = @WorksheetID ORDER BY [Price] DESC".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSetSort = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSetSort, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Works like the ParamArray GetDataSet, but a parameter whose Value is a String is compared
    ''' with LIKE. The caller puts any wildcards into the value itself.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    ' The branch depends on the runtime type of Value. "Bolt%" for
                    ' @ItemDescription yields "[ItemDescription] LIKE @ItemDescription", while the
                    ' Integer 3 for @StoreID yields "[StoreID] = @StoreID". A string without
                    ' wildcards behaves as an exact match, and a Value of Nothing or DBNull is not
                    ' a String, so it takes the equality branch.
                    If TypeOf .Value Is String Then

                        lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)

                    Else

                        lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSetLike = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSetLike, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the optional ORDER BY of the filtered
    ''' GetDataSetSort. A blank sort adds no ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String,
                                         ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    If TypeOf .Value Is String Then

                        lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)

                    Else

                        lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            ' Runs only after the clauses are built, so a parameter missing its '@' is reported
            ' before a bad sort clause is.
            ValidateOrderBy(strOrderBy)

            ' Example: @ItemDescription = "Bolt%" with "[Price]" gives "... WHERE
            ' [ItemDescription] LIKE @ItemDescription ORDER BY [Price]".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSetLikeSort = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSetLikeSort, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Single-ID lookup with the same query text as GetDataTable. It returns the rows inside a
    ''' dataset instead of as the bare typed table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder] " _
                   & "WHERE [ID] = @ID"

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddWithValue("@ID", intID)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSet = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSet, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            ValidateOrderBy(strOrderBy)

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder] " _
                   & "WHERE [ID] = @ID " _
                   & "ORDER BY " & If(String.IsNullOrWhiteSpace(strOrderBy), "(SELECT NULL)", strOrderBy)

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddWithValue("@ID", intID)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetDataSetSort = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetDataSetSort, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataSet: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Runs the same query and fill as GetDataSet(scConnection, intID) and differs only in the
    ''' method name in its error message. Any match sits in the dataset's Worksheet_PurchaseOrder
    ''' table rather than being returned as a single row.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal intID As Integer) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim strSql As String

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder] " _
                   & "WHERE [ID] = @ID"

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddWithValue("@ID", intID)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetRecord = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetRecord, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetRecord: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Uses the same AND-joined equality filtering as the ParamArray GetDataSet. Every matching row
    ''' is loaded, not only the first.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetRecord = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetRecord, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetRecord: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Filters exactly as GetDataSetLike does, with string values compared by LIKE and other values
    ''' by equality, and returns the same dataset type.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsWorksheet_PurchaseOrder
        
        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    If TypeOf .Value Is String Then

                        lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)

                    Else

                        lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Only the placeholder names are spliced into the SQL. The LIKE patterns
                ' themselves travel as parameter values.
                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    GetRecordLike = New clsDsWorksheet_PurchaseOrder()

                    sqlDataAdapter.Fill(GetRecordLike, "Worksheet_PurchaseOrder")

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetRecord: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Reads the whole unfiltered table inside the caller's transaction and returns only its first
    ''' row, or Nothing when the table is empty. The query has no ORDER BY, so the server decides
    ''' which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrWorksheet_PurchaseOrder
        Dim drWorksheet_PurchaseOrder As clsDrWorksheet_PurchaseOrder = Nothing

        Try
            Dim strSql As String

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            ' Passing stTransaction enlists the command in the caller's transaction. SqlClient
            ' refuses to run a command on a connection that has a pending local transaction unless
            ' the command carries that transaction. Nothing may be passed when no transaction is
            ' open.
            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    ' This table exists only to receive the fill for this call. Every row after
                    ' the first is dropped.
                    Using dtWorksheet_PurchaseOrder As New clsDtWorksheet_PurchaseOrder()

                        sqlDataAdapter.Fill(dtWorksheet_PurchaseOrder)

                        If dtWorksheet_PurchaseOrder.Rows.Count > 0 Then

                            ' CType throws if the row is not a clsDrWorksheet_PurchaseOrder, and
                            ' the handler below would wrap that failure like any other.
                            drWorksheet_PurchaseOrder = CType(dtWorksheet_PurchaseOrder.Rows(0), clsDrWorksheet_PurchaseOrder)

                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try

        ' The return is assigned after the Try, so an empty result returns the initial Nothing.
        ' Reaching this line means no exception was raised.
        GetDataRow = drWorksheet_PurchaseOrder
    End Function

    ''' <summary>
    ''' Filtered form of the transactional GetDataRow. The parameters build the same AND-joined
    ''' equality WHERE as GetDataSet, and the first matching row or Nothing is returned. With no
    ''' parameters it behaves like the unfiltered overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrWorksheet_PurchaseOrder
        Dim drWorksheet_PurchaseOrder As clsDrWorksheet_PurchaseOrder = Nothing

        Try
            Dim lstClauses As New System.Collections.Generic.List(Of String)
            Dim strSql As String
            Dim sp As SqlClient.SqlParameter

            strSql = "SELECT [ID], [WorksheetID], [ItemDescription], [QuantityOrdered], [ItemID], [DetailID], " _
                   & "[OrderNumber], [Price], [StoreID], [TaxRate], [DBTimeStamp], [SyncGuid] " _
                   & "FROM [Worksheet_PurchaseOrder]"

            For Each sp In aspParams

                With sp

                    If Not .ParameterName.StartsWith("@") Then

                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)
                    End If

                    lstClauses.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            If lstClauses.Count > 0 Then strSql &= " WHERE " & Join(lstClauses.ToArray, " AND ")

            ' Bound to stTransaction like the other overload, so the lookup sees rows changed
            ' earlier in the same transaction before they are committed.
            Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                sqlCommand.Parameters.AddRange(aspParams)

                Using sqlDataAdapter As New SqlClient.SqlDataAdapter(sqlCommand)

                    Using dtWorksheet_PurchaseOrder As New clsDtWorksheet_PurchaseOrder()

                        sqlDataAdapter.Fill(dtWorksheet_PurchaseOrder)

                        If dtWorksheet_PurchaseOrder.Rows.Count > 0 Then

                            drWorksheet_PurchaseOrder = CType(dtWorksheet_PurchaseOrder.Rows(0), clsDrWorksheet_PurchaseOrder)

                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException

            Throw

        Catch ex As System.Exception

            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetDataRow: Error retrieving data from table ""Worksheet_PurchaseOrder"": " &  ex.Message, ex)

        End Try

        ' Nothing is returned when no row matched, so callers must test for Nothing before reading
        ' any column.
        GetDataRow = drWorksheet_PurchaseOrder
    End Function


#End Region
End Class
