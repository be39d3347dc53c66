' Reads and deletes rows of the ShipTo table through ADO.NET, and declares part of a typed
' DataTable with the same columns. Every Fill variant runs a SELECT over the same eighteen columns
' and loads the result through SqlDataAdapter into the DataSet table named "ShipTo". Sort variants
' append caller-supplied ORDER BY text, and Like variants compare string-valued parameters with
' LIKE. Filtered variants take each WHERE column from a SqlParameter's name, so parameter names
' must match column names. Overloads differ in using the caller's connection, the caller's
' transaction, or a connection they open themselves, and all of them rewrap failures in
' ApplicationException except thread aborts.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo

#Region " Custom Methods "

    ''' <summary>
    ''' Builds a filtered, ordered SELECT on the caller's connection without a transaction. Each
    ''' parameter becomes one condition, and the conditions are joined with AND. With no parameters
    ''' the whole table is returned, sorted. strOrderBy is inserted verbatim after ORDER BY, so it
    ''' must already be valid SQL text such as "[Name] ASC".
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            ' The column list is fixed, so the loaded DataTable always has these eighteen columns
            ' in this order, whatever the filter.
            strSql = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each spParam In aspParams
                ' The column name is derived by stripping '@' from the parameter name. This check
                ' throws before any SQL runs, and the outer Catch then rewraps the error with the
                ' table message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The type test uses the value's runtime type. Nothing and DBNull are not String,
                ' so they take the equality branch.
                If TypeOf spParam.Value Is String Then
                    ' Example: "@City" with value "Spring%" yields "[City] LIKE @City", which
                    ' matches cities starting with Spring. Callers supply their own % or _
                    ' wildcards in the value. Trim removes '@' from both ends of the name.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Example: "@StoreID" with value 3 yields "[StoreID] = @StoreID".
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Without this guard an empty list would leave a dangling " WHERE " and the SQL would
            ' not parse.
            If lstWhere.Count > 0 Then
                ' Conditions follow argument order. For example, @City and @StoreID give " WHERE
                ' [City] LIKE @City AND [StoreID] = @StoreID".
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' ORDER BY must come after WHERE, so it is appended only once the filter is complete.
            strSql = strSql & " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' These same SqlParameter objects must match the placeholders built above. A
                ' SqlParameter can belong to only one parameter collection at a time, so pass new
                ' parameter objects on each call instead of reusing ones from an earlier call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' SqlDataAdapter.Fill opens a closed connection and closes it again
                    ' afterwards, and it leaves an open connection open. Rows are appended to the
                    ' DataSet table "ShipTo", which is created if it is absent, so repeated calls
                    ' add rows again unless the table has a primary key.
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so it is not reported as a data error, and the
            ' catch-all below never wraps it.
            Throw
        Catch ex As Exception
            ' Every other failure, including the parameter-name check, is wrapped here with the
            ' original kept as InnerException. Callers therefore see only ApplicationException
            ' from this method.
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the rows whose [ID] equals intID on the caller's connection. If none match, nothing is
    ''' appended and no error is raised.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters on one ID and still appends ORDER BY. strOrderBy is concatenated verbatim and must
    ''' name ShipTo columns.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every ShipTo row inside the caller's transaction. scConnection must be the
    ''' transaction's own connection, because SqlCommand rejects a transaction that belongs to a
    ''' different connection.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            ' Passing the transaction lets the read see changes the same transaction has made but
            ' not yet committed.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional, unfiltered read with the verbatim ORDER BY text appended.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Equality-only filter run inside a transaction. Unlike the Like variants, string values are
    ''' compared with =, so % and _ in them are matched literally.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: "@CustomerID" with value 42 gives "[CustomerID] = @CustomerID".
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' The placeholders in strSql must correspond one-to-one with aspParams, which holds
            ' because both come from the same loop.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Combines the equality filter of the transactional Fill above with a verbatim ORDER BY.
    ''' </summary>
    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every parameter uses =, whatever its value type.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' Appended after the optional WHERE. With no parameters the result is the whole table
            ' in this order.
            strSql = strSql & " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional LIKE filter without ordering, so row order is whatever SQL Server returns.
    ''' </summary>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same choice as FillLikeSort: only values whose runtime type is String use LIKE.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional LIKE filter followed by the verbatim ORDER BY text.
    ''' </summary>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Mixing types works per parameter. For example, a String "@Zip" uses LIKE while
                ' an Integer "@StoreID" uses =.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' Added after WHERE, because SQL requires that order.
            strSql = strSql & " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the rows with the given ID inside the caller's transaction.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber], [SyncGuid] FROM [ShipTo] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    sdaAdapter.Fill(dsDataSet, "ShipTo")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Fill: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens its own connection from mdlDeclaration.g_strConnectionString, so the delete runs
    ''' outside any caller transaction and commits immediately. An ID with no matching row deletes
    ''' nothing without error, because the affected-row count is not checked.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [ShipTo] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count returned here is discarded.
                    scCommand.ExecuteNonQuery()
                End Using
                ' If ExecuteNonQuery throws, this Close is skipped, but End Using still disposes
                ' the connection.
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Delete: Error deleting data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes with AND-ed equality conditions on its own connection. Called with no parameters, it
    ''' adds no WHERE clause and removes every row of ShipTo.
    ''' </summary>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "DELETE FROM [ShipTo]"
            Using scConnection As New SqlConnection(mdlDeclaration.g_strConnectionString)
                ' The connection is opened before the names are checked, so a bad name still opens
                ' a connection, which the Using block then disposes.
                scConnection.Open()
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    ' Example: @CustomerID = 42 and @StoreID = 3 delete the rows where both
                    ' columns match.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next
                If lstWhere.Count > 0 Then
                    strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
                End If
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Delete: Error deleting data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes on the caller's connection, which must already be open, because ExecuteNonQuery does
    ''' not open it the way the adapter's Fill does.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [ShipTo] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Delete: Error deleting data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes on the caller's open connection. As above, passing no parameters leaves the
    ''' statement without a WHERE clause and clears the table.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "DELETE FROM [ShipTo]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND, so a row is deleted only when every given column
                ' matches.
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Delete: Error deleting data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes inside the caller's transaction, so the removal is undone if the caller rolls back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [ShipTo] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@ID", intID)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Delete: Error deleting data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Transactional delete with one equality condition per parameter. With no parameters every row
    ''' is removed within the transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSql As String
            Dim spParam As SqlParameter
            Dim lstWhere As New List(Of String)
            strSql = "DELETE FROM [ShipTo]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' The transaction must belong to scConnection, and that connection must be open.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Delete: Error deleting data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    Partial Friend Class clsDtShipTo
        Inherits TypedTableBase(Of clsDrShipTo)

