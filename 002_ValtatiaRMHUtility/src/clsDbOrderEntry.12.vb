' Defines a strongly typed ADO.NET table and row pair for order-entry records. The table subclass
' builds 24 typed columns, keeps references to them in fields, and re-raises row change and delete
' notifications as typed events. The row subclass exposes columns as typed properties, reaching
' them through the column references held by its owning table. Rows are made by the table's
' NewRow, which goes through NewRowFromBuilder to build the typed row and bind it to its table.
' The row accessors only work once the table's column fields are set, either by InitClass for a
' new table or by InitVars after cloning or deserialization.
Partial Friend NotInheritable Class clsDbOrderEntry

#Region "TableDefinition Class"
    ''' <summary>
    ''' Typed DataTable for order entries. The columns and their order are fixed by InitClass. Rows
    ''' are always clsDrOrderEntry instances because NewRowFromBuilder and GetRowType are
    ''' overridden.
    ''' </summary>
    Friend Class clsDtOrderEntry
        Inherits System.Data.TypedTableBase(Of clsDrOrderEntry)

        ''' <summary>
        ''' Cached column references used by the row properties and the *Column accessors, so
        ''' lookups go through objects rather than by name. All of them stay Nothing until InitClass
        ''' or InitVars runs.
        ''' </summary>
        Private m_dcCost As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcOrderID As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcFullPrice As DataColumn
        Private m_dcPriceSource As DataColumn
        Private m_dcPrice As DataColumn
        Private m_dcQuantityOnOrder As DataColumn
        Private m_dcSalesRepID As DataColumn
        Private m_dcTaxable As DataColumn
        Private m_dcDetailID As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcQuantityRTD As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcComment As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcDiscountReasonCodeID As DataColumn
        Private m_dcReturnReasonCodeID As DataColumn
        Private m_dcTaxChangeReasonCodeID As DataColumn
        Private m_dcTransactionTime As DataColumn
        Private m_dcIsAddMoney As DataColumn
        Private m_dcVoucherID As DataColumn
        Private m_dcSyncGuid As DataColumn

        ''' <summary>
        ''' The normal constructor. BeginInit/EndInit bracket InitClass so the table treats the
        ''' column additions as one schema set-up.
        ''' </summary>
        Public Sub New()
            Me.TableName = "OrderEntry"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from an existing table. CaseSensitive, Locale and Namespace
        ''' are set only when they differ from the owning DataSet's, so otherwise the DataSet's
        ''' value applies. Locale is compared by culture name through ToString. table.DataSet is
        ''' dereferenced, so the source table must belong to a DataSet. No columns are added here
        ''' and the cached column fields are left unset.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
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
        ''' Deserialization path. The base constructor restores the columns from the stream, then
        ''' InitVars binds the cached fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Returns the cached Cost column, usable as a key into row indexers or in expressions. The
        ''' other *Column properties below follow the same pattern.
        ''' </summary>
        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return Me.m_dcCost
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property OrderIDColumn() As DataColumn
            Get
                Return Me.m_dcOrderID
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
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

        Public ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.m_dcPrice
            End Get
        End Property

        Public ReadOnly Property QuantityOnOrderColumn() As DataColumn
            Get
                Return Me.m_dcQuantityOnOrder
            End Get
        End Property

        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return Me.m_dcSalesRepID
            End Get
        End Property

        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return Me.m_dcTaxable
            End Get
        End Property

        Public ReadOnly Property DetailIDColumn() As DataColumn
            Get
                Return Me.m_dcDetailID
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property QuantityRTDColumn() As DataColumn
            Get
                Return Me.m_dcQuantityRTD
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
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
        ''' Reads Rows.Count, which also counts rows marked Deleted until changes are accepted,
        ''' because they remain in the collection.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Positional access cast to the typed row. An index outside 0..Count-1 throws from the
        ''' Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrOrderEntry
            Get
                Return CType(Me.Rows(index), clsDrOrderEntry)
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised by the OnRow* overrides below, after the base DataTable
        ''' events have fired.
        ''' </summary>
        Public Event OrderEntryRowChanging As OrderEntryRowChangeEventHandler

        Public Event OrderEntryRowChanged As OrderEntryRowChangeEventHandler

        Public Event OrderEntryRowDeleting As OrderEntryRowChangeEventHandler

        Public Event OrderEntryRowDeleted As OrderEntryRowChangeEventHandler

        ''' <summary>
        ''' Adds a row that was already built, normally one from NewOrderEntryRow. Rows.Add rejects
        ''' a row that already belongs to a table, and rejects any required column still holding
        ''' DBNull.
        ''' </summary>
        Public Overloads Sub AddOrderEntryRow(ByVal row As clsDrOrderEntry)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds, fills and adds a row in one call. The values are assigned positionally, so their
        ''' order must match the column order in InitClass: 24 slots for 23 parameters, with
        ''' DBTimeStamp at index 16 receiving Nothing.
        ''' </summary>
        Public Overloads Function AddOrderEntryRow(ByVal Cost As Decimal, ByVal StoreID As Integer, ByVal ID As Integer, ByVal OrderID As Integer, ByVal ItemID As Integer, ByVal FullPrice As Decimal, ByVal PriceSource As Short, ByVal Price As Decimal, ByVal QuantityOnOrder As Double, ByVal SalesRepID As Integer, ByVal Taxable As Integer, ByVal DetailID As Integer, ByVal Description As String, ByVal QuantityRTD As Double, ByVal LastUpdated As Date, ByVal Comment As String, ByVal DiscountReasonCodeID As Integer, ByVal ReturnReasonCodeID As Integer, ByVal TaxChangeReasonCodeID As Integer, ByVal TransactionTime As Date, ByVal IsAddMoney As Boolean, ByVal VoucherID As Integer, ByVal SyncGuid As Guid) As clsDrOrderEntry
            ' NewRow calls NewRowFromBuilder, so this cast always succeeds.
            Dim rowclsDrOrderEntry As clsDrOrderEntry = CType(Me.NewRow, clsDrOrderEntry)
            ' A Nothing entry in ItemArray leaves that column at its default. For DBTimeStamp the
            ' default is DBNull, which that column allows. A Nothing Description or Comment would
            ' also stay DBNull and then fail the not-null check when the row is added.
            Dim columnValuesArray() As Object = New Object() {Cost, StoreID, ID, OrderID, ItemID, FullPrice, PriceSource, Price, QuantityOnOrder, SalesRepID, Taxable, DetailID, Description, QuantityRTD, LastUpdated, Comment, Nothing, DiscountReasonCodeID, ReturnReasonCodeID, TaxChangeReasonCodeID, TransactionTime, IsAddMoney, VoucherID, SyncGuid}
            rowclsDrOrderEntry.ItemArray = columnValuesArray
            ' The row joins the table here, raising the Changing and Changed events with Action
            ' Add.
            Me.Rows.Add(rowclsDrOrderEntry)
            Return rowclsDrOrderEntry
        End Function

        ''' <summary>
        ''' The base Clone builds the copy through CreateInstance and copies the schema. InitVars
        ''' then rebinds the copy's cached fields to its own columns, so typed access on the clone
        ''' reads the clone's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtOrderEntry = CType(MyBase.Clone, clsDtOrderEntry)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The base class calls this when it needs a fresh table of this exact type, for example
        ''' during Clone.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtOrderEntry
        End Function

        ''' <summary>
        ''' Looks each column up by name. The string indexer returns Nothing for a name that is
        ''' absent, which would later surface as a failure in the matching row property rather than
        ''' here. Every name must match what InitClass creates.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcCost = MyBase.Columns("Cost")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcOrderID = MyBase.Columns("OrderID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcFullPrice = MyBase.Columns("FullPrice")
            Me.m_dcPriceSource = MyBase.Columns("PriceSource")
            Me.m_dcPrice = MyBase.Columns("Price")
            Me.m_dcQuantityOnOrder = MyBase.Columns("QuantityOnOrder")
            Me.m_dcSalesRepID = MyBase.Columns("SalesRepID")
            Me.m_dcTaxable = MyBase.Columns("Taxable")
            Me.m_dcDetailID = MyBase.Columns("DetailID")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcQuantityRTD = MyBase.Columns("QuantityRTD")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcComment = MyBase.Columns("Comment")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcDiscountReasonCodeID = MyBase.Columns("DiscountReasonCodeID")
            Me.m_dcReturnReasonCodeID = MyBase.Columns("ReturnReasonCodeID")
            Me.m_dcTaxChangeReasonCodeID = MyBase.Columns("TaxChangeReasonCodeID")
            Me.m_dcTransactionTime = MyBase.Columns("TransactionTime")
            Me.m_dcIsAddMoney = MyBase.Columns("IsAddMoney")
            Me.m_dcVoucherID = MyBase.Columns("VoucherID")
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub

        ''' <summary>
        ''' Creates the schema in a fixed order that AddOrderEntryRow's value array depends on.
        ''' Every column passes Nothing as its expression, so they are plain stored columns. Only
        ''' DBTimeStamp and TransactionTime accept DBNull. A new row starts with DBNull everywhere,
        ''' so the required columns must be assigned before the row is added.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcCost = New DataColumn("Cost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCost.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCost)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcOrderID = New DataColumn("OrderID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcOrderID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcFullPrice = New DataColumn("FullPrice", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcFullPrice.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcFullPrice)
            Me.m_dcPriceSource = New DataColumn("PriceSource", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceSource.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcPriceSource)
            Me.m_dcPrice = New DataColumn("Price", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrice.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcPrice)
            Me.m_dcQuantityOnOrder = New DataColumn("QuantityOnOrder", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityOnOrder.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcQuantityOnOrder)
            Me.m_dcSalesRepID = New DataColumn("SalesRepID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSalesRepID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSalesRepID)
            Me.m_dcTaxable = New DataColumn("Taxable", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxable.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTaxable)
            Me.m_dcDetailID = New DataColumn("DetailID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDetailID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcDetailID)
            Me.m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcQuantityRTD = New DataColumn("QuantityRTD", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityRTD.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcQuantityRTD)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcComment)
            ' Byte-array column that is allowed to be DBNull. The row class offers
            ' IsDBTimeStampNull and SetDBTimeStampNull for it.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcDiscountReasonCodeID = New DataColumn("DiscountReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDiscountReasonCodeID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcDiscountReasonCodeID)
            Me.m_dcReturnReasonCodeID = New DataColumn("ReturnReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcReturnReasonCodeID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcReturnReasonCodeID)
            Me.m_dcTaxChangeReasonCodeID = New DataColumn("TaxChangeReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxChangeReasonCodeID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTaxChangeReasonCodeID)
            ' Nullable in the schema, although AddOrderEntryRow always supplies a Date for it.
            Me.m_dcTransactionTime = New DataColumn("TransactionTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionTime.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcTransactionTime)
            Me.m_dcIsAddMoney = New DataColumn("IsAddMoney", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcIsAddMoney.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcIsAddMoney)
            Me.m_dcVoucherID = New DataColumn("VoucherID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcVoucherID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcVoucherID)
            Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSyncGuid)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row that carries the table's schema. Nothing is added to Rows
        ''' until AddOrderEntryRow(row) is called.
        ''' </summary>
        Public Function NewOrderEntryRow() As clsDrOrderEntry
            Return CType(Me.NewRow, clsDrOrderEntry)
        End Function

        ''' <summary>
        ''' Override that makes every NewRow call produce the typed row class instead of a plain
        ''' DataRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrOrderEntry(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type this table creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrOrderEntry)
        End Function

        ''' <summary>
        ''' The base call runs first, so the untyped RowChanged handlers see the change before the
        ''' typed event fires. OrderEntryRowChangedEvent is the event's backing field, and it is
        ''' Nothing when there are no subscribers.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.OrderEntryRowChangedEvent) Is Nothing) Then
                ' Wraps the same row and action, such as Add or Change, in the typed event
                ' arguments.
                RaiseEvent OrderEntryRowChanged(Me, New clsDtOrderEntryRowChangeEventArgs(CType(e.Row, clsDrOrderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before a change is committed, after the base RowChanging handlers, with the same
        ''' subscriber check as OnRowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.OrderEntryRowChangingEvent) Is Nothing) Then
                RaiseEvent OrderEntryRowChanging(Me, New clsDtOrderEntryRowChangeEventArgs(CType(e.Row, clsDrOrderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires after a row is deleted. The row in the arguments is then in the Deleted state, so
        ''' reading its current values throws.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.OrderEntryRowDeletedEvent) Is Nothing) Then
                RaiseEvent OrderEntryRowDeleted(Me, New clsDtOrderEntryRowChangeEventArgs(CType(e.Row, clsDrOrderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before deletion, after the base RowDeleting handlers, while the row's values are
        ''' still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.OrderEntryRowDeletingEvent) Is Nothing) Then
                RaiseEvent OrderEntryRowDeleting(Me, New clsDtOrderEntryRowChangeEventArgs(CType(e.Row, clsDrOrderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once. The row leaves the table
        ''' outright instead of staying as a Deleted row for a later database update.
        ''' </summary>
        Public Sub RemoveOrderEntryRow(ByVal row As clsDrOrderEntry)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handler signature shared by the four typed row events.
        ''' </summary>
        Public Delegate Sub OrderEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtOrderEntryRowChangeEventArgs)

    End Class
#End Region

#Region "RecordDefinition Class"
    Partial Friend Class clsDrOrderEntry
        Inherits System.Data.DataRow

        ''' <summary>
        ''' The owning table, cast once in the constructor so every property can reach the cached
        ''' column objects directly.
        ''' </summary>
        Private m_dtOrderEntry As clsDtOrderEntry

        ''' <summary>
        ''' Only called by the table's NewRowFromBuilder. The builder ties the row to that table,
        ''' which is why the cast to clsDrOrderEntry's table type holds.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtOrderEntry = CType(Me.Table, clsDtOrderEntry)
        End Sub

        ''' <summary>
        ''' The getter casts the stored value directly, so reading it while it is still DBNull, as
        ''' on a fresh row, throws InvalidCastException. The setter goes through the DataRow indexer
        ''' and raises the table's change events. Most properties below follow this pattern.
        ''' </summary>
        Public Property Cost() As Decimal
            Get
                Return CType(Me(Me.m_dtOrderEntry.CostColumn), Decimal)
            End Get
            Set
                Me(Me.m_dtOrderEntry.CostColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.StoreIDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.StoreIDColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.IDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.IDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.OrderIDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.OrderIDColumn) = value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.ItemIDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.ItemIDColumn) = value
            End Set
        End Property

        Public Property FullPrice() As Decimal
            Get
                Return CType(Me(Me.m_dtOrderEntry.FullPriceColumn), Decimal)
            End Get
            Set
                Me(Me.m_dtOrderEntry.FullPriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Maps onto the Int16 column, so assigned values must fit in a Short.
        ''' </summary>
        Public Property PriceSource() As Short
            Get
                Return CType(Me(Me.m_dtOrderEntry.PriceSourceColumn), Short)
            End Get
            Set
                Me(Me.m_dtOrderEntry.PriceSourceColumn) = value
            End Set
        End Property

        Public Property Price() As Decimal
            Get
                Return CType(Me(Me.m_dtOrderEntry.PriceColumn), Decimal)
            End Get
            Set
                Me(Me.m_dtOrderEntry.PriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Double-typed quantity. QuantityRTD below uses the same type.
        ''' </summary>
        Public Property QuantityOnOrder() As Double
            Get
                Return CType(Me(Me.m_dtOrderEntry.QuantityOnOrderColumn), Double)
            End Get
            Set
                Me(Me.m_dtOrderEntry.QuantityOnOrderColumn) = value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.SalesRepIDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.SalesRepIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Held as an Integer in the schema, not a Boolean.
        ''' </summary>
        Public Property Taxable() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.TaxableColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.TaxableColumn) = value
            End Set
        End Property

        Public Property DetailID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.DetailIDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtOrderEntry.DetailIDColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtOrderEntry.DescriptionColumn), String)
            End Get
            Set
                Me(Me.m_dtOrderEntry.DescriptionColumn) = value
            End Set
        End Property

        Public Property QuantityRTD() As Double
            Get
                Return CType(Me(Me.m_dtOrderEntry.QuantityRTDColumn), Double)
            End Get
            Set
                Me(Me.m_dtOrderEntry.QuantityRTDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Read back through a cast to DateTime. Date is the same type in Visual Basic.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtOrderEntry.LastUpdatedColumn), DateTime)
            End Get
            Set
                Me(Me.m_dtOrderEntry.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtOrderEntry.CommentColumn), String)
            End Get
            Set
                Me(Me.m_dtOrderEntry.CommentColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The only nullable column in this class given a guarded getter. Casting DBNull to Byte()
        ''' throws InvalidCastException, which is rethrown as a StrongTypingException carrying the
        ''' original as inner exception. Call IsDBTimeStampNull first to avoid it.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtOrderEntry.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtOrderEntry.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when DBTimeStamp holds DBNull. A new row and rows from AddOrderEntryRow(values...)
        ''' both start that way.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtOrderEntry.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull rather than Nothing so the column reports null through IsNull and the
        ''' guarded getter throws as described above.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtOrderEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

    End Class

#End Region

End Class
