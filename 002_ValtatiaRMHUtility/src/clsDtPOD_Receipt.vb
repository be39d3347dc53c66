' Defines the strongly typed DataTable for POD_Receipt, nested in clsDbPOD_Receipt, whose rows are
' of type clsDrPOD_Receipt. It keeps one DataColumn field per table column, in the same order as
' the Fill query's select list, and exposes each through a read-only property so callers can reach
' columns without string names. Rows are added either as prepared row objects or from a full set
' of field values. Indexed access returns rows already cast to the row type. Clone and
' CreateInstance produce copies of this typed class rather than a plain DataTable.
Partial Friend Class clsDbPOD_Receipt

#Region "Typed table"

    Partial Friend Class clsDtPOD_Receipt
        Inherits TypedTableBase(Of clsDrPOD_Receipt)

#Region " Designer generated code "

        ''' <summary>
        ''' Holds 35 column fields, listed in the same order as the value array built in
        ''' AddPOD_ReceiptRow.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcLinkID As DataColumn
        Private m_dcDocType As DataColumn
        Private m_dcDocOption As DataColumn
        Private m_dcNumber As DataColumn
        Private m_dcStatus As DataColumn
        Private m_dcOrderID As DataColumn
        Private m_dcOrderNo As DataColumn
        Private m_dcSupplierID As DataColumn
        Private m_dcUserID As DataColumn
        Private m_dcDatePosted As DataColumn
        Private m_dcOrderDate As DataColumn
        Private m_dcRequiredDate As DataColumn
        Private m_dcLocationType As DataColumn
        Private m_dcLocationID As DataColumn
        Private m_dcReference As DataColumn
        Private m_dcAddrTo As DataColumn
        Private m_dcShipTo As DataColumn
        Private m_dcPurchaserID As DataColumn
        Private m_dcRequisitioner As DataColumn
        Private m_dcShipViaID As DataColumn
        Private m_dcFOBPoint As DataColumn
        Private m_dcFreight As DataColumn
        Private m_dcCurrencyID As DataColumn
        Private m_dcExchangeRate As DataColumn
        Private m_dcInvDiscValue As DataColumn
        Private m_dcExternalDocNo As DataColumn
        Private m_dcSupplierDocNo As DataColumn
        Private m_dcSupplierDelNo As DataColumn
        Private m_dcSupplierDelDate As DataColumn
        Private m_dcPostingComment As DataColumn
        Private m_dcTotalAmount As DataColumn
        Private m_dcSyncGuid As DataColumn

        ''' <summary>
        ''' TableName is set before BeginInit so the table carries the database table's name.
        ''' InitClass runs between BeginInit and EndInit, so any work the DataTable defers during
        ''' initialisation is done once, at EndInit.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "POD_Receipt"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies settings from an existing table without copying its columns or rows, and without
        ''' calling InitClass or InitVars. table.DataSet must not be Nothing, because each of the
        ''' comparisons below reads it.
        ''' </summary>
        Friend Sub New(table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when the source's value differs
            ' from its DataSet's, so values the source merely shared with its DataSet are not
            ' fixed on this table. Locale is compared by culture name through ToString.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then Me.Locale = table.Locale
            If table.Namespace <> table.DataSet.Namespace Then Me.Namespace = table.Namespace
            ' Prefix and MinimumCapacity are copied whether or not they differ.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' Used when the table is deserialized: the base class restores the table's state from
        ''' info, and then InitVars runs on the restored instance.
        ''' </summary>
        Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns its stored field, so callers can index rows or set column
        ''' options without spelling out column names.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property LinkIDColumn() As DataColumn
            Get
                Return Me.m_dcLinkID
            End Get
        End Property

        Public ReadOnly Property DocTypeColumn() As DataColumn
            Get
                Return Me.m_dcDocType
            End Get
        End Property

        Public ReadOnly Property DocOptionColumn() As DataColumn
            Get
                Return Me.m_dcDocOption
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As DataColumn
            Get
                Return Me.m_dcNumber
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

        Public ReadOnly Property OrderIDColumn() As DataColumn
            Get
                Return Me.m_dcOrderID
            End Get
        End Property

        Public ReadOnly Property OrderNoColumn() As DataColumn
            Get
                Return Me.m_dcOrderNo
            End Get
        End Property

        Public ReadOnly Property SupplierIDColumn() As DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property

        Public ReadOnly Property UserIDColumn() As DataColumn
            Get
                Return Me.m_dcUserID
            End Get
        End Property

        Public ReadOnly Property DatePostedColumn() As DataColumn
            Get
                Return Me.m_dcDatePosted
            End Get
        End Property

        Public ReadOnly Property OrderDateColumn() As DataColumn
            Get
                Return Me.m_dcOrderDate
            End Get
        End Property

        Public ReadOnly Property RequiredDateColumn() As DataColumn
            Get
                Return Me.m_dcRequiredDate
            End Get
        End Property

        Public ReadOnly Property LocationTypeColumn() As DataColumn
            Get
                Return Me.m_dcLocationType
            End Get
        End Property

        Public ReadOnly Property LocationIDColumn() As DataColumn
            Get
                Return Me.m_dcLocationID
            End Get
        End Property

        Public ReadOnly Property ReferenceColumn() As DataColumn
            Get
                Return Me.m_dcReference
            End Get
        End Property

        Public ReadOnly Property AddrToColumn() As DataColumn
            Get
                Return Me.m_dcAddrTo
            End Get
        End Property

        Public ReadOnly Property ShipToColumn() As DataColumn
            Get
                Return Me.m_dcShipTo
            End Get
        End Property

        Public ReadOnly Property PurchaserIDColumn() As DataColumn
            Get
                Return Me.m_dcPurchaserID
            End Get
        End Property

        Public ReadOnly Property RequisitionerColumn() As DataColumn
            Get
                Return Me.m_dcRequisitioner
            End Get
        End Property

        Public ReadOnly Property ShipViaIDColumn() As DataColumn
            Get
                Return Me.m_dcShipViaID
            End Get
        End Property

        Public ReadOnly Property FOBPointColumn() As DataColumn
            Get
                Return Me.m_dcFOBPoint
            End Get
        End Property

        Public ReadOnly Property FreightColumn() As DataColumn
            Get
                Return Me.m_dcFreight
            End Get
        End Property

        Public ReadOnly Property CurrencyIDColumn() As DataColumn
            Get
                Return Me.m_dcCurrencyID
            End Get
        End Property

        Public ReadOnly Property ExchangeRateColumn() As DataColumn
            Get
                Return Me.m_dcExchangeRate
            End Get
        End Property

        Public ReadOnly Property InvDiscValueColumn() As DataColumn
            Get
                Return Me.m_dcInvDiscValue
            End Get
        End Property

        Public ReadOnly Property ExternalDocNoColumn() As DataColumn
            Get
                Return Me.m_dcExternalDocNo
            End Get
        End Property

        Public ReadOnly Property SupplierDocNoColumn() As DataColumn
            Get
                Return Me.m_dcSupplierDocNo
            End Get
        End Property

        Public ReadOnly Property SupplierDelNoColumn() As DataColumn
            Get
                Return Me.m_dcSupplierDelNo
            End Get
        End Property

        Public ReadOnly Property SupplierDelDateColumn() As DataColumn
            Get
                Return Me.m_dcSupplierDelDate
            End Get
        End Property

        Public ReadOnly Property PostingCommentColumn() As DataColumn
            Get
                Return Me.m_dcPostingComment
            End Get
        End Property

        Public ReadOnly Property TotalAmountColumn() As DataColumn
            Get
                Return Me.m_dcTotalAmount
            End Get
        End Property

        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return Me.m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count includes rows marked Deleted until changes are accepted, so this count does
        ''' too.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As clsDrPOD_Receipt
            Get
                ' The cast throws InvalidCastException if Rows holds a row of another type; an
                ' index outside 0 to Count - 1 throws as Rows does.
                Return CType(Me.Rows(index), clsDrPOD_Receipt)
            End Get
        End Property

        ''' <summary>
        ''' All four row events share the POD_ReceiptRowChangeEventHandler delegate, and handlers
        ''' are attached to each table instance separately.
        ''' </summary>
        Public Event POD_ReceiptRowChanging As POD_ReceiptRowChangeEventHandler

        Public Event POD_ReceiptRowChanged As POD_ReceiptRowChangeEventHandler

        Public Event POD_ReceiptRowDeleting As POD_ReceiptRowChangeEventHandler

        Public Event POD_ReceiptRowDeleted As POD_ReceiptRowChangeEventHandler

        ''' <summary>
        ''' The row must come from this table's NewRow and must not already belong to a table;
        ''' otherwise DataRowCollection.Add throws ArgumentException.
        ''' </summary>
        Public Overloads Sub AddPOD_ReceiptRow(row As clsDrPOD_Receipt)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Takes a value for every column except DBTimeStamp, which has no parameter.
        ''' </summary>
        Public Overloads Function AddPOD_ReceiptRow(ID As Integer, StoreID As Integer, LinkID As Integer, DocType As Integer, DocOption As Integer,
            Number As String, Status As Integer, OrderID As Integer, OrderNo As Integer, SupplierID As Integer,
            UserID As Integer, DatePosted As DateTime, OrderDate As DateTime, RequiredDate As DateTime, LocationType As Integer,
            LocationID As Integer, Reference As String, AddrTo As String, ShipTo As String, PurchaserID As Integer,
            Requisitioner As String, ShipViaID As Integer, FOBPoint As String, Freight As String, CurrencyID As Integer,
            ExchangeRate As Double, InvDiscValue As Double, ExternalDocNo As String, SupplierDocNo As String, SupplierDelNo As String,
            SupplierDelDate As DateTime, PostingComment As String, TotalAmount As Decimal, SyncGuid As Guid) As clsDrPOD_Receipt

            Dim rowclsDrPOD_Receipt As clsDrPOD_Receipt = CType(Me.NewRow, clsDrPOD_Receipt)
            ' Values go into the array in column order, 35 entries for 35 columns. The second
            ' entry is Nothing, which ItemArray treats as no value given, so DBTimeStamp keeps its
            ' column default. Adding or reordering a column means changing this array too;
            ' otherwise values land in the wrong columns, or an array longer than the column list
            ' makes ItemArray throw.
            Dim columnValuesArray() As Object = New Object() {ID, Nothing, StoreID, LinkID, DocType, DocOption, Number, Status, OrderID, OrderNo, SupplierID, UserID, DatePosted, OrderDate, RequiredDate, LocationType, LocationID, Reference, AddrTo, ShipTo, PurchaserID, Requisitioner, ShipViaID, FOBPoint, Freight, CurrencyID, ExchangeRate, InvDiscValue, ExternalDocNo, SupplierDocNo, SupplierDelNo, SupplierDelDate, PostingComment, TotalAmount, SyncGuid}
            ' A value that cannot be converted to its column's type throws here, while the row is
            ' still detached and before anything is added.
            rowclsDrPOD_Receipt.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrPOD_Receipt)
            ' The added row is returned so the caller can go on setting or reading its fields.
            Return rowclsDrPOD_Receipt
        End Function

        Public Overrides Function Clone() As DataTable
            ' The base Clone builds the copy through CreateInstance. InitVars is then run on the
            ' copy, the same step the serialization constructor takes after the base class has
            ' restored a table.
            Dim cln As clsDtPOD_Receipt = CType(MyBase.Clone, clsDtPOD_Receipt)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            ' DataTable calls CreateInstance whenever it needs a new empty table of the same kind,
            ' as Clone does, so copies keep the typed class and its row type.
            Return New clsDtPOD_Receipt
        End Function

#End Region

    End Class

#End Region

End Class
