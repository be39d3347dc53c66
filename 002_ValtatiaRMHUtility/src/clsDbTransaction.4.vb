Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTransaction

#Region " DB Methods "

#Region " GetDataRow Methods "

    ' This function returns a Datarow containing the table data.
    ' The function will return the first record with the given primary key.
    Friend Shared Function GetDataRow(ByVal intTransactionNumber As Integer) As _
        clsDbTransaction.clsDrTransaction
        ' Stays Nothing when no row matches, so callers must test for Nothing before using the
        ' result.
        Dim drTransaction As clsDrTransaction = Nothing


        ' Create SQL statement to retrieve data from database
        Dim strSQL As String = _
            "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
            "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
            "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
            "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
            "FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

        ' Retrieve the field data from the database.
        Try
            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()


                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Map parameter to primary key
                    Com.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        Using Dt As New clsDtTransaction()

                            ' Load the DataTable with record(s)
                            DataAdapter.Fill(Dt)

                            ' If we have a record then take it
                            If Not Dt.Rows.Count = 0 Then
                                ' Take the first row in Data Table
                                drTransaction = DirectCast(Dt.Rows(0), clsDrTransaction)
                            End If
                        End Using
                    End Using
                End Using
                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is never wrapped in the ApplicationException
            ' below.
            Throw
        Catch x As Exception
            ' Every other failure, including a failed Open, is rewrapped with the original as
            ' InnerException, so callers see only ApplicationException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataRow: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' The row is not copied out of Dt. The DirectCast above only succeeds if clsDtTransaction
        ' creates its rows as clsDrTransaction.
        Return drTransaction

    End Function

#End Region

#Region " GetDataTable Methods "

