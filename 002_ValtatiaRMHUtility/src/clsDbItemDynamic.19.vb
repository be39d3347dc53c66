' Provides a strongly typed DataTable (clsDtItemDynamic) and DataRow (clsDrItemDynamic) for
' per-store item rows holding quantities, snapshot values, prices, sale dates and a sync Guid. The
' table builds its 45 columns in InitClass and keeps a field for each one. InitVars reattaches
' those fields by column name after the schema is copied. NewRow goes through NewRowFromBuilder,
' so every row the table makes is a clsDrItemDynamic that caches its owning table and reads and
' writes cells through those column fields. Base row events are passed on as typed events carrying
' the cast row and its action.
Partial Friend NotInheritable Class clsDbItemDynamic

    Partial Friend Class clsDtItemDynamic
        Inherits TypedTableBase(Of clsDrItemDynamic)

        ''' <summary>
        ''' Raised from the OnRowChanged, OnRowDeleting and OnRowDeleted overrides after the base
        ''' DataTable events, with the row already cast to clsDrItemDynamic.
        ''' </summary>
        Public Event ItemDynamicRowChanged As ItemDynamicRowChangeEventHandler
        Public Event ItemDynamicRowDeleting As ItemDynamicRowChangeEventHandler
        Public Event ItemDynamicRowDeleted As ItemDynamicRowChangeEventHandler

        ''' <summary>
        ''' Adds a row the caller already made and filled, normally one from NewItemDynamicRow. A
        ''' row from another table, or one already in this table, is refused by the Rows collection.
        ''' </summary>
        Public Overloads Sub AddItemDynamicRow(ByVal row As clsDrItemDynamic)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Every parameter is a value type, so this overload leaves no column DBNull except
        ''' DBTimeStamp, which has no parameter. To make a nullable column such as ItemID or
        ''' LastSold null, call its SetXNull method on the returned row.
        ''' </summary>
        Public Overloads Function AddItemDynamicRow(ByVal ID As Integer, ByVal ItemID As Integer, ByVal StoreID As Integer, ByVal TaxID As Integer, ByVal Quantity As Double, ByVal QuantityCommitted As Double, ByVal ReorderPoint As Double, ByVal RestockLevel As Double, ByVal LastReceived As DateTime, ByVal LastSold As DateTime, ByVal SnapShotQuantity As Double, ByVal SnapShotQuantityCommitted As Double, ByVal DeltaQuantity As Double, ByVal DeltaQuantityCommitted As Double, ByVal SnapShotTime As DateTime, ByVal SnapShotPrice As Decimal, ByVal SnapShotPriceA As Decimal, ByVal SnapShotPriceB As Decimal, ByVal SnapShotPriceC As Decimal, ByVal SnapShotSalePrice As Decimal, ByVal SnapShotSaleStartDate As DateTime, ByVal SnapShotSaleEndDate As DateTime, ByVal SnapShotCost As Decimal, ByVal SnapShotLastCost As Decimal, ByVal SnapShotReplacementCost As Decimal, ByVal SnapShotPriceLowerBound As Decimal, ByVal SnapShotPriceUpperBound As Decimal, ByVal SnapShotReorderPoint As Double, ByVal SnapShotRestockLevel As Double, ByVal SnapShotTaxID As Integer, ByVal Price As Decimal, ByVal Cost As Decimal, ByVal PriceLevelA As Decimal, ByVal PriceLevelB As Decimal, ByVal PriceLevelC As Decimal, ByVal MSRP As Decimal, ByVal SalePrice As Decimal, ByVal SaleStartDate As DateTime, ByVal SaleEndDate As DateTime, ByVal LowerBound As Decimal, ByVal UpperBound As Decimal, ByVal BuydownPrice As Decimal, ByVal BuydownQuantity As Double, ByVal SyncGuid As Guid) As clsDrItemDynamic
            ' NewRow calls NewRowFromBuilder, so this cast always succeeds for rows this table
            ' creates.
            Dim rowclsDrItemDynamic As clsDrItemDynamic = CType(Me.NewRow, clsDrItemDynamic)

            ' The array is positional and must match the column order set up in InitClass: 44
            ' parameters plus Nothing gives 45 values for 45 columns. For example, index 14 is
            ' SnapShotTime, index 15 (Nothing) lines up with DBTimeStamp, and index 16 is
            ' SnapShotPrice. If a column is added or reordered in InitClass, this array must
            ' change the same way, or values land in the wrong columns or fail type conversion.
            Dim columnValuesArray() As Object = New Object() {ID, ItemID, StoreID, TaxID, Quantity, QuantityCommitted, ReorderPoint, RestockLevel, LastReceived, LastSold, SnapShotQuantity, SnapShotQuantityCommitted, DeltaQuantity, DeltaQuantityCommitted, SnapShotTime, Nothing, SnapShotPrice, SnapShotPriceA, SnapShotPriceB, SnapShotPriceC, SnapShotSalePrice, SnapShotSaleStartDate, SnapShotSaleEndDate, SnapShotCost, SnapShotLastCost, SnapShotReplacementCost, SnapShotPriceLowerBound, SnapShotPriceUpperBound, SnapShotReorderPoint, SnapShotRestockLevel, SnapShotTaxID, Price, Cost, PriceLevelA, PriceLevelB, PriceLevelC, MSRP, SalePrice, SaleStartDate, SaleEndDate, LowerBound, UpperBound, BuydownPrice, BuydownQuantity, SyncGuid}
            ' Assigning ItemArray converts each value to its column's DataType and checks
            ' AllowDBNull. A value that does not fit throws here, before the row is added.
            rowclsDrItemDynamic.ItemArray = columnValuesArray
            ' The row is added straight away, so it starts in the Added state and the row-changed
            ' events fire before it is returned.
            Me.Rows.Add(rowclsDrItemDynamic)
            Return rowclsDrItemDynamic
        End Function

        ''' <summary>
        ''' MyBase.Clone copies the schema into a new instance from CreateInstance, but the column
        ''' fields on that copy are still unset. InitVars then binds them to the copied columns so
        ''' the typed row accessors work on the clone.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtItemDynamic = CType(MyBase.Clone, clsDtItemDynamic)
            ' If this step were skipped, every typed property on the clone's rows would use
            ' Nothing in place of a DataColumn.
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Used by the base DataTable when it clones or makes a new table, so the copy stays a
        ''' clsDtItemDynamic and not a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtItemDynamic()
        End Function

        ''' <summary>
        ''' Looks up each column by name in an existing Columns collection, for a table whose schema
        ''' already exists, as in Clone. A name that no longer matches leaves its field as Nothing,
        ''' so these strings must match the names used in InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcItemID = Me.Columns("ItemID")
            Me.m_dcStoreID = Me.Columns("StoreID")
            Me.m_dcTaxID = Me.Columns("TaxID")
            Me.m_dcQuantity = Me.Columns("Quantity")
            Me.m_dcQuantityCommitted = Me.Columns("QuantityCommitted")
            Me.m_dcReorderPoint = Me.Columns("ReorderPoint")
            Me.m_dcRestockLevel = Me.Columns("RestockLevel")
            Me.m_dcLastReceived = Me.Columns("LastReceived")
            Me.m_dcLastSold = Me.Columns("LastSold")
            Me.m_dcSnapShotQuantity = Me.Columns("SnapShotQuantity")
            Me.m_dcSnapShotQuantityCommitted = Me.Columns("SnapShotQuantityCommitted")
            Me.m_dcDeltaQuantity = Me.Columns("DeltaQuantity")
            Me.m_dcDeltaQuantityCommitted = Me.Columns("DeltaQuantityCommitted")
            Me.m_dcSnapShotTime = Me.Columns("SnapShotTime")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            Me.m_dcSnapShotPrice = Me.Columns("SnapShotPrice")
            Me.m_dcSnapShotPriceA = Me.Columns("SnapShotPriceA")
            Me.m_dcSnapShotPriceB = Me.Columns("SnapShotPriceB")
            Me.m_dcSnapShotPriceC = Me.Columns("SnapShotPriceC")
            Me.m_dcSnapShotSalePrice = Me.Columns("SnapShotSalePrice")
            Me.m_dcSnapShotSaleStartDate = Me.Columns("SnapShotSaleStartDate")
            Me.m_dcSnapShotSaleEndDate = Me.Columns("SnapShotSaleEndDate")
            Me.m_dcSnapShotCost = Me.Columns("SnapShotCost")
            Me.m_dcSnapShotLastCost = Me.Columns("SnapShotLastCost")
            Me.m_dcSnapShotReplacementCost = Me.Columns("SnapShotReplacementCost")
            Me.m_dcSnapShotPriceLowerBound = Me.Columns("SnapShotPriceLowerBound")
            Me.m_dcSnapShotPriceUpperBound = Me.Columns("SnapShotPriceUpperBound")
            Me.m_dcSnapShotReorderPoint = Me.Columns("SnapShotReorderPoint")
            Me.m_dcSnapShotRestockLevel = Me.Columns("SnapShotRestockLevel")
            Me.m_dcSnapShotTaxID = Me.Columns("SnapShotTaxID")
            Me.m_dcPrice = Me.Columns("Price")
            Me.m_dcCost = Me.Columns("Cost")
            Me.m_dcPriceLevelA = Me.Columns("PriceLevelA")
            Me.m_dcPriceLevelB = Me.Columns("PriceLevelB")
            Me.m_dcPriceLevelC = Me.Columns("PriceLevelC")
            Me.m_dcMSRP = Me.Columns("MSRP")
            Me.m_dcSalePrice = Me.Columns("SalePrice")
            Me.m_dcSaleStartDate = Me.Columns("SaleStartDate")
            Me.m_dcSaleEndDate = Me.Columns("SaleEndDate")
            Me.m_dcLowerBound = Me.Columns("LowerBound")
            Me.m_dcUpperBound = Me.Columns("UpperBound")
            Me.m_dcBuydownPrice = Me.Columns("BuydownPrice")
            Me.m_dcBuydownQuantity = Me.Columns("BuydownQuantity")
            Me.m_dcSyncGuid = Me.Columns("SyncGuid")
        End Sub

        ''' <summary>
        ''' Builds the schema from scratch. The order of Columns.Add here sets the ordinal order
        ''' that AddItemDynamicRow's value array depends on. AllowDBNull marks which columns may be
        ''' left DBNull. Columns set to False reject DBNull when a row is added or changed, which is
        ''' why their row properties have no Is...Null or Set...Null pair.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            ' ID, QuantityCommitted, the snapshot price and cost columns, the current price
            ' columns, the buydown columns and SyncGuid are the columns that reject DBNull.
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = True
            Me.Columns.Add(Me.m_dcItemID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = True
            Me.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTaxID = New DataColumn("TaxID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxID.AllowDBNull = True
            Me.Columns.Add(Me.m_dcTaxID)
            Me.m_dcQuantity = New DataColumn("Quantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantity.AllowDBNull = True
            Me.Columns.Add(Me.m_dcQuantity)
            Me.m_dcQuantityCommitted = New DataColumn("QuantityCommitted", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantityCommitted.AllowDBNull = False
            Me.Columns.Add(Me.m_dcQuantityCommitted)
            Me.m_dcReorderPoint = New DataColumn("ReorderPoint", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcReorderPoint.AllowDBNull = True
            Me.Columns.Add(Me.m_dcReorderPoint)
            Me.m_dcRestockLevel = New DataColumn("RestockLevel", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcRestockLevel.AllowDBNull = True
            Me.Columns.Add(Me.m_dcRestockLevel)
            Me.m_dcLastReceived = New DataColumn("LastReceived", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastReceived.AllowDBNull = True
            Me.Columns.Add(Me.m_dcLastReceived)
            Me.m_dcLastSold = New DataColumn("LastSold", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcLastSold.AllowDBNull = True
            Me.Columns.Add(Me.m_dcLastSold)
            Me.m_dcSnapShotQuantity = New DataColumn("SnapShotQuantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotQuantity.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSnapShotQuantity)
            Me.m_dcSnapShotQuantityCommitted = New DataColumn("SnapShotQuantityCommitted", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotQuantityCommitted.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSnapShotQuantityCommitted)
            Me.m_dcDeltaQuantity = New DataColumn("DeltaQuantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcDeltaQuantity.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDeltaQuantity)
            Me.m_dcDeltaQuantityCommitted = New DataColumn("DeltaQuantityCommitted", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcDeltaQuantityCommitted.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDeltaQuantityCommitted)
            Me.m_dcSnapShotTime = New DataColumn("SnapShotTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotTime.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSnapShotTime)
            ' This is the only column stored as a byte array. It is nullable, so AddItemDynamicRow
            ' can leave it unset.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcSnapShotPrice = New DataColumn("SnapShotPrice", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotPrice.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotPrice)
            Me.m_dcSnapShotPriceA = New DataColumn("SnapShotPriceA", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotPriceA.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotPriceA)
            Me.m_dcSnapShotPriceB = New DataColumn("SnapShotPriceB", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotPriceB.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotPriceB)
            Me.m_dcSnapShotPriceC = New DataColumn("SnapShotPriceC", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotPriceC.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotPriceC)
            Me.m_dcSnapShotSalePrice = New DataColumn("SnapShotSalePrice", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotSalePrice.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotSalePrice)
            Me.m_dcSnapShotSaleStartDate = New DataColumn("SnapShotSaleStartDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotSaleStartDate.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSnapShotSaleStartDate)
            Me.m_dcSnapShotSaleEndDate = New DataColumn("SnapShotSaleEndDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotSaleEndDate.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSnapShotSaleEndDate)
            Me.m_dcSnapShotCost = New DataColumn("SnapShotCost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotCost.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotCost)
            Me.m_dcSnapShotLastCost = New DataColumn("SnapShotLastCost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotLastCost.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotLastCost)
            Me.m_dcSnapShotReplacementCost = New DataColumn("SnapShotReplacementCost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotReplacementCost.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotReplacementCost)
            Me.m_dcSnapShotPriceLowerBound = New DataColumn("SnapShotPriceLowerBound", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotPriceLowerBound.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotPriceLowerBound)
            Me.m_dcSnapShotPriceUpperBound = New DataColumn("SnapShotPriceUpperBound", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotPriceUpperBound.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotPriceUpperBound)
            Me.m_dcSnapShotReorderPoint = New DataColumn("SnapShotReorderPoint", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotReorderPoint.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotReorderPoint)
            Me.m_dcSnapShotRestockLevel = New DataColumn("SnapShotRestockLevel", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotRestockLevel.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotRestockLevel)
            Me.m_dcSnapShotTaxID = New DataColumn("SnapShotTaxID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSnapShotTaxID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSnapShotTaxID)
            Me.m_dcPrice = New DataColumn("Price", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrice.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPrice)
            Me.m_dcCost = New DataColumn("Cost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCost.AllowDBNull = False
            Me.Columns.Add(Me.m_dcCost)
            Me.m_dcPriceLevelA = New DataColumn("PriceLevelA", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceLevelA.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPriceLevelA)
            Me.m_dcPriceLevelB = New DataColumn("PriceLevelB", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceLevelB.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPriceLevelB)
            Me.m_dcPriceLevelC = New DataColumn("PriceLevelC", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceLevelC.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPriceLevelC)
            Me.m_dcMSRP = New DataColumn("MSRP", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcMSRP.AllowDBNull = False
            Me.Columns.Add(Me.m_dcMSRP)
            Me.m_dcSalePrice = New DataColumn("SalePrice", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcSalePrice.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSalePrice)
            Me.m_dcSaleStartDate = New DataColumn("SaleStartDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcSaleStartDate.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSaleStartDate)
            Me.m_dcSaleEndDate = New DataColumn("SaleEndDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcSaleEndDate.AllowDBNull = True
            Me.Columns.Add(Me.m_dcSaleEndDate)
            Me.m_dcLowerBound = New DataColumn("LowerBound", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcLowerBound.AllowDBNull = False
            Me.Columns.Add(Me.m_dcLowerBound)
            Me.m_dcUpperBound = New DataColumn("UpperBound", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcUpperBound.AllowDBNull = False
            Me.Columns.Add(Me.m_dcUpperBound)
            Me.m_dcBuydownPrice = New DataColumn("BuydownPrice", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcBuydownPrice.AllowDBNull = False
            Me.Columns.Add(Me.m_dcBuydownPrice)
            Me.m_dcBuydownQuantity = New DataColumn("BuydownQuantity", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcBuydownQuantity.AllowDBNull = False
            Me.Columns.Add(Me.m_dcBuydownQuantity)
            ' SyncGuid must be supplied for every row, because it is non-nullable and has no
            ' default set here.
            Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSyncGuid)
        End Sub

        ''' <summary>
        ''' Returns a detached row with this table's schema. It is not in Rows until it is passed to
        ''' AddItemDynamicRow, and its non-nullable columns must be filled before then.
        ''' </summary>
        Public Function NewItemDynamicRow() As clsDrItemDynamic
            Return CType(Me.NewRow, clsDrItemDynamic)
        End Function

        ''' <summary>
        ''' Called by NewRow, and by other row creation in the base table, so every row this table
        ''' holds is the typed clsDrItemDynamic.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrItemDynamic(builder)
        End Function

        ''' <summary>
        ''' Tells the base DataTable which row class it holds, so the rows collection can work with
        ''' clsDrItemDynamic.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrItemDynamic)
        End Function

        ''' <summary>
        ''' The base handler runs first, so plain RowChanged subscribers are notified before the
        ''' typed event. The typed arguments carry the same row and DataRowAction as e.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' This checks the hidden backing field Visual Basic creates for the event, so no
            ' event-args object is built when nobody is subscribed.
            If (Not (Me.ItemDynamicRowChangedEvent) Is Nothing) Then
                RaiseEvent ItemDynamicRowChanged(Me, New clsDtItemDynamicRowChangeEventArgs(CType(e.Row, clsDrItemDynamic), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Runs before a change is committed to the row, so a typed subscriber sees the row while
        ''' the change is still pending.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ItemDynamicRowChangingEvent) Is Nothing) Then
                RaiseEvent ItemDynamicRowChanging(Me, New clsDtItemDynamicRowChangeEventArgs(CType(e.Row, clsDrItemDynamic), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Runs after a delete. The row passed on is in the Deleted state, so its current values
        ''' can no longer be read through the typed properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ItemDynamicRowDeletedEvent) Is Nothing) Then
                RaiseEvent ItemDynamicRowDeleted(Me, New clsDtItemDynamicRowChangeEventArgs(CType(e.Row, clsDrItemDynamic), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Runs before a delete, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ItemDynamicRowDeletingEvent) Is Nothing) Then
                RaiseEvent ItemDynamicRowDeleting(Me, New clsDtItemDynamicRowChangeEventArgs(CType(e.Row, clsDrItemDynamic), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection for good instead of marking it Deleted.
        ''' No delete is kept for later saving back to a database.
        ''' </summary>
        Public Sub RemoveItemDynamicRow(ByVal row As clsDrItemDynamic)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature shared by the typed row events. The event arguments wrap the typed row and the
        ''' DataRowAction from the base event.
        ''' </summary>
        Public Delegate Sub ItemDynamicRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtItemDynamicRowChangeEventArgs)
    End Class

    Partial Friend Class clsDrItemDynamic
        Inherits DataRow

        ''' <summary>
        ''' Caches the owning table so each property can reach its column objects without casting
        ''' Me.Table on every access.
        ''' </summary>
        Private m_dtItemDynamic As clsDtItemDynamic

        ''' <summary>
        ''' Only the table's NewRowFromBuilder should call this, since it needs a DataRowBuilder
        ''' from the table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The row's table is already set by the builder, so the cast yields the
            ' clsDtItemDynamic that created the row.
            Me.m_dtItemDynamic = CType(Me.Table, clsDtItemDynamic)
        End Sub

        ''' <summary>
        ''' ID is non-nullable, so the getter has no DBNull handling. Reading it on a new row before
        ''' it is set still fails, with a plain InvalidCastException.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtItemDynamic.IDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtItemDynamic.IDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' For nullable columns, the getter turns the InvalidCastException from casting DBNull to
        ''' Integer into a StrongTypingException. Callers should check IsItemIDNull first.
        ''' </summary>
        Public Property ItemID() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.ItemIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ItemID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtItemDynamic.ItemIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers test for DBNull before calling the ItemID getter, which would throw on a
        ''' null cell.
        ''' </summary>
        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.ItemIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull into the cell. This is the only way to clear ItemID, since the property
        ''' setter takes a non-nullable Integer.
        ''' </summary>
        Public Sub SetItemIDNull()
            Me(Me.m_dtItemDynamic.ItemIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same pattern as ItemID: reading a null cell throws StrongTypingException, so
        ''' check IsStoreIDNull first or clear the cell with SetStoreIDNull.
        ''' </summary>
        Public Property StoreID() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.StoreIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'StoreID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtItemDynamic.StoreIDColumn) = Value
            End Set
        End Property

        Public Function IsStoreIDNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.StoreIDColumn)
        End Function

        Public Sub SetStoreIDNull()
            Me(Me.m_dtItemDynamic.StoreIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same nullable-column pattern as ItemID. A null TaxID can be found only
        ''' through IsTaxIDNull.
        ''' </summary>
        Public Property TaxID() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.TaxIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TaxID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtItemDynamic.TaxIDColumn) = Value
            End Set
        End Property

        Public Function IsTaxIDNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.TaxIDColumn)
        End Function

        Public Sub SetTaxIDNull()
            Me(Me.m_dtItemDynamic.TaxIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Quantity is nullable, unlike QuantityCommitted below, so its getter wraps the cast
        ''' failure in a StrongTypingException.
        ''' </summary>
        Public Property Quantity() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.QuantityColumn), Double)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Quantity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtItemDynamic.QuantityColumn) = Value
            End Set
        End Property

        Public Function IsQuantityNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.QuantityColumn)
        End Function

        Public Sub SetQuantityNull()
            Me(Me.m_dtItemDynamic.QuantityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' QuantityCommitted rejects DBNull, so this property has no Is...Null or Set...Null pair
        ''' and no try block.
        ''' </summary>
        Public Property QuantityCommitted() As Double
            Get
                ' If the cell is still DBNull, as on a new row not yet filled, this cast throws
                ' InvalidCastException directly.
                Return CType(Me(Me.m_dtItemDynamic.QuantityCommittedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtItemDynamic.QuantityCommittedColumn) = Value
            End Set
        End Property

    End Class

End Class
