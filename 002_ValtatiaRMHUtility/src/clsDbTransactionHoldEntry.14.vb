Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " Static Load Methods "
    ''' <summary>
    ''' Fills a DataSet with a sorted list of Entrys for a particular set of fields.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet to be filled.</param>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="stTransaction">SqlTransaction to which the command will be enlisted.</param>
    ''' <param name="aspParams">List of params sorted by performance -> Params count required</param>
    ''' <remarks>Overload 1</remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' With no parameters the WHERE clause is left out, so every row of TransactionHoldEntry is
        ' loaded. Calling with no arguments gives an empty array; passing Nothing explicitly fails
        ' in the loop and is reported as an ApplicationException.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            ' Each parameter becomes one equality test, and the tests are joined with AND. For
            ' example "@StoreID" and "@TransactionHoldID" give "WHERE [StoreID] = @StoreID AND
            ' [TransactionHoldID] = @TransactionHoldID".
            For Each lparam As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so a parameter must be named
                ' after a real column. This check only covers the leading '@'; a wrong column name
                ' fails on the server.
                If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                ' Trim strips '@' from both ends of the name, so "@ItemID" becomes "[ItemID]".
                ' Under the default ANSI_NULLS setting, a DBNull value never matches, because "=
                ' NULL" is never true.
                lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
            Next
            ' The String.Join example: two tests give "A AND B", and one test gives just "A".
            If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter to execute the sql statement.
                Using laAdapter As New SqlDataAdapter(lCommand)

                    ' Fill the DataSet.
                    laAdapter.Fill(dsDataSet, "TransactionHoldEntry")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is never wrapped and reported as a data
            ' error by the general handler below.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is repeated after
            ' the prefix.
            Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub FillSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' Same filter as Fill, followed by an ORDER BY clause.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            For Each lparam As SqlParameter In aspParams
                If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
            Next
            If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())

            ' strOrderBy is inserted after ORDER BY exactly as passed, so it must be valid SQL
            ' ordering text such as "[TransactionHoldID], [ID] DESC". An empty string leaves
            ' "ORDER BY" with nothing after it, and the statement fails.
            lsSql = lsSql & " ORDER BY " & strOrderBy

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter to execute the sql statement.
                Using laAdapter As New SqlDataAdapter(lCommand)

                    ' Fill the DataSet.
                    laAdapter.Fill(dsDataSet, "TransactionHoldEntry")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " Static Fill Methods "
    ''' <summary>
    ''' Fills a DataSet with a list of Entrys for a particular set of fields
    ''' using a LIKE comparision for strings and an = comparision for everything else.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet to be filled.</param>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="stTransaction">SqlTransaction to which the command will be enlisted.</param>
    ''' <param name="aspParams">List of params sorted by performance -> Params count required</param>
    ''' <remarks>Overload 1</remarks>
    Friend Shared Sub FillLike(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' Same as Fill, except that string values are compared with LIKE.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            For Each lparam As SqlParameter In aspParams
                If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                ' The choice depends on the runtime type of Value. Nothing, DBNull and non-string
                ' values all take the "=" branch.
                If TypeOf lparam.Value Is String Then
                    ' The caller must supply any wildcards in the value. "Gift%" matches
                    ' descriptions that start with "Gift", while "Gift" with no wildcard only
                    ' matches that exact text.
                    lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & lparam.ParameterName)
                Else
                    lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
                End If
            Next
            If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter to execute the sql statement.
                Using laAdapter As New SqlDataAdapter(lCommand)

                    ' Fill the DataSet.
                    laAdapter.Fill(dsDataSet, "TransactionHoldEntry")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a DataSet with a sorted list of Entrys for a particular set of fields
    ''' using a LIKE comparision for strings and an = comparision for everything else.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet to be filled.</param>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="stTransaction">SqlTransaction to which the command will be enlisted.</param>
    ''' <param name="aspParams">List of params sorted by performance -> Params count required</param>
    ''' <remarks>Overload 1</remarks>
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' Combines the LIKE filter of FillLike with the ORDER BY rule of FillSort; strOrderBy must
        ' be valid ordering text.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry]"
            For Each lparam As SqlParameter In aspParams
                If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                If TypeOf lparam.Value Is String Then
                    lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & lparam.ParameterName)
                Else
                    lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
                End If
            Next
            If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())
            ' Unlike FillSort, this ORDER BY is appended on the line right after the WHERE clause;
            ' the result is the same.
            lsSql = lsSql & " ORDER BY " & strOrderBy

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddRange(aspParams)

                ' Create a SqlDataAdapter to execute the sql statement.
                Using laAdapter As New SqlDataAdapter(lCommand)

                    ' Fill the DataSet.
                    laAdapter.Fill(dsDataSet, "TransactionHoldEntry")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Static Select Methods "
    ''' <summary>
    ''' Fills a DataSet with a the record for a particular primary key.
    ''' </summary>
    ''' <param name="dsDataSet">DataSet to be filled.</param>
    ''' <param name="intID">Identity ID to be selected.</param>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="stTransaction">SqlTransaction to which the command will be enlisted.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        ' Loads at most the rows whose ID equals intID. An ID with no match, such as zero, still
        ' leaves the table present but empty.
        Try
            ' Prepare the sql statement
            Dim lsSql As String = "SELECT [ID], [EntryKey], [StoreID], [TransactionHoldID], [RecallID], [Description], [QuantityPurchased], [QuantityOnOrder], [QuantityRTD], [QuantityReserved], [Price], [FullPrice], [PriceSource], [Comment], [DetailID], [Taxable], [ItemID], [SalesRepID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [VoucherNumber], [VoucherExpirationDate], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [ItemTaxID], [ComponentQuantityReserved], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddWithValue("@ID", intID)

                ' Create a SqlDataAdapter to execute the sql statement.
                Using laAdapter As New SqlDataAdapter(lCommand)

                    ' Fill the DataSet.
                    laAdapter.Fill(dsDataSet, "TransactionHoldEntry")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Fill: Error retrieving data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " Static Delete Methods "
    ''' <summary>
    ''' Deletes a record for a particular primary key.
    ''' </summary>
    ''' <param name="intID">Identity ID to be deleted.</param>
    ''' <remarks>Overload 1</remarks>
    Friend Shared Sub Delete(ByVal intID As Integer)
        ' Opens a separate connection from g_strConnectionString, so this delete runs outside any
        ' caller transaction and takes effect at once. The count of affected rows is ignored, so a
        ' missing ID raises no error.
        Try
            ' Prepare the sql statement
            Dim lsSql As String = "DELETE FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            'Create a SqlConnection to the database
            Using lcnConnection As New SqlClient.SqlConnection(g_strConnectionString)

                ' Open the connection.
                lcnConnection.Open()

                ' Create a SqlCommand to execute the sql statement against the passed connection object.
                Using lCommand As New SqlCommand(lsSql, lcnConnection)
                    ' Add arguments to the command
                    lCommand.Parameters.AddWithValue("@ID", intID)

                    ' Execute the command
                    lCommand.ExecuteNonQuery()
                End Using

                lcnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Delete: Error deleting data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a record for a particular primary key.
    ''' </summary>
    ''' <param name="aspParams">List of params sorted by performance -> Params count required</param>
    ''' <remarks>Overload 2</remarks>
    Friend Shared Sub Delete(ByVal ParamArray aspParams As SqlParameter())
        ' With no parameters no WHERE clause is built, and the statement deletes every row in
        ' TransactionHoldEntry.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "DELETE FROM [TransactionHoldEntry]"

            'Create a SqlConnection to the database
            Using lcnConnection As New SqlClient.SqlConnection(g_strConnectionString)

                ' Open the connection.
                lcnConnection.Open()

                ' Prepare the sql statement
                For Each lparam As SqlParameter In aspParams
                    ' Names are checked only after the connection has opened. A bad name still
                    ' closes the connection, because the Using block disposes it.
                    If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                    lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
                Next
                ' Filters join with AND: a row is deleted only when every given column equals its
                ' parameter.
                If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())

                ' Create a SqlCommand to execute the sql statement against the passed connection object.
                Using lCommand As New SqlCommand(lsSql, lcnConnection)
                    ' Add arguments to the command
                    lCommand.Parameters.AddRange(aspParams)

                    ' Execute the command
                    lCommand.ExecuteNonQuery()
                End Using

                lcnConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Delete: Error deleting data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " Overloads for Transaction support "
#Region " Static SELECT Methods "
    ''' <summary>
    ''' Deletes a record for a particular primary key.
    ''' </summary>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="intID">Identity ID to be deleted.</param>
    ''' <remarks>Overload 3</remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' The command is given no transaction. If scConnection has a pending local transaction,
        ' ADO.NET refuses to run the command; use the overload that takes stTransaction. The
        ' connection must already be open.
        Try
            ' Prepare the sql statement
            Dim lsSql As String = "DELETE FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection)
                ' Add arguments to the command
                lCommand.Parameters.AddWithValue("@ID", intID)

                ' Execute the command
                lCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Delete: Error deleting data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a record for a particular primary key.
    ''' </summary>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="aspParams">List of params sorted by performance -> Params count required</param>
    ''' <remarks>Overload 4</remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter())
        ' The caller owns scConnection and must open it first; this method neither opens nor
        ' closes it. An empty parameter list deletes every row, as in Overload 2.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "DELETE FROM [TransactionHoldEntry]"
            For Each lparam As SqlParameter In aspParams
                If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
            Next
            ' The same AND-joined equality filter as Overload 2, built on the caller's connection.
            If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection)
                ' Add arguments to the command
                lCommand.Parameters.AddRange(aspParams)

                ' Execute the command
                lCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Delete: Error deleting data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " Static Delete Methods "
    ''' <summary>
    ''' Deletes a record for a particular primary key.
    ''' </summary>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="stTransaction">SqlTransaction to which the command will be enlisted.</param>
    ''' <param name="intID">Identity ID to be deleted.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        ' Runs on the caller's open connection and inside stTransaction. The delete becomes
        ' permanent only when the caller commits.
        Try
            ' Prepare the sql statement
            Dim lsSql As String = "DELETE FROM [TransactionHoldEntry] WHERE [ID] = @ID"

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddWithValue("@ID", intID)

                ' Execute the command
                lCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Delete: Error deleting data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a record for a particular primary key.
    ''' </summary>
    ''' <param name="scConnection">Connection object used for retrieving data.</param>
    ''' <param name="stTransaction">SqlTransaction to which the command will be enlisted.</param>
    ''' <param name="aspParams">List of params sorted by performance -> Params count required</param>
    ''' <remarks></remarks>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter())
        ' Deletes every row matching all given column values, within stTransaction. An empty list
        ' removes all rows, and these deletions can still be rolled back by the caller.
        Try
            ' Declare variables
            Dim lsSql As String
            Dim lList As New List(Of String)

            ' Prepare the sql statement
            lsSql = "DELETE FROM [TransactionHoldEntry]"
            For Each lparam As SqlParameter In aspParams
                If lparam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & lparam.ParameterName)
                lList.Add("[" & lparam.ParameterName.Trim(New Char() {"@"c}) & "] = " & lparam.ParameterName)
            Next
            ' Without this WHERE clause the statement has no filter at all.
            If lList.Count > 0 Then lsSql += " WHERE " & String.Join(" AND ", lList.ToArray())

            ' Create a SqlCommand to execute the sql statement against the passed connection object.
            Using lCommand As New SqlCommand(lsSql, scConnection, stTransaction)
                ' Add arguments to the command
                lCommand.Parameters.AddRange(aspParams)

                ' Execute the command
                lCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTransactionHoldEntry.Delete: Error deleting data from table ""TransactionHoldEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region
