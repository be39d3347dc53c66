' Reads rows of the SupplierList table through ADO.NET and returns them as a typed data set
' (clsDsSupplierList), a typed data table (clsDtSupplierList) or a single typed row
' (clsDrSupplierList). The data-set methods build and dispose their own connection from
' g_strConnectionString; the data-table and data-row methods run on a connection the caller passes
' in, which SqlDataAdapter.Fill opens and closes itself if it arrives closed and otherwise leaves
' open. The parameter-driven methods turn each SqlParameter name, minus its '@', into a bracketed
' column condition, joining the conditions with AND. The "Like" variants use LIKE for String
' values and = for anything else, while the others always use =. Any failure other than a thread
' abort is rethrown as an ApplicationException that carries the original as its inner exception.
Partial Friend NotInheritable Class clsDbSupplierList
#Region "Class Level Methods and Properties"

#Region "GetDataSet Methods and Functions"
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                ' The column name is derived from the parameter name, so the '@' is needed both as
                ' the SQL placeholder and as the prefix that gets stripped. A bad name throws
                ' before any connection is opened.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Only values that are actually String objects get LIKE. Numbers, GUIDs, DBNull
                ' and Nothing all fail this test and fall through to an equality comparison.
                If TypeOf spParameter.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@ItemID" becomes [ItemID].
                    ' The caller's value is used unchanged as the pattern, so a string without %
                    ' or _ behaves like an exact match.
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParameter.ParameterName)
                Else
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
                End If
            Next spParameter
            ' Conditions are only ever combined with AND, so a row must satisfy every parameter.
            ' When the array is empty, no WHERE clause is added at all.
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            ' ORDER BY has to come after the WHERE clause, which is why it is appended only once
            ' the filter text is complete.
            strSql &= " ORDER BY " & strOrderBy
            ' The connection belongs to this call alone. The Using blocks dispose the connection,
            ' command and adapter even though Return leaves from inside them.
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' The caller's own SqlParameter objects are attached, not copies, so their
                    ' names must match the placeholders written into the WHERE text above. A
                    ' parameter that another command's collection still holds is rejected here.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Dim dtsTemp As New clsDsSupplierList
                        ' The source table name "SupplierList" is what directs Fill's rows into
                        ' the matching typed table of clsDsSupplierList.
                        sdaAdapter.Fill(dtsTemp, "SupplierList")
                        Return dtsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            ' The wrapped message names the table and keeps the original exception as
            ' InnerException, so callers can still inspect the underlying SqlException.
            Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Looks up rows by ID and returns them in a new data set. When no row matches, the
    ''' SupplierList table is empty and the data set itself is still returned, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' AddWithValue infers an Int parameter type from the Integer argument, so the
                    ' ID is compared as a number.
                    scmCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Dim dtsTemp As New clsDsSupplierList
                        sdaAdapter.Fill(dtsTemp, "SupplierList")
                        Return dtsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataSet, with strOrderBy appended as raw SQL after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scmCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Dim dtsTemp As New clsDsSupplierList
                        sdaAdapter.Fill(dtsTemp, "SupplierList")
                        Return dtsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same statement and returns the same shape as GetDataSet(intID). Only the method
    ''' name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    scmCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Dim dtsTemp As New clsDsSupplierList
                        sdaAdapter.Fill(dtsTemp, "SupplierList")
                        ' The new data set is created inside the Using blocks, but it is the
                        ' returned object and outlives the disposed adapter and connection.
                        Return dtsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Unlike the Like variants, there is no type test here, so every condition is an
                ' equality.
                sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
            Next spParameter
            ' With several parameters the text reads, for example, "[ItemID] = @ItemID AND
            ' [SupplierID] = @SupplierID".
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' Each placeholder written into the WHERE text is bound by the parameter of
                    ' the same name added here.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Dim dtsTemp As New clsDsSupplierList
                        sdaAdapter.Fill(dtsTemp, "SupplierList")
                        Return dtsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Same filter rules as GetDataSetLikeSort (LIKE for strings, = otherwise) but without an ORDER
    ''' BY, so the row order is whatever the server returns.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' The choice between LIKE and = depends on the runtime type of each Value, not on
                ' the column's type.
                If TypeOf spParameter.Value Is String Then
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParameter.ParameterName)
                Else
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
                End If
            Next spParameter
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                    ' Parameters are added only after the SQL text is final. The text and the
                    ' collection must name the same placeholders, or execution fails and is
                    ' wrapped below.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                        Dim dtsTemp As New clsDsSupplierList
                        sdaAdapter.Fill(dtsTemp, "SupplierList")
                        Return dtsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetRecord: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region

#Region "GetDataRow Methods and Functions"
    ''' <summary>
    ''' Reads the whole table on the caller's connection and keeps only the first row, or returns
    ''' Nothing when the table is empty. With no ORDER BY, which row comes first is up to the
    ''' server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrSupplierList
        ' Starting at Nothing is what makes an empty result return Nothing rather than a row.
        Dim drTemp As clsDrSupplierList = Nothing
        Try
            Const strSql As String = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Filling a typed table, rather than a plain DataTable, lets the first row be
                    ' cast to clsDrSupplierList. A failed cast would surface as the wrapped
                    ' ApplicationException.
                    Using dtTemp As New clsDtSupplierList
                        sdaAdapter.Fill(dtTemp)
                        ' Only Rows(0) is taken and any further rows are discarded. The Count
                        ' check avoids an index error on an empty result.
                        If dtTemp.Rows.Count > 0 Then drTemp = CType(dtTemp.Rows(0), clsDrSupplierList)
                    End Using
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
        ' The return sits after the Try block, so both the no-row and the found-row paths reach
        ' it.
        Return drTemp
    End Function

    ''' <summary>
    ''' Returns the first row in which every named column equals its parameter value, or Nothing if
    ''' none match.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrSupplierList
        Dim drTemp As clsDrSupplierList = Nothing
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' Equality only, so string values are matched exactly here, as in GetRecord.
                sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
            Next spParameter
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The command runs on the caller's connection, so the query joins whatever
                ' transaction state that connection is in. No transaction is assigned here.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Using dtTemp As New clsDtSupplierList
                        sdaAdapter.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then drTemp = CType(dtTemp.Rows(0), clsDrSupplierList)
                    End Using
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
        Return drTemp
    End Function

    ''' <summary>
    ''' Returns the first row matching the same LIKE/= filter as GetRecordLike, or Nothing if no row
    ''' matches. Several rows may match a pattern, but only one is returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrSupplierList
        Dim drTemp As clsDrSupplierList = Nothing
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' A string parameter such as "A%" turns the condition into a pattern match, which
                ' makes several matching rows more likely.
                If TypeOf spParameter.Value Is String Then
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParameter.ParameterName)
                Else
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
                End If
            Next spParameter
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Using dtTemp As New clsDtSupplierList
                        sdaAdapter.Fill(dtTemp)
                        ' When several rows match, the one kept is simply the first the server
                        ' sent, because no sort is applied.
                        If dtTemp.Rows.Count > 0 Then drTemp = CType(dtTemp.Rows(0), clsDrSupplierList)
                    End Using
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
        Return drTemp
    End Function

    ''' <summary>
    ''' Fetches the row with the given ID on the caller's connection, or Nothing when the ID is
    ''' absent.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDrSupplierList
        Dim drTemp As clsDrSupplierList = Nothing
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList] WHERE [ID] = @ID"
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The ID is bound as a parameter value rather than concatenated into the text.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Using dtTemp As New clsDtSupplierList
                        sdaAdapter.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then drTemp = CType(dtTemp.Rows(0), clsDrSupplierList)
                    End Using
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
        Return drTemp
    End Function

