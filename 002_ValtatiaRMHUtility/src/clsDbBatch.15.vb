Partial Friend NotInheritable Class clsDbBatch


#Region "clsDtBatch"
Partial Friend Class clsDtBatch
    Inherits Global.System.Data.TypedTableBase(Of clsDrBatch)
    
#Region "Constructor"
    
    ''' <summary>
    ''' Copies only table-level settings from an untyped table, not its columns or rows. The table
    ''' passed in must belong to a DataSet, because each comparison reads table.DataSet.
    ''' </summary>
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
        MyBase.New
        Me.TableName = table.TableName
        ' CaseSensitive, Locale and Namespace are set only when they differ from the owning
        ' DataSet's. Otherwise the typed table keeps following the DataSet's value instead of
        ' pinning a copy of it.
        If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
            Me.CaseSensitive = table.CaseSensitive
        End If
        ' Cultures are compared by name, so two separate CultureInfo objects for the same culture
        ' count as equal and nothing is copied.
        If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
            Me.Locale = table.Locale
        End If
        If (table.Namespace <> table.DataSet.Namespace) Then
            Me.Namespace = table.Namespace
        End If
        ' Prefix and MinimumCapacity are copied unconditionally, since the comparisons above cover
        ' only the three settings a table can take from its DataSet.
        Me.Prefix = table.Prefix
        Me.MinimumCapacity = table.MinimumCapacity
    End Sub
    
    ''' <summary>
    ''' The base constructor restores the schema and data from the serialized stream. InitVars then
    ''' points every column field at the restored columns; without it each ...Column property would
    ''' return Nothing, and every row property would fail.
    ''' </summary>
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        Me.InitVars
    End Sub
    
#End Region
    
#Region "Columns"
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property CustomerDepositMadeColumn() As Global.System.Data.DataColumn
        Get
            ' Each ...Column property returns the field that InitClass or InitVars set. It is
            ' Nothing until one of them has run, and every clsDrBatch property indexes the row
            ' through it.
            Return Me.m_dcCustomerDepositMade
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property CustomerDepositRedeemedColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcCustomerDepositRedeemed
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property LastUpdatedColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcLastUpdated
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property StoreIDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcStoreID
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property BatchNumberColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcBatchNumber
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property StatusColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcStatus
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property RegisterIDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcRegisterID
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property OpeningTimeColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcOpeningTime
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property ClosingTimeColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcClosingTime
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property OpeningTotalColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcOpeningTotal
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property ClosingTotalColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcClosingTotal
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property SalesColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcSales
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property ReturnsColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcReturns
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property TaxColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcTax
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property SalesPlusTaxColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcSalesPlusTax
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property CommissionColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcCommission
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property PaidOutColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcPaidOut
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property DroppedColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcDropped
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property PaidOnAccountColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcPaidOnAccount
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property PaidToAccountColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcPaidToAccount
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property CustomerCountColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcCustomerCount
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property NoSalesCountColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcNoSalesCount
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property AbortedTransCountColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcAbortedTransCount
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property TotalTenderedColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcTotalTendered
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property TotalChangeColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcTotalChange
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property DiscountsColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcDiscounts
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property CostOfGoodsColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcCostOfGoods
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property LayawayPaidColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcLayawayPaid
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property LayawayClosedColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcLayawayClosed
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property ShippingColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcShipping
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
        Get
            ' DBTimeStamp holds a Byte() and allows DBNull. The value-list AddBatchRow takes no
            ' parameter for it and leaves it unset.
            Return Me.m_dcDBTimeStamp
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property TenderRoundingErrorColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcTenderRoundingError
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property DebitSurchargeColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcDebitSurcharge
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property CashBackSurchargeColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcCashBackSurcharge
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property VouchersColumn() As Global.System.Data.DataColumn
        Get
            Return Me.m_dcVouchers
        End Get
    End Property
    
    '''<summary>
    '''Represents the strongly named property of the DataTable as Column.
    '''</summary>
    Public ReadOnly Property SyncGuidColumn() As Global.System.Data.DataColumn
        Get
            ' SyncGuid is the last column, at index 35 of the 36, and it must never be DBNull when
            ' a row is added.
            Return Me.m_dcSyncGuid
        End Get
    End Property
    