#End Region

#Region " Inner Class clsDtTransactionHoldEntry "
    Partial Friend Class clsDtTransactionHoldEntry
        Inherits TypedTableBase(Of clsDrTransactionHoldEntry)

        ''' <summary>
        ''' One field per column named in the SELECT lists above. Keep the two lists in step when a
        ''' column is added or removed.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcEntryKey As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcTransactionHoldID As DataColumn
        Private m_dcRecallID As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcQuantityPurchased As DataColumn
        Private m_dcQuantityOnOrder As DataColumn
        Private m_dcQuantityRTD As DataColumn
        Private m_dcQuantityReserved As DataColumn
        Private m_dcPrice As DataColumn
        Private m_dcFullPrice As DataColumn
        Private m_dcPriceSource As DataColumn
        Private m_dcComment As DataColumn
        Private m_dcDetailID As DataColumn
        Private m_dcTaxable As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcSalesRepID As DataColumn
        Private m_dcSerialNumber1 As DataColumn
        Private m_dcSerialNumber2 As DataColumn
        Private m_dcSerialNumber3 As DataColumn
        Private m_dcVoucherNumber As DataColumn
        Private m_dcVoucherExpirationDate As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcDiscountReasonCodeID As DataColumn
        Private m_dcReturnReasonCodeID As DataColumn
        Private m_dcTaxChangeReasonCodeID As DataColumn
        Private m_dcItemTaxID As DataColumn
        Private m_dcComponentQuantityReserved As DataColumn
        Private m_dcTransactionTime As DataColumn
        Private m_dcIsAddMoney As DataColumn
        Private m_dcVoucherID As DataColumn
        Private m_dcSyncGuid As DataColumn

        Public Event TransactionHoldEntryRowChanging As TransactionHoldEntryRowChangeEventHandler
        Public Event TransactionHoldEntryRowChanged As TransactionHoldEntryRowChangeEventHandler
        Public Event TransactionHoldEntryRowDeleting As TransactionHoldEntryRowChangeEventHandler
        Public Event TransactionHoldEntryRowDeleted As TransactionHoldEntryRowChangeEventHandler


#Region " Constructors "
        ''' <summary>
        ''' The table name must match the name used by the Fill methods, "TransactionHoldEntry", so
        ''' that a filled DataSet and this table refer to the same table.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TransactionHoldEntry"
            ' BeginInit and EndInit bracket InitClass, so the setup it performs is applied as a
            ' single initialisation.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only the table-level settings of an existing table. It does not call InitClass or
        ''' InitVars, so the column fields are not assigned by this constructor.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' table must belong to a DataSet; a table with no DataSet fails here with a
            ' NullReferenceException. A setting is copied only when it differs from the DataSet's,
            ' so the others keep being inherited.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Serialization constructor. The base restores the table from info before InitVars runs.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

#End Region

#Region " Properties "
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property EntryKeyColumn() As DataColumn
            Get
                Return Me.m_dcEntryKey
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TransactionHoldIDColumn() As DataColumn
            Get
                Return Me.m_dcTransactionHoldID
            End Get
        End Property

        Public ReadOnly Property RecallIDColumn() As DataColumn
            Get
                Return Me.m_dcRecallID
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property QuantityPurchasedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityPurchased
            End Get
        End Property

        Public ReadOnly Property QuantityOnOrderColumn() As DataColumn
            Get
                Return Me.m_dcQuantityOnOrder
            End Get
        End Property

        Public ReadOnly Property QuantityRTDColumn() As DataColumn
            Get
                Return Me.m_dcQuantityRTD
            End Get
        End Property

        Public ReadOnly Property QuantityReservedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityReserved
            End Get
        End Property

        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.m_dcPrice
            End Get
        End Property

        Public ReadOnly Property FullPriceColumn() As DataColumn
            Get
                Return Me.m_dcFullPrice
            End Get
        End Property

        Public ReadOnly Property PriceSourceColumn() As DataColumn
            Get
                Return Me.m_dcPriceSource
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return Me.m_dcDetailID
            End Get
        End Property

        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return Me.m_dcTaxable
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property

        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return Me.m_dcSalesRepID
            End Get
        End Property

        Public ReadOnly Property SerialNumber1Column() As DataColumn
            Get
                Return Me.m_dcSerialNumber1
            End Get
        End Property

        Public ReadOnly Property SerialNumber2Column() As DataColumn
            Get
                Return Me.m_dcSerialNumber2
            End Get
        End Property

        Public ReadOnly Property SerialNumber3Column() As DataColumn
            Get
                Return Me.m_dcSerialNumber3
            End Get
        End Property

        Public ReadOnly Property VoucherNumberColumn() As DataColumn
            Get
                Return Me.m_dcVoucherNumber
            End Get
        End Property

        Public ReadOnly Property VoucherExpirationDateColumn() As DataColumn
            Get
                Return Me.m_dcVoucherExpirationDate
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property DiscountReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcDiscountReasonCodeID
            End Get
        End Property

        Public ReadOnly Property ReturnReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcReturnReasonCodeID
            End Get
        End Property

        Public ReadOnly Property TaxChangeReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcTaxChangeReasonCodeID
            End Get
        End Property

        Public ReadOnly Property ItemTaxIDColumn() As DataColumn
            Get
                Return Me.m_dcItemTaxID
            End Get
        End Property

        Public ReadOnly Property ComponentQuantityReservedColumn() As DataColumn
            Get
                Return Me.m_dcComponentQuantityReserved
            End Get
        End Property

        Public ReadOnly Property TransactionTimeColumn() As DataColumn
            Get
                Return Me.m_dcTransactionTime
            End Get
        End Property

        Public ReadOnly Property IsAddMoneyColumn() As DataColumn
            Get
                Return Me.m_dcIsAddMoney
            End Get
        End Property

        Public ReadOnly Property VoucherIDColumn() As DataColumn
            Get
                Return Me.m_dcVoucherID
            End Get
        End Property

        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return Me.m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count includes rows marked Deleted until AcceptChanges is called, so this can be
        ''' higher than the number of visible rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The index is a position in Rows, not an ID. An index out of range throws, and the cast
        ''' fails for any row that is not a clsDrTransactionHoldEntry.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTransactionHoldEntry
            Get
                Return CType(Me.Rows(index), clsDrTransactionHoldEntry)
            End Get
        End Property
#End Region

    End Class


#End Region

End Class
