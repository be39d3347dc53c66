' Deletes rows from the Worksheet_PurchaseOrder table, reads one worksheet's order lines joined to
' Item, and defines a typed DataTable and DataRow pair for that table. The parameter-list Delete
' overloads build their WHERE clause from the parameter names, while the ID overload targets one
' ID value. All Delete overloads run on a connection the caller supplies, optionally inside the
' caller's transaction. GetWSPODetails opens and closes its own connection from
' g_strConnectionString. In the typed table, the column fields are created by InitClass for a new
' table, or looked up by name in InitVars after deserialization or Clone; the row class caches its
' owning table when built.
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

#Region "Delete"

    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Assemble parameters
            Dim asWheres = New List(Of String)
            Dim sSQL As String = "DELETE FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name check runs before any command exists, so one bad name stops the whole
                ' delete. Its exception is then wrapped again by the Catch below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                ' Trim removes '@' from both ends of the name, so the remaining text must match a
                ' real column name exactly.
                asWheres.Add($"[{spParam.ParameterName.Trim("@"c)}] = {spParam.ParameterName}")
            Next
            If asWheres.Count > 0 Then
                sSQL &= " WHERE " & Join(asWheres.ToArray(), " AND ")
            End If
            'Create and execute the command
            Using scCmd As New SqlClient.SqlCommand(sSQL, scConnection)
                ' The same SqlParameter objects are attached to this command, so pass new
                ' instances on each call rather than reusing ones already added to another
                ' command.
                scCmd.Parameters.AddRange(aspParams)
                scCmd.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message gets the method prefix, and the original exception is kept as
            ' InnerException for diagnosis.
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Delete: Error deleting data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the rows whose ID equals intID, with the command enlisted in stTransaction. That
    ''' transaction must belong to scConnection, and scConnection must be open.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32)
        Try
            'Create and execute the command
            Dim sSQL As String = "DELETE FROM [Worksheet_PurchaseOrder] WHERE [ID] = @ID"
            Using scCmd As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
                ' AddWithValue infers an int parameter from the Int32 argument.
                scCmd.Parameters.AddWithValue("@ID", intID)
                scCmd.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Delete: Error deleting data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same AND-joined WHERE as the overload without a transaction, but runs it inside
    ''' stTransaction. The deletion therefore commits or rolls back with the caller's other work on
    ''' that transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            'Assemble parameters
            Dim asWheres = New List(Of String)
            Dim sSQL As String = "DELETE FROM [Worksheet_PurchaseOrder]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException($"Parameter name missing leading '@'. Parameter: {spParam.ParameterName}")
                asWheres.Add($"[{spParam.ParameterName.Trim("@"c)}] = {spParam.ParameterName}")
            Next
            If asWheres.Count > 0 Then
                sSQL &= " WHERE " & Join(asWheres.ToArray(), " AND ")
            End If
            'Create and execute the command
            Using scCmd As New SqlClient.SqlCommand(sSQL, scConnection, stTransaction)
                scCmd.Parameters.AddRange(aspParams)
                scCmd.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.Delete: Error deleting data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Sub

#End Region 'Delete

    ''' <summary>
    ''' Returns the lines of one worksheet with the Item's ItemLookupCode added, sorted by that
    ''' code. The INNER JOIN drops any line whose ItemID has no matching Item row. The result is a
    ''' plain DataTable with eight columns, not the typed clsDtWorksheet_PurchaseOrder. An unknown
    ''' worksheet ID yields an empty table.
    ''' </summary>
    Friend Shared Function GetWSPODetails(ByVal intWorksheetID As Integer) As DataTable
        Try
            Dim sSQL As String = "SELECT wsPO.[ID], wsPO.[ItemID], [Item].[ItemLookupCode], wsPO.[OrderNumber], wsPO.[ItemDescription], wsPO.[Price], wsPO.[TaxRate], wsPO.[QuantityOrdered]"
            sSQL &= " FROM [Worksheet_PurchaseOrder] AS wsPO"
            sSQL &= " INNER JOIN [Item] ON wsPO.[ItemID]=[Item].ID"
            sSQL &= " WHERE wsPO.[WorksheetID]=@WorksheetID"
            sSQL &= " ORDER BY [Item].[ItemLookupCode]"
            ' The method uses its own connection, so the read takes no part in any transaction the
            ' caller holds on another connection.
            Using scConn As New SqlClient.SqlConnection(g_strConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(sSQL, scConn)
                    scCmd.Parameters.Add(New SqlClient.SqlParameter("@WorksheetID", intWorksheetID))
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
                        Dim dtWorksheet_PurchaseOrder As New DataTable("Worksheet_PurchaseOrder")
                        sdaAdapter.Fill(dtWorksheet_PurchaseOrder)
                        ' Assigning to the function name sets the return value. The filled
                        ' DataTable stays usable after the adapter, command and connection are
                        ' disposed.
                        GetWSPODetails = dtWorksheet_PurchaseOrder
                    End Using
                End Using
                scConn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbWorksheet_PurchaseOrder.GetWSPODetails: Error retrieving data from table ""Worksheet_PurchaseOrder"": " & ex.Message, ex)
        End Try
    End Function

    'DataTable for table Worksheet_PurchaseOrder.
    Friend Class clsDtWorksheet_PurchaseOrder
        Inherits TypedTableBase(Of clsDrWorksheet_PurchaseOrder)

        ''' <summary>
        ''' These fields hold the table's own column objects for the typed accessors. InitClass
        ''' creates them, and InitVars binds them by name to columns that already exist.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcWorksheetID As DataColumn
        Private m_dcItemDescription As DataColumn
        Private m_dcQuantityOrdered As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcDetailID As DataColumn
        Private m_dcOrderNumber As DataColumn
        Private m_dcPrice As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcTaxRate As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcSyncGuid As DataColumn
