' Defines an in-memory table of purchase-receipt records, the row type that exposes each column as
' a typed property, and the event arguments used when those rows change. InitClass builds the
' schema by creating every column with its .NET type and nullability and adding it to the table.
' InitVars instead binds the same column fields by name from a Columns collection that already
' holds them. The table creates every row through NewRowFromBuilder, so each row is a
' clsDrPOD_Receipt, which keeps a reference to its owning table and reads and writes its values
' through that table's column objects. The row-event overrides pass each base DataTable
' notification on to a typed event that carries the typed row and its DataRowAction.
Partial Friend NotInheritable Class clsDbPOD_Receipt
    Partial Friend Class clsDtPOD_Receipt
        Inherits TypedTableBase(Of clsDrPOD_Receipt)

        ''' <summary>
        ''' Re-binds each column field to the column already in the Columns collection, looking it
        ''' up by name. A lookup by a name that is not in the collection gives Nothing rather than
        ''' throwing, and that field is then left as Nothing. Each name here must match, character
        ''' for character, the name given to the column in InitClass, so renaming a column means
        ''' changing both methods.
        ''' </summary>
        Friend Sub InitVars()
            ' After this call the fields and the table's column objects are the same instances, so
            ' any property that reads through a field sees the live column.
            m_dcID = Me.Columns("ID")
            m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            m_dcStoreID = Me.Columns("StoreID")
            m_dcLinkID = Me.Columns("LinkID")
            m_dcDocType = Me.Columns("DocType")
            m_dcDocOption = Me.Columns("DocOption")
            m_dcNumber = Me.Columns("Number")
            m_dcStatus = Me.Columns("Status")
            m_dcOrderID = Me.Columns("OrderID")
            m_dcOrderNo = Me.Columns("OrderNo")
            m_dcSupplierID = Me.Columns("SupplierID")
            m_dcUserID = Me.Columns("UserID")
            m_dcDatePosted = Me.Columns("DatePosted")
            m_dcOrderDate = Me.Columns("OrderDate")
            m_dcRequiredDate = Me.Columns("RequiredDate")
            m_dcLocationType = Me.Columns("LocationType")
            m_dcLocationID = Me.Columns("LocationID")
            m_dcReference = Me.Columns("Reference")
            m_dcAddrTo = Me.Columns("AddrTo")
            m_dcShipTo = Me.Columns("ShipTo")
            m_dcPurchaserID = Me.Columns("PurchaserID")
            m_dcRequisitioner = Me.Columns("Requisitioner")
            m_dcShipViaID = Me.Columns("ShipViaID")
            m_dcFOBPoint = Me.Columns("FOBPoint")
            m_dcFreight = Me.Columns("Freight")
            m_dcCurrencyID = Me.Columns("CurrencyID")
            m_dcExchangeRate = Me.Columns("ExchangeRate")
            m_dcInvDiscValue = Me.Columns("InvDiscValue")
            m_dcExternalDocNo = Me.Columns("ExternalDocNo")
            m_dcSupplierDocNo = Me.Columns("SupplierDocNo")
            m_dcSupplierDelNo = Me.Columns("SupplierDelNo")
            m_dcSupplierDelDate = Me.Columns("SupplierDelDate")
            m_dcPostingComment = Me.Columns("PostingComment")
            m_dcTotalAmount = Me.Columns("TotalAmount")
            m_dcSyncGuid = Me.Columns("SyncGuid")

        End Sub

        ''' <summary>
        ''' Builds the schema from scratch. Each column is created, its nullability is set, and it
        ''' is added in turn, so the order of these blocks fixes each column's ordinal, with ID at 0
        ''' and SyncGuid last. A null expression means no column is computed. MappingType.Element
        ''' makes each column an XML child element when the table is written as XML.
        ''' </summary>
        Private Sub InitClass()
            ' ID is the first column and cannot hold DBNull. Nothing here makes it unique or a
            ' key.
            m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            Me.Columns.Add(m_dcID)
            ' DBTimeStamp is one of only two columns that accept DBNull. It holds a raw byte
            ' array, so the row's DBTimeStamp property hands back the stored array and not a copy.
            m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(m_dcDBTimeStamp)
            m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(m_dcStoreID)
            m_dcLinkID = New DataColumn("LinkID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcLinkID.AllowDBNull = False
            Me.Columns.Add(m_dcLinkID)
            m_dcDocType = New DataColumn("DocType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcDocType.AllowDBNull = False
            Me.Columns.Add(m_dcDocType)
            m_dcDocOption = New DataColumn("DocOption", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcDocOption.AllowDBNull = False
            Me.Columns.Add(m_dcDocOption)
            ' Number is text, unlike the Int32 OrderNo column below. Values such as leading zeros
            ' survive here, but they would not survive in an integer column.
            m_dcNumber = New DataColumn("Number", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcNumber.AllowDBNull = False
            Me.Columns.Add(m_dcNumber)
            m_dcStatus = New DataColumn("Status", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcStatus.AllowDBNull = False
            Me.Columns.Add(m_dcStatus)
            m_dcOrderID = New DataColumn("OrderID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcOrderID.AllowDBNull = False
            Me.Columns.Add(m_dcOrderID)
            m_dcOrderNo = New DataColumn("OrderNo", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcOrderNo.AllowDBNull = False
            Me.Columns.Add(m_dcOrderNo)
            m_dcSupplierID = New DataColumn("SupplierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcSupplierID.AllowDBNull = False
            Me.Columns.Add(m_dcSupplierID)
            m_dcUserID = New DataColumn("UserID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcUserID.AllowDBNull = False
            Me.Columns.Add(m_dcUserID)
            ' The three dates below DatePosted all reject DBNull, so every receipt row must carry
            ' a posted date, an order date and a required date before it is added.
            m_dcDatePosted = New DataColumn("DatePosted", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcDatePosted.AllowDBNull = False
            Me.Columns.Add(m_dcDatePosted)
            m_dcOrderDate = New DataColumn("OrderDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcOrderDate.AllowDBNull = False
            Me.Columns.Add(m_dcOrderDate)
            m_dcRequiredDate = New DataColumn("RequiredDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcRequiredDate.AllowDBNull = False
            Me.Columns.Add(m_dcRequiredDate)
            m_dcLocationType = New DataColumn("LocationType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcLocationType.AllowDBNull = False
            Me.Columns.Add(m_dcLocationType)
            m_dcLocationID = New DataColumn("LocationID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcLocationID.AllowDBNull = False
            Me.Columns.Add(m_dcLocationID)
            m_dcReference = New DataColumn("Reference", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcReference.AllowDBNull = False
            Me.Columns.Add(m_dcReference)
            m_dcAddrTo = New DataColumn("AddrTo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcAddrTo.AllowDBNull = False
            Me.Columns.Add(m_dcAddrTo)
            m_dcShipTo = New DataColumn("ShipTo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcShipTo.AllowDBNull = False
            Me.Columns.Add(m_dcShipTo)
            m_dcPurchaserID = New DataColumn("PurchaserID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcPurchaserID.AllowDBNull = False
            Me.Columns.Add(m_dcPurchaserID)
            m_dcRequisitioner = New DataColumn("Requisitioner", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcRequisitioner.AllowDBNull = False
            Me.Columns.Add(m_dcRequisitioner)
            m_dcShipViaID = New DataColumn("ShipViaID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcShipViaID.AllowDBNull = False
            Me.Columns.Add(m_dcShipViaID)
            m_dcFOBPoint = New DataColumn("FOBPoint", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcFOBPoint.AllowDBNull = False
            Me.Columns.Add(m_dcFOBPoint)
            ' Freight is stored as a String, not as a number, so any arithmetic on it requires the
            ' caller to parse the value first.
            m_dcFreight = New DataColumn("Freight", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcFreight.AllowDBNull = False
            Me.Columns.Add(m_dcFreight)
            m_dcCurrencyID = New DataColumn("CurrencyID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            m_dcCurrencyID.AllowDBNull = False
            Me.Columns.Add(m_dcCurrencyID)
            ' ExchangeRate and InvDiscValue are binary Double values. TotalAmount below is a
            ' Decimal, so mixing them in a calculation means converting one way or the other.
            m_dcExchangeRate = New DataColumn("ExchangeRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcExchangeRate.AllowDBNull = False
            Me.Columns.Add(m_dcExchangeRate)
            m_dcInvDiscValue = New DataColumn("InvDiscValue", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            m_dcInvDiscValue.AllowDBNull = False
            Me.Columns.Add(m_dcInvDiscValue)
            m_dcExternalDocNo = New DataColumn("ExternalDocNo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcExternalDocNo.AllowDBNull = False
            Me.Columns.Add(m_dcExternalDocNo)
            m_dcSupplierDocNo = New DataColumn("SupplierDocNo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcSupplierDocNo.AllowDBNull = False
            Me.Columns.Add(m_dcSupplierDocNo)
            m_dcSupplierDelNo = New DataColumn("SupplierDelNo", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcSupplierDelNo.AllowDBNull = False
            Me.Columns.Add(m_dcSupplierDelNo)
            ' SupplierDelDate is the other column that allows DBNull, so a receipt can exist
            ' without a supplier delivery date. Its row property guards this case, as the
            ' DBTimeStamp property does.
            m_dcSupplierDelDate = New DataColumn("SupplierDelDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            m_dcSupplierDelDate.AllowDBNull = True
            Me.Columns.Add(m_dcSupplierDelDate)
            m_dcPostingComment = New DataColumn("PostingComment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            m_dcPostingComment.AllowDBNull = False
            Me.Columns.Add(m_dcPostingComment)
            ' TotalAmount uses Decimal, which keeps exact base-10 amounts. For example, 0.1 + 0.2
            ' equals 0.3 exactly here, but it would not in the Double columns.
            m_dcTotalAmount = New DataColumn("TotalAmount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            m_dcTotalAmount.AllowDBNull = False
            Me.Columns.Add(m_dcTotalAmount)
            ' SyncGuid rejects DBNull. A new row therefore needs a Guid assigned, for example
            ' Guid.NewGuid(), before it is added to the table.
            m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            m_dcSyncGuid.AllowDBNull = False
            Me.Columns.Add(m_dcSyncGuid)
        End Sub

        ''' <summary>
        ''' Returns a detached row with this table's schema. The cast always succeeds because NewRow
        ''' goes through NewRowFromBuilder below. The row is not in Rows until it is added, and its
        ''' columns start as DBNull, so each non-null column must be set first.
        ''' </summary>
        Public Function NewPOD_ReceiptRow() As clsDrPOD_Receipt
            Return CType(Me.NewRow, clsDrPOD_Receipt)
        End Function

        ''' <summary>
        ''' Factory that the base DataTable calls whenever it needs a new row. Returning the typed
        ''' row here is what makes every row in this table a clsDrPOD_Receipt.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New clsDrPOD_Receipt(builder)
        End Function

        ''' <summary>
        ''' Reports the row type to the base table. It must agree with the type that
        ''' NewRowFromBuilder creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPOD_Receipt)
        End Function

        ''' <summary>
        ''' The base notification runs first, so ordinary RowChanged handlers see the change before
        ''' handlers of the typed event do.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' The typed event is raised only when something has subscribed, so no argument object
            ' is created otherwise. The cast of e.Row holds for every row this table produced.
            If (Not (Me.POD_ReceiptRowChangedEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptRowChanged(Me, New clsDtPOD_ReceiptRowChangeEventArgs(CType(e.Row, clsDrPOD_Receipt), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Fires before a change is applied, with the same ordering as OnRowChanged: first the base
        ''' handlers, then the typed event. e.Action tells handlers what kind of change is pending.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.POD_ReceiptRowChangingEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptRowChanging(Me, New clsDtPOD_ReceiptRowChangeEventArgs(CType(e.Row, clsDrPOD_Receipt), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Forwards the base notification that a row has been deleted to the typed event. The typed
        ''' row is still passed along even though its state is now Deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.POD_ReceiptRowDeletedEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptRowDeleted(Me, New clsDtPOD_ReceiptRowChangeEventArgs(CType(e.Row, clsDrPOD_Receipt), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Forwards the notification that a delete is about to happen, so typed handlers can
        ''' inspect the row while its current values are still readable.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.POD_ReceiptRowDeletingEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptRowDeleting(Me, New clsDtPOD_ReceiptRowChangeEventArgs(CType(e.Row, clsDrPOD_Receipt), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that change at once, so the row leaves the
        ''' collection completely and no pending deletion remains for a later database update. To
        ''' keep a pending deletion, call Delete on the row instead.
        ''' </summary>
        Public Sub RemovePOD_ReceiptRow(ByVal row As clsDrPOD_Receipt)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' Signature shared by the four typed row events. It takes the table as sender and the
        ''' typed event arguments.
        ''' </summary>
        Delegate Sub POD_ReceiptRowChangeEventHandler(ByVal sender As System.Object, ByVal e As clsDtPOD_ReceiptRowChangeEventArgs)

    End Class

    ''' <summary>
    ''' One receipt record. Every property reads or writes its value through the owning table's
    ''' column objects, so a row works only inside a clsDtPOD_Receipt.
    ''' </summary>
    Friend Class clsDrPOD_Receipt
        Inherits DataRow

        ''' <summary>
        ''' Cached typed reference to the owning table. It spares each property a cast from Me.Table
        ''' and gives it access to the typed column accessors.
        ''' </summary>
        Private m_dtPOD_Receipt As clsDtPOD_Receipt

        ''' <summary>
        ''' Called only with a builder supplied by the table, normally from NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor has already attached the row to its table. If that table were
            ' not a clsDtPOD_Receipt, this cast would throw.
            m_dtPOD_Receipt = CType(Me.Table, clsDtPOD_Receipt)

        End Sub

        ''' <summary>
        ''' A plain non-nullable accessor. Because the schema forbids DBNull here, the getter has no
        ''' null guard. On a fresh row that has not been assigned yet, the CType of DBNull to Int32
        ''' throws InvalidCastException. The other properties without an IsNull partner behave the
        ''' same way.
        ''' </summary>
        Public Property ID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.IDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.IDColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' Reading a DBNull value makes CType throw InvalidCastException, which is
                ' re-thrown as StrongTypingException with the cast error as its inner exception.
                ' Callers should check IsDBTimeStampNull first.
                Try
                    Return CType(Me(m_dtPOD_Receipt.DBTimeStampColumn), System.Byte())
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                ' Assigns the array reference that the caller passes. Later changes to that array
                ' by the caller are not tracked as row changes.
                Me(m_dtPOD_Receipt.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Null test for the nullable DBTimeStamp column. It is the safe way to ask before reading
        ''' the property.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtPOD_Receipt.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Clears the column by writing DBNull, which is allowed only because this column accepts
        ''' DBNull.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(m_dtPOD_Receipt.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property StoreID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.StoreIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.StoreIDColumn) = value
            End Set
        End Property

        Public Property LinkID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.LinkIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.LinkIDColumn) = value
            End Set
        End Property

        Public Property DocType() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.DocTypeColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.DocTypeColumn) = value
            End Set
        End Property

        Public Property DocOption() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.DocOptionColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.DocOptionColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' String properties cast without a null guard, so a DBNull value here throws instead of
        ''' returning Nothing or an empty string.
        ''' </summary>
        Public Property Number() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.NumberColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.NumberColumn) = value
            End Set
        End Property

        Public Property Status() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.StatusColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.StatusColumn) = value
            End Set
        End Property

        Public Property OrderID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.OrderIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.OrderIDColumn) = value
            End Set
        End Property

        Public Property OrderNo() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.OrderNoColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.OrderNoColumn) = value
            End Set
        End Property

        Public Property SupplierID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.SupplierIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.SupplierIDColumn) = value
            End Set
        End Property

        Public Property UserID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.UserIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.UserIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DatePosted returns whatever DateTime was stored. This code does not change or convert
        ''' its Kind or time zone.
        ''' </summary>
        Public Property DatePosted() As DateTime
            Get
                Return CType(Me(m_dtPOD_Receipt.DatePostedColumn), DateTime)
            End Get
            Set(ByVal value As DateTime)
                Me(m_dtPOD_Receipt.DatePostedColumn) = value
            End Set
        End Property

        Public Property OrderDate() As DateTime
            Get
                Return CType(Me(m_dtPOD_Receipt.OrderDateColumn), DateTime)
            End Get
            Set(ByVal value As DateTime)
                Me(m_dtPOD_Receipt.OrderDateColumn) = value
            End Set
        End Property

        Public Property RequiredDate() As DateTime
            Get
                Return CType(Me(m_dtPOD_Receipt.RequiredDateColumn), DateTime)
            End Get
            Set(ByVal value As DateTime)
                Me(m_dtPOD_Receipt.RequiredDateColumn) = value
            End Set
        End Property

        Public Property LocationType() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.LocationTypeColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.LocationTypeColumn) = value
            End Set
        End Property

        Public Property LocationID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.LocationIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.LocationIDColumn) = value
            End Set
        End Property

        Public Property Reference() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.ReferenceColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.ReferenceColumn) = value
            End Set
        End Property

        Public Property AddrTo() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.AddrToColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.AddrToColumn) = value
            End Set
        End Property

        Public Property ShipTo() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.ShipToColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.ShipToColumn) = value
            End Set
        End Property

        Public Property PurchaserID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.PurchaserIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.PurchaserIDColumn) = value
            End Set
        End Property

        Public Property Requisitioner() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.RequisitionerColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.RequisitionerColumn) = value
            End Set
        End Property

        Public Property ShipViaID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.ShipViaIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.ShipViaIDColumn) = value
            End Set
        End Property

        Public Property FOBPoint() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.FOBPointColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.FOBPointColumn) = value
            End Set
        End Property

        Public Property Freight() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.FreightColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.FreightColumn) = value
            End Set
        End Property

        Public Property CurrencyID() As Int32
            Get
                Return CType(Me(m_dtPOD_Receipt.CurrencyIDColumn), System.Int32)
            End Get
            Set(ByVal value As Int32)
                Me(m_dtPOD_Receipt.CurrencyIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' ExchangeRate returns the stored Double unchanged. This row applies no rounding or range
        ''' check to it.
        ''' </summary>
        Public Property ExchangeRate() As Double
            Get
                Return CType(Me(m_dtPOD_Receipt.ExchangeRateColumn), System.Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtPOD_Receipt.ExchangeRateColumn) = value
            End Set
        End Property

        Public Property InvDiscValue() As Double
            Get
                Return CType(Me(m_dtPOD_Receipt.InvDiscValueColumn), System.Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtPOD_Receipt.InvDiscValueColumn) = value
            End Set
        End Property

        Public Property ExternalDocNo() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.ExternalDocNoColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.ExternalDocNoColumn) = value
            End Set
        End Property

        Public Property SupplierDocNo() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.SupplierDocNoColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.SupplierDocNoColumn) = value
            End Set
        End Property

        Public Property SupplierDelNo() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.SupplierDelNoColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.SupplierDelNoColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same guard as DBTimeStamp. A DBNull delivery date surfaces as StrongTypingException, not
        ''' as a default DateTime.
        ''' </summary>
        Public Property SupplierDelDate() As DateTime
            Get
                Try
                    Return CType(Me(m_dtPOD_Receipt.SupplierDelDateColumn), DateTime)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SupplierDelDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As DateTime)
                ' Setting any DateTime here replaces a previous DBNull. Use SetSupplierDelDateNull
                ' to go back to no date.
                Me(m_dtPOD_Receipt.SupplierDelDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading SupplierDelDate to avoid the StrongTypingException.
        ''' </summary>
        Public Function IsSupplierDelDateNull() As Boolean
            Return Me.IsNull(m_dtPOD_Receipt.SupplierDelDateColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull, which this column accepts.
        ''' </summary>
        Public Sub SetSupplierDelDateNull()
            Me(m_dtPOD_Receipt.SupplierDelDateColumn) = System.Convert.DBNull
        End Sub

        Public Property PostingComment() As String
            Get
                Return CType(Me(m_dtPOD_Receipt.PostingCommentColumn), System.String)
            End Get
            Set(ByVal value As String)
                Me(m_dtPOD_Receipt.PostingCommentColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the exact Decimal stored. The cast from the boxed value does not change its
        ''' scale.
        ''' </summary>
        Public Property TotalAmount() As Decimal
            Get
                Return CType(Me(m_dtPOD_Receipt.TotalAmountColumn), System.Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtPOD_Receipt.TotalAmountColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The Guid is stored as a value, so a getter result can be changed freely without touching
        ''' the row.
        ''' </summary>
        Public Property SyncGuid() As Guid
            Get
                Return CType(Me(m_dtPOD_Receipt.SyncGuidColumn), System.Guid)
            End Get
            Set(ByVal value As Guid)
                Me(m_dtPOD_Receipt.SyncGuidColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Payload for the typed row events. It pairs the affected row with the action that the base
    ''' table reported.
    ''' </summary>
    Friend Class clsDtPOD_ReceiptRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The row object that the table raised the event for, held by reference rather than
        ''' copied.
        ''' </summary>
        Private eventRow As clsDrPOD_Receipt

        ''' <summary>
        ''' The DataRowAction from the base notification, for example Add, Change or Delete.
        ''' </summary>
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Both values are set only here, so the arguments cannot change after the event is raised.
        ''' </summary>
        Public Sub New(ByVal row As clsDrPOD_Receipt, ByVal action As DataRowAction)
            MyBase.New()
            eventRow = row
            eventAction = action
        End Sub

        ''' <summary>
        ''' The same row instance as in the table, so changing it from a handler changes the table's
        ''' data.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrPOD_Receipt
            Get
                Return eventRow
            End Get
        End Property

        ''' <summary>
        ''' Tells a handler what happened to the row. This lets one handler serve adds, changes and
        ''' deletes by branching on this value.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return eventAction
            End Get
        End Property
    End Class

End Class