#Region " GetDataTable "

    ' This function fills a DataTable with all the records from the table.
    Friend Shared Function GetDataTable() As _
        clsDbTransaction.clsDtTransaction
        ' Assigned only inside the Try. Every failure path throws, so the Return below never sees
        ' it unassigned.
        Dim dtTransaction As clsDtTransaction

        ' Create SQL statement to retrieve data from database
        Dim strSQL As String = _
            "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
            "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
            "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
            "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
            "FROM [Transaction]"

        ' Retrieve the field data from the database.
        Try
            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Create an SqlDataAdapter to retrieve table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Holds every row of the table, with no row limit. An empty table yields an empty
        ' DataTable, not Nothing.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTable With Sorting "

    ' This function fills a DataTable with all the records from the table.
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As _
        clsDbTransaction.clsDtTransaction
        ' CheckOrderBy runs inside the Try below, so a rejected sort clause reaches the caller
        ' wrapped in the ApplicationException with the validation error as InnerException.
        Dim dtTransaction As clsDtTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction] ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Create an SqlDataAdapter to retrieve table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' The message names GetDataTable, so the stack trace is the way to tell which overload
            ' failed.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Rows come back in the order given by strOrderBy.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTable With ParamArray "

    ' This function fills a DataTable with the table records which meet the parameters.
    Friend Shared Function GetDataTable( _
        ByVal ParamArray aspParams() As SqlParameter) As _
        clsDbTransaction.clsDtTransaction
        ' Each SqlParameter becomes one equality condition, joined with AND. With no parameters,
        ' every row is returned.
        Dim dtTransaction As clsDtTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' The same column list as the other overloads, so all of them fill the same
            ' clsDtTransaction shape.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Every name is checked before the connection opens, so a bad name fails without a
            ' database round trip.
            For Each spParam As SqlParameter In aspParams
                ' The name minus its '@' is used as the column name, so it must match a column of
                ' [Transaction] exactly, e.g. "@StoreID".
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Thrown inside the Try, so the caller receives it wrapped in a second
                    ' ApplicationException.
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends. "@StoreID" yields "[StoreID] = @StoreID".
                strSQLwhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam

            ' Add the where clauses
            If strSQLwhere.Count > 0 Then
                ' Two parameters, @StoreID and @CashierID, give " WHERE [StoreID] = @StoreID AND
                ' [CashierID] = @CashierID".
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")

            End If

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Zero matches give an empty table, not Nothing.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTable With ParamArray and OrderBy "

    ''' <summary>
    ''' Same filtering as GetDataTable(ParamArray), followed by a validated ORDER BY. The sort
    ''' string comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As SqlParameter) As _
        clsDbTransaction.clsDtTransaction
        ' Assigned only inside the Try. Every failure path throws before the Return.
        Dim dtTransaction As clsDtTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' The WHERE and ORDER BY parts are appended to this string in that order, as SQL
            ' requires.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Create SQL statement to retrieve data from database
            For Each spParam As SqlParameter In aspParams
                ' The name minus '@' becomes the column name, so it must be an exact column of
                ' [Transaction].
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' Example: "@CustomerID" yields "[CustomerID] = @CustomerID".
                strSQLwhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam

            ' Add the where clauses
            If strSQLwhere.Count > 0 Then
                ' ORDER BY is appended after this, so the WHERE must be complete first.
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")

            End If

            ' Add the order by
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure, whether from validation, CheckOrderBy or the query, and keeps it
            ' as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Filtered rows in the order given by strOrderBy. Empty if none match.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTableLike With ParamArray "

    ' This function fills a DataTable with the table records which meet the parameters.
    ' String parameters will be matched on partial strings
    Friend Shared Function GetDataTableLike( _
        ByVal ParamArray aspParams() As SqlParameter) As _
        clsDbTransaction.clsDtTransaction
        ' String-valued parameters match with LIKE and all others with =. No wildcards are added,
        ' so the caller must put % or _ into the value for a partial match.
        Dim dtTransaction As clsDtTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' The column list is the same as in every other overload.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Names are validated before anything is sent to the server.
            For Each spParam As SqlParameter In aspParams
                ' The name minus '@' becomes the column name, so it must match a column exactly.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' The choice rests on the runtime type of Value alone. A numeric value stored as a
                ' String still goes to LIKE.
                If TypeOf spParam.Value Is String Then
                    ' "@Comment" with value "%refund%" matches any Comment containing "refund". A
                    ' value without % or _ behaves like an exact match.
                    strSQLwhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)
                Else
                    ' DBNull and other non-string values fall through to equality.
                    strSQLwhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Check if we have a where clause
            If strSQLwhere.Count > 0 Then
                ' Conditions are ANDed, so every parameter must match.
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")
            End If

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Zero matches give an empty table, not Nothing.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTableLikeSort with ParamArray "

    ''' <summary>
    ''' LIKE filtering as in GetDataTableLike, then a validated ORDER BY. The sort string comes
    ''' first because a ParamArray must be last.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As SqlParameter) As _
        clsDbTransaction.clsDtTransaction
        ' Assigned only inside the Try. Every failure path throws before the Return.
        Dim dtTransaction As clsDtTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' WHERE and ORDER BY are appended in that order.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Names are validated before the connection opens.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' Only String values get LIKE. The caller supplies any % or _ wildcards in the
                ' value.
                If TypeOf spParam.Value Is String Then
                    ' Example: "@ReferenceNumber" with "AB%" gives "[ReferenceNumber] LIKE
                    ' @ReferenceNumber", matching values starting "AB".
                    strSQLwhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull, use equality.
                    strSQLwhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Check if we have a where clause
            If strSQLwhere.Count > 0 Then
                ' Conditions are ANDed, so all must hold.
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")
            End If

            ' Add the order by
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' A rejected sort clause also arrives here and is wrapped with the original as
            ' InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Filtered, sorted rows. Empty if none match.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTable With Primary Key "

    ' This function returns a DataTable containing the table data
    ' for the given primary key.
    Friend Shared Function GetDataTable( _
        ByVal intTransactionNumber As Integer) As _
        clsDbTransaction.clsDtTransaction
        ' Unlike GetDataRow, this returns a table, which is empty rather than Nothing when the
        ' number is not found.
        Dim dtTransaction As clsDtTransaction

        ' Create SQL statement to retrieve data from database
        Dim strSQL As String = _
            "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
            "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
            "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
            "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
            "FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber"

        ' Retrieve the field data from the database.
        Try

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()


                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Map parameter to primary key
                    Com.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Holds every row with this TransactionNumber, possibly none.
        Return dtTransaction

    End Function

#End Region