#Region " Constructors "

        ''' <summary>
        ''' TableName is set first, and the columns are built between BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Worksheet_PurchaseOrder"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Copies only table-level settings (name, case sensitivity, locale, namespace, prefix and
        ''' capacity) from another table. No columns are created and the column fields stay Nothing.
        ''' table.DataSet must not be Nothing, because its properties are read for the comparisons.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        ''' <summary>
        ''' The base constructor restores the columns from serialized data, and InitVars then binds
        ''' the fields to those columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub
#End Region

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property WorksheetIDColumn() As DataColumn
            Get
                Return m_dcWorksheetID
            End Get
        End Property

        Public ReadOnly Property ItemDescriptionColumn() As DataColumn
            Get
                Return m_dcItemDescription
            End Get
        End Property

        Public ReadOnly Property QuantityOrderedColumn() As DataColumn
            Get
                Return m_dcQuantityOrdered
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return m_dcItemID
            End Get
        End Property

        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return m_dcDetailID
            End Get
        End Property

        Public ReadOnly Property OrderNumberColumn() As DataColumn
            Get
                Return m_dcOrderNumber
            End Get
        End Property

        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return m_dcPrice
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TaxRateColumn() As DataColumn
            Get
                Return m_dcTaxRate
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property
        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Counts every entry in Rows, including rows whose RowState is Deleted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at that position to the typed row; an index outside the row range throws
        ''' from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrWorksheet_PurchaseOrder
            Get
                Return DirectCast(Me.Rows(index), clsDrWorksheet_PurchaseOrder)
            End Get
        End Property

        ''' <summary>
        ''' Each of the four typed events is raised from the matching override below, after the base
        ''' DataTable handling has run.
        ''' </summary>
        Public Event Worksheet_PurchaseOrderRowChanging As Worksheet_PurchaseOrderRowChangeEventHandler

        Public Event Worksheet_PurchaseOrderRowChanged As Worksheet_PurchaseOrderRowChangeEventHandler

        Public Event Worksheet_PurchaseOrderRowDeleting As Worksheet_PurchaseOrderRowChangeEventHandler

        Public Event Worksheet_PurchaseOrderRowDeleted As Worksheet_PurchaseOrderRowChangeEventHandler

        Public Overloads Sub AddWorksheet_PurchaseOrderRow(ByVal row As clsDrWorksheet_PurchaseOrder)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The values are placed in ItemArray by position, so their order must match the column
        ''' order in InitClass. For example, ID 5, WorksheetID 2, … SyncGuid g gives {5, 2, …,
        ''' TaxRate, Nothing, g}; Nothing sits in the DBTimeStamp slot, so no timestamp value is
        ''' supplied.
        ''' </summary>
        Public Overloads Function AddWorksheet_PurchaseOrderRow(ByVal ID As System.Int32, ByVal WorksheetID As System.Int32, ByVal ItemDescription As System.String, ByVal QuantityOrdered As System.Double, ByVal ItemID As System.Int32, ByVal DetailID As System.Int32, ByVal OrderNumber As System.String, ByVal Price As System.Decimal, ByVal StoreID As System.Int32, ByVal TaxRate As System.Double, ByVal SyncGuid As System.Guid) As clsDrWorksheet_PurchaseOrder
            Dim rowWorksheet_PurchaseOrder As clsDrWorksheet_PurchaseOrder = DirectCast(Me.NewRow, clsDrWorksheet_PurchaseOrder)
            Dim columnValuesArray() As Object = New Object() {ID, WorksheetID, ItemDescription, QuantityOrdered, ItemID, DetailID, OrderNumber, Price, StoreID, TaxRate, Nothing, SyncGuid}
            rowWorksheet_PurchaseOrder.ItemArray = columnValuesArray
            Me.Rows.Add(rowWorksheet_PurchaseOrder)
            Return rowWorksheet_PurchaseOrder
        End Function

        ''' <summary>
        ''' After the base clone, InitVars binds the column fields by name to the columns the clone
        ''' holds, so its accessors refer to its own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtWorksheet_PurchaseOrder = DirectCast(MyBase.Clone, clsDtWorksheet_PurchaseOrder)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Makes the base Clone and Copy create this typed class instead of a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtWorksheet_PurchaseOrder()
        End Function

        ''' <summary>
        ''' A name that is not found leaves its field as Nothing, so column names here must match
        ''' those added in InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcWorksheetID = MyBase.Columns("WorksheetID")
            Me.m_dcItemDescription = MyBase.Columns("ItemDescription")
            Me.m_dcQuantityOrdered = MyBase.Columns("QuantityOrdered")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcDetailID = MyBase.Columns("DetailID")
            Me.m_dcOrderNumber = MyBase.Columns("OrderNumber")
            Me.m_dcPrice = MyBase.Columns("Price")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcTaxRate = MyBase.Columns("TaxRate")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub

        ''' <summary>
        ''' ID, OrderNumber and SyncGuid reject DBNull. A row must have values for all three before
        ''' it is added, or Rows.Add throws.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcWorksheetID = New DataColumn("WorksheetID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcWorksheetID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcWorksheetID)
            Me.m_dcItemDescription = New DataColumn("ItemDescription", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemDescription.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcItemDescription)
            Me.m_dcQuantityOrdered = New DataColumn("QuantityOrdered", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityOrdered.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcQuantityOrdered)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcDetailID = New DataColumn("DetailID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDetailID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDetailID)
            Me.m_dcOrderNumber = New DataColumn("OrderNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderNumber)
            Me.m_dcPrice = New DataColumn("Price", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrice.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcPrice)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTaxRate = New DataColumn("TaxRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxRate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcTaxRate)
            ' The timestamp is held as a raw byte array.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSyncGuid)
        End Sub

        ''' <summary>
        ''' The new row is detached: it exists for this table but is not in Rows until it is passed
        ''' to AddWorksheet_PurchaseOrderRow.
        ''' </summary>
        Public Function NewWorksheet_PurchaseOrderRow() As clsDrWorksheet_PurchaseOrder
            Return DirectCast(Me.NewRow, clsDrWorksheet_PurchaseOrder)
        End Function

        ''' <summary>
        ''' This override makes the base NewRow produce clsDrWorksheet_PurchaseOrder, which is why
        ''' the DirectCast calls in this class succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrWorksheet_PurchaseOrder(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(clsDrWorksheet_PurchaseOrder)
        End Function

        ''' <summary>
        ''' The base handlers run first. The typed event is raised only when a handler is attached,
        ''' because its backing delegate field is Nothing otherwise.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.Worksheet_PurchaseOrderRowChangedEvent) Is Nothing) Then
                RaiseEvent Worksheet_PurchaseOrderRowChanged(Me, New clsDtWorksheet_PurchaseOrderRowChangeEventArgs(DirectCast(e.Row, clsDrWorksheet_PurchaseOrder), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern for the event before a change is applied, so handlers can inspect the typed
        ''' row and e.Action.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.Worksheet_PurchaseOrderRowChangingEvent) Is Nothing) Then
                RaiseEvent Worksheet_PurchaseOrderRowChanging(Me, New clsDtWorksheet_PurchaseOrderRowChangeEventArgs(DirectCast(e.Row, clsDrWorksheet_PurchaseOrder), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after a row is marked Deleted; the typed row's current values are then no longer
        ''' readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.Worksheet_PurchaseOrderRowDeletedEvent) Is Nothing) Then
                RaiseEvent Worksheet_PurchaseOrderRowDeleted(Me, New clsDtWorksheet_PurchaseOrderRowChangeEventArgs(DirectCast(e.Row, clsDrWorksheet_PurchaseOrder), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the delete takes effect, while the row's values are still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.Worksheet_PurchaseOrderRowDeletingEvent) Is Nothing) Then
                RaiseEvent Worksheet_PurchaseOrderRowDeleting(Me, New clsDtWorksheet_PurchaseOrderRowChangeEventArgs(DirectCast(e.Row, clsDrWorksheet_PurchaseOrder), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table entirely, so no Deleted row remains for a
        ''' later adapter update to send.
        ''' </summary>
        Public Sub RemoveWorksheet_PurchaseOrderRow(ByVal row As clsDrWorksheet_PurchaseOrder)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' The signature shared by the four typed row events.
        ''' </summary>
        Public Delegate Sub Worksheet_PurchaseOrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtWorksheet_PurchaseOrderRowChangeEventArgs)
    End Class

    'RowClass for table Worksheet_PurchaseOrder.
    Partial Friend Class clsDrWorksheet_PurchaseOrder
        Inherits DataRow

        ''' <summary>
        ''' Holds the owning typed table, cast once when the row is built.
        ''' </summary>
        Private m_dtWorksheet_PurchaseOrder As clsDtWorksheet_PurchaseOrder
        ''' <summary>
        ''' Rows are built only through the table's NewRowFromBuilder, so Me.Table is always a
        ''' clsDtWorksheet_PurchaseOrder here.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            m_dtWorksheet_PurchaseOrder = DirectCast(Me.Table, clsDtWorksheet_PurchaseOrder)
        End Sub

    End Class

End Class
