Partial Friend NotInheritable Class clsDbPOD_ReceiptEntry
    Inherits Object
    
    
    Partial Friend Class clsDtPOD_ReceiptEntry
        Inherits TypedTableBase(Of clsDrPOD_ReceiptEntry)
        
        Private m_dcID As DataColumn
        
        Private m_dcDBTimeStamp As DataColumn
        
        Private m_dcStoreID As DataColumn
        
        Private m_dcLinkID As DataColumn
        
        Private m_dcReceiptID As DataColumn
        
        Private m_dcLineNumber As DataColumn
        
        Private m_dcEntryType As DataColumn
        
        Private m_dcEntryID As DataColumn
        
        Private m_dcItemTaxID As DataColumn
        
        Private m_dcOrderNumber As DataColumn
        
        Private m_dcDescription As DataColumn
        
        Private m_dcUOMID As DataColumn
        
        Private m_dcQuantity As DataColumn
        
        Private m_dcQtyInvoiced As DataColumn
        
        Private m_dcQtyPerUOM As DataColumn
        
        Private m_dcUnitCost As DataColumn
        
        Private m_dcLineDiscRate As DataColumn
        
        Private m_dcUnitCostRMS As DataColumn
        
        Private m_dcUnitCostInv As DataColumn
        
        Private m_dcOrderEntryID As DataColumn
        
        Private m_dcInventoryOfflineID As DataColumn
        
        Private m_dcComment As DataColumn
        
        Private m_dcCorrection As DataColumn
        
        Private m_dcBIDPrice As DataColumn
        
        Private m_dcSyncGuid As DataColumn
        
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            Me.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcStoreID)
            Me.m_dcLinkID = New DataColumn("LinkID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcLinkID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcLinkID)
            Me.m_dcReceiptID = New DataColumn("ReceiptID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcReceiptID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcReceiptID)
            Me.m_dcLineNumber = New DataColumn("LineNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcLineNumber.AllowDBNull = false
            Me.Columns.Add(Me.m_dcLineNumber)
            Me.m_dcEntryType = New DataColumn("EntryType", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcEntryType.AllowDBNull = false
            Me.Columns.Add(Me.m_dcEntryType)
            Me.m_dcEntryID = New DataColumn("EntryID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcEntryID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcEntryID)
            Me.m_dcItemTaxID = New DataColumn("ItemTaxID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemTaxID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcItemTaxID)
            Me.m_dcOrderNumber = New DataColumn("OrderNumber", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderNumber.AllowDBNull = false
            Me.Columns.Add(Me.m_dcOrderNumber)
            Me.m_dcDescription = New DataColumn("Description", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = false
            Me.Columns.Add(Me.m_dcDescription)
            Me.m_dcUOMID = New DataColumn("UOMID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcUOMID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcUOMID)
            Me.m_dcQuantity = New DataColumn("Quantity", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQuantity.AllowDBNull = false
            Me.Columns.Add(Me.m_dcQuantity)
            Me.m_dcQtyInvoiced = New DataColumn("QtyInvoiced", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQtyInvoiced.AllowDBNull = false
            Me.Columns.Add(Me.m_dcQtyInvoiced)
            Me.m_dcQtyPerUOM = New DataColumn("QtyPerUOM", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcQtyPerUOM.AllowDBNull = false
            Me.Columns.Add(Me.m_dcQtyPerUOM)
            Me.m_dcUnitCost = New DataColumn("UnitCost", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcUnitCost.AllowDBNull = false
            Me.Columns.Add(Me.m_dcUnitCost)
            Me.m_dcLineDiscRate = New DataColumn("LineDiscRate", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcLineDiscRate.AllowDBNull = false
            Me.Columns.Add(Me.m_dcLineDiscRate)
            Me.m_dcUnitCostRMS = New DataColumn("UnitCostRMS", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcUnitCostRMS.AllowDBNull = false
            Me.Columns.Add(Me.m_dcUnitCostRMS)
            Me.m_dcUnitCostInv = New DataColumn("UnitCostInv", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcUnitCostInv.AllowDBNull = false
            Me.Columns.Add(Me.m_dcUnitCostInv)
            Me.m_dcOrderEntryID = New DataColumn("OrderEntryID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderEntryID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcOrderEntryID)
            Me.m_dcInventoryOfflineID = New DataColumn("InventoryOfflineID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcInventoryOfflineID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcInventoryOfflineID)
            Me.m_dcComment = New DataColumn("Comment", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcComment.AllowDBNull = false
            Me.Columns.Add(Me.m_dcComment)
            Me.m_dcCorrection = New DataColumn("Correction", GetType(Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcCorrection.AllowDBNull = false
            Me.Columns.Add(Me.m_dcCorrection)
            Me.m_dcBIDPrice = New DataColumn("BIDPrice", GetType(Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcBIDPrice.AllowDBNull = false
            Me.Columns.Add(Me.m_dcBIDPrice)
            Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = false
            Me.Columns.Add(Me.m_dcSyncGuid)
        End Sub
        
        Public Event POD_ReceiptEntryRowChanging As POD_ReceiptEntryRowChangeEventHandler
        
        Public Event POD_ReceiptEntryRowChanged As POD_ReceiptEntryRowChangeEventHandler
        
        Public Event POD_ReceiptEntryRowDeleting As POD_ReceiptEntryRowChangeEventHandler
        
        Public Event POD_ReceiptEntryRowDeleted As POD_ReceiptEntryRowChangeEventHandler
        
        Public Function NewPOD_ReceiptEntryRow() As clsDrPOD_ReceiptEntry
            Return CType(Me.NewRow,clsDrPOD_ReceiptEntry)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrPOD_ReceiptEntry(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrPOD_ReceiptEntry)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.POD_ReceiptEntryRowChangedEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptEntryRowChanged(Me, New clsDtPOD_ReceiptEntryRowChangeEventArgs(CType(e.Row,clsDrPOD_ReceiptEntry), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.POD_ReceiptEntryRowChangingEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptEntryRowChanging(Me, New clsDtPOD_ReceiptEntryRowChangeEventArgs(CType(e.Row,clsDrPOD_ReceiptEntry), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.POD_ReceiptEntryRowDeletedEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptEntryRowDeleted(Me, New clsDtPOD_ReceiptEntryRowChangeEventArgs(CType(e.Row,clsDrPOD_ReceiptEntry), e.Action))
            End If
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.POD_ReceiptEntryRowDeletingEvent) Is Nothing) Then
                RaiseEvent POD_ReceiptEntryRowDeleting(Me, New clsDtPOD_ReceiptEntryRowChangeEventArgs(CType(e.Row,clsDrPOD_ReceiptEntry), e.Action))
            End If
        End Sub
        
        Public Sub RemovePOD_ReceiptEntryRow(ByVal row As clsDrPOD_ReceiptEntry)
            Me.Rows.Remove(row)
        End Sub
        
        Public Delegate Sub POD_ReceiptEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPOD_ReceiptEntryRowChangeEventArgs)
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrPOD_ReceiptEntry
        Inherits DataRow
        
        Private m_dtPOD_ReceiptEntry As clsDtPOD_ReceiptEntry
        
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPOD_ReceiptEntry = CType(Me.Table,clsDtPOD_ReceiptEntry)
        End Sub
        
        Public Property ID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.IDColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp As Byte()
            Get
                Try 
                    Return CType(Me(Me.m_dtPOD_ReceiptEntry.DBTimeStampColumn),Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtPOD_ReceiptEntry.DBTimeStampColumn)
        End Function
        
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtPOD_ReceiptEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        
        Public Property StoreID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.StoreIDColumn) = value
            End Set
        End Property
        
        Public Property LinkID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.LinkIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.LinkIDColumn) = value
            End Set
        End Property
        
        Public Property ReceiptID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.ReceiptIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.ReceiptIDColumn) = value
            End Set
        End Property
        
        Public Property LineNumber As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.LineNumberColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.LineNumberColumn) = value
            End Set
        End Property
        
        Public Property EntryType As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.EntryTypeColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.EntryTypeColumn) = value
            End Set
        End Property
        
        Public Property EntryID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.EntryIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.EntryIDColumn) = value
            End Set
        End Property
        
        Public Property ItemTaxID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.ItemTaxIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.ItemTaxIDColumn) = value
            End Set
        End Property
        
        Public Property OrderNumber As String
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.OrderNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.OrderNumberColumn) = value
            End Set
        End Property
        
        Public Property Description As String
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.DescriptionColumn),String)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.DescriptionColumn) = value
            End Set
        End Property
        
        Public Property UOMID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.UOMIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.UOMIDColumn) = value
            End Set
        End Property
        
        Public Property Quantity As Double
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.QuantityColumn),Double)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.QuantityColumn) = value
            End Set
        End Property
        
        Public Property QtyInvoiced As Double
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.QtyInvoicedColumn),Double)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.QtyInvoicedColumn) = value
            End Set
        End Property
        
        Public Property QtyPerUOM As Double
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.QtyPerUOMColumn),Double)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.QtyPerUOMColumn) = value
            End Set
        End Property
        
        Public Property UnitCost As Decimal
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.UnitCostColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.UnitCostColumn) = value
            End Set
        End Property
        
        Public Property LineDiscRate As Double
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.LineDiscRateColumn),Double)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.LineDiscRateColumn) = value
            End Set
        End Property
        
        Public Property UnitCostRMS As Decimal
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.UnitCostRMSColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.UnitCostRMSColumn) = value
            End Set
        End Property
        
        Public Property UnitCostInv As Decimal
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.UnitCostInvColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.UnitCostInvColumn) = value
            End Set
        End Property
        
        Public Property OrderEntryID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.OrderEntryIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.OrderEntryIDColumn) = value
            End Set
        End Property
        
        Public Property InventoryOfflineID As Integer
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.InventoryOfflineIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.InventoryOfflineIDColumn) = value
            End Set
        End Property
        
        Public Property Comment As String
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.CommentColumn),String)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.CommentColumn) = value
            End Set
        End Property
        
        Public Property Correction As Boolean
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.CorrectionColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.CorrectionColumn) = value
            End Set
        End Property
        
        Public Property BIDPrice As Boolean
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.BIDPriceColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.BIDPriceColumn) = value
            End Set
        End Property
        
        Public Property SyncGuid As System.Guid
            Get
                Return CType(Me(Me.m_dtPOD_ReceiptEntry.SyncGuidColumn),System.Guid)
            End Get
            Set
                Me(Me.m_dtPOD_ReceiptEntry.SyncGuidColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtPOD_ReceiptEntryRowChangeEventArgs
        Inherits EventArgs
        
        Private eventRow As clsDrPOD_ReceiptEntry
        
        Private eventAction As DataRowAction
        
        Public Sub New(ByVal row As clsDrPOD_ReceiptEntry, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row As clsDrPOD_ReceiptEntry
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Friend Class clsDsPOD_ReceiptEntry
    Inherits DataSet
    
    Private dtPOD_ReceiptEntry As clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry
    
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("POD_ReceiptEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry(ds.Tables("POD_ReceiptEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <System.ComponentModel.Browsable(false),  _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property POD_ReceiptEntry As clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry
        Get
            Return Me.dtPOD_ReceiptEntry
        End Get
    End Property
    
    <System.ComponentModel.Browsable(true),  _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsPOD_ReceiptEntry = CType(MyBase.Clone,clsDsPOD_ReceiptEntry)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("POD_ReceiptEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry(ds.Tables("POD_ReceiptEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Friend Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.dtPOD_ReceiptEntry = CType(MyBase.Tables("POD_ReceiptEntry"),clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry)
        If (initTable = true) Then
            If (Not (Me.dtPOD_ReceiptEntry) Is Nothing) Then
                Me.dtPOD_ReceiptEntry.InitVars
            End If
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        Me.DataSetName = "POD_ReceiptEntry"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/POD_ReceiptEntry.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtPOD_ReceiptEntry = New clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntry()
        MyBase.Tables.Add(Me.dtPOD_ReceiptEntry)
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializePOD_ReceiptEntry() As Boolean
        Return false
    End Function
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsPOD_ReceiptEntry = New clsDsPOD_ReceiptEntry()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
            Try 
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub POD_ReceiptEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbPOD_ReceiptEntry.clsDtPOD_ReceiptEntryRowChangeEventArgs)
End Class
