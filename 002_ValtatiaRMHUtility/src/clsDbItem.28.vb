' Deletes rows from the Item table and reads item lists from it through ADO.NET, returning query
' results as DataTables. Each Delete overload builds one DELETE statement. The first opens and
' closes its own connection from g_strConnectionString; the others run on a connection the caller
' supplies and keeps, some of them inside the caller's transaction. GetItemList and
' GetItemStockReOrderList each open their own connection, fill a DataTable named "Item" and close
' it; the second also adds a computed restock column after filling. The nested clsDtItem is a
' typed table whose column properties return its m_dc fields.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItem

    ''' <summary>
    ''' Deletes the specified record from Item.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameter objects containing the field values to specify for the WHERE clause. Each parameter object must contain a ParameterName property which begins with a '@' character.</param>
    Friend Shared Sub Delete(ByVal ParamArray aspParams() As SqlParameter)

        ' Any failure other than a thread abort is wrapped in an ApplicationException that names
        ' this method and table, with the original exception kept as InnerException.
        Try

            Dim strSQL As String
            ' Collects one equality test per parameter; the tests are joined with AND below.
            Dim strWhere As New List(Of String)
            Dim param As SqlParameter

            strSQL = "DELETE FROM [Item]"

            ' This overload owns its connection, so the Using block disposes it even when the
            ' DELETE or the name check throws.
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()

                For Each param In aspParams
                    ' The column name is taken from the parameter name, so a name without '@'
                    ' can't be turned into a column/placeholder pair and is rejected before
                    ' anything runs.
                    If param.ParameterName.StartsWith("@") = False Then
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                    End If
                    ' Builds "[Column] = @Column" from each name, e.g. "@ItemLookupCode" gives
                    ' "[ItemLookupCode] = @ItemLookupCode"; Trim strips '@' from both ends of the
                    ' name, and the same text serves as the SQL placeholder.
                    strWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                Next

                ' With no parameters no WHERE clause is added, so the statement removes every row
                ' in Item.
                If strWhere.Count > 0 Then
                    ' For parameters @ID and @DepartmentID the statement becomes "DELETE FROM
                    ' [Item] WHERE [ID] = @ID AND [DepartmentID] = @DepartmentID".
                    strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")
                End If

                Using cm As New SqlCommand(strSQL, cn)
                    ' The caller's parameter objects are attached directly, and a SqlParameter may
                    ' belong to only one command's collection, so objects already attached to
                    ' another command are rejected here.
                    cm.Parameters.AddRange(aspParams)

                    ' The affected-row count is discarded; a WHERE clause that matches nothing
                    ' completes without error.
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not wrapped in an ApplicationException
            ' like the other errors.
            Throw
        Catch ex As Exception
            ' The message joins the method and table name with the inner message, and the original
            ' exception is kept as InnerException for callers that need the SqlException details.
            Throw New ApplicationException("clsDbItem.Delete: Error deleting data from table ""Item"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the specified record from Item.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="intID">Integer value to use for the ID field.</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)

        ' Runs on the caller's connection, which must already be open and is left open. No
        ' transaction is set, so this overload can't be used while a local transaction is pending
        ' on that connection; the transaction overloads cover that case.
        Try


            Dim strSQL As String

            ' Deletes at most the rows whose ID equals intID; a missing ID affects no rows and
            ' raises no error.
            strSQL = "DELETE FROM [Item] WHERE [ID] = @ID"

            Using cm As New SqlCommand(strSQL, scConnection)
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cm.Parameters.AddWithValue("@ID", intID)

                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors are wrapped the same way as in the other overloads, so callers see one
            ' exception type from every Delete.
            Throw New ApplicationException("clsDbItem.Delete: Error deleting data from table ""Item"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the specified record from Item.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing the field values to specify for the WHERE clause. Each parameter object must contain a ParameterName property which begins with a '@' character.</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)

        ' Same WHERE building as the self-connecting overload, but on the caller's connection,
        ' which must be open; it is neither opened nor closed here.
        Try

            Dim strSQL As String
            Dim strWhere As New List(Of String)
            Dim param As SqlParameter

            strSQL = "DELETE FROM [Item]"

            ' Each parameter must start with '@'; the first one that doesn't stops the loop, and
            ' nothing is executed.
            For Each param In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                strWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)

            Next

            ' An empty parameter list again means no WHERE clause and a delete of the whole table
            ' on the caller's connection.
            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")
            End If

            Using cm As New SqlCommand(strSQL, scConnection)
                ' The caller's parameter objects become bound to this command, so the same objects
                ' can't be added to another command afterwards.
                cm.Parameters.AddRange(aspParams)

                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.Delete: Error deleting data from table ""Item"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the specified record from Item.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="stTransaction">Database transaction to use.</param>
    ''' <param name="intID">Integer value to use for the ID field.</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)

        ' The DELETE joins stTransaction, so it takes effect only if the caller commits; rolling
        ' back restores the row. Commit, rollback and the connection's lifetime stay with the
        ' caller.
        Try

            Dim strSQL As String

            strSQL = "DELETE FROM [Item] WHERE [ID] = @ID"

            ' The transaction must belong to scConnection; SqlCommand rejects a transaction from a
            ' different connection when it executes.
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.Parameters.AddWithValue("@ID", intID)

                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.Delete: Error deleting data from table ""Item"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the specified record from Item.
    ''' </summary>
    ''' <param name="scConnection">Database connection to use.</param>
    ''' <param name="stTransaction">Database transaction to use.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing the field values to specify for the WHERE clause. Each parameter object must contain a ParameterName property which begins with a '@' character.</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)

        ' Combines the parameter-built WHERE clause with the caller's transaction, so several
        ' deletes can be committed or rolled back as one unit.
        Try

            Dim strSQL As String
            Dim strWhere As New List(Of String)
            Dim param As SqlParameter

            strSQL = "DELETE FROM [Item]"

            ' Each '@Name' parameter becomes a "[Name] = @Name" test; a name without '@' throws
            ' before the command exists, leaving the transaction untouched by this call.
            For Each param In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                strWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)

            Next

            ' No parameters means no WHERE clause: inside the transaction every Item row is
            ' deleted until the caller commits or rolls back.
            If strWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(strWhere.ToArray(), " AND ")
            End If

            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.Parameters.AddRange(aspParams)

                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.Delete: Error deleting data from table ""Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the item list.
    ''' </summary>
    Friend Shared Function GetItemList() As DataTable

        ' Unlike the Delete methods, this method has no separate thread-abort handler; every
        ' exception is wrapped in an ApplicationException.
        Try
            Dim strSQL As String

            ' Reads only the listed columns, so the returned table carries just these ten fields,
            ' not the full clsDtItem schema.
            strSQL = "SELECT [ID], [ItemLookupCode], [Description], [Price], [PriceA], [PriceB], [PriceC], [TaxID], [Taxable], [LastSold]"
            strSQL = strSQL & " FROM [Item]"
            ' Inactive items are left out; the rows come back sorted by lookup code.
            strSQL = strSQL & " WHERE [Inactive] = 0"
            strSQL = strSQL & " ORDER BY [ItemLookupCode]"

            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSQL, cn)
                    Using da As New SqlDataAdapter(cm)
                        ' Assigning to the function name sets the return value; the table is named
                        ' "Item" to match the source table.
                        GetItemList = New DataTable("Item")
                        ' Fill creates the columns from the query's result set and loads every
                        ' row; with no active items the table has columns but no rows.
                        da.Fill(GetItemList)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbItem.GetItemList: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try



    End Function

    ''' <summary>
    ''' Retrieves Items, sold during passed period, with QtyOnHand to be re-ordered by selected suppliers
    ''' </summary>
    Friend Shared Function GetItemStockReOrderList(ByVal dtFrom As Date, ByVal dtTo As Date,
                                                   ByVal lstSupplierID As List(Of Integer)) As DataTable

        ' Builds one SELECT that, for each active item, returns sales quantity in the date range
        ' and total on-hand quantity, optionally limited to chosen suppliers. It then adds a
        ' computed SuggestedRestockLevel column that DataTable evaluates in memory.
        Try
            Dim strSQL As String
            Dim strSupplierIDList As String
            Dim strSuggestedRestockLevel As String

            ' ISNULL turns items with no sales in the range into LastYearQuantity 0, so the
            ' restock expression below never sees a null quantity.
            strSQL = "Select Item.[ID], Item.[ItemLookupCode], Item.[Description], POA_Item.[TaxGroupID], Item.[DepartmentID], " &
                    "ISNULL(t.LastYearQuantity, 0) AS [LastYearQuantity], [idyn].[TotalQtyOnHand]"

            ' The supplier columns come from the SupplierList join added further down under the
            ' same condition; the two tests must stay identical, or the SELECT names a table that
            ' isn't joined.
            If Not lstSupplierID Is Nothing AndAlso lstSupplierID.Count > 0 Then
                strSQL = strSQL & " , SupplierList.[Cost], SupplierList.[ReorderNumber]"
            End If

            strSQL = strSQL & " FROM [Item]"
            ' The derived table t sums TransactionEntry quantities per item. The WHERE on
            ' Transaction.Time drops entries with no matching transaction, so t holds only items
            ' sold in the range. Between includes both @dateFrom and @dateTo.
            strSQL = strSQL & " LEFT OUTER JOIN" &
                " (" &
                " Select Item.[ID], SUM([TransactionEntry].[Quantity]) AS [LastYearQuantity]" &
                " FROM [Item]" &
                " LEFT OUTER JOIN [TransactionEntry] ON [Item].ID = [TransactionEntry].ItemID" &
                " LEFT OUTER JOIN [Transaction] ON [TransactionEntry].TransactionNumber = [Transaction].TransactionNumber " &
                " WHERE [Item].[Inactive]=0 " &
                " AND [Transaction].[Time] Between @dateFrom AND @dateTo" &
                " GROUP BY Item.[ID]" &
                " ) AS t ON Item.[ID] = t.ID "

            ' Sums Quantity over all ItemDynamic rows of an item into TotalQtyOnHand; an item with
            ' no ItemDynamic rows gets NULL here, as no ISNULL is applied.
            strSQL = strSQL & " LEFT OUTER JOIN" &
                " (" &
                " SELECT [ItemID], SUM(Quantity) AS [TotalQtyOnHand] FROM [ItemDynamic]" &
                " GROUP BY [ItemID]" &
                " ) AS [idyn] ON [Item].[ID]=[idyn].ItemID"

            ' POA_Item provides TaxGroupID; items without a POA_Item row keep that column NULL.
            strSQL = strSQL & " LEFT OUTER JOIN POA_Item ON [Item].[ID] = POA_Item.[ID]"
            If Not lstSupplierID Is Nothing AndAlso lstSupplierID.Count > 0 Then
                ' Joins the integer IDs into a comma list, e.g. {3, 7} becomes "3,7" and the
                ' filter reads "IN (3,7)"; only Integer values reach the SQL text.
                strSupplierIDList = String.Join(",", lstSupplierID.ToArray)
                strSQL = strSQL & " LEFT OUTER JOIN SupplierList ON Item.[ID]= SupplierList.[ItemID]"
                ' The filter on SupplierList.SupplierID drops items that have no matching supplier
                ' row, and an item listed under two chosen suppliers appears once per supplier.
                strSQL = strSQL & " WHERE [Item].[Inactive]=0 AND SupplierList.[SupplierID] IN (" & strSupplierIDList & ")"
            Else
                ' Without supplier IDs every active item is returned, including items with no
                ' sales and no supplier rows.
                strSQL = strSQL & " WHERE [Item].[Inactive]=0"
            End If
            strSQL = strSQL & " ORDER BY [Item].[ItemLookupCode]"

            ' This is a DataColumn expression, not SQL, evaluated per row after Fill. It takes a
            ' quarter of LastYearQuantity and rounds it down to a multiple of 3 up to 12, of 6 up
            ' to 48, else of 12. For example, 40 gives 10 and then 9, 100 gives 25 and then 24,
            ' and 400 gives 100 and then 96.
            strSuggestedRestockLevel = "IIF(([LastYearQuantity]/4)<=12, " &
                    "(CONVERT(([LastYearQuantity]/4)/3, System.Int64)*3), " &
                    "IIF(([LastYearQuantity]/4) <= 48 ," &
                    " (CONVERT(([LastYearQuantity]/4)/6, System.Int64)*6)," &
                    "(CONVERT(([LastYearQuantity]/4)/12, System.Int64)*12)))"
            ' Each later line wraps the earlier expression, so its test is checked first. Here a
            ' LastYearQuantity of 4 to 6 gives a fixed level of 3, e.g. 5 gives 3.
            strSuggestedRestockLevel = "IIF(([LastYearQuantity]>=4 AND [LastYearQuantity]<=6), 3, " & strSuggestedRestockLevel & ")"
            ' Items in DepartmentID 164 that sold 3 or fewer get level 1; this test runs before
            ' the quantity rules above.
            strSuggestedRestockLevel = "IIF(([DepartmentID]=164 AND [LastYearQuantity]<=3), 1, " & strSuggestedRestockLevel & ")"
            ' The outermost test: a Description containing "(D" or "(P" gives 0 whatever the
            ' sales. In DataColumn expressions '*' is the LIKE wildcard.
            strSuggestedRestockLevel = "IIF(([Description] LIKE '*(D*' OR [Description] LIKE '*(P*'), 0, " & strSuggestedRestockLevel & ")"

            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSQL, cn)
                    ' The two dates fill @dateFrom and @dateTo inside derived table t. Because
                    ' Between is inclusive and exact, a dtTo at midnight covers only transactions
                    ' at that instant on the last day.
                    cm.Parameters.Add(New SqlParameter("@dateFrom", dtFrom))
                    cm.Parameters.Add(New SqlParameter("@dateTo", dtTo))
                    Using da As New SqlDataAdapter(cm)

                        GetItemStockReOrderList = New DataTable("Item")
                        da.Fill(GetItemStockReOrderList)
                        ' The computed column is added after Fill because its expression refers to
                        ' LastYearQuantity, DepartmentID and Description, which exist only once
                        ' the result set has been loaded. Its values are converted to Integer and
                        ' recomputed whenever those row values change.
                        GetItemStockReOrderList.Columns.Add("SuggestedRestockLevel", GetType(Integer), strSuggestedRestockLevel)
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Exception
            ' Any SQL, fill or expression error, including a bad SuggestedRestockLevel expression,
            ' reaches the caller as this ApplicationException.
            Throw New ApplicationException("clsDbItem.GetItemStockReOrderList: Error retrieving data from table ""Item"": " & ex.Message, ex)
        End Try


    End Function