#End Region

#Region "GetDataTable Methods and Functions"
    ''' <summary>
    ''' Returns every SupplierList row, unfiltered and unsorted, in a new typed table. An empty
    ''' table yields a table with zero rows, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTemp As New clsDtSupplierList
                    ' Fill uses the caller's connection and, per SqlDataAdapter, opens and
                    ' recloses it only if it was closed on entry.
                    sdaAdapter.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Whole table with strOrderBy appended as raw SQL. Note that the sort text comes first in this
    ''' method's argument list, before the connection.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]" & " ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTemp As New clsDtSupplierList
                    sdaAdapter.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Table of all rows where every named column equals its parameter value. An empty parameter
    ''' array returns the full table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
            Next spParameter
            ' The WHERE clause is added only when at least one condition was built, so a bare
            ' SELECT remains valid.
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTemp As New clsDtSupplierList
                    sdaAdapter.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
            Next spParameter
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            ' This append must follow the WHERE append, because SQL requires WHERE before ORDER
            ' BY.
            strSql &= " ORDER BY " & strOrderBy
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' The parameters cover only the WHERE placeholders. The sort text carries no
                ' parameters.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTemp As New clsDtSupplierList
                    sdaAdapter.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Table of all rows matching the LIKE/= filter, where strings are treated as patterns,
    ''' unsorted. No parameters returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtSupplierList
        Try
            Dim strSql As String
            strSql = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], " & _
                "[TaxRate], [SyncGuid] FROM [SupplierList]"
            Dim sllWhere As New List(Of String)
            For Each spParameter As System.Data.SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If
                ' A Nothing value fails this test and falls to the equality branch.
                If TypeOf spParameter.Value Is String Then
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParameter.ParameterName)
                Else
                    sllWhere.Add("[" & spParameter.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParameter.ParameterName)
                End If
            Next spParameter
            ' Conditions joined by AND narrow the result with each parameter added, never widen
            ' it.
            If sllWhere.Count > 0 Then strSql &= " WHERE " & Join(sllWhere.ToArray, " AND ")
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    Dim dtTemp As New clsDtSupplierList
                    ' The typed table is created and filled here and handed to the caller, who
                    ' then owns and must dispose it.
                    sdaAdapter.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch ThEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region
#End Region
End Class