#End Region
    
#Region "Indexer"
    Public ReadOnly Property Count() As Integer
        Get
            ' Rows.Count includes rows marked Deleted that have not yet been accepted, so this
            ' count can exceed the number of rows whose values can still be read.
            Return Me.Rows.Count
        End Get
    End Property
    
    Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrBatch
        Get
            ' An index outside 0 to Count - 1 makes the Rows indexer throw
            ' IndexOutOfRangeException. The cast holds because rows of this table are built by
            ' NewRowFromBuilder as clsDrBatch.
            Return CType(Me.Rows(index),clsDrBatch)
        End Get
    End Property
    
#End Region
    
#Region "Events"
    ''' <summary>
    ''' Signature for handlers of the typed Batch row events. The event args wrap the typed row and
    ''' the DataRowAction of the change.
    ''' </summary>
    Public Delegate Sub BatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtBatchRowChangeEventArgs)
    
#End Region
    
#Region "Functions"
    ''' <summary>
    ''' Attaches a row obtained from NewBatchRow. Rows.Add throws if the row belongs to another
    ''' table or is already attached, and it enforces AllowDBNull, so each of the 33 non-nullable
    ''' columns must be set before this call.
    ''' </summary>
    Public Overloads Sub AddBatchRow(ByVal row As clsDrBatch)
        Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Creates, fills and attaches a row in one call from 35 values, one per column except
    ''' DBTimeStamp. OpeningTime and ClosingTime are passed as Date here, so a row built this way
    ''' never holds DBNull in those two columns.
    ''' </summary>
    Public Overloads Function AddBatchRow( _
                ByVal CustomerDepositMade As Decimal, _
                ByVal CustomerDepositRedeemed As Decimal, _
                ByVal LastUpdated As Date, _
                ByVal StoreID As Integer, _
                ByVal BatchNumber As Integer, _
                ByVal Status As Short, _
                ByVal RegisterID As Integer, _
                ByVal OpeningTime As Date, _
                ByVal ClosingTime As Date, _
                ByVal OpeningTotal As Decimal, _
                ByVal ClosingTotal As Decimal, _
                ByVal Sales As Decimal, _
                ByVal Returns As Decimal, _
                ByVal Tax As Decimal, _
                ByVal SalesPlusTax As Decimal, _
                ByVal Commission As Decimal, _
                ByVal PaidOut As Decimal, _
                ByVal Dropped As Decimal, _
                ByVal PaidOnAccount As Decimal, _
                ByVal PaidToAccount As Decimal, _
                ByVal CustomerCount As Integer, _
                ByVal NoSalesCount As Integer, _
                ByVal AbortedTransCount As Integer, _
                ByVal TotalTendered As Decimal, _
                ByVal TotalChange As Decimal, _
                ByVal Discounts As Decimal, _
                ByVal CostOfGoods As Decimal, _
                ByVal LayawayPaid As Decimal, _
                ByVal LayawayClosed As Decimal, _
                ByVal Shipping As Decimal, _
                ByVal TenderRoundingError As Decimal, _
                    ByVal DebitSurcharge As Decimal, _
                    ByVal CashBackSurcharge As Decimal, _
                    ByVal Vouchers As Decimal, _
                    ByVal SyncGuid As Guid) As clsDrBatch
        ' NewRow goes through NewRowFromBuilder, so the cast to clsDrBatch succeeds; the row is
        ' still detached at this point.
        Dim rowclsDrBatch As clsDrBatch = CType(Me.NewRow,clsDrBatch)
        ' The array must follow InitClass's column order exactly. For example, Shipping is index
        ' 29, DBTimeStamp is 30 and TenderRoundingError is 31. The Nothing at index 30 leaves
        ' DBTimeStamp at its default, DBNull. Adding or moving a column in InitClass means
        ' inserting or moving its value at the same index here, or each later value lands in the
        ' wrong column.
        Dim columnValuesArray() As Object = New Object() {CustomerDepositMade, CustomerDepositRedeemed, LastUpdated, StoreID, BatchNumber, Status, RegisterID, OpeningTime, ClosingTime, OpeningTotal, ClosingTotal, Sales, Returns, Tax, SalesPlusTax, Commission, PaidOut, Dropped, PaidOnAccount, PaidToAccount, CustomerCount, NoSalesCount, AbortedTransCount, TotalTendered, TotalChange, Discounts, CostOfGoods, LayawayPaid, LayawayClosed, Shipping, Nothing, TenderRoundingError, DebitSurcharge, CashBackSurcharge, Vouchers, SyncGuid}
        ' The ItemArray setter converts each value to its column's DataType. It throws if the
        ' array holds more entries than there are columns, or if a value cannot be converted, for
        ' example a Decimal landing in the Guid column.
        rowclsDrBatch.ItemArray = columnValuesArray
        ' Adding raises RowChanging and RowChanged with Action Add, so BatchRowChanging and
        ' BatchRowChanged handlers run here. A ConstraintException or NoNullAllowedException
        ' leaves the row detached.
        Me.Rows.Add(rowclsDrBatch)
        ' The returned row is attached with RowState Added, so later property sets on it raise
        ' change events.
        Return rowclsDrBatch
    End Function
    
    ''' <summary>
    ''' The base Clone creates the new table through CreateInstance and copies the schema but not
    ''' the rows. The clone's column fields are not bound to its own columns until InitVars runs on
    ''' it.
    ''' </summary>
    Public Overrides Function Clone() As Global.System.Data.DataTable
        Dim cln As clsDtBatch = CType(MyBase.Clone,clsDtBatch)
        cln.InitVars
        Return cln
    End Function
    
    ''' <summary>
    ''' Called by the base class when it needs a fresh table of this type, as in Clone.
    ''' </summary>
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
        Return New clsDtBatch()
    End Function
    
    ''' <summary>
    ''' Rebinds every column field by name to the columns already present in Columns. The name
    ''' lookup returns Nothing for an absent name, so a renamed column leaves its field Nothing
    ''' here, and the failure shows up only when a property reads it. Called from Clone and from the
    ''' serialization constructor.
    ''' </summary>
    Friend Sub InitVars()
        Me.m_dcCustomerDepositMade = MyBase.Columns("CustomerDepositMade")
        Me.m_dcCustomerDepositRedeemed = MyBase.Columns("CustomerDepositRedeemed")
        Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
        Me.m_dcStoreID = MyBase.Columns("StoreID")
        Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
        Me.m_dcStatus = MyBase.Columns("Status")
        Me.m_dcRegisterID = MyBase.Columns("RegisterID")
        Me.m_dcOpeningTime = MyBase.Columns("OpeningTime")
        Me.m_dcClosingTime = MyBase.Columns("ClosingTime")
        Me.m_dcOpeningTotal = MyBase.Columns("OpeningTotal")
        Me.m_dcClosingTotal = MyBase.Columns("ClosingTotal")
        Me.m_dcSales = MyBase.Columns("Sales")
        Me.m_dcReturns = MyBase.Columns("Returns")
        Me.m_dcTax = MyBase.Columns("Tax")
        Me.m_dcSalesPlusTax = MyBase.Columns("SalesPlusTax")
        Me.m_dcCommission = MyBase.Columns("Commission")
        Me.m_dcPaidOut = MyBase.Columns("PaidOut")
        Me.m_dcDropped = MyBase.Columns("Dropped")
        Me.m_dcPaidOnAccount = MyBase.Columns("PaidOnAccount")
        Me.m_dcPaidToAccount = MyBase.Columns("PaidToAccount")
        Me.m_dcCustomerCount = MyBase.Columns("CustomerCount")
        Me.m_dcNoSalesCount = MyBase.Columns("NoSalesCount")
        Me.m_dcAbortedTransCount = MyBase.Columns("AbortedTransCount")
        Me.m_dcTotalTendered = MyBase.Columns("TotalTendered")
        Me.m_dcTotalChange = MyBase.Columns("TotalChange")
        Me.m_dcDiscounts = MyBase.Columns("Discounts")
        Me.m_dcCostOfGoods = MyBase.Columns("CostOfGoods")
        Me.m_dcLayawayPaid = MyBase.Columns("LayawayPaid")
        Me.m_dcLayawayClosed = MyBase.Columns("LayawayClosed")
        Me.m_dcShipping = MyBase.Columns("Shipping")
        Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        Me.m_dcTenderRoundingError = MyBase.Columns("TenderRoundingError")
        Me.m_dcDebitSurcharge = MyBase.Columns("DebitSurcharge")
        Me.m_dcCashBackSurcharge = MyBase.Columns("CashBackSurcharge")
        Me.m_dcVouchers = MyBase.Columns("Vouchers")
        Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
    End Sub
    
    ''' <summary>
    ''' Creates the 36 columns in the order that fixes their ItemArray indexes. Only OpeningTime,
    ''' ClosingTime and DBTimeStamp allow DBNull, and no column gets a default value or expression.
    ''' A new row therefore holds DBNull everywhere until set, and Rows.Add rejects it while any of
    ''' the other 33 columns is unset.
    ''' </summary>
    Private Sub InitClass()
        ' Nothing as the expression makes a stored, not computed, column. MappingType.Element
        ' writes it as a child element when the table is serialized to XML.
        Me.m_dcCustomerDepositMade = New Global.System.Data.DataColumn("CustomerDepositMade", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcCustomerDepositMade.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcCustomerDepositMade)
        Me.m_dcCustomerDepositRedeemed = New Global.System.Data.DataColumn("CustomerDepositRedeemed", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcCustomerDepositRedeemed.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcCustomerDepositRedeemed)
        Me.m_dcLastUpdated = New Global.System.Data.DataColumn("LastUpdated", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcLastUpdated.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcLastUpdated)
        Me.m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcStoreID.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcStoreID)
        Me.m_dcBatchNumber = New Global.System.Data.DataColumn("BatchNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcBatchNumber.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcBatchNumber)
        ' Status is a Short column, so values written through the Status property or AddBatchRow
        ' must fit -32768 to 32767.
        Me.m_dcStatus = New Global.System.Data.DataColumn("Status", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcStatus.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcStatus)
        Me.m_dcRegisterID = New Global.System.Data.DataColumn("RegisterID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcRegisterID.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcRegisterID)
        ' OpeningTime and ClosingTime are the only Date columns that allow DBNull. They pair with
        ' the IsOpeningTimeNull, SetOpeningTimeNull and IsClosingTimeNull helpers on the row.
        Me.m_dcOpeningTime = New Global.System.Data.DataColumn("OpeningTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcOpeningTime.AllowDBNull = true
        MyBase.Columns.Add(Me.m_dcOpeningTime)
        Me.m_dcClosingTime = New Global.System.Data.DataColumn("ClosingTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcClosingTime.AllowDBNull = true
        MyBase.Columns.Add(Me.m_dcClosingTime)
        Me.m_dcOpeningTotal = New Global.System.Data.DataColumn("OpeningTotal", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcOpeningTotal.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcOpeningTotal)
        Me.m_dcClosingTotal = New Global.System.Data.DataColumn("ClosingTotal", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcClosingTotal.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcClosingTotal)
        Me.m_dcSales = New Global.System.Data.DataColumn("Sales", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcSales.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcSales)
        Me.m_dcReturns = New Global.System.Data.DataColumn("Returns", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcReturns.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcReturns)
        Me.m_dcTax = New Global.System.Data.DataColumn("Tax", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcTax.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcTax)
        Me.m_dcSalesPlusTax = New Global.System.Data.DataColumn("SalesPlusTax", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcSalesPlusTax.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcSalesPlusTax)
        Me.m_dcCommission = New Global.System.Data.DataColumn("Commission", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcCommission.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcCommission)
        Me.m_dcPaidOut = New Global.System.Data.DataColumn("PaidOut", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcPaidOut.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcPaidOut)
        Me.m_dcDropped = New Global.System.Data.DataColumn("Dropped", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcDropped.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcDropped)
        Me.m_dcPaidOnAccount = New Global.System.Data.DataColumn("PaidOnAccount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcPaidOnAccount.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcPaidOnAccount)
        Me.m_dcPaidToAccount = New Global.System.Data.DataColumn("PaidToAccount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcPaidToAccount.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcPaidToAccount)
        Me.m_dcCustomerCount = New Global.System.Data.DataColumn("CustomerCount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcCustomerCount.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcCustomerCount)
        Me.m_dcNoSalesCount = New Global.System.Data.DataColumn("NoSalesCount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcNoSalesCount.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcNoSalesCount)
        Me.m_dcAbortedTransCount = New Global.System.Data.DataColumn("AbortedTransCount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcAbortedTransCount.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcAbortedTransCount)
        Me.m_dcTotalTendered = New Global.System.Data.DataColumn("TotalTendered", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcTotalTendered.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcTotalTendered)
        Me.m_dcTotalChange = New Global.System.Data.DataColumn("TotalChange", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcTotalChange.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcTotalChange)
        Me.m_dcDiscounts = New Global.System.Data.DataColumn("Discounts", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcDiscounts.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcDiscounts)
        Me.m_dcCostOfGoods = New Global.System.Data.DataColumn("CostOfGoods", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcCostOfGoods.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcCostOfGoods)
        Me.m_dcLayawayPaid = New Global.System.Data.DataColumn("LayawayPaid", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcLayawayPaid.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcLayawayPaid)
        Me.m_dcLayawayClosed = New Global.System.Data.DataColumn("LayawayClosed", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcLayawayClosed.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcLayawayClosed)
        Me.m_dcShipping = New Global.System.Data.DataColumn("Shipping", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcShipping.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcShipping)
        ' A Byte() column that allows DBNull, and the only column AddBatchRow does not fill.
        Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcDBTimeStamp.AllowDBNull = true
        MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        Me.m_dcTenderRoundingError = New Global.System.Data.DataColumn("TenderRoundingError", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcTenderRoundingError.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcTenderRoundingError)
        Me.m_dcDebitSurcharge = New Global.System.Data.DataColumn("DebitSurcharge", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcDebitSurcharge.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcDebitSurcharge)
        Me.m_dcCashBackSurcharge = New Global.System.Data.DataColumn("CashBackSurcharge", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcCashBackSurcharge.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcCashBackSurcharge)
        Me.m_dcVouchers = New Global.System.Data.DataColumn("Vouchers", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcVouchers.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcVouchers)
        ' The Guid column is non-nullable, so the value must be supplied for every row before it
        ' is added.
        Me.m_dcSyncGuid = New Global.System.Data.DataColumn("SyncGuid", GetType(Guid), Nothing, Global.System.Data.MappingType.Element)
        Me.m_dcSyncGuid.AllowDBNull = false
        MyBase.Columns.Add(Me.m_dcSyncGuid)
    End Sub
    
    ''' <summary>
    ''' Returns a detached row with DBNull in every column. It is not part of Rows and raises no
    ''' events until it is passed to AddBatchRow(row).
    ''' </summary>
    Public Function NewBatchRow() As clsDrBatch
        Return CType(Me.NewRow,clsDrBatch)
    End Function
    
    ''' <summary>
    ''' The base table calls this for every row it creates, including through NewRow. Returning
    ''' clsDrBatch is what makes the casts in Item, NewBatchRow, AddBatchRow and the event overrides
    ''' valid.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
        Return New clsDrBatch(builder)
    End Function
    
    ''' <summary>
    ''' Reports clsDrBatch as the row type to the base class, which uses it when it creates arrays
    ''' of this table's rows.
    ''' </summary>
    Protected Overrides Function GetRowType() As Global.System.Type
        Return GetType(clsDrBatch)
    End Function
    
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        ' The base call runs first, so untyped RowChanged handlers run before the typed
        ' BatchRowChanged handlers.
        MyBase.OnRowChanged(e)
        ' BatchRowChangedEvent is the backing field Visual Basic generates for the BatchRowChanged
        ' event. It is Nothing while no handler is attached, and in that case no event args object
        ' is allocated.
        If (Not (Me.BatchRowChangedEvent) Is Nothing) Then
            RaiseEvent BatchRowChanged(Me, New clsDtBatchRowChangeEventArgs(CType(e.Row,clsDrBatch), e.Action))
        End If
    End Sub
    
    ''' <summary>
    ''' RowChanging fires before the change is committed, so an exception thrown by a
    ''' BatchRowChanging handler propagates and the change does not take effect.
    ''' </summary>
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowChanging(e)
        If (Not (Me.BatchRowChangingEvent) Is Nothing) Then
            RaiseEvent BatchRowChanging(Me, New clsDtBatchRowChangeEventArgs(CType(e.Row,clsDrBatch), e.Action))
        End If
    End Sub
    
    ''' <summary>
    ''' By the time the Deleted event fires, the row's Current values are gone. A BatchRowDeleted
    ''' handler that reads row properties gets DeletedRowInaccessibleException, so it must read the
    ''' Original version instead.
    ''' </summary>
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowDeleted(e)
        If (Not (Me.BatchRowDeletedEvent) Is Nothing) Then
            RaiseEvent BatchRowDeleted(Me, New clsDtBatchRowChangeEventArgs(CType(e.Row,clsDrBatch), e.Action))
        End If
    End Sub
    
    ''' <summary>
    ''' Deleting fires before the row is marked deleted, so row properties can still be read in
    ''' BatchRowDeleting handlers.
    ''' </summary>
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowDeleting(e)
        If (Not (Me.BatchRowDeletingEvent) Is Nothing) Then
            RaiseEvent BatchRowDeleting(Me, New clsDtBatchRowChangeEventArgs(CType(e.Row,clsDrBatch), e.Action))
        End If
    End Sub
    
    ''' <summary>
    ''' Rows.Remove is Delete followed by AcceptChanges. The row is detached at once, and no Deleted
    ''' state remains for a data adapter to send to a database. BatchRowDeleting and BatchRowDeleted
    ''' still fire.
    ''' </summary>
    Public Sub RemoveBatchRow(ByVal row As clsDrBatch)
        Me.Rows.Remove(row)
    End Sub
    
#End Region
End Class

#End Region
    
#Region "clsDrBatch"
Partial Friend Class clsDrBatch
    Inherits Global.System.Data.DataRow
    
    ''' <summary>
    ''' Reached only through NewRowFromBuilder. The row caches its parent as clsDtBatch so each
    ''' property reaches its column object without casting Me.Table again. The table's column fields
    ''' must be bound before any property here is used.
    ''' </summary>
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
        MyBase.New(rb)
        Me.m_dtBatch = CType(Me.Table,clsDtBatch)
    End Sub
    
#Region "Functions"
    ''' <summary>
    ''' Getters of non-nullable columns cast the stored value directly. While the column still holds
    ''' DBNull, as on a fresh NewBatchRow row, the cast throws InvalidCastException, without the
    ''' StrongTypingException wrapping that OpeningTime uses.
    ''' </summary>
    Public Property CustomerDepositMade() As Decimal
        Get
            Return CType(Me(Me.m_dtBatch.CustomerDepositMadeColumn),Decimal)
        End Get
        Set
            ' The DataRow indexer converts the value to the column's type. If the row is attached,
            ' the set raises BatchRowChanging and BatchRowChanged.
            Me(Me.m_dtBatch.CustomerDepositMadeColumn) = value
        End Set
    End Property
    
    Public Property CustomerDepositRedeemed() As Decimal
        Get
            Return CType(Me(Me.m_dtBatch.CustomerDepositRedeemedColumn),Decimal)
        End Get
        Set
            Me(Me.m_dtBatch.CustomerDepositRedeemedColumn) = value
        End Set
    End Property
    
    Public Property LastUpdated() As Date
        Get
            Return CType(Me(Me.m_dtBatch.LastUpdatedColumn),Date)
        End Get
        Set
            Me(Me.m_dtBatch.LastUpdatedColumn) = value
        End Set
    End Property
    
    Public Property StoreID() As Integer
        Get
            Return CType(Me(Me.m_dtBatch.StoreIDColumn),Integer)
        End Get
        Set
            Me(Me.m_dtBatch.StoreIDColumn) = value
        End Set
    End Property
    
    Public Property BatchNumber() As Integer
        Get
            Return CType(Me(Me.m_dtBatch.BatchNumberColumn),Integer)
        End Get
        Set
            Me(Me.m_dtBatch.BatchNumberColumn) = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unboxing to Short works because InitClass declares Status as Short. Assigning a value
    ''' outside the Int16 range through the indexer fails conversion.
    ''' </summary>
    Public Property Status() As Short
        Get
            Return CType(Me(Me.m_dtBatch.StatusColumn),Short)
        End Get
        Set
            Me(Me.m_dtBatch.StatusColumn) = value
        End Set
    End Property
    
    Public Property RegisterID() As Integer
        Get
            Return CType(Me(Me.m_dtBatch.RegisterIDColumn),Integer)
        End Get
        Set
            Me(Me.m_dtBatch.RegisterIDColumn) = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reading DBNull makes the cast throw InvalidCastException. It is rethrown as
    ''' StrongTypingException with the original as the inner exception, so callers should test
    ''' IsOpeningTimeNull first.
    ''' </summary>
    Public Property OpeningTime() As Date
        Get
            Try 
                Return CType(Me(Me.m_dtBatch.OpeningTimeColumn),Date)
            Catch e As Global.System.InvalidCastException
                Throw New Global.System.Data.StrongTypingException("The value for column 'OpeningTime' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set
            ' The setter takes a Date and cannot store DBNull; SetOpeningTimeNull does that.
            Me(Me.m_dtBatch.OpeningTimeColumn) = value
        End Set
    End Property
    
    Public Function IsOpeningTimeNull() As Boolean
        ' IsNull checks the row's current value, so it returns True both for a fresh NewBatchRow
        ' row and after SetOpeningTimeNull.
        Return Me.IsNull(Me.m_dtBatch.OpeningTimeColumn)
    End Function
    
    Public Sub SetOpeningTimeNull()
        ' Convert.DBNull is DBNull.Value. The write succeeds only because InitClass set
        ' AllowDBNull to true for OpeningTime.
        Me(Me.m_dtBatch.OpeningTimeColumn) = Global.System.Convert.DBNull
    End Sub
    
    ''' <summary>
    ''' Follows the same pattern as OpeningTime: DBNull is reported as StrongTypingException, with
    ''' the InvalidCastException as the inner exception.
    ''' </summary>
    Public Property ClosingTime() As Date
        Get
            Try 
                Return CType(Me(Me.m_dtBatch.ClosingTimeColumn),Date)
            Catch e As Global.System.InvalidCastException
                Throw New Global.System.Data.StrongTypingException("The value for column 'ClosingTime' in table 'dtDataTable' is DBNull.", e)
            End Try
        End Get
        Set
            Me(Me.m_dtBatch.ClosingTimeColumn) = value
        End Set
    End Property
    
    Public Function IsClosingTimeNull() As Boolean
        ' Rows from the value-list AddBatchRow always hold a Date here. Rows from NewBatchRow hold
        ' DBNull until ClosingTime is set, so call this before reading ClosingTime.
        Return Me.IsNull(Me.m_dtBatch.ClosingTimeColumn)
    End Function
    
#End Region
End Class

#End Region
    
End Class