#Region " Custom Declarations "

        ''' <summary>
        ''' Each field backs one ...Column property below. The properties return whatever reference
        ''' is stored here, so they return Nothing until the field is assigned.
        ''' </summary>
        Private m_dcAddress As DataColumn
        Private m_dcAddress2 As DataColumn
        Private m_dcCity As DataColumn
        Private m_dcCompany As DataColumn
        Private m_dcCountry As DataColumn
        Private m_dcCustomerID As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcName As DataColumn
        Private m_dcState As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcZip As DataColumn
        Private m_dcID As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcEmailAddress As DataColumn
        Private m_dcPhoneNumber As DataColumn
        Private m_dcFaxNumber As DataColumn
        Private m_dcSyncGuid As DataColumn

        ''' <summary>
        ''' Public row-change events typed with ShipToRowChangeEventHandler. Subscribers attach
        ''' through these declarations.
        ''' </summary>
        Public Event ShipToRowChanging As ShipToRowChangeEventHandler
        Public Event ShipToRowChanged As ShipToRowChangeEventHandler
        Public Event ShipToRowDeleting As ShipToRowChangeEventHandler
        Public Event ShipToRowDeleted As ShipToRowChangeEventHandler

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Names the table "ShipTo", the same name the Fill methods pass to SqlDataAdapter.Fill, so
        ''' a DataSet holding this table receives the loaded rows. BeginInit and EndInit bracket
        ''' InitClass so its setup is applied as one initialization.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "ShipTo"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Copies settings from an existing table. CaseSensitive, Locale and Namespace are set only
        ''' when they differ from the owning DataSet's, which leaves them inherited otherwise.
        ''' table.DataSet is dereferenced, so the source table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            ' Locales are compared through ToString, that is, by culture name.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        ''' <summary>
        ''' Serialization constructor. The base class rebuilds the table from info, and InitVars
        ''' then runs instead of InitClass.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

#End Region

#Region " Custom Properties "

        ''' <summary>
        ''' Each ...Column property returns its stored field unchanged, so callers can index rows by
        ''' DataColumn instead of by a name string.
        ''' </summary>
        Public ReadOnly Property AddressColumn() As DataColumn
            Get
                Return m_dcAddress
            End Get
        End Property

        Public ReadOnly Property Address2Column() As DataColumn
            Get
                Return m_dcAddress2
            End Get
        End Property

        Public ReadOnly Property CityColumn() As DataColumn
            Get
                Return m_dcCity
            End Get
        End Property

        Public ReadOnly Property CompanyColumn() As DataColumn
            Get
                Return m_dcCompany
            End Get
        End Property

        Public ReadOnly Property CountryColumn() As DataColumn
            Get
                Return m_dcCountry
            End Get
        End Property

        Public ReadOnly Property CustomerIDColumn() As DataColumn
            Get
                Return m_dcCustomerID
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return m_dcHQID
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return m_dcName
            End Get
        End Property

        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return m_dcState
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return m_dcZip
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property EmailAddressColumn() As DataColumn
            Get
                Return m_dcEmailAddress
            End Get
        End Property

        Public ReadOnly Property PhoneNumberColumn() As DataColumn
            Get
                Return m_dcPhoneNumber
            End Get
        End Property

#End Region

    End Class

#End Region

End Class