#Region " GetDataTable Sort With Primary Key "

    ' This function returns a DataTable containing the table data
    ' for the given primary key.
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal intTransactionNumber As Integer) As _
        clsDbTransaction.clsDtTransaction
        ' The sort is applied after the key filter, so it only orders rows sharing this
        ' TransactionNumber.
        Dim dtTransaction As clsDtTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction] WHERE [TransactionNumber] = @TransactionNumber " & _
                "ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()


                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Map parameter to primary key
                    Com.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataTable to hold returned rows via the dataAdapter.
                        dtTransaction = New clsDtTransaction()

                        ' Load the DataTable with record(s)
                        DataAdapter.Fill(dtTransaction)

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' A rejected sort clause also surfaces here, wrapped.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Zero or more rows, never Nothing on success.
        Return dtTransaction

    End Function

#End Region

#End Region

#Region " GetDataSet Methods "

#Region " GetDataSet "

    ' This function returns a DataSet containing the table data
    Friend Shared Function GetDataSet() As clsDsTransaction

        ' The table is filled under the name "Transaction". If clsDsTransaction has no table of
        ' that name, Fill adds one.
        Dim dsTransaction As clsDsTransaction


        ' Create SQL statement to retrieve data from database
        Dim strSQL As String = _
            "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
            "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
            "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
            "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
            "FROM [Transaction]"

        ' Retrieve the field data from the database.
        Try

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataSet to hold returned rows via the dataAdapter.
                        dsTransaction = New clsDsTransaction()

                        ' Load the DataSet with record(s)
                        DataAdapter.Fill(dsTransaction, "Transaction")

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Holds the entire table, with no row limit.
        Return dsTransaction

    End Function

#End Region

#Region " GetDataSet With Sorting "

    ' This function fills a DataSet with the table records.
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTransaction

        ' CheckOrderBy runs inside the Try, so an invalid clause is reported wrapped.
        Dim dsTransaction As clsDsTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction] ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)


                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataSet to hold returned rows via the dataAdapter.
                        dsTransaction = New clsDsTransaction()

                        ' Load the DataSet with record(s)
                        DataAdapter.Fill(dsTransaction, "Transaction")

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' All rows, sorted by strOrderBy, in the "Transaction" table of the set.
        Return dsTransaction

    End Function

#End Region

#Region " GetDataSet With ParamArray "

    ' This function fills a DataSet with the table records which meet the parameters.
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsTransaction

        ' Equality filtering as in GetDataTable(ParamArray), returned inside a DataSet.
        Dim dsTransaction As clsDsTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' Shares the column list with every other overload.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Every name is validated before the connection opens.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' The name minus '@' becomes the column name. "@BatchNumber" yields "[BatchNumber]
                ' = @BatchNumber".
                strSQLwhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam

            ' Check if we have a where clause
            If strSQLwhere.Count > 0 Then
                ' Conditions are ANDed. No parameters means no WHERE, so every row is returned.
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")

            End If

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataSet to hold returned rows via the dataAdapter.
                        dsTransaction = New clsDsTransaction()

                        ' Load the DataSet with record(s)
                        DataAdapter.Fill(dsTransaction, "Transaction")

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' An empty result still returns the DataSet, with an empty "Transaction" table.
        Return dsTransaction

    End Function

#End Region

