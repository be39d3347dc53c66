' Defines a strongly typed DataSet with a single "Batch" table, plus the event-argument and
' typed-row classes whose properties read and write that table's batch totals, counts, timestamp
' and sync Guid. A new instance builds its table in InitClass. A deserialized instance, or one
' read through ReadXmlSerializable, rebuilds the typed table from the incoming schema and data
' instead. InitVars re-caches the typed table in dtBatch after those rebuilds, and SchemaChanged
' repeats that whenever a table or relation is removed. Typed row properties reach each column
' through the row's m_dtBatch and cast the stored value to its .NET type.
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Friend Class clsDsBatch
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the typed "Batch" table returned by the Batch property. InitClass and
    ''' InitVars reassign it, and InitVars sets it to Nothing when no table of that name is present.
    ''' </summary>
    Private dtBatch As clsDbBatch.clsDtBatch

    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit, then subscribes SchemaChanged to both
    ''' collections. Because the handler is attached after InitClass, adding the Batch table there
    ''' does not invoke it.
    ''' </summary>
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

    ''' <summary>
    ''' Deserialization constructor. Passing False to the base skips schema construction there, so
    ''' this class can choose how to restore the schema. For a binary payload the base constructor
    ''' restores the content, so only the field cache and handlers are set up, and InitVars(False)
    ''' leaves the table's own InitVars uncalled.
    ''' </summary>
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
        ' The XML path expects an "XmlSchema" entry in info. When the payload embeds the full
        ' schema, the schema is parsed into a scratch DataSet so the Batch table can be re-wrapped
        ' as the typed table before the rest is merged in.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' Only a table named exactly "Batch" is promoted to the typed class. Other tables
            ' arrive through Merge, which with MissingSchemaAction.Add creates them as plain
            ' DataTables.
            If (Not (ds.Tables("Batch")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbBatch.clsDtBatch(ds.Tables("Batch")))
            End If
            ' Dataset-level settings are copied from the scratch set so this instance takes on the
            ' name, namespace, locale, case sensitivity and constraint setting that were
            ' serialized.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            ' Points dtBatch at the typed table just added and asks that table to run its own
            ' InitVars.
            Me.InitVars()
        Else
            ' Without an embedded full schema, the schema string is applied directly to this
            ' instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded from info only after the schema exists, so the rows have columns to
        ' land in.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table additions made during restoration never reach
        ' SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached table, which is Nothing if the last InitVars found no table named
    ''' "Batch".
    ''' </summary>
    <Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
     Public ReadOnly Property Batch() As clsDbBatch.clsDtBatch
        Get
            Return Me.dtBatch
        End Get
    End Property

    ''' <summary>
    ''' Backed by a private field that defaults to IncludeSchema. The deserialization and XML-read
    ''' paths decide their branch from the incoming data through DetermineSchemaSerializationMode,
    ''' not from this value.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
     Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Shadowed to attach Hidden designer visibility; it returns the base collection unchanged, as
    ''' Relations below does.
    ''' </summary>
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

    ''' <summary>
    ''' Rebuilds the single Batch table inside a BeginInit/EndInit bracket when the base class asks
    ''' a derived instance to initialize its schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The cast relies on the base Clone producing an instance of this class. InitVars then points
    ''' the clone's dtBatch at the clone's own table rather than this one. The serialization mode is
    ''' copied because it lives in a private field the base cannot see.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As clsDsBatch = CType(MyBase.Clone, clsDsBatch)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from serializing the table collection on its own, and
    ''' ShouldSerializeRelations does the same for relations.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads XML written for this type. With an embedded schema, the set is Reset and the whole
    ''' document is read into a scratch DataSet, then rebuilt as in the deserialization constructor.
    ''' Otherwise the reader is consumed directly into this instance. Both branches end with
    ''' InitVars so dtBatch tracks whichever Batch table now exists.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Batch")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbBatch.clsDtBatch(ds.Tables("Batch")))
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

    ''' <summary>
    ''' Round-trips the current schema through a MemoryStream. The position is reset to 0 because
    ''' writing leaves it at the end, and reading from there would find no schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks up "Batch" by name and casts it; if no such table exists, dtBatch becomes Nothing and
    ''' the table-level step is skipped. initTable is False only on the binary deserialization path.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtBatch = CType(MyBase.Tables("Batch"), clsDbBatch.clsDtBatch)
        If (initTable = True) Then
            If (Not (Me.dtBatch) Is Nothing) Then
                Me.dtBatch.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the dataset identity and adds a fresh typed Batch table. EnforceConstraints is on, so
    ''' constraints defined on that table are checked as rows change.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "Batch"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Batch.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtBatch = New clsDbBatch.clsDtBatch
        MyBase.Tables.Add(Me.dtBatch)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeBatch() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals are handled. After a table or relation is removed, InitVars re-reads dtBatch
    ''' so it does not keep pointing at a table that has left the set.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Describes this dataset to schema-aware tooling as a complex type whose sequence holds one
    ''' xs:any element limited to this dataset's namespace. It adds the dataset's own schema to xs
    ''' unless a schema already registered for the same target namespace compares equal when both
    ''' are written out.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsBatch = New clsDsBatch
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            ' Both schemas are serialized to memory so they can be compared as bytes. s2 is
            ' truncated before each candidate so bytes from an earlier candidate do not linger.
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Candidates of a different length are skipped without reading, so a 512-byte
                    ' candidate against a 480-byte own schema costs nothing. For equal lengths,
                    ' both streams are rewound and read in lockstep, and the search ends with a
                    ' match when s1's position reaches its length.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        If (s1.Position = s1.Length) Then
                            ' Returning inside Try still runs Finally, so both streams are closed
                            ' on this path too.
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
        ' Reached when xs had no schema for the namespace or none matched, so the set gains this
        ' dataset's schema before the type is returned.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Signature for handlers of row-change notifications that receive the typed row and its
    ''' action.
    ''' </summary>
    Public Delegate Sub BatchRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbBatch.clsDtBatchRowChangeEventArgs)


End Class

Partial Friend NotInheritable Class clsDbBatch

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtBatchRowChangeEventArgs
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' Both fields are set once in the constructor and exposed read-only, so an event argument
        ''' always reports the row and action it was created with.
        ''' </summary>
        Private eventRow As clsDrBatch

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrBatch, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrBatch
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


    Partial Friend Class clsDrBatch
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Typed table the row belongs to. Every property below dereferences it to find its column,
        ''' so it must be set before any accessor is used.
        ''' </summary>
        Private m_dtBatch As clsDtBatch

        ''' <summary>
        ''' Clears the closing-time column by storing DBNull in it.
        ''' </summary>
        Public Sub SetClosingTimeNull()
            Me(Me.m_dtBatch.ClosingTimeColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The Decimal, Integer and Guid getters in this class cast the stored value directly, so
        ''' reading a column that holds DBNull throws InvalidCastException. Setters put the value
        ''' into the column, where the DataTable applies its own type and constraint checks.
        ''' </summary>
        Public Property OpeningTotal() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.OpeningTotalColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.OpeningTotalColumn) = value
            End Set
        End Property

        Public Property ClosingTotal() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.ClosingTotalColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.ClosingTotalColumn) = value
            End Set
        End Property

        Public Property Sales() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.SalesColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.SalesColumn) = value
            End Set
        End Property

        Public Property Returns() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.ReturnsColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.ReturnsColumn) = value
            End Set
        End Property

        Public Property Tax() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.TaxColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.TaxColumn) = value
            End Set
        End Property

        Public Property SalesPlusTax() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.SalesPlusTaxColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.SalesPlusTaxColumn) = value
            End Set
        End Property

        Public Property Commission() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.CommissionColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.CommissionColumn) = value
            End Set
        End Property

        Public Property PaidOut() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.PaidOutColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.PaidOutColumn) = value
            End Set
        End Property

        Public Property Dropped() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.DroppedColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.DroppedColumn) = value
            End Set
        End Property

        Public Property PaidOnAccount() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.PaidOnAccountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.PaidOnAccountColumn) = value
            End Set
        End Property

        Public Property PaidToAccount() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.PaidToAccountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.PaidToAccountColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Counts are stored as Integer rather than Decimal. The same DBNull rule applies to these
        ''' getters.
        ''' </summary>
        Public Property CustomerCount() As Integer
            Get
                Return CType(Me(Me.m_dtBatch.CustomerCountColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtBatch.CustomerCountColumn) = value
            End Set
        End Property

        Public Property NoSalesCount() As Integer
            Get
                Return CType(Me(Me.m_dtBatch.NoSalesCountColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtBatch.NoSalesCountColumn) = value
            End Set
        End Property

        Public Property AbortedTransCount() As Integer
            Get
                Return CType(Me(Me.m_dtBatch.AbortedTransCountColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtBatch.AbortedTransCountColumn) = value
            End Set
        End Property

        Public Property TotalTendered() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.TotalTenderedColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.TotalTenderedColumn) = value
            End Set
        End Property

        Public Property TotalChange() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.TotalChangeColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.TotalChangeColumn) = value
            End Set
        End Property

        Public Property Discounts() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.DiscountsColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.DiscountsColumn) = value
            End Set
        End Property

        Public Property CostOfGoods() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.CostOfGoodsColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.CostOfGoodsColumn) = value
            End Set
        End Property

        Public Property LayawayPaid() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.LayawayPaidColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.LayawayPaidColumn) = value
            End Set
        End Property

        Public Property LayawayClosed() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.LayawayClosedColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.LayawayClosedColumn) = value
            End Set
        End Property

        Public Property Shipping() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.ShippingColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.ShippingColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other getters, this one turns the InvalidCastException from a DBNull value
        ''' into a StrongTypingException. Calling IsDBTimeStampNull first avoids either exception.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtBatch.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtBatch.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers test for null before reading DBTimeStamp; SetDBTimeStampNull below is the
        ''' way to store that null.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtBatch.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtBatch.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property TenderRoundingError() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.TenderRoundingErrorColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.TenderRoundingErrorColumn) = value
            End Set
        End Property

        Public Property DebitSurcharge() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.DebitSurchargeColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.DebitSurchargeColumn) = value
            End Set
        End Property

        Public Property CashBackSurcharge() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.CashBackSurchargeColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.CashBackSurchargeColumn) = value
            End Set
        End Property

        Public Property Vouchers() As Decimal
            Get
                Return CType(Me(Me.m_dtBatch.VouchersColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtBatch.VouchersColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Guid column read with a direct cast, so a DBNull value throws just as the decimal
        ''' getters do.
        ''' </summary>
        Public Property SyncGuid() As Guid
            Get
                Return CType(Me(Me.m_dtBatch.SyncGuidColumn), Guid)
            End Get
            Set(ByVal value As Guid)
                Me(Me.m_dtBatch.SyncGuidColumn) = value
            End Set
        End Property

    End Class

End Class