#Region " Typed DataTable And DataRow "

    ''' <summary>
    ''' Represents the strongly named DataTable class.
    ''' </summary>
    Partial Friend Class clsDtItem
        Inherits System.Data.TypedTableBase(Of clsDrItem)

        ''' <summary>
        ''' BeginInit and EndInit bracket InitClass, so the table is in initialization mode while
        ''' its columns are set up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Item"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, not columns or rows. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the source table's DataSet.
        ''' table.DataSet is read with no check, so the source table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Deserialization path: the base constructor restores the table from the serialized info,
        ''' and then InitVars runs on the result.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        ''' <summary>
        ''' Each column property returns the m_dc field behind it. These accessors do no lookup by
        ''' name, so they return whatever the field holds at that moment.
        ''' </summary>
        Public ReadOnly Property BinLocationColumn() As DataColumn
            Get
                Return Me.m_dcBinLocation
            End Get
        End Property

        Public ReadOnly Property BuydownPriceColumn() As DataColumn
            Get
                Return Me.m_dcBuydownPrice
            End Get
        End Property

        Public ReadOnly Property BuydownQuantityColumn() As DataColumn
            Get
                Return Me.m_dcBuydownQuantity
            End Get
        End Property

        Public ReadOnly Property CommissionAmountColumn() As DataColumn
            Get
                Return Me.m_dcCommissionAmount
            End Get
        End Property

        Public ReadOnly Property CommissionMaximumColumn() As DataColumn
            Get
                Return Me.m_dcCommissionMaximum
            End Get
        End Property

        Public ReadOnly Property CommissionModeColumn() As DataColumn
            Get
                Return Me.m_dcCommissionMode
            End Get
        End Property

        Public ReadOnly Property CommissionPercentProfitColumn() As DataColumn
            Get
                Return Me.m_dcCommissionPercentProfit
            End Get
        End Property

        Public ReadOnly Property CommissionPercentSaleColumn() As DataColumn
            Get
                Return Me.m_dcCommissionPercentSale
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property FoodStampableColumn() As DataColumn
            Get
                Return Me.m_dcFoodStampable
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property ItemNotDiscountableColumn() As DataColumn
            Get
                Return Me.m_dcItemNotDiscountable
            End Get
        End Property

        Public ReadOnly Property LastReceivedColumn() As DataColumn
            Get
                Return Me.m_dcLastReceived
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return Me.m_dcNotes
            End Get
        End Property

        Public ReadOnly Property QuantityCommittedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityCommitted
            End Get
        End Property

        Public ReadOnly Property SerialNumberCountColumn() As DataColumn
            Get
                Return Me.m_dcSerialNumberCount
            End Get
        End Property

        Public ReadOnly Property TareWeightPercentColumn() As DataColumn
            Get
                Return Me.m_dcTareWeightPercent
            End Get
        End Property

        ''' <summary>
        ''' IDColumn is the column that the ID-based Delete overloads match on in the database
        ''' table.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property ItemLookupCodeColumn() As DataColumn
            Get
                Return Me.m_dcItemLookupCode
            End Get
        End Property

        Public ReadOnly Property DepartmentIDColumn() As DataColumn
            Get
                Return Me.m_dcDepartmentID
            End Get
        End Property

        Public ReadOnly Property CategoryIDColumn() As DataColumn
            Get
                Return Me.m_dcCategoryID
            End Get
        End Property

        Public ReadOnly Property MessageIDColumn() As DataColumn
            Get
                Return Me.m_dcMessageID
            End Get
        End Property

        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.m_dcPrice
            End Get
        End Property

        Public ReadOnly Property PriceAColumn() As DataColumn
            Get
                Return Me.m_dcPriceA
            End Get
        End Property

        Public ReadOnly Property PriceBColumn() As DataColumn
            Get
                Return Me.m_dcPriceB
            End Get
        End Property

        Public ReadOnly Property PriceCColumn() As DataColumn
            Get
                Return Me.m_dcPriceC
            End Get
        End Property

        Public ReadOnly Property SalePriceColumn() As DataColumn
            Get
                Return Me.m_dcSalePrice
            End Get
        End Property

        Public ReadOnly Property SaleStartDateColumn() As DataColumn
            Get
                Return Me.m_dcSaleStartDate
            End Get
        End Property

        Public ReadOnly Property SaleEndDateColumn() As DataColumn
            Get
                Return Me.m_dcSaleEndDate
            End Get
        End Property

        Public ReadOnly Property QuantityDiscountIDColumn() As DataColumn
            Get
                Return Me.m_dcQuantityDiscountID
            End Get
        End Property

        Public ReadOnly Property TaxIDColumn() As DataColumn
            Get
                Return Me.m_dcTaxID
            End Get
        End Property

        Public ReadOnly Property ItemTypeColumn() As DataColumn
            Get
                Return Me.m_dcItemType
            End Get
        End Property

        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return Me.m_dcCost
            End Get
        End Property

        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return Me.m_dcQuantity
            End Get
        End Property

        Public ReadOnly Property ReorderPointColumn() As DataColumn
            Get
                Return Me.m_dcReorderPoint
            End Get
        End Property

        Public ReadOnly Property RestockLevelColumn() As DataColumn
            Get
                Return Me.m_dcRestockLevel
            End Get
        End Property

        Public ReadOnly Property TareWeightColumn() As DataColumn
            Get
                Return Me.m_dcTareWeight
            End Get
        End Property

        Public ReadOnly Property SupplierIDColumn() As DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property

        Public ReadOnly Property TagAlongItemColumn() As DataColumn
            Get
                Return Me.m_dcTagAlongItem
            End Get
        End Property

        Public ReadOnly Property TagAlongQuantityColumn() As DataColumn
            Get
                Return Me.m_dcTagAlongQuantity
            End Get
        End Property

        Public ReadOnly Property ParentItemColumn() As DataColumn
            Get
                Return Me.m_dcParentItem
            End Get
        End Property

        Public ReadOnly Property ParentQuantityColumn() As DataColumn
            Get
                Return Me.m_dcParentQuantity
            End Get
        End Property

        Public ReadOnly Property BarcodeFormatColumn() As DataColumn
            Get
                Return Me.m_dcBarcodeFormat
            End Get
        End Property

        Public ReadOnly Property PriceLowerBoundColumn() As DataColumn
            Get
                Return Me.m_dcPriceLowerBound
            End Get
        End Property

        Public ReadOnly Property PriceUpperBoundColumn() As DataColumn
            Get
                Return Me.m_dcPriceUpperBound
            End Get
        End Property

        Public ReadOnly Property PictureNameColumn() As DataColumn
            Get
                Return Me.m_dcPictureName
            End Get
        End Property

        Public ReadOnly Property LastSoldColumn() As DataColumn
            Get
                Return Me.m_dcLastSold
            End Get
        End Property

        Public ReadOnly Property ExtendedDescriptionColumn() As DataColumn
            Get
                Return Me.m_dcExtendedDescription
            End Get
        End Property

        Public ReadOnly Property SubDescription1Column() As DataColumn
            Get
                Return Me.m_dcSubDescription1
            End Get
        End Property

        Public ReadOnly Property SubDescription2Column() As DataColumn
            Get
                Return Me.m_dcSubDescription2
            End Get
        End Property

        Public ReadOnly Property SubDescription3Column() As DataColumn
            Get
                Return Me.m_dcSubDescription3
            End Get
        End Property

        Public ReadOnly Property UnitOfMeasureColumn() As DataColumn
            Get
                Return Me.m_dcUnitOfMeasure
            End Get
        End Property

        Public ReadOnly Property SubCategoryIDColumn() As DataColumn
            Get
                Return Me.m_dcSubCategoryID
            End Get
        End Property

        Public ReadOnly Property QuantityEntryNotAllowedColumn() As DataColumn
            Get
                Return Me.m_dcQuantityEntryNotAllowed
            End Get
        End Property

        Public ReadOnly Property PriceMustBeEnteredColumn() As DataColumn
            Get
                Return Me.m_dcPriceMustBeEntered
            End Get
        End Property

        Public ReadOnly Property BlockSalesReasonColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesReason
            End Get
        End Property

        Public ReadOnly Property BlockSalesAfterDateColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesAfterDate
            End Get
        End Property

        Public ReadOnly Property WeightColumn() As DataColumn
            Get
                Return Me.m_dcWeight
            End Get
        End Property

        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return Me.m_dcTaxable
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property BlockSalesBeforeDateColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesBeforeDate
            End Get
        End Property

        Public ReadOnly Property LastCostColumn() As DataColumn
            Get
                Return Me.m_dcLastCost
            End Get
        End Property

        Public ReadOnly Property ReplacementCostColumn() As DataColumn
            Get
                Return Me.m_dcReplacementCost
            End Get
        End Property

        Public ReadOnly Property WebItemColumn() As DataColumn
            Get
                Return Me.m_dcWebItem
            End Get
        End Property

        Public ReadOnly Property BlockSalesTypeColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesType
            End Get
        End Property

        Public ReadOnly Property BlockSalesScheduleIDColumn() As DataColumn
            Get
                Return Me.m_dcBlockSalesScheduleID
            End Get
        End Property

        Public ReadOnly Property SaleTypeColumn() As DataColumn
            Get
                Return Me.m_dcSaleType
            End Get
        End Property

        Public ReadOnly Property SaleScheduleIDColumn() As DataColumn
            Get
                Return Me.m_dcSaleScheduleID
            End Get
        End Property

        Public ReadOnly Property ConsignmentColumn() As DataColumn
            Get
                Return Me.m_dcConsignment
            End Get
        End Property

        Public ReadOnly Property InactiveColumn() As DataColumn
            Get
                Return Me.m_dcInactive
            End Get
        End Property

        Public ReadOnly Property LastCountedColumn() As DataColumn
            Get
                Return Me.m_dcLastCounted
            End Get
        End Property

        Public ReadOnly Property DoNotOrderColumn() As DataColumn
            Get
                Return Me.m_dcDoNotOrder
            End Get
        End Property

        Public ReadOnly Property MSRPColumn() As DataColumn
            Get
                Return Me.m_dcMSRP
            End Get
        End Property

        Public ReadOnly Property DateCreatedColumn() As DataColumn
            Get
                Return Me.m_dcDateCreated
            End Get
        End Property

        Public ReadOnly Property ContentColumn() As DataColumn
            Get
                Return Me.m_dcContent
            End Get
        End Property

        Public ReadOnly Property UsuallyShipColumn() As DataColumn
            Get
                Return Me.m_dcUsuallyShip
            End Get
        End Property

        Public ReadOnly Property NumberFormatColumn() As DataColumn
            Get
                Return Me.m_dcNumberFormat
            End Get
        End Property

        Public ReadOnly Property ItemCannotBeRetColumn() As DataColumn
            Get
                Return Me.m_dcItemCannotBeRet
            End Get
        End Property

        Public ReadOnly Property ItemCannotBeSoldColumn() As DataColumn
            Get
                Return Me.m_dcItemCannotBeSold
            End Get
        End Property

        Public ReadOnly Property IsAutogeneratedColumn() As DataColumn
            Get
                Return Me.m_dcIsAutogenerated
            End Get
        End Property

        Public ReadOnly Property IsGlobalvoucherColumn() As DataColumn
            Get
                Return Me.m_dcIsGlobalvoucher
            End Get
        End Property

        Public ReadOnly Property DeleteZeroBalanceEntryColumn() As DataColumn
            Get
                Return Me.m_dcDeleteZeroBalanceEntry
            End Get
        End Property

        Public ReadOnly Property TenderIDColumn() As DataColumn
            Get
                Return Me.m_dcTenderID
            End Get
        End Property

        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return Me.m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Equals Rows.Count, including rows marked deleted but not yet removed by AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The default property allows table(i) syntax. An index outside 0 to Count-1 throws, and
        ''' CType throws when the row at that index isn't a clsDrItem.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrItem
            Get
                Return CType(Me.Rows(index), clsDrItem)
            End Get
        End Property

        ''' <summary>
        ''' Declared with the ItemRowChangeEventHandler delegate type; handlers attach through
        ''' AddHandler or WithEvents like any VB event.
        ''' </summary>
        Public Event ItemRowChanging As ItemRowChangeEventHandler

    End Class
#End Region ' Typed DataTable And DataRow
End Class
