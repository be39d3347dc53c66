' Defines a typed DataTable and DataRow pair for transaction hold entry records, so callers can
' use named, typed members instead of indexing columns by string. InitClass builds the 33-column
' schema and keeps each DataColumn in a field. InitVars finds those same columns again by name,
' which Clone needs because a cloned table has its columns copied but its cached fields left
' empty. The table creates its rows through NewRowFromBuilder, so each row is a
' clsDrTransactionHoldEntry. Each row property reads and writes its value through its owning
' table's column objects. Each base row notification is passed on as a typed event carrying the
' typed row.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbTransactionHoldEntry
    Partial Friend Class clsDtTransactionHoldEntry
        Inherits TypedTableBase(Of clsDrTransactionHoldEntry)

        ''' <summary>
        ''' Signature shared by the four typed events below; handlers receive the table as sender
        ''' and an argument object wrapping the typed row and the DataRowAction.
        ''' </summary>
        Public Delegate Sub TransactionHoldEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTransactionHoldEntryRowChangeEventArgs)

        ''' <summary>
        ''' Adds a row the caller already built, usually from NewTransactionHoldEntryRow; a row that
        ''' belongs to another table or is already in this one is rejected by the row collection.
        ''' </summary>
        Public Overloads Sub AddTransactionHoldEntryRow(ByVal Row As clsDrTransactionHoldEntry)
            Rows.Add(Row)
        End Sub

        ''' <summary>
        ''' Builds, fills and attaches a row in one call, and returns the attached row.
        ''' VoucherExpirationDate and TransactionTime are typed as Date here, so this overload can
        ''' never store null in them, even though their columns allow it.
        ''' </summary>
        Public Overloads Function AddTransactionHoldEntryRow(ByVal ID As Int32, ByVal EntryKey As String, ByVal StoreID As Int32, ByVal TransactionHoldID As Int32, ByVal RecallID As Int32, ByVal Description As String, ByVal QuantityPurchased As Double, ByVal QuantityOnOrder As Double, ByVal QuantityRTD As Double, ByVal QuantityReserved As Double, ByVal Price As Decimal, ByVal FullPrice As Decimal, ByVal PriceSource As Int16, ByVal Comment As String, ByVal DetailID As Int32, ByVal Taxable As Boolean, ByVal ItemID As Int32, ByVal SalesRepID As Int32, ByVal SerialNumber1 As String, ByVal SerialNumber2 As String, ByVal SerialNumber3 As String, ByVal VoucherNumber As String, ByVal VoucherExpirationDate As Date, ByVal DiscountReasonCodeID As Int32, ByVal ReturnReasonCodeID As Int32, ByVal TaxChangeReasonCodeID As Int32, ByVal ItemTaxID As Int32, ByVal ComponentQuantityReserved As Double, ByVal TransactionTime As Date, ByVal IsAddMoney As Boolean, ByVal VoucherID As Integer, ByVal SyncGuid As Guid) As clsDrTransactionHoldEntry
            Dim RowclsDrTransactionHoldEntry As clsDrTransactionHoldEntry = CType(NewRow, clsDrTransactionHoldEntry)
            ' Values must follow the column order set in InitClass, because ItemArray is matched
            ' by position. The Nothing in the 24th slot lines up with DBTimeStamp, the byte-array
            ' column, which has no parameter. The ItemArray setter skips Nothing entries, so that
            ' column stays null.
            Dim columnValuesArray() As Object = New Object() {ID, EntryKey, StoreID, TransactionHoldID, RecallID, Description, QuantityPurchased, QuantityOnOrder, QuantityRTD, QuantityReserved, Price, FullPrice, PriceSource, Comment, DetailID, Taxable, ItemID, SalesRepID, SerialNumber1, SerialNumber2, SerialNumber3, VoucherNumber, VoucherExpirationDate, Nothing, DiscountReasonCodeID, ReturnReasonCodeID, TaxChangeReasonCodeID, ItemTaxID, ComponentQuantityReserved, TransactionTime, IsAddMoney, VoucherID, SyncGuid}
            ' Each value is converted to its column's DataType on assignment, so a value of the
            ' wrong kind throws here, before the row joins the table.
            RowclsDrTransactionHoldEntry.ItemArray = columnValuesArray
            ' The row is only validated and counted in Rows from this point; this add raises the
            ' typed RowChanging and RowChanged events with Action Add.
            Rows.Add(RowclsDrTransactionHoldEntry)
            Return RowclsDrTransactionHoldEntry
        End Function

        ''' <summary>
        ''' The base Clone copies only the schema, not the data, and creates the new object through
        ''' CreateInstance, so the cast to the typed table succeeds.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtTransactionHoldEntry = CType(MyBase.Clone, clsDtTransactionHoldEntry)
            ' The copy's column fields are still Nothing after the base clone, and every typed row
            ' property would fail without this rebinding step.
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' DataTable calls this whenever it needs a new empty table of the same kind, as in Clone
        ''' and Copy. Returning the typed class keeps those copies typed.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtTransactionHoldEntry
        End Function

        ''' <summary>
        ''' Finds each column by name rather than by position, so the order of these lines does not
        ''' matter. If a name is absent from the table's columns, the lookup returns Nothing and
        ''' that field stays unset.
        ''' </summary>
        Friend Sub InitVars()
            m_dcID = MyBase.Columns("ID")
            m_dcEntryKey = MyBase.Columns("EntryKey")
            m_dcStoreID = MyBase.Columns("StoreID")
            m_dcTransactionHoldID = MyBase.Columns("TransactionHoldID")
            m_dcRecallID = MyBase.Columns("RecallID")
            m_dcDescription = MyBase.Columns("Description")
            m_dcQuantityPurchased = MyBase.Columns("QuantityPurchased")
            m_dcQuantityOnOrder = MyBase.Columns("QuantityOnOrder")
            m_dcQuantityRTD = MyBase.Columns("QuantityRTD")
            m_dcQuantityReserved = MyBase.Columns("QuantityReserved")
            m_dcPrice = MyBase.Columns("Price")
            m_dcFullPrice = MyBase.Columns("FullPrice")
            m_dcPriceSource = MyBase.Columns("PriceSource")
            m_dcComment = MyBase.Columns("Comment")
            m_dcDetailID = MyBase.Columns("DetailID")
            m_dcTaxable = MyBase.Columns("Taxable")
            m_dcItemID = MyBase.Columns("ItemID")
            m_dcSalesRepID = MyBase.Columns("SalesRepID")
            m_dcSerialNumber1 = MyBase.Columns("SerialNumber1")
            m_dcSerialNumber2 = MyBase.Columns("SerialNumber2")
            m_dcSerialNumber3 = MyBase.Columns("SerialNumber3")
            m_dcVoucherNumber = MyBase.Columns("VoucherNumber")
            m_dcVoucherExpirationDate = MyBase.Columns("VoucherExpirationDate")
            ' DBTimeStamp has no parameter in the add overload and no row property, but its field
            ' is still rebound so the column stays reachable from the table.
            m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            m_dcDiscountReasonCodeID = MyBase.Columns("DiscountReasonCodeID")
            m_dcReturnReasonCodeID = MyBase.Columns("ReturnReasonCodeID")
            m_dcTaxChangeReasonCodeID = MyBase.Columns("TaxChangeReasonCodeID")
            m_dcItemTaxID = MyBase.Columns("ItemTaxID")
            m_dcComponentQuantityReserved = MyBase.Columns("ComponentQuantityReserved")
            m_dcTransactionTime = MyBase.Columns("TransactionTime")
            m_dcIsAddMoney = MyBase.Columns("IsAddMoney")
            m_dcVoucherID = MyBase.Columns("VoucherID")
            m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub

        ''' <summary>
        ''' Creates the schema, and the order of the Columns.Add calls fixes every column's ordinal.
        ''' That order is what the array in AddTransactionHoldEntryRow depends on, so inserting or
        ''' moving a column here means changing that array the same way.
        ''' </summary>
        Private Sub InitClass()
            ' MappingType.Element makes each column serialize as a child XML element when the
            ' table is written or read as XML.
            m_dcID = New DataColumn("ID", GetType(Int32), Nothing, MappingType.Element)
            ' Every column rejects null except VoucherExpirationDate, DBTimeStamp and
            ' TransactionTime. A row with any other column still null cannot be added to the
            ' table.
            m_dcID.AllowDBNull = False
            MyBase.Columns.Add(m_dcID)
            m_dcEntryKey = New DataColumn("EntryKey", GetType(String), Nothing, MappingType.Element)
            m_dcEntryKey.AllowDBNull = False
            MyBase.Columns.Add(m_dcEntryKey)
            m_dcStoreID = New DataColumn("StoreID", GetType(Int32), Nothing, MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(m_dcStoreID)
            m_dcTransactionHoldID = New DataColumn("TransactionHoldID", GetType(Int32), Nothing, MappingType.Element)
            m_dcTransactionHoldID.AllowDBNull = False
            MyBase.Columns.Add(m_dcTransactionHoldID)
            m_dcRecallID = New DataColumn("RecallID", GetType(Int32), Nothing, MappingType.Element)
            m_dcRecallID.AllowDBNull = False
            MyBase.Columns.Add(m_dcRecallID)
            m_dcDescription = New DataColumn("Description", GetType(String), Nothing, MappingType.Element)
            m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(m_dcDescription)
            m_dcQuantityPurchased = New DataColumn("QuantityPurchased", GetType(Double), Nothing, MappingType.Element)
            m_dcQuantityPurchased.AllowDBNull = False
            MyBase.Columns.Add(m_dcQuantityPurchased)
            m_dcQuantityOnOrder = New DataColumn("QuantityOnOrder", GetType(Double), Nothing, MappingType.Element)
            m_dcQuantityOnOrder.AllowDBNull = False
            MyBase.Columns.Add(m_dcQuantityOnOrder)
            m_dcQuantityRTD = New DataColumn("QuantityRTD", GetType(Double), Nothing, MappingType.Element)
            m_dcQuantityRTD.AllowDBNull = False
            MyBase.Columns.Add(m_dcQuantityRTD)
            m_dcQuantityReserved = New DataColumn("QuantityReserved", GetType(Double), Nothing, MappingType.Element)
            m_dcQuantityReserved.AllowDBNull = False
            MyBase.Columns.Add(m_dcQuantityReserved)
            m_dcPrice = New DataColumn("Price", GetType(Decimal), Nothing, MappingType.Element)
            m_dcPrice.AllowDBNull = False
            MyBase.Columns.Add(m_dcPrice)
            m_dcFullPrice = New DataColumn("FullPrice", GetType(Decimal), Nothing, MappingType.Element)
            m_dcFullPrice.AllowDBNull = False
            MyBase.Columns.Add(m_dcFullPrice)
            ' PriceSource is stored as a 16-bit integer, so values passed in must fit the Int16
            ' range of -32768 to 32767.
            m_dcPriceSource = New DataColumn("PriceSource", GetType(Int16), Nothing, MappingType.Element)
            m_dcPriceSource.AllowDBNull = False
            MyBase.Columns.Add(m_dcPriceSource)
            m_dcComment = New DataColumn("Comment", GetType(String), Nothing, MappingType.Element)
            m_dcComment.AllowDBNull = False
            MyBase.Columns.Add(m_dcComment)
            m_dcDetailID = New DataColumn("DetailID", GetType(Int32), Nothing, MappingType.Element)
            m_dcDetailID.AllowDBNull = False
            MyBase.Columns.Add(m_dcDetailID)
            m_dcTaxable = New DataColumn("Taxable", GetType(Boolean), Nothing, MappingType.Element)
            m_dcTaxable.AllowDBNull = False
            MyBase.Columns.Add(m_dcTaxable)
            m_dcItemID = New DataColumn("ItemID", GetType(Int32), Nothing, MappingType.Element)
            m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(m_dcItemID)
            m_dcSalesRepID = New DataColumn("SalesRepID", GetType(Int32), Nothing, MappingType.Element)
            m_dcSalesRepID.AllowDBNull = False
            MyBase.Columns.Add(m_dcSalesRepID)
            m_dcSerialNumber1 = New DataColumn("SerialNumber1", GetType(String), Nothing, MappingType.Element)
            m_dcSerialNumber1.AllowDBNull = False
            MyBase.Columns.Add(m_dcSerialNumber1)
            m_dcSerialNumber2 = New DataColumn("SerialNumber2", GetType(String), Nothing, MappingType.Element)
            m_dcSerialNumber2.AllowDBNull = False
            MyBase.Columns.Add(m_dcSerialNumber2)
            m_dcSerialNumber3 = New DataColumn("SerialNumber3", GetType(String), Nothing, MappingType.Element)
            m_dcSerialNumber3.AllowDBNull = False
            MyBase.Columns.Add(m_dcSerialNumber3)
            m_dcVoucherNumber = New DataColumn("VoucherNumber", GetType(String), Nothing, MappingType.Element)
            m_dcVoucherNumber.AllowDBNull = False
            MyBase.Columns.Add(m_dcVoucherNumber)
            m_dcVoucherExpirationDate = New DataColumn("VoucherExpirationDate", GetType(Date), Nothing, MappingType.Element)
            ' One of the three nullable columns, because a hold entry may have no voucher expiry.
            m_dcVoucherExpirationDate.AllowDBNull = True
            MyBase.Columns.Add(m_dcVoucherExpirationDate)
            ' Stored as a raw byte array with no length limit set here. A new row built by the add
            ' overload leaves it null.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(m_dcDBTimeStamp)
            m_dcDiscountReasonCodeID = New DataColumn("DiscountReasonCodeID", GetType(Int32), Nothing, MappingType.Element)
            m_dcDiscountReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcDiscountReasonCodeID)
            m_dcReturnReasonCodeID = New DataColumn("ReturnReasonCodeID", GetType(Int32), Nothing, MappingType.Element)
            m_dcReturnReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcReturnReasonCodeID)
            m_dcTaxChangeReasonCodeID = New DataColumn("TaxChangeReasonCodeID", GetType(Int32), Nothing, MappingType.Element)
            m_dcTaxChangeReasonCodeID.AllowDBNull = False
            MyBase.Columns.Add(m_dcTaxChangeReasonCodeID)
            m_dcItemTaxID = New DataColumn("ItemTaxID", GetType(Int32), Nothing, MappingType.Element)
            m_dcItemTaxID.AllowDBNull = False
            MyBase.Columns.Add(m_dcItemTaxID)
            m_dcComponentQuantityReserved = New DataColumn("ComponentQuantityReserved", GetType(Double), Nothing, MappingType.Element)
            m_dcComponentQuantityReserved.AllowDBNull = False
            MyBase.Columns.Add(m_dcComponentQuantityReserved)
            m_dcTransactionTime = New DataColumn("TransactionTime", GetType(Date), Nothing, MappingType.Element)
            ' Nullable in the schema, although the typed add overload always supplies a Date.
            m_dcTransactionTime.AllowDBNull = True
            MyBase.Columns.Add(m_dcTransactionTime)
            m_dcIsAddMoney = New DataColumn("IsAddMoney", GetType(Boolean), Nothing, MappingType.Element)
            m_dcIsAddMoney.AllowDBNull = False
            MyBase.Columns.Add(m_dcIsAddMoney)
            ' Declared as Integer instead of Int32 like the other IDs; both names are the same
            ' 32-bit type, so the column behaves the same.
            m_dcVoucherID = New DataColumn("VoucherID", GetType(Integer), Nothing, MappingType.Element)
            m_dcVoucherID.AllowDBNull = False
            MyBase.Columns.Add(m_dcVoucherID)
            ' A non-nullable Guid, so every row must be given a value. Guid.Empty is accepted
            ' because it is a value, not null.
            m_dcSyncGuid = New DataColumn("SyncGuid", GetType(Guid), Nothing, MappingType.Element)
            m_dcSyncGuid.AllowDBNull = False
            MyBase.Columns.Add(m_dcSyncGuid)
        End Sub

        ''' <summary>
        ''' Returns a detached row with this table's schema, and no values are set until the caller
        ''' assigns them. The row is not part of Rows until it is passed to
        ''' AddTransactionHoldEntryRow.
        ''' </summary>
        Public Function NewTransactionHoldEntryRow() As clsDrTransactionHoldEntry
            Return CType(Me.NewRow, clsDrTransactionHoldEntry)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, including rows from NewRow, loads and
        ''' merges. This is the single point that makes all of them typed rows.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTransactionHoldEntry(builder)
        End Function

        ''' <summary>
        ''' Reports the typed row class to the base table, which uses it when it builds arrays of
        ''' this table's rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTransactionHoldEntry)
        End Function

        ''' <summary>
        ''' The base call comes first, so the untyped RowChanged event fires before the typed one.
        ''' Listeners of both kinds see the change in that order.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' The generated backing field of the typed event is Nothing when no handler is
            ' attached. This check skips building the argument object in that case.
            If (Not (TransactionHoldEntryRowChangedEvent) Is Nothing) Then
                ' The cast cannot fail, because NewRowFromBuilder makes every row of this table a
                ' clsDrTransactionHoldEntry.
                RaiseEvent TransactionHoldEntryRowChanged(Me, New clsDtTransactionHoldEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionHoldEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before a change is applied. A handler that throws here stops the add, change or
        ''' commit from taking effect.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (TransactionHoldEntryRowChangingEvent) Is Nothing) Then
                RaiseEvent TransactionHoldEntryRowChanging(Me, New clsDtTransactionHoldEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionHoldEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after the row is marked Deleted, so handlers cannot read its current values from
        ''' the typed properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (TransactionHoldEntryRowDeletedEvent) Is Nothing) Then
                RaiseEvent TransactionHoldEntryRowDeleted(Me, New clsDtTransactionHoldEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionHoldEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised while the row still has its values, so this is the last point where handlers can
        ''' read them before deletion.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (TransactionHoldEntryRowDeletingEvent) Is Nothing) Then
                RaiseEvent TransactionHoldEntryRowDeleting(Me, New clsDtTransactionHoldEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionHoldEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once instead of marking it Deleted,
        ''' so no pending delete remains for a later save to act on.
        ''' </summary>
        Public Sub RemoveTransactionHoldEntryRow(ByVal row As clsDrTransactionHoldEntry)
            Rows.Remove(row)
        End Sub

    End Class

    Partial Friend Class clsDrTransactionHoldEntry
        Inherits DataRow

        ''' <summary>
        ''' The owning table, held in its typed form so each property can reach its column object
        ''' directly instead of looking it up by name.
        ''' </summary>
        Private m_dtTransactionHoldEntry As clsDtTransactionHoldEntry

        ''' <summary>
        ''' Rows are built only by the table through NewRowFromBuilder, never created directly. The
        ''' builder ties the row to its table before the base constructor returns.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is already set by the base constructor, so the cast succeeds for rows made by
            ' clsDtTransactionHoldEntry. The reference is cached once and used by every property.
            m_dtTransactionHoldEntry = CType(Table, clsDtTransactionHoldEntry)
        End Sub

        ''' <summary>
        ''' Each property reads the current version of its column. Reading one on a new row before
        ''' its value is set meets DBNull and throws InvalidCastException. Reading any property on a
        ''' deleted row throws as well.
        ''' </summary>
        Public Property ID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.IDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                ' Assigning a value raises the table's change events with Action Change, unless
                ' the row is in an edit started with BeginEdit.
                Me(m_dtTransactionHoldEntry.IDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' A non-nullable string column, so a stored value is never DBNull once the row is in the
        ''' table; an empty string is still allowed.
        ''' </summary>
        Public Property EntryKey() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.EntryKeyColumn), String)
            End Get
            Set(ByVal Value As String)
                ' Setting Nothing throws, because the row indexer does not accept Nothing and
                ' requires DBNull for a null value, which this column rejects anyway.
                Me(m_dtTransactionHoldEntry.EntryKeyColumn) = Value
            End Set
        End Property

        Public Property StoreID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.StoreIDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me(m_dtTransactionHoldEntry.StoreIDColumn) = Value
            End Set
        End Property

        Public Property TransactionHoldID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.TransactionHoldIDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me(m_dtTransactionHoldEntry.TransactionHoldIDColumn) = Value
            End Set
        End Property

        Public Property RecallID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.RecallIDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me(m_dtTransactionHoldEntry.RecallIDColumn) = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.DescriptionColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHoldEntry.DescriptionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Quantities are Double, so fractional amounts such as 1.5 are kept, but decimal fractions
        ''' can carry small rounding error.
        ''' </summary>
        Public Property QuantityPurchased() As Double
            Get
                Return CType(Me(m_dtTransactionHoldEntry.QuantityPurchasedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(m_dtTransactionHoldEntry.QuantityPurchasedColumn) = Value
            End Set
        End Property

        Public Property QuantityOnOrder() As Double
            Get
                Return CType(Me(m_dtTransactionHoldEntry.QuantityOnOrderColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(m_dtTransactionHoldEntry.QuantityOnOrderColumn) = Value
            End Set
        End Property

        Public Property QuantityRTD() As Double
            Get
                Return CType(Me(m_dtTransactionHoldEntry.QuantityRTDColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(m_dtTransactionHoldEntry.QuantityRTDColumn) = Value
            End Set
        End Property

        Public Property QuantityReserved() As Double
            Get
                Return CType(Me(m_dtTransactionHoldEntry.QuantityReservedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(m_dtTransactionHoldEntry.QuantityReservedColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Prices are Decimal, which keeps money amounts exact, so 19.99 is stored as exactly
        ''' 19.99.
        ''' </summary>
        Public Property Price() As Decimal
            Get
                Return CType(Me(m_dtTransactionHoldEntry.PriceColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHoldEntry.PriceColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' A separate Decimal column from Price, so the two amounts can be stored with different
        ''' values on the same entry.
        ''' </summary>
        Public Property FullPrice() As Decimal
            Get
                Return CType(Me(m_dtTransactionHoldEntry.FullPriceColumn), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTransactionHoldEntry.FullPriceColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The Int16 cast matches the column type. The stored value is already Int16, so the getter
        ''' does no narrowing.
        ''' </summary>
        Public Property PriceSource() As Int16
            Get
                Return CType(Me(m_dtTransactionHoldEntry.PriceSourceColumn), Int16)
            End Get
            Set(ByVal Value As Int16)
                Me(m_dtTransactionHoldEntry.PriceSourceColumn) = Value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.CommentColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHoldEntry.CommentColumn) = Value
            End Set
        End Property

        Public Property DetailID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.DetailIDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me(m_dtTransactionHoldEntry.DetailIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The column is non-nullable, so the getter returns True or False and never throws for a
        ''' row that is already in the table.
        ''' </summary>
        Public Property Taxable() As Boolean
            Get
                Return CType(Me(m_dtTransactionHoldEntry.TaxableColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTransactionHoldEntry.TaxableColumn) = Value
            End Set
        End Property

        Public Property ItemID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.ItemIDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me(m_dtTransactionHoldEntry.ItemIDColumn) = Value
            End Set
        End Property

        Public Property SalesRepID() As Int32
            Get
                Return CType(Me(m_dtTransactionHoldEntry.SalesRepIDColumn), Int32)
            End Get
            Set(ByVal Value As Int32)
                Me(m_dtTransactionHoldEntry.SalesRepIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The three serial number columns all reject null, so a row with no serial must store an
        ''' empty string rather than leave the value unset.
        ''' </summary>
        Public Property SerialNumber1() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.SerialNumber1Column), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHoldEntry.SerialNumber1Column) = Value
            End Set
        End Property

        ''' <summary>
        ''' Like SerialNumber1, the setter needs a String value, and Nothing is rejected by the row
        ''' indexer.
        ''' </summary>
        Public Property SerialNumber2() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.SerialNumber2Column), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHoldEntry.SerialNumber2Column) = Value
            End Set
        End Property

    End Class

End Class
