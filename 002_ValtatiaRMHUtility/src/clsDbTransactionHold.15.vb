' Defines a typed ADO.NET table and row for held transactions: the table holds the 36-column
' schema, and each row reads and writes fields through the table's cached DataColumn references.
' InitClass builds the columns in a fixed order, and InitVars finds them again by name after
' serialization or cloning. Those cached fields must be set before any column property or row
' accessor is used. The table's overridden row factory makes every row it creates a
' clsDrTransactionHold, so the casts in the indexer, the add methods and the typed change events
' hold. Each row keeps a reference to its owning typed table so its properties can reach the right
' column objects.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbTransactionHold

    Partial Friend Class clsDtTransactionHold
        Inherits TypedTableBase(Of clsDbTransactionHold.clsDrTransactionHold)

        ''' <summary>
        ''' Copies schema-level settings from an existing table. CaseSensitive, Locale and Namespace
        ''' are copied only when they differ from the source table's DataSet, so matching values
        ''' stay inherited from whatever DataSet this table joins. Table.DataSet must not be
        ''' Nothing, or these comparisons throw NullReferenceException. Locale is compared through
        ''' ToString, so two CultureInfo objects with the same name count as equal.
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
        ''' Deserialization path: the base constructor restores the columns and rows from the
        ''' stream. Only InitVars then runs, because the columns already exist and only the cached
        ''' field references need rebinding. Calling InitClass here would try to add the same column
        ''' names a second time.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns the DataColumn cached by InitClass or InitVars. It is
        ''' Nothing until one of those has run, and the row accessors index by these objects, not by
        ''' name.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property TransactionTypeColumn() As DataColumn
            Get
                Return Me.m_dcTransactionType
            End Get
        End Property

        Public ReadOnly Property HoldCommentColumn() As DataColumn
            Get
                Return Me.m_dcHoldComment
            End Get
        End Property

        Public ReadOnly Property RecallIDColumn() As DataColumn
            Get
                Return Me.m_dcRecallID
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        Public ReadOnly Property PriceLevelColumn() As DataColumn
            Get
                Return Me.m_dcPriceLevel
            End Get
        End Property

        Public ReadOnly Property DiscountMethodColumn() As DataColumn
            Get
                Return Me.m_dcDiscountMethod
            End Get
        End Property

        Public ReadOnly Property DiscountPercentColumn() As DataColumn
            Get
                Return Me.m_dcDiscountPercent
            End Get
        End Property

        Public ReadOnly Property TaxableColumn() As DataColumn
            Get
                Return Me.m_dcTaxable
            End Get
        End Property

        Public ReadOnly Property CustomerIDColumn() As DataColumn
            Get
                Return Me.m_dcCustomerID
            End Get
        End Property

        Public ReadOnly Property DeltaDepositColumn() As DataColumn
            Get
                Return Me.m_dcDeltaDeposit
            End Get
        End Property

        Public ReadOnly Property DepositOverrideColumn() As DataColumn
            Get
                Return Me.m_dcDepositOverride
            End Get
        End Property

        Public ReadOnly Property DepositPreviousColumn() As DataColumn
            Get
                Return Me.m_dcDepositPrevious
            End Get
        End Property

        Public ReadOnly Property PaymentsPreviousColumn() As DataColumn
            Get
                Return Me.m_dcPaymentsPrevious
            End Get
        End Property

        Public ReadOnly Property TaxPreviousColumn() As DataColumn
            Get
                Return Me.m_dcTaxPrevious
            End Get
        End Property

        Public ReadOnly Property SalesRepIDColumn() As DataColumn
            Get
                Return Me.m_dcSalesRepID
            End Get
        End Property

        Public ReadOnly Property ShipToIDColumn() As DataColumn
            Get
                Return Me.m_dcShipToID
            End Get
        End Property

        Public ReadOnly Property TransactionTimeColumn() As DataColumn
            Get
                Return Me.m_dcTransactionTime
            End Get
        End Property

        Public ReadOnly Property ExpirationOrDueDateColumn() As DataColumn
            Get
                Return Me.m_dcExpirationOrDueDate
            End Get
        End Property

        Public ReadOnly Property ReturnModeColumn() As DataColumn
            Get
                Return Me.m_dcReturnMode
            End Get
        End Property

        Public ReadOnly Property ReferenceNumberColumn() As DataColumn
            Get
                Return Me.m_dcReferenceNumber
            End Get
        End Property

        Public ReadOnly Property ShippingChargePurchasedColumn() As DataColumn
            Get
                Return Me.m_dcShippingChargePurchased
            End Get
        End Property

        Public ReadOnly Property ShippingChargeOverrideColumn() As DataColumn
            Get
                Return Me.m_dcShippingChargeOverride
            End Get
        End Property

        Public ReadOnly Property ShippingServiceIDColumn() As DataColumn
            Get
                Return Me.m_dcShippingServiceID
            End Get
        End Property

        Public ReadOnly Property ShippingTrackingNumberColumn() As DataColumn
            Get
                Return Me.m_dcShippingTrackingNumber
            End Get
        End Property

        Public ReadOnly Property ShippingNotesColumn() As DataColumn
            Get
                Return Me.m_dcShippingNotes
            End Get
        End Property

        ''' <summary>
        ''' DBTimeStamp is the one nullable column, and neither add overload takes a value for it.
        ''' </summary>
        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property ReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcReasonCodeID
            End Get
        End Property

        Public ReadOnly Property ExchangeIDColumn() As DataColumn
            Get
                Return Me.m_dcExchangeID
            End Get
        End Property

        Public ReadOnly Property ChannelTypeColumn() As DataColumn
            Get
                Return Me.m_dcChannelType
            End Get
        End Property

        Public ReadOnly Property DefaultDiscountReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcDefaultDiscountReasonCodeID
            End Get
        End Property

        Public ReadOnly Property DefaultReturnReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcDefaultReturnReasonCodeID
            End Get
        End Property

        Public ReadOnly Property DefaultTaxChangeReasonCodeIDColumn() As DataColumn
            Get
                Return Me.m_dcDefaultTaxChangeReasonCodeID
            End Get
        End Property

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return Me.m_dcSyncGuid
            End Get
        End Property

        ''' <summary>
        ''' Counts every row in the Rows collection, including rows marked Deleted that have not yet
        ''' been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast always succeeds because NewRowFromBuilder creates every row in this table as
        ''' the typed class. An index outside 0 to Count-1 throws from the Rows indexer.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDbTransactionHold.clsDrTransactionHold
            Get
                Return CType(Me.Rows(index), clsDbTransactionHold.clsDrTransactionHold)
            End Get
        End Property

        ''' <summary>
        ''' The row must be detached and created by this table, for example through
        ''' NewTransactionHoldRow. DataRowCollection.Add rejects a row that already belongs to a
        ''' table, and adding it fires the RowChanging and RowChanged overrides with action Add.
        ''' </summary>
        Public Overloads Sub AddTransactionHoldRow(ByVal row As clsDbTransactionHold.clsDrTransactionHold)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds, fills and attaches a row in one call. Parameters follow the column order from
        ''' InitClass, with the DBTimeStamp column left out.
        ''' </summary>
        Public Overloads Function AddTransactionHoldRow(ByVal ID As Integer, ByVal StoreID As Integer, ByVal TransactionType As Short, ByVal HoldComment As String, ByVal RecallID As Integer, ByVal Comment As String, ByVal PriceLevel As Short, ByVal DiscountMethod As Short, ByVal DiscountPercent As Double, ByVal Taxable As Boolean, ByVal CustomerID As Integer, ByVal DeltaDeposit As Decimal, ByVal DepositOverride As Boolean, ByVal DepositPrevious As Decimal, ByVal PaymentsPrevious As Decimal, ByVal TaxPrevious As Decimal, ByVal SalesRepID As Integer, ByVal ShipToID As Integer, ByVal TransactionTime As Date, ByVal ExpirationOrDueDate As Date, ByVal ReturnMode As Boolean, ByVal ReferenceNumber As String, ByVal ShippingChargePurchased As Decimal, ByVal ShippingChargeOverride As Boolean, ByVal ShippingServiceID As Integer, ByVal ShippingTrackingNumber As String, ByVal ShippingNotes As String, ByVal ReasonCodeID As Integer, ByVal ExchangeID As Integer, ByVal ChannelType As Integer, ByVal DefaultDiscountReasonCodeID As Integer, ByVal DefaultReturnReasonCodeID As Integer, ByVal DefaultTaxChangeReasonCodeID As Integer, ByVal BatchNumber As Integer, ByVal SyncGuid As Guid) As clsDbTransactionHold.clsDrTransactionHold
            Dim rowclsDrTransactionHold As clsDbTransactionHold.clsDrTransactionHold = CType(Me.NewRow, clsDbTransactionHold.clsDrTransactionHold)
            ' Positions must match the column order exactly: 27 values from ID to ShippingNotes
            ' fill indices 0 to 26, Nothing at index 27 lands on DBTimeStamp, and the last eight
            ' fill indices 28 to 35, for 36 in all. A Nothing element in ItemArray makes that
            ' column take its default value, which here is DBNull, and DBTimeStamp accepts DBNull.
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, TransactionType, HoldComment, RecallID, Comment, PriceLevel, DiscountMethod, DiscountPercent, Taxable, CustomerID, DeltaDeposit, DepositOverride, DepositPrevious, PaymentsPrevious, TaxPrevious, SalesRepID, ShipToID, TransactionTime, ExpirationOrDueDate, ReturnMode, ReferenceNumber, ShippingChargePurchased, ShippingChargeOverride, ShippingServiceID, ShippingTrackingNumber, ShippingNotes, Nothing, ReasonCodeID, ExchangeID, ChannelType, DefaultDiscountReasonCodeID, DefaultReturnReasonCodeID, DefaultTaxChangeReasonCodeID, BatchNumber, SyncGuid}
            ' Setting ItemArray converts each value to its column's type and can throw on a
            ' mismatch. The not-null rules are enforced once the row is attached, so a Nothing
            ' string passed for a non-null column fails at the Add below.
            rowclsDrTransactionHold.ItemArray = columnValuesArray
            ' Attaching the row raises the typed RowChanging and RowChanged events, so handlers
            ' see the fully populated row.
            Me.Rows.Add(rowclsDrTransactionHold)
            Return rowclsDrTransactionHold
        End Function

        ''' <summary>
        ''' Base Clone copies the schema into a new instance obtained from CreateInstance but no
        ''' rows. InitVars then points the clone's cached fields at the clone's own columns, which
        ''' the base call added by name. Without this step the clone's column properties would not
        ''' point at the clone's columns.
        ''' </summary>
        Public Overloads Overrides Function Clone() As DataTable
            Dim cln As clsDbTransactionHold.clsDtTransactionHold = CType(MyBase.Clone, clsDbTransactionHold.clsDtTransactionHold)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The framework calls this from Clone and Copy to get an empty instance of the derived
        ''' type, so the result can be cast back to clsDtTransactionHold.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDbTransactionHold.clsDtTransactionHold
        End Function

        ''' <summary>
        ''' Rebinds each cached column field by name lookup. If a name is missing from Columns, the
        ''' lookup returns Nothing, and any row property that uses that column then fails. It is
        ''' needed after deserialization and cloning, where the columns exist but the fields do not
        ''' yet refer to them.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcStoreID = Me.Columns("StoreID")
            Me.m_dcTransactionType = Me.Columns("TransactionType")
            Me.m_dcHoldComment = Me.Columns("HoldComment")
            Me.m_dcRecallID = Me.Columns("RecallID")
            Me.m_dcComment = Me.Columns("Comment")
            Me.m_dcPriceLevel = Me.Columns("PriceLevel")
            Me.m_dcDiscountMethod = Me.Columns("DiscountMethod")
            Me.m_dcDiscountPercent = Me.Columns("DiscountPercent")
            Me.m_dcTaxable = Me.Columns("Taxable")
            Me.m_dcCustomerID = Me.Columns("CustomerID")
            Me.m_dcDeltaDeposit = Me.Columns("DeltaDeposit")
            Me.m_dcDepositOverride = Me.Columns("DepositOverride")
            Me.m_dcDepositPrevious = Me.Columns("DepositPrevious")
            Me.m_dcPaymentsPrevious = Me.Columns("PaymentsPrevious")
            Me.m_dcTaxPrevious = Me.Columns("TaxPrevious")
            Me.m_dcSalesRepID = Me.Columns("SalesRepID")
            Me.m_dcShipToID = Me.Columns("ShipToID")
            Me.m_dcTransactionTime = Me.Columns("TransactionTime")
            Me.m_dcExpirationOrDueDate = Me.Columns("ExpirationOrDueDate")
            Me.m_dcReturnMode = Me.Columns("ReturnMode")
            Me.m_dcReferenceNumber = Me.Columns("ReferenceNumber")
            Me.m_dcShippingChargePurchased = Me.Columns("ShippingChargePurchased")
            Me.m_dcShippingChargeOverride = Me.Columns("ShippingChargeOverride")
            Me.m_dcShippingServiceID = Me.Columns("ShippingServiceID")
            Me.m_dcShippingTrackingNumber = Me.Columns("ShippingTrackingNumber")
            Me.m_dcShippingNotes = Me.Columns("ShippingNotes")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
            Me.m_dcReasonCodeID = Me.Columns("ReasonCodeID")
            Me.m_dcExchangeID = Me.Columns("ExchangeID")
            Me.m_dcChannelType = Me.Columns("ChannelType")
            Me.m_dcDefaultDiscountReasonCodeID = Me.Columns("DefaultDiscountReasonCodeID")
            Me.m_dcDefaultReturnReasonCodeID = Me.Columns("DefaultReturnReasonCodeID")
            Me.m_dcDefaultTaxChangeReasonCodeID = Me.Columns("DefaultTaxChangeReasonCodeID")
            Me.m_dcBatchNumber = Me.Columns("BatchNumber")
            Me.m_dcSyncGuid = Me.Columns("SyncGuid")
        End Sub

        ''' <summary>
        ''' Creates the schema from scratch. The order of the Columns.Add calls sets each column's
        ''' ordinal, which both ItemArray in AddTransactionHoldRow and the ordinal-based access
        ''' depend on. Every column is non-nullable except DBTimeStamp, and none has an explicit
        ''' default, so a freshly made row holds DBNull everywhere until values are set.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcStoreID)
            Me.m_dcTransactionType = New DataColumn("TransactionType", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionType.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTransactionType)
            Me.m_dcHoldComment = New DataColumn("HoldComment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcHoldComment.AllowDBNull = False
            Me.Columns.Add(Me.m_dcHoldComment)
            Me.m_dcRecallID = New DataColumn("RecallID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcRecallID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcRecallID)
            Me.m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = False
            Me.Columns.Add(Me.m_dcComment)
            Me.m_dcPriceLevel = New DataColumn("PriceLevel", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcPriceLevel.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPriceLevel)
            Me.m_dcDiscountMethod = New DataColumn("DiscountMethod", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcDiscountMethod.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDiscountMethod)
            Me.m_dcDiscountPercent = New DataColumn("DiscountPercent", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcDiscountPercent.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDiscountPercent)
            Me.m_dcTaxable = New DataColumn("Taxable", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxable.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTaxable)
            Me.m_dcCustomerID = New DataColumn("CustomerID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCustomerID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcCustomerID)
            Me.m_dcDeltaDeposit = New DataColumn("DeltaDeposit", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcDeltaDeposit.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDeltaDeposit)
            Me.m_dcDepositOverride = New DataColumn("DepositOverride", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcDepositOverride.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDepositOverride)
            Me.m_dcDepositPrevious = New DataColumn("DepositPrevious", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcDepositPrevious.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDepositPrevious)
            Me.m_dcPaymentsPrevious = New DataColumn("PaymentsPrevious", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcPaymentsPrevious.AllowDBNull = False
            Me.Columns.Add(Me.m_dcPaymentsPrevious)
            Me.m_dcTaxPrevious = New DataColumn("TaxPrevious", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxPrevious.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTaxPrevious)
            Me.m_dcSalesRepID = New DataColumn("SalesRepID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcSalesRepID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSalesRepID)
            Me.m_dcShipToID = New DataColumn("ShipToID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcShipToID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcShipToID)
            Me.m_dcTransactionTime = New DataColumn("TransactionTime", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionTime.AllowDBNull = False
            Me.Columns.Add(Me.m_dcTransactionTime)
            Me.m_dcExpirationOrDueDate = New DataColumn("ExpirationOrDueDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcExpirationOrDueDate.AllowDBNull = False
            Me.Columns.Add(Me.m_dcExpirationOrDueDate)
            Me.m_dcReturnMode = New DataColumn("ReturnMode", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcReturnMode.AllowDBNull = False
            Me.Columns.Add(Me.m_dcReturnMode)
            Me.m_dcReferenceNumber = New DataColumn("ReferenceNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcReferenceNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcReferenceNumber)
            Me.m_dcShippingChargePurchased = New DataColumn("ShippingChargePurchased", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingChargePurchased.AllowDBNull = False
            Me.Columns.Add(Me.m_dcShippingChargePurchased)
            Me.m_dcShippingChargeOverride = New DataColumn("ShippingChargeOverride", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingChargeOverride.AllowDBNull = False
            Me.Columns.Add(Me.m_dcShippingChargeOverride)
            Me.m_dcShippingServiceID = New DataColumn("ShippingServiceID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingServiceID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcShippingServiceID)
            Me.m_dcShippingTrackingNumber = New DataColumn("ShippingTrackingNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingTrackingNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcShippingTrackingNumber)
            Me.m_dcShippingNotes = New DataColumn("ShippingNotes", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcShippingNotes.AllowDBNull = False
            Me.Columns.Add(Me.m_dcShippingNotes)
            ' The byte-array type and AllowDBNull True let this column stay DBNull in rows built
            ' by AddTransactionHoldRow, which passes Nothing in its place.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            Me.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcReasonCodeID = New DataColumn("ReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcReasonCodeID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcReasonCodeID)
            Me.m_dcExchangeID = New DataColumn("ExchangeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcExchangeID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcExchangeID)
            Me.m_dcChannelType = New DataColumn("ChannelType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcChannelType.AllowDBNull = False
            Me.Columns.Add(Me.m_dcChannelType)
            Me.m_dcDefaultDiscountReasonCodeID = New DataColumn("DefaultDiscountReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDefaultDiscountReasonCodeID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDefaultDiscountReasonCodeID)
            Me.m_dcDefaultReturnReasonCodeID = New DataColumn("DefaultReturnReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDefaultReturnReasonCodeID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDefaultReturnReasonCodeID)
            Me.m_dcDefaultTaxChangeReasonCodeID = New DataColumn("DefaultTaxChangeReasonCodeID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDefaultTaxChangeReasonCodeID.AllowDBNull = False
            Me.Columns.Add(Me.m_dcDefaultTaxChangeReasonCodeID)
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcBatchNumber.AllowDBNull = False
            Me.Columns.Add(Me.m_dcBatchNumber)
            ' SyncGuid is non-nullable with no default, so a row built through
            ' NewTransactionHoldRow must have it set before the row is added.
            Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = False
            Me.Columns.Add(Me.m_dcSyncGuid)
        End Sub

        ''' <summary>
        ''' Returns a detached row that is not yet in Rows. The caller must set every non-null
        ''' column and then pass the row to AddTransactionHoldRow, or it is never stored.
        ''' </summary>
        Public Function NewTransactionHoldRow() As clsDbTransactionHold.clsDrTransactionHold
            Return CType(Me.NewRow, clsDbTransactionHold.clsDrTransactionHold)
        End Function

        ''' <summary>
        ''' The factory behind NewRow and row loading. Returning the typed row here makes every row
        ''' in this table a clsDrTransactionHold, which the casts elsewhere rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDbTransactionHold.clsDrTransactionHold(builder)
        End Function

        ''' <summary>
        ''' The framework uses this type when it builds arrays of rows from this table, such as the
        ''' results of Select, so they can be cast to typed arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDbTransactionHold.clsDrTransactionHold)
        End Function

        ''' <summary>
        ''' The base handler runs first, so plain RowChanged subscribers are notified before the
        ''' typed event. The typed event is raised only when it has subscribers, which skips
        ''' building its argument object otherwise.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.TransactionHoldRowChangedEvent) Is Nothing) Then
                RaiseEvent TransactionHoldRowChanged(Me, New clsDbTransactionHold.clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDbTransactionHold.clsDrTransactionHold), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same order for RowChanging: the base handler runs first and may throw to cancel the
        ''' change, in which case the typed event never fires. The row cast holds because of
        ''' NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.TransactionHoldRowChangingEvent) Is Nothing) Then
                RaiseEvent TransactionHoldRowChanging(Me, New clsDbTransactionHold.clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDbTransactionHold.clsDrTransactionHold), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after a row is marked Deleted. Reading that row's fields at this point throws
        ''' DeletedRowInaccessibleException unless the original version is requested.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.TransactionHoldRowDeletedEvent) Is Nothing) Then
                RaiseEvent TransactionHoldRowDeleted(Me, New clsDbTransactionHold.clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDbTransactionHold.clsDrTransactionHold), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the row is marked Deleted, while its current values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.TransactionHoldRowDeletingEvent) Is Nothing) Then
                RaiseEvent TransactionHoldRowDeleting(Me, New clsDbTransactionHold.clsDtTransactionHoldRowChangeEventArgs(CType(e.Row, clsDbTransactionHold.clsDrTransactionHold), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' DataRowCollection.Remove deletes and then accepts the row at once, so the row is gone
        ''' from Rows with no Deleted state left for a data adapter to send as a delete. Use the
        ''' row's Delete method when the removal must reach the database.
        ''' </summary>
        Public Sub RemoveTransactionHoldRow(ByVal row As clsDbTransactionHold.clsDrTransactionHold)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Signature for the four typed row events, whose argument carries the typed row and the
        ''' DataRowAction.
        ''' </summary>
        Public Delegate Sub TransactionHoldRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransactionHold.clsDtTransactionHoldRowChangeEventArgs)

    End Class


    Partial Friend Class clsDrTransactionHold
        Inherits DataRow

        ''' <summary>
        ''' Cached typed owning table, so each property reaches its DataColumn through the table's
        ''' column properties and avoids a name lookup per access.
        ''' </summary>
        Private m_dtTransactionHold As clsDbTransactionHold.clsDtTransactionHold

        ''' <summary>
        ''' Called only through the table's NewRowFromBuilder. The cast succeeds because the builder
        ''' belongs to a clsDtTransactionHold, and every row property depends on it.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTransactionHold = CType(Me.Table, clsDbTransactionHold.clsDtTransactionHold)
        End Sub

        ''' <summary>
        ''' Reading a column that still holds DBNull, as in a new row that has not been filled,
        ''' throws InvalidCastException from CType. Writing to an attached row goes through the
        ''' DataRow indexer, which raises the table's RowChanging and RowChanged overrides.
        ''' </summary>
        Public Property ID() As Integer
            Get
                ' The DataRow indexer returns the current version. On a Deleted row it throws
                ' instead of returning a value.
                Return CType(Me(Me.m_dtTransactionHold.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                ' The value is checked against the column's Int32 type and the not-null rule. A
                ' change made inside BeginEdit is held until EndEdit.
                Me(Me.m_dtTransactionHold.IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as ID: it reads and writes StoreID through the cached column, and the value
        ''' must be set before the row is attached, since the column rejects DBNull.
        ''' </summary>
        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.StoreIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' TransactionType is stored as Int16. The Short property type keeps the CType conversion
        ''' exact, and values outside the Short range cannot reach the column through this setter.
        ''' </summary>
        Public Property TransactionType() As Short
            Get
                Return CType(Me(Me.m_dtTransactionHold.TransactionTypeColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtTransactionHold.TransactionTypeColumn) = value
            End Set
        End Property

    End Class

End Class
