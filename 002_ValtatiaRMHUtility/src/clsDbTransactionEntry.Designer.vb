Partial Friend NotInheritable Class clsDbTransactionEntry
    Inherits Object

    Partial Friend Class clsDtTransactionEntry
        Inherits Global.System.Data.TypedTableBase(Of clsDrTransactionEntry)

        Private m_dcCommission As Global.System.Data.DataColumn

        Private m_dcCost As Global.System.Data.DataColumn

        Private m_dcFullPrice As Global.System.Data.DataColumn

        Private m_dcStoreID As Global.System.Data.DataColumn

        Private m_dcID As Global.System.Data.DataColumn

        Private m_dcTransactionNumber As Global.System.Data.DataColumn

        Private m_dcItemID As Global.System.Data.DataColumn

        Private m_dcPrice As Global.System.Data.DataColumn

        Private m_dcPriceSource As Global.System.Data.DataColumn

        Private m_dcQuantity As Global.System.Data.DataColumn

        Private m_dcSalesRepID As Global.System.Data.DataColumn

        Private m_dcTaxable As Global.System.Data.DataColumn

        Private m_dcDetailID As Global.System.Data.DataColumn

        Private m_dcComment As Global.System.Data.DataColumn

        Private m_dcDBTimeStamp As Global.System.Data.DataColumn

        Private m_dcDiscountReasonCodeID As Global.System.Data.DataColumn

        Private m_dcReturnReasonCodeID As Global.System.Data.DataColumn

        Private m_dcTaxChangeReasonCodeID As Global.System.Data.DataColumn

        Private m_dcSalesTax As Global.System.Data.DataColumn

        Private m_dcQuantityDiscountID As Global.System.Data.DataColumn

        Private m_dcItemType As Global.System.Data.DataColumn

        Private m_dcComputedQuantity As Global.System.Data.DataColumn

        Private m_dcTransactionTime As Global.System.Data.DataColumn

        Private m_dcIsAddMoney As Global.System.Data.DataColumn

        Private m_dcVoucherID As Global.System.Data.DataColumn

        Private m_dcSyncGuid As Global.System.Data.DataColumn

        Private Sub InitClass()
            m_dcCommission = New Global.System.Data.DataColumn("Commission", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            m_dcCommission.AllowDBNull = False
            Columns.Add(m_dcCommission)
            m_dcCost = New Global.System.Data.DataColumn("Cost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            m_dcCost.AllowDBNull = False
            Columns.Add(m_dcCost)
            m_dcFullPrice = New Global.System.Data.DataColumn("FullPrice", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            m_dcFullPrice.AllowDBNull = False
            Columns.Add(m_dcFullPrice)
            m_dcStoreID = New Global.System.Data.DataColumn("StoreID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcStoreID.AllowDBNull = False
            Columns.Add(m_dcStoreID)
            m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcID.AllowDBNull = False
            Columns.Add(m_dcID)
            m_dcTransactionNumber = New Global.System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcTransactionNumber.AllowDBNull = False
            Columns.Add(m_dcTransactionNumber)
            m_dcItemID = New Global.System.Data.DataColumn("ItemID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcItemID.AllowDBNull = False
            Columns.Add(m_dcItemID)
            m_dcPrice = New Global.System.Data.DataColumn("Price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            m_dcPrice.AllowDBNull = False
            Columns.Add(m_dcPrice)
            m_dcPriceSource = New Global.System.Data.DataColumn("PriceSource", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            m_dcPriceSource.AllowDBNull = False
            Columns.Add(m_dcPriceSource)
            m_dcQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            m_dcQuantity.AllowDBNull = False
            Columns.Add(m_dcQuantity)
            m_dcSalesRepID = New Global.System.Data.DataColumn("SalesRepID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcSalesRepID.AllowDBNull = False
            Columns.Add(m_dcSalesRepID)
            m_dcTaxable = New Global.System.Data.DataColumn("Taxable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            m_dcTaxable.AllowDBNull = False
            Columns.Add(m_dcTaxable)
            m_dcDetailID = New Global.System.Data.DataColumn("DetailID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcDetailID.AllowDBNull = False
            Columns.Add(m_dcDetailID)
            m_dcComment = New Global.System.Data.DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            m_dcComment.AllowDBNull = False
            Columns.Add(m_dcComment)
            m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            m_dcDBTimeStamp.AllowDBNull = True
            Columns.Add(m_dcDBTimeStamp)
            m_dcDiscountReasonCodeID = New Global.System.Data.DataColumn("DiscountReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcDiscountReasonCodeID.AllowDBNull = False
            Columns.Add(m_dcDiscountReasonCodeID)
            m_dcReturnReasonCodeID = New Global.System.Data.DataColumn("ReturnReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcReturnReasonCodeID.AllowDBNull = False
            Columns.Add(m_dcReturnReasonCodeID)
            m_dcTaxChangeReasonCodeID = New Global.System.Data.DataColumn("TaxChangeReasonCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcTaxChangeReasonCodeID.AllowDBNull = False
            Columns.Add(m_dcTaxChangeReasonCodeID)
            m_dcSalesTax = New Global.System.Data.DataColumn("SalesTax", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            m_dcSalesTax.AllowDBNull = False
            Columns.Add(m_dcSalesTax)
            m_dcQuantityDiscountID = New Global.System.Data.DataColumn("QuantityDiscountID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcQuantityDiscountID.AllowDBNull = False
            Columns.Add(m_dcQuantityDiscountID)
            m_dcItemType = New Global.System.Data.DataColumn("ItemType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcItemType.AllowDBNull = False
            Columns.Add(m_dcItemType)
            m_dcComputedQuantity = New Global.System.Data.DataColumn("ComputedQuantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            m_dcComputedQuantity.AllowDBNull = True
            Columns.Add(m_dcComputedQuantity)
            m_dcTransactionTime = New Global.System.Data.DataColumn("TransactionTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            m_dcTransactionTime.AllowDBNull = True
            Columns.Add(m_dcTransactionTime)
            m_dcIsAddMoney = New Global.System.Data.DataColumn("IsAddMoney", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            m_dcIsAddMoney.AllowDBNull = False
            Columns.Add(m_dcIsAddMoney)
            m_dcVoucherID = New Global.System.Data.DataColumn("VoucherID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            m_dcVoucherID.AllowDBNull = False
            Columns.Add(m_dcVoucherID)
            m_dcSyncGuid = New Global.System.Data.DataColumn("SyncGuid", GetType(Guid), Nothing, Global.System.Data.MappingType.Element)
            m_dcSyncGuid.AllowDBNull = False
            Columns.Add(m_dcSyncGuid)
        End Sub

        Public Function NewTransactionEntryRow() As clsDrTransactionEntry
            Return CType(NewRow, clsDrTransactionEntry)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrTransactionEntry(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrTransactionEntry)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (TransactionEntryRowChangedEvent) Is Nothing) Then
                RaiseEvent TransactionEntryRowChanged(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionEntry), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (TransactionEntryRowChangingEvent) Is Nothing) Then
                RaiseEvent TransactionEntryRowChanging(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionEntry), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (TransactionEntryRowDeletedEvent) Is Nothing) Then
                RaiseEvent TransactionEntryRowDeleted(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionEntry), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (TransactionEntryRowDeletingEvent) Is Nothing) Then
                RaiseEvent TransactionEntryRowDeleting(Me, New clsDtTransactionEntryRowChangeEventArgs(CType(e.Row, clsDrTransactionEntry), e.Action))
            End If
        End Sub

        Public Sub RemoveTransactionEntryRow(ByVal row As clsDrTransactionEntry)
            Rows.Remove(row)
        End Sub

        Public Delegate Sub TransactionEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTransactionEntryRowChangeEventArgs)

        Public Event TransactionEntryRowChanging As TransactionEntryRowChangeEventHandler

        Public Event TransactionEntryRowChanged As TransactionEntryRowChangeEventHandler

        Public Event TransactionEntryRowDeleting As TransactionEntryRowChangeEventHandler

        Public Event TransactionEntryRowDeleted As TransactionEntryRowChangeEventHandler

    End Class

    Friend Class clsDrTransactionEntry
        Inherits Global.System.Data.DataRow

        Private m_dtTransactionEntry As clsDtTransactionEntry

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            m_dtTransactionEntry = CType(Me.Table, clsDtTransactionEntry)
        End Sub

        Public Property Commission() As Decimal
            Get
                Return CType(Me(m_dtTransactionEntry.CommissionColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtTransactionEntry.CommissionColumn) = value
            End Set
        End Property

        Public Property Cost() As Decimal
            Get
                Return CType(Me(m_dtTransactionEntry.CostColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtTransactionEntry.CostColumn) = value
            End Set
        End Property

        Public Property FullPrice() As Decimal
            Get
                Return CType(Me(m_dtTransactionEntry.FullPriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtTransactionEntry.FullPriceColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.StoreIDColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.IDColumn) = value
            End Set
        End Property

        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.TransactionNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.TransactionNumberColumn) = value
            End Set
        End Property

        Public Property ItemID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.ItemIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.ItemIDColumn) = value
            End Set
        End Property

        Public Property Price() As Decimal
            Get
                Return CType(Me(m_dtTransactionEntry.PriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtTransactionEntry.PriceColumn) = value
            End Set
        End Property

        Public Property PriceSource() As Short
            Get
                Return CType(Me(m_dtTransactionEntry.PriceSourceColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(m_dtTransactionEntry.PriceSourceColumn) = value
            End Set
        End Property

        Public Property Quantity() As Double
            Get
                Return CType(Me(m_dtTransactionEntry.QuantityColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(m_dtTransactionEntry.QuantityColumn) = value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.SalesRepIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.SalesRepIDColumn) = value
            End Set
        End Property

        Public Property Taxable() As Boolean
            Get
                Return CType(Me(m_dtTransactionEntry.TaxableColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(m_dtTransactionEntry.TaxableColumn) = value
            End Set
        End Property

        Public Property DetailID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.DetailIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.DetailIDColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(m_dtTransactionEntry.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(m_dtTransactionEntry.CommentColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(m_dtTransactionEntry.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(m_dtTransactionEntry.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtTransactionEntry.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(m_dtTransactionEntry.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property DiscountReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.DiscountReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.DiscountReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property ReturnReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.ReturnReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.ReturnReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property TaxChangeReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.TaxChangeReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.TaxChangeReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property SalesTax() As Decimal
            Get
                Return CType(Me(m_dtTransactionEntry.SalesTaxColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(m_dtTransactionEntry.SalesTaxColumn) = value
            End Set
        End Property

        Public Property QuantityDiscountID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.QuantityDiscountIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.QuantityDiscountIDColumn) = value
            End Set
        End Property

        Public Property ItemType() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.ItemTypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.ItemTypeColumn) = value
            End Set
        End Property

        Public Property ComputedQuantity() As Double
            Get
                Try
                    Return CType(Me(m_dtTransactionEntry.ComputedQuantityColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ComputedQuantity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(m_dtTransactionEntry.ComputedQuantityColumn) = value
            End Set
        End Property

        Public Function IsComputedQuantityNull() As Boolean
            Return Me.IsNull(m_dtTransactionEntry.ComputedQuantityColumn)
        End Function

        Public Sub SetComputedQuantityNull()
            Me(m_dtTransactionEntry.ComputedQuantityColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TransactionTime() As Date
            Get
                Try
                    Return CType(Me(m_dtTransactionEntry.TransactionTimeColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TransactionTime' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(m_dtTransactionEntry.TransactionTimeColumn) = value
            End Set
        End Property

        Public Function IsTransactionTimeNull() As Boolean
            Return Me.IsNull(m_dtTransactionEntry.TransactionTimeColumn)
        End Function

        Public Sub SetTransactionTimeNull()
            Me(m_dtTransactionEntry.TransactionTimeColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property IsAddMoney() As Boolean
            Get
                Return CType(Me(m_dtTransactionEntry.IsAddMoneyColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(m_dtTransactionEntry.IsAddMoneyColumn) = value
            End Set
        End Property

        Public Property VoucherID() As Integer
            Get
                Return CType(Me(m_dtTransactionEntry.VoucherIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(m_dtTransactionEntry.VoucherIDColumn) = value
            End Set
        End Property

        Public Property SyncGuid() As Guid
            Get
                Return CType(Me(m_dtTransactionEntry.SyncGuidColumn), Guid)
            End Get
            Set(ByVal value As Guid)
                Me(m_dtTransactionEntry.SyncGuidColumn) = value
            End Set
        End Property

    End Class

    Friend Class clsDtTransactionEntryRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrTransactionEntry

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrTransactionEntry, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTransactionEntry
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

    End Class

End Class

Friend Class clsDsTransactionEntry
    Inherits Global.System.Data.DataSet

    Private dtTransactionEntry As clsDbTransactionEntry.clsDtTransactionEntry

    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("TransactionEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransactionEntry.clsDtTransactionEntry(ds.Tables("TransactionEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <Global.System.ComponentModel.Browsable(False)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TransactionEntry() As clsDbTransactionEntry.clsDtTransactionEntry
        Get
            Return Me.dtTransactionEntry
        End Get
    End Property

    <Global.System.ComponentModel.BrowsableAttribute(True)> _
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As clsDsTransactionEntry = CType(MyBase.Clone, clsDsTransactionEntry)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("TransactionEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransactionEntry.clsDtTransactionEntry(ds.Tables("TransactionEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.dtTransactionEntry = CType(MyBase.Tables("TransactionEntry"), clsDbTransactionEntry.clsDtTransactionEntry)
        If (initTable = True) Then
            If (Not (Me.dtTransactionEntry) Is Nothing) Then
                Me.dtTransactionEntry.InitVars()
            End If
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "TransactionEntry"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TransactionEntry.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtTransactionEntry = New clsDbTransactionEntry.clsDtTransactionEntry()
        MyBase.Tables.Add(Me.dtTransactionEntry)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeTransactionEntry() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsTransactionEntry = New clsDsTransactionEntry()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function

    Public Delegate Sub TransactionEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransactionEntry.clsDtTransactionEntryRowChangeEventArgs)

End Class
