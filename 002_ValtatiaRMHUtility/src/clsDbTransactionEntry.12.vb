' Reads and deletes rows of the TransactionEntry SQL Server table and defines a typed DataTable
' that holds those rows in memory. The Fill methods run a SELECT of 26 columns into a DataSet
' table named "TransactionEntry", either by a single ID or by a filter built from SqlParameter
' names. The Delete methods remove rows by ID or by such a filter. Depending on the overload, they
' use a connection opened from g_strConnectionString, a caller-supplied connection, or a
' connection plus transaction. Any failure, apart from a thread abort, is rethrown as an
' ApplicationException that carries the original as its inner exception. The nested table class
' keeps one cached DataColumn field per column, and InitVars must refresh those fields whenever
' the table's column set is created or copied.
Option Explicit On
Option Strict Off

Imports System.Data.SqlClient
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbTransactionEntry

#Region "Generated Database Access Methods"
#Region "public Fill methods"
    Friend Shared Sub FillLikeSort(ByVal dsDataSet As DataSet, ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstParts As New List(Of String)

            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry]"
            For Each spParam In aspParams
                ' This exception is thrown inside the Try, so the general Catch below rewraps it
                ' with the "Error retrieving data" prefix. It is raised before any command is
                ' created, so nothing reaches the database.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A value of Nothing or DBNull is not a String, so such parameters take the "="
                ' branch.
                If TypeOf (spParam.Value) Is String Then
                    ' Trim removes '@' from both ends of the name, so "@ItemID" becomes the column
                    ' "[ItemID]".
                    lstParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE clause, and every row of the table is selected,
            ' in the given order.
            If lstParts.Count > 0 Then
                strSQL &= " WHERE " & Join(lstParts.ToArray, " AND ")
            End If
            strSQL &= " ORDER BY " & strOrderBy

            ' The command joins the caller's transaction, which must belong to scConnection. With
            ' a closed connection and no transaction, the adapter's Fill opens the connection and
            ' closes it again itself.
            Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                ' The parameter objects are attached as they are. Their names match the
                ' placeholders because the SQL text was built from those same names.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daDataAdapter As SqlDataAdapter = New SqlDataAdapter(cmdCommand)
                    ' Rows are added to the DataSet table "TransactionEntry", which is created if
                    ' it is absent. Rows already in that table are kept, not cleared.
                    daDataAdapter.Fill(dsDataSet, "TransactionEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so callers can still read the
            ' underlying SqlException details.
            Throw New System.ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the row whose ID equals intID. If there is none, the target table gains no rows and no
    ''' error is raised.
    ''' </summary>
    Friend Shared Sub Fill(ByVal dsDataSet As DataSet, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSQL As String

            strSQL = "SELECT [Commission], [Cost], [FullPrice], [StoreID], [ID], [TransactionNumber], [ItemID], [Price], [PriceSource], [Quantity], [SalesRepID], [Taxable], [DetailID], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [SalesTax], [QuantityDiscountID], [ItemType], [ComputedQuantity], [TransactionTime], [IsAddMoney], [VoucherID], [SyncGuid] FROM [TransactionEntry] WHERE [ID] = @ID"
            Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                ' AddWithValue infers the parameter type from the Integer argument.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daDataAdapter As SqlDataAdapter = New SqlDataAdapter(cmdCommand)
                    daDataAdapter.Fill(dsDataSet, "TransactionEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            ' Any SQL or connection error is wrapped the same way as in FillLikeSort, so callers
            ' catch one exception type for both methods.
            Throw New System.ApplicationException("clsDbTransactionEntry.Fill: Error retrieving data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region "public Delete methods"
    ''' <summary>
    ''' Opens and disposes its own connection from g_strConnectionString, so the delete runs outside
    ''' any caller transaction and takes effect immediately. An ID that matches no row deletes
    ''' nothing and raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [TransactionEntry] WHERE [ID] = @ID"
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                    cmdCommand.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count returned here is discarded, so callers cannot tell
                    ' whether a row was actually removed.
                    cmdCommand.ExecuteNonQuery()
                End Using
                ' Close is explicit, and the Using block also disposes the connection if an
                ' exception skips this line.
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.Delete: Error deleting data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns each parameter into an equality test on the column of the same name, joined with AND.
    ''' Unlike FillLikeSort, string values are not matched with LIKE. The connection is opened
    ''' before the names are checked, so a bad name raises its error after opening, and the Using
    ''' block still releases the connection.
    ''' </summary>
    Friend Shared Sub Delete(ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstParts As New List(Of String)

            strSQL = "DELETE FROM [TransactionEntry]"
            Using scConnection As SqlConnection = New SqlConnection(g_strConnectionString)
                scConnection.Open()
                For Each spParam In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    End If
                    lstParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next
                ' Called with no parameters, the statement has no WHERE clause and removes every
                ' row of TransactionEntry.
                If lstParts.Count > 0 Then
                    strSQL &= " WHERE " & Join(lstParts.ToArray, " AND ")
                End If

                Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                    ' Every parameter passed must appear in the WHERE text. That holds here
                    ' because each one produced exactly one condition.
                    cmdCommand.Parameters.AddRange(aspParams)
                    cmdCommand.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.Delete: Error deleting data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the caller's connection, which must already be open, and does not open or close it. No
    ''' transaction is set, so ADO.NET rejects the command if that connection has a pending local
    ''' transaction; the overload taking a SqlTransaction covers that case.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [TransactionEntry] WHERE [ID] = @ID"

            Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.Delete: Error deleting data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same AND-joined equality filter as the other parameter-based Delete, but runs it
    ''' on the caller's open connection. An empty parameter list again deletes all rows.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstParts As New List(Of String)

            strSQL = "DELETE FROM [TransactionEntry]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstParts.Count > 0 Then
                strSQL &= " WHERE " & Join(lstParts.ToArray, " AND ")
            End If

            Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.Delete: Error deleting data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs inside the caller's transaction, so the deletion is committed or rolled back together
    ''' with the caller's other work.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSQL As String
            strSQL = "DELETE FROM [TransactionEntry] WHERE [ID] = @ID"

            Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.Delete: Error deleting data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Combines the equality filter with the caller's transaction. With no parameters, it removes
    ''' every row as part of that transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim lstParts As New List(Of String)

            strSQL = "DELETE FROM [TransactionEntry]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstParts.Count > 0 Then
                strSQL &= " WHERE " & Join(lstParts.ToArray, " AND ")
            End If

            Using cmdCommand As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.Parameters.AddRange(aspParams)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing - we expect this
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbTransactionEntry.Delete: Error deleting data from table ""TransactionEntry"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#End Region

#Region "Generated Typed Table"
    Partial Friend Class clsDtTransactionEntry
        Inherits TypedTableBase(Of clsDrTransactionEntry)

#Region "public Column Property Declarations"
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Column setup in InitClass runs between BeginInit and EndInit, so the table is validated
        ''' only once the schema is complete.
        ''' </summary>
        Public Sub New()
            Me.TableName = "TransactionEntry"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from an existing table; it does not copy columns or rows.
        ''' Case sensitivity, locale and namespace are copied only when they differ from the source
        ''' DataSet's own values, so otherwise the table keeps inheriting them. table.DataSet must
        ''' not be Nothing, or the comparisons fail.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            Me.TableName = table.TableName
            If Not (table.CaseSensitive = table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Used during deserialization. The base class restores the schema and data, and InitVars
        ''' then rebinds the cached column fields to the restored columns.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub
#End Region

#Region "public Column Properties"
        ''' <summary>
        ''' This and the column properties below return whatever InitVars last looked up, so they
        ''' stay valid only while the table's column set matches those names.
        ''' </summary>
        Public ReadOnly Property CommissionColumn() As DataColumn
            Get
                Return m_dcCommission
            End Get
        End Property
        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return m_dcCost
            End Get
        End Property
        Public ReadOnly Property FullPriceColumn() As DataColumn
            Get
                Return m_dcFullPrice
            End Get
        End Property
        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property
        Public ReadOnly Property TransactionNumberColumn() As DataColumn
            Get
                Return m_dcTransactionNumber
            End Get
        End Property
        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return m_dcItemID
            End Get
        End Property
        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return m_dcPrice
            End Get
        End Property
        Public ReadOnly Property PriceSourceColumn() As DataColumn
            Get
                Return m_dcPriceSource
            End Get
        End Property
        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return m_dcQuantity
            End Get
        End Property
        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return m_dcSalesRepID
            End Get
        End Property
        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return m_dcTaxable
            End Get
        End Property
        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return m_dcDetailID
            End Get
        End Property
        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return m_dcComment
            End Get
        End Property
        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property
        Public ReadOnly Property DiscountReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcDiscountReasonCodeID
            End Get
        End Property
        Public ReadOnly Property ReturnReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcReturnReasonCodeID
            End Get
        End Property
        Public ReadOnly Property TaxChangeReasonCodeIDColumn() As DataColumn
            Get
                Return m_dcTaxChangeReasonCodeID
            End Get
        End Property
        Public ReadOnly Property SalesTaxColumn() As DataColumn
            Get
                Return m_dcSalesTax
            End Get
        End Property
        Public ReadOnly Property QuantityDiscountIDColumn() As DataColumn
            Get
                Return m_dcQuantityDiscountID
            End Get
        End Property
        Public ReadOnly Property ItemTypeColumn() As DataColumn
            Get
                Return m_dcItemType
            End Get
        End Property
        Public ReadOnly Property ComputedQuantityColumn() As DataColumn
            Get
                Return m_dcComputedQuantity
            End Get
        End Property
        Public ReadOnly Property TransactionTimeColumn() As DataColumn
            Get
                Return m_dcTransactionTime
            End Get
        End Property
        Public ReadOnly Property IsAddMoneyColumn() As DataColumn
            Get
                Return m_dcIsAddMoney
            End Get
        End Property
        Public ReadOnly Property VoucherIDColumn() As DataColumn
            Get
                Return m_dcVoucherID
            End Get
        End Property
        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return m_dcSyncGuid
            End Get
        End Property
#End Region

#Region "public Property Getters/Setters"
        ''' <summary>
        ''' Returns the number of rows in the Rows collection.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        ''' <summary>
        ''' Casts the indexed row to the typed row class. A row of another type raises
        ''' InvalidCastException, and an index outside 0 to Count-1 raises the usual out-of-range
        ''' error.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTransactionEntry
            Get
                Return CType(Me.Rows(index), clsDrTransactionEntry)
            End Get
        End Property
#End Region

#Region "public Rows collection methods"
        ''' <summary>
        ''' The row should come from this table's NewRow, or Rows.Add rejects it.
        ''' </summary>
        Public Overloads Sub AddTransactionEntryRow(ByVal row As clsDrTransactionEntry)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' Takes every column except DBTimeStamp as an argument. The values are written
        ''' positionally, so the argument order must match the table's column order, the same order
        ''' as the SELECT list and InitVars.
        ''' </summary>
        Public Overloads Function AddTransactionEntryRow(ByVal Commission As Decimal, ByVal Cost As Decimal, ByVal FullPrice As Decimal, ByVal StoreID As Integer, ByVal ID As Integer, ByVal TransactionNumber As Integer, ByVal ItemID As Integer, ByVal Price As Decimal, ByVal PriceSource As Short, ByVal Quantity As Double, ByVal SalesRepID As Integer, ByVal Taxable As Boolean, ByVal DetailID As Integer, ByVal Comment As String, ByVal DiscountReasonCodeID As Integer, ByVal ReturnReasonCodeID As Integer, ByVal TaxChangeReasonCodeID As Integer, ByVal SalesTax As Decimal, ByVal QuantityDiscountID As Integer, ByVal ItemType As Integer, ByVal ComputedQuantity As Double, ByVal TransactionTime As DateTime, ByVal IsAddMoney As Boolean, ByVal VoucherID As Integer, ByVal SyncGuid As Guid) As clsDrTransactionEntry
            Dim drRowResult As clsDrTransactionEntry = CType(Me.NewRow(), clsDrTransactionEntry)
            ' Position 14 is DBTimeStamp. Setting an ItemArray element to Nothing leaves that
            ' column's value unchanged, so the new row keeps the column default there.
            Dim columnValuesArray() As Object = New Object() {Commission, Cost, FullPrice, StoreID, ID, TransactionNumber, ItemID, Price, PriceSource, Quantity, SalesRepID, Taxable, DetailID, Comment, Nothing, DiscountReasonCodeID, ReturnReasonCodeID, TaxChangeReasonCodeID, SalesTax, QuantityDiscountID, ItemType, ComputedQuantity, TransactionTime, IsAddMoney, VoucherID, SyncGuid}
            ' ItemArray converts each value to its column's type and raises an error if one
            ' doesn't fit, before the row is added.
            drRowResult.ItemArray = columnValuesArray
            Me.Rows.Add(drRowResult)
            Return drRowResult
        End Function
#End Region

#Region "public methods"
        ''' <summary>
        ''' The base Clone copies only the schema, using CreateInstance. InitVars then points the
        ''' cached column fields at the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtTransactionEntry = CType(MyBase.Clone, clsDtTransactionEntry)
            cln.InitVars()
            Return cln
        End Function
#End Region

        ''' <summary>
        ''' Base-class copy operations call this, which is why the CType in Clone always succeeds.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtTransactionEntry()
        End Function

#Region "public methods"
        ''' <summary>
        ''' Looks up each column by name. A name missing from Columns leaves its field as Nothing,
        ''' so the matching Column property would then return Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcCommission = MyBase.Columns("Commission")
            Me.m_dcCost = MyBase.Columns("Cost")
            Me.m_dcFullPrice = MyBase.Columns("FullPrice")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcPrice = MyBase.Columns("Price")
            Me.m_dcPriceSource = MyBase.Columns("PriceSource")
            Me.m_dcQuantity = MyBase.Columns("Quantity")
            Me.m_dcSalesRepID = MyBase.Columns("SalesRepID")
            Me.m_dcTaxable = MyBase.Columns("Taxable")
            Me.m_dcDetailID = MyBase.Columns("DetailID")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcDiscountReasonCodeID = MyBase.Columns("DiscountReasonCodeID")
            Me.m_dcReturnReasonCodeID = MyBase.Columns("ReturnReasonCodeID")
            Me.m_dcTaxChangeReasonCodeID = MyBase.Columns("TaxChangeReasonCodeID")
            Me.m_dcSalesTax = MyBase.Columns("SalesTax")
            Me.m_dcQuantityDiscountID = MyBase.Columns("QuantityDiscountID")
            Me.m_dcItemType = MyBase.Columns("ItemType")
            Me.m_dcComputedQuantity = MyBase.Columns("ComputedQuantity")
            Me.m_dcTransactionTime = MyBase.Columns("TransactionTime")
            Me.m_dcIsAddMoney = MyBase.Columns("IsAddMoney")
            Me.m_dcVoucherID = MyBase.Columns("VoucherID")
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub

#End Region

    End Class 'clsDtTransactionEntry

#End Region

End Class
