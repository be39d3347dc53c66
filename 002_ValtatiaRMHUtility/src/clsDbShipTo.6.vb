' Reads rows of the ShipTo table through ADO.NET and returns them as a typed table, a typed data
' set or a single typed row. Every query selects the same eighteen columns. The variants differ in
' how they filter: by the integer ID, by caller-supplied SqlParameters turned into an AND-joined
' WHERE list, or not at all. They also differ in whether an ORDER BY is appended. Sort text always
' passes through SafeOrderBy before it reaches the SQL, and the Like variants compare string
' parameters with LIKE instead of equality. Each query method rethrows thread aborts unchanged and
' wraps any other failure in an ApplicationException that keeps the original as its inner
' exception.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Valtatia.Logging


Partial Friend NotInheritable Class clsDbShipTo


    ''' <summary>
    ''' Checks a caller-supplied ORDER BY fragment before it is appended to SQL text, because
    ''' column names and sort directions cannot be passed as parameters. Only a comma-separated
    ''' list of column names, each optionally followed by ASC or DESC, is accepted.
    ''' "[Name] DESC, [City]" passes unchanged, while a semicolon, quote, hyphen or parenthesis
    ''' throws.
    ''' </summary>
    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String

        ' Nothing or blank text gives "(SELECT NULL)", which leaves the order unspecified.
        If String.IsNullOrWhiteSpace(strOrderBy) Then
            Return "(SELECT NULL)"
        End If

        ' The pattern is matched case-insensitively, so lower-case asc or desc passes as well. A
        ' failing fragment throws here, inside each caller's Try block, so callers in this file
        ' rewrap it in their own ApplicationException.
        If Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, cstrOrderByPattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If

        ' The fragment is returned exactly as given, without trimming, quoting or bracketing, so
        ' whatever matched the pattern is concatenated verbatim into the SQL.
        Return strOrderBy

    End Function


    ''' <summary>
    ''' Loads the rows whose ID equals intID into a new clsDtShipTo, ordered by the checked sort
    ''' fragment. Because the filter is on ID, the ORDER BY only changes the result when more than
    ''' one row shares that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtShipTo

        Dim strSQL As String

        Try

            ' Only the ORDER BY text is concatenated. The ID travels as the @ID parameter, so a
            ' value such as 42 never becomes part of the SQL text.
            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                ' AddWithValue with an Integer makes @ID an int parameter. Its name must match the
                ' @ID token in the text exactly, or the server reports an undeclared variable.
                cmdTmp.Parameters.AddWithValue("@ID", intID)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataTableSort = New clsDtShipTo
                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' already open connection is left open.
                    adpTmp.Fill(GetDataTableSort)

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            ' Rethrown unchanged so that the general handler below does not turn a thread abort
            ' into an ApplicationException.
            Throw

        Catch exp As Exception

            ' Any other failure, including a rejected sort fragment from SafeOrderBy, becomes an
            ' ApplicationException. Its message carries the inner message, and its InnerException
            ' keeps the original type and stack.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function


    ''' <summary>
    ''' Reads the whole ShipTo table with no filter and no ORDER BY, so row order is whatever the
    ''' server returns.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsShipTo

        Dim strSQL As String

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSet = New clsDsShipTo

                    ' Passing "ShipTo" as the source table name makes Fill load the rows into the
                    ' DataSet table of that name, creating that table if the data set has none.
                    adpTmp.Fill(GetDataSet, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Like the unfiltered GetDataSet, but the whole table is sorted by the checked fragment. A
    ''' blank fragment leaves the order unspecified.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsShipTo

        Dim strSQL As String

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] ORDER BY " & SafeOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSetSort = New clsDsShipTo

                    adpTmp.Fill(GetDataSetSort, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Builds the WHERE clause from the parameters themselves: each parameter name minus its '@' is
    ''' taken as a ShipTo column and compared for equality with that parameter.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo

        Dim strSQL As String

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            ' An empty ParamArray skips the loop and leaves lsWhere empty, so no WHERE is added
            ' and every row is returned.
            For Each spThis In aspParams

                ' The parameter name doubles as the column name, so the leading '@' is required.
                ' This throw lands in the Catch below and is wrapped a second time.
                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                ' For example, a parameter named "@City" gives "[City] = @City". Trim strips '@'
                ' from both ends, and the remaining name is bracketed unchanged, so it must be an
                ' exact ShipTo column name or the server rejects the query.
                lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)

            Next

            If lsWhere.Count > 0 Then
                ' Two parameters @City and @State yield " WHERE [City] = @City AND [State] =
                ' @State". Join is the Visual Basic string join.
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                ' The caller's SqlParameter objects themselves are attached to this command. A
                ' parameter still held by another command's collection makes AddRange throw an
                ' ArgumentException, which is wrapped below.
                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSet = New clsDsShipTo

                    adpTmp.Fill(GetDataSet, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Combines the equality WHERE list with a checked ORDER BY. The ORDER BY is appended after the
    ''' WHERE clause, as SQL clause order requires.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo

        Dim strSQL As String

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            ' With @State = "WA" and "[City]" as the sort, the text ends " WHERE [State] = @State
            ' ORDER BY [City]".
            strSQL = strSQL & " ORDER BY " & SafeOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSetSort = New clsDsShipTo

                    adpTmp.Fill(GetDataSetSort, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Same as the filtered GetDataSet, except that string-valued parameters are matched with LIKE,
    ''' so the caller's value carries any wildcards.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo

        Dim strSQL As String

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                ' The choice depends on the runtime type of Value. A String "Sm%" on @Name gives
                ' "[Name] LIKE @Name" and matches names starting with Sm. A string without %, _ or
                ' brackets matches as plain text.
                If TypeOf spThis.Value Is String Then
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] LIKE " & spThis.ParameterName)
                Else
                    ' Numbers, dates, GUIDs, Nothing and DBNull are not String values, so they
                    ' fall here and are compared with =.
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)
                End If

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSetLike = New clsDsShipTo

                    adpTmp.Fill(GetDataSetLike, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' The LIKE filter of GetDataSetLike followed by the checked ORDER BY of GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo

        Dim strSQL As String

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                If TypeOf spThis.Value Is String Then
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] LIKE " & spThis.ParameterName)
                Else
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)
                End If

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            ' The sort is appended only after the whole WHERE list is built, so the clause order
            ' holds however many parameters are given.
            strSQL = strSQL & " ORDER BY " & SafeOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSetLikeSort = New clsDsShipTo

                    adpTmp.Fill(GetDataSetLikeSort, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function


    ''' <summary>
    ''' Returns a data set holding the rows with the given ID. An unknown ID yields an empty ShipTo
    ''' table rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsShipTo

        Dim strSQL As String

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddWithValue("@ID", intID)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSet = New clsDsShipTo

                    adpTmp.Fill(GetDataSet, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Same ID query with a checked ORDER BY appended directly after the WHERE.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsShipTo

        Dim strSQL As String

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddWithValue("@ID", intID)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetDataSetSort = New clsDsShipTo

                    adpTmp.Fill(GetDataSetSort, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet(scConnection, intID) and returns the whole data set,
    ''' not a single row. Callers read the row from its ShipTo table and must handle zero rows.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsShipTo

        Dim strSQL As String

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddWithValue("@ID", intID)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetRecord = New clsDsShipTo

                    adpTmp.Fill(GetRecord, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Same equality WHERE building as the filtered GetDataSet. The result is a data set that may
    ''' hold several matches.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo

        Dim strSQL As String

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetRecord = New clsDsShipTo

                    adpTmp.Fill(GetRecord, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' LIKE-for-strings counterpart of the filtered GetRecord. A pattern such as "%Street%" can
    ''' match many rows, and all of them are returned.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo

        Dim strSQL As String

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                If TypeOf spThis.Value Is String Then
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] LIKE " & spThis.ParameterName)
                Else
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)
                End If

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSQL, scConnection)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    GetRecordLike = New clsDsShipTo

                    adpTmp.Fill(GetRecordLike, "ShipTo")

                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function


    ''' <summary>
    ''' Returns the first row of an unfiltered, unordered read of ShipTo, or Nothing when the table
    ''' is empty. No ORDER BY is given, so which row comes first is not defined.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrShipTo

        Dim strSQL As String

        Dim drTmp As clsDrShipTo = Nothing

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            ' The command is bound to stTransaction. SqlCommand refuses to run on a connection
            ' with a pending local transaction unless its Transaction is set to it, so callers
            ' inside a transaction must pass it. Nothing is accepted when none is open.
            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    ' The temporary table is disposed at End Using, but the row taken from it
                    ' stays referenced through drTmp and is what the method returns.
                    Using dtTmp As New clsDtShipTo

                        adpTmp.Fill(dtTmp)

                        If dtTmp.Rows.Count > 0 Then
                            ' Rows after the first are dropped. The cast succeeds only if the
                            ' filled row is a clsDrShipTo; otherwise the InvalidCastException is
                            ' wrapped below.
                            drTmp = CType(dtTmp.Rows(0), clsDrShipTo)
                        End If

                    End Using

                End Using

            End Using

            ' drTmp is still Nothing when no row was read, so callers must check for Nothing
            ' before using the result.
            GetDataRow = drTmp

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' Uses the same equality WHERE building as the filtered GetDataSet, but runs inside the
    ''' caller's transaction and returns only the first matching row, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrShipTo

        Dim strSQL As String

        Dim drTmp As clsDrShipTo = Nothing

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    Using dtTmp As New clsDtShipTo

                        adpTmp.Fill(dtTmp)

                        If dtTmp.Rows.Count > 0 Then
                            ' Several matches are possible when the parameters do not pin down a
                            ' unique row. Only the first is kept, in server order.
                            drTmp = CType(dtTmp.Rows(0), clsDrShipTo)
                        End If

                    End Using

                End Using

            End Using

            GetDataRow = drTmp

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function

    ''' <summary>
    ''' LIKE-for-strings counterpart of the filtered GetDataRow, run inside the caller's
    ''' transaction. It returns the first match or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrShipTo

        Dim strSQL As String

        Dim drTmp As clsDrShipTo = Nothing

        Dim lsWhere As New List(Of String)

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"

            Dim spThis As SqlParameter

            For Each spThis In aspParams

                If Not spThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
                End If

                If TypeOf spThis.Value Is String Then
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] LIKE " & spThis.ParameterName)
                Else
                    lsWhere.Add("[" & spThis.ParameterName.Trim(CType("@", Char())) & "] = " & spThis.ParameterName)
                End If

            Next

            If lsWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lsWhere.ToArray(), " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)

                cmdTmp.Parameters.AddRange(aspParams)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    Using dtTmp As New clsDtShipTo

                        adpTmp.Fill(dtTmp)

                        If dtTmp.Rows.Count > 0 Then
                            ' With a pattern such as "A%", many rows may match and only the first
                            ' returned by the server is kept.
                            drTmp = CType(dtTmp.Rows(0), clsDrShipTo)
                        End If

                    End Using

                End Using

            End Using

            GetDataRowLike = drTmp

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function


    ''' <summary>
    ''' Reads the row with the given ID inside the caller's transaction. It returns Nothing when no
    ''' row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrShipTo

        Dim strSQL As String

        Dim drTmp As clsDrShipTo = Nothing

        Try

            strSQL = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"

            Using cmdTmp As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The ID is passed as an int parameter, as in the other ID queries, so the SQL
                ' text stays constant for every ID.
                cmdTmp.Parameters.AddWithValue("@ID", intID)

                Using adpTmp As New SqlDataAdapter(cmdTmp)

                    Using dtTmp As New clsDtShipTo

                        adpTmp.Fill(dtTmp)

                        If dtTmp.Rows.Count > 0 Then
                            drTmp = CType(dtTmp.Rows(0), clsDrShipTo)
                        End If

                    End Using

                End Using

            End Using

            GetDataRow = drTmp

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch exp As Exception

            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & exp.Message, exp)

        End Try

    End Function


End Class