#Region " GetDataSet With ParamArray and OrderBy "

    ''' <summary>
    ''' Equality filtering plus a validated ORDER BY, returned inside a DataSet. The sort string
    ''' precedes the ParamArray.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction

        ' Assigned only inside the Try. Every failure path throws before the Return.
        Dim dsTransaction As clsDsTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' WHERE and then ORDER BY are appended in that order.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Names are validated before anything is sent to the server.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)

                End If
                ' The name minus '@' must be an exact column name.
                strSQLwhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next spParam

            ' Check if we have a where clause
            If strSQLwhere.Count > 0 Then
                ' Conditions are ANDed.
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")
            End If

            ' Add the order by
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataSet to hold returned rows via the dataAdapter.
                        dsTransaction = New clsDsTransaction()

                        ' Load the DataSet with record(s)
                        DataAdapter.Fill(dsTransaction, "Transaction")

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' A rejected sort clause is also wrapped here.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Sorted, filtered rows in the "Transaction" table of the set.
        Return dsTransaction

    End Function

#End Region

#Region " GetDataSetLike With ParamArray "

    ' This function returns a DataSet containing the table records 
    ' which are like the given parameters.
    Friend Shared Function GetDataSetLike( _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsTransaction

        ' String values match with LIKE and others with =. The caller supplies any wildcards.
        Dim dsTransaction As clsDsTransaction

        ' Retrieve the field data from the database.
        Try
            ' Create SQL statement to retrieve data from database
            Dim strSQLwhere As New List(Of String)
            ' Shares the column list with every other overload.
            Dim strSQL As String = _
                "SELECT [ShipToID], [StoreID], [TransactionNumber], [BatchNumber], " & _
                "[Time], [CustomerID], [CashierID], [Total], [SalesTax], " & _
                "[Comment], [ReferenceNumber], [DBTimeStamp], [Status], " & _
                "[ExchangeID], [ChannelType], [RecallID], [RecallType], [SyncGuid] " & _
                "FROM [Transaction]"

            ' Names are validated before the connection opens.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & _
                        spParam.ParameterName)
                End If
                ' The choice depends only on the runtime type of Value.
                If TypeOf spParam.Value Is String Then
                    ' Without % or _ in the value, LIKE matches the whole value only.
                    strSQLwhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & _
                        "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull, use equality.
                    strSQLwhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & _
                        "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' Check if we have a where clause
            If strSQLwhere.Count > 0 Then
                ' Conditions are ANDed.
                strSQL &= " WHERE " & _
                    Join(strSQLwhere.ToArray(), " AND ")
            End If

            ' Create a connection to Database
            Using Con As New SqlConnection(g_strConnectionString)

                ' Open connection to database
                Con.Open()

                ' Create SqlCommand object to access database 
                Using Com As New SqlCommand(strSQL, Con)

                    ' Add on parameters
                    Com.Parameters.AddRange(aspParams)

                    ' Create an SqlDataAdapter to retrieve subsidiary table rows
                    Using DataAdapter As New SqlDataAdapter(Com)

                        ' Create a DataSet to hold returned rows via the dataAdapter.
                        dsTransaction = New clsDsTransaction()

                        ' Load the DataSet with record(s)
                        DataAdapter.Fill(dsTransaction, "Transaction")

                    End Using
                End Using

                ' Close connecion to database
                Con.Close()
            End Using
        Catch x As Threading.ThreadAbortException
            ' Keeps an abort from being reported as a data error.
            Throw
        Catch x As Exception
            ' Wraps the failure and keeps the original as InnerException.
            Throw New ApplicationException( _
                "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " & _
                x.Message, x)
        End Try

        ' Empty matches still return the DataSet with an empty "Transaction" table.
        Return dsTransaction

    End Function


#End Region

#End Region

#Region " Order By Check "

    ' Accepts only column names, each with an optional sort direction
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' A name is either a bracketed identifier without inner brackets, which may hold spaces,
        ' or a run of word characters. It may be qualified once with a dot, as in t.[Total].
        Dim strName As String = "(\[[^\[\]]+\]|\w+)(\.(\[[^\[\]]+\]|\w+))?"
        ' Each item may be followed by ASC or DESC. Case is ignored through
        ' RegexOptions.IgnoreCase.
        Dim strItem As String = strName & "(\s+(ASC|DESC))?"
        ' The pattern is anchored at both ends and takes one or more comma-separated items, so
        ' nothing else may appear. "[Time] DESC, StoreID" passes. "Total; Status" and "Total + 1"
        ' fail.
        Dim strPattern As String = "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$"

        ' Nothing is tested as an empty string. That fails, because at least one item is required.
        If Not Regex.IsMatch(If(strOrderBy, String.Empty), strPattern, RegexOptions.IgnoreCase) Then
            ' Callers run this inside their Try, so this exception reaches them as the
            ' InnerException of their own ApplicationException.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If

        ' The input is returned unchanged, including any leading or trailing whitespace the
        ' pattern allows, and is concatenated straight into the SQL.
        Return strOrderBy
    End Function

#End Region

#End Region

End Class
