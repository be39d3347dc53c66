' Defines a typed DataSet around one table named Customer. clsDrCustomer exposes each column as a
' typed property by indexing the underlying DataRow with column objects taken from its owning
' clsDtCustomer table. clsDsCustomer creates that table, adds it to its Tables collection and
' caches it in dtCustomer. After any step that can replace the table (cloning, deserialization,
' XML reading, removal from the collection), InitVars must run again to re-fetch the table by
' name. Schema export goes through GetSchemaSerializable, and GetTypedDataSetSchema uses it to
' register the schema in an XmlSchemaSet at most once per identical copy.
Option Strict Off
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbCustomer

    ''' <summary>
    ''' Provides strongly-typed rows of data.
    ''' </summary>
    Partial Friend Class clsDrCustomer
        Inherits DataRow

        ''' <summary>
        ''' Owning table whose column objects every accessor uses as the row index; it must be set
        ''' before any property is read or written, or each access fails with a
        ''' NullReferenceException.
        ''' </summary>
        Private m_dtCustomer As clsDtCustomer

        ''' <summary>
        ''' Getters cast the stored object directly, so a DBNull in a column without an IsXxxNull
        ''' helper surfaces as a plain InvalidCastException from the conversion. Setters go through
        ''' the DataRow indexer, so the table's column types, constraints and change events apply to
        ''' each assignment.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CInt(Me(Me.m_dtCustomer.IDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.IDColumn) = value
            End Set
        End Property

        Public Property LayawayCustomer() As Boolean
            Get
                Return CBool(Me(Me.m_dtCustomer.LayawayCustomerColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.LayawayCustomerColumn) = value
            End Set
        End Property

        Public Property Employee() As Boolean
            Get
                Return CBool(Me(Me.m_dtCustomer.EmployeeColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.EmployeeColumn) = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.FirstNameColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.FirstNameColumn) = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.LastNameColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.LastNameColumn) = value
            End Set
        End Property

        Public Property Address() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.AddressColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.AddressColumn) = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.CityColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CityColumn) = value
            End Set
        End Property

        Public Property Zip() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.ZipColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.ZipColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Money columns are read with CDec, so the value keeps Decimal precision with no
        ''' floating-point rounding on the way out.
        ''' </summary>
        Public Property AccountBalance() As Decimal
            Get
                Return CDec(Me(Me.m_dtCustomer.AccountBalanceColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.AccountBalanceColumn) = value
            End Set
        End Property

        Public Property CreditLimit() As Decimal
            Get
                Return CDec(Me(Me.m_dtCustomer.CreditLimitColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.CreditLimitColumn) = value
            End Set
        End Property

        Public Property TotalSales() As Decimal
            Get
                Return CDec(Me(Me.m_dtCustomer.TotalSalesColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.TotalSalesColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CDate only succeeds if the stored value is a date; a DBNull here throws
        ''' InvalidCastException rather than yielding Date.MinValue.
        ''' </summary>
        Public Property AccountOpened() As Date
            Get
                Return CDate(Me(Me.m_dtCustomer.AccountOpenedColumn))
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.AccountOpenedColumn) = value
            End Set
        End Property

        Public Property LastVisit() As Date
            Get
                Return CDate(Me(Me.m_dtCustomer.LastVisitColumn))
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastVisitColumn) = value
            End Set
        End Property

        Public Property TotalVisits() As Integer
            Get
                Return CInt(Me(Me.m_dtCustomer.TotalVisitsColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.TotalVisitsColumn) = value
            End Set
        End Property

        Public Property TotalSavings() As Decimal
            Get
                Return CDec(Me(Me.m_dtCustomer.TotalSavingsColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.TotalSavingsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CSng narrows whatever numeric type the column stores to Single, so a stored
        ''' double-precision value loses digits beyond about seven significant figures.
        ''' </summary>
        Public Property CurrentDiscount() As Single
            Get
                Return CSng(Me(Me.m_dtCustomer.CurrentDiscountColumn))
            End Get
            Set(ByVal value As Single)
                Me(Me.m_dtCustomer.CurrentDiscountColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CShort throws OverflowException when the stored value lies outside -32768 to 32767; a
        ''' stored 40000, for example, fails instead of wrapping.
        ''' </summary>
        Public Property PriceLevel() As Short
            Get
                Return CShort(Me(Me.m_dtCustomer.PriceLevelColumn))
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtCustomer.PriceLevelColumn) = value
            End Set
        End Property

        Public Property TaxExempt() As Boolean
            Get
                Return CBool(Me(Me.m_dtCustomer.TaxExemptColumn))
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.TaxExemptColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike most columns here, Notes may hold DBNull; callers should test IsNotesNull first,
        ''' because the getter turns the failed cast into a StrongTypingException.
        ''' </summary>
        Public Property Notes() As String
            Get
                Try
                    Return CStr(Me(Me.m_dtCustomer.NotesColumn))
                Catch e As InvalidCastException
                    ' Wrapping keeps the original InvalidCastException as the inner exception, so
                    ' the cause is still available to handlers.
                    Throw New StrongTypingException("The value for column 'Notes' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.NotesColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Safe pre-check for the Notes getter: DataRow.IsNull is true for DBNull without
        ''' attempting any cast.
        ''' </summary>
        Public Function IsNotesNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.NotesColumn)
        End Function

        ''' <summary>
        ''' Writing DBNull rather than Nothing marks the column null; afterwards IsNotesNull returns
        ''' True and reading Notes throws StrongTypingException.
        ''' </summary>
        Public Sub SetNotesNull()
            Me(Me.m_dtCustomer.NotesColumn) = System.Convert.DBNull
        End Sub

        Public Property Title() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.TitleColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.TitleColumn) = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.EmailAddressColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.EmailAddressColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same nullable pattern as Notes: use IsDBTimeStampNull before reading, or expect a
        ''' StrongTypingException when the column holds DBNull.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtCustomer.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtCustomer.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property TaxNumber() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.TaxNumberColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.TaxNumberColumn) = value
            End Set
        End Property

        Public Property PictureName() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.PictureNameColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.PictureNameColumn) = value
            End Set
        End Property

        Public Property DefaultShippingServiceID() As Integer
            Get
                Return CInt(Me(Me.m_dtCustomer.DefaultShippingServiceIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.DefaultShippingServiceIDColumn) = value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.PhoneNumberColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.PhoneNumberColumn) = value
            End Set
        End Property

        Public Property FaxNumber() As String
            Get
                Return CStr(Me(Me.m_dtCustomer.FaxNumberColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.FaxNumberColumn) = value
            End Set
        End Property

        Public Property CashierID() As Integer
            Get
                Return CInt(Me(Me.m_dtCustomer.CashierIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.CashierIDColumn) = value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CInt(Me(Me.m_dtCustomer.SalesRepIDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.SalesRepIDColumn) = value
            End Set
        End Property

        Public Property Vouchers() As Decimal
            Get
                Return CDec(Me(Me.m_dtCustomer.VouchersColumn))
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.VouchersColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CType unboxes the stored Guid; a DBNull here throws InvalidCastException because no null
        ''' helper exists for this column.
        ''' </summary>
        Public Property SyncGuid() As System.Guid
            Get
                Return CType(Me(Me.m_dtCustomer.SyncGuidColumn), System.Guid)
            End Get
            Set(ByVal value As System.Guid)
                Me(Me.m_dtCustomer.SyncGuidColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable like Notes; IsEncryptedPasswordNull and SetEncryptedPasswordNull are the
        ''' matching test and reset.
        ''' </summary>
        Public Property EncryptedPassword() As String
            Get
                Try
                    Return CStr(Me(Me.m_dtCustomer.EncryptedPasswordColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'EncryptedPassword' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.EncryptedPasswordColumn) = value
            End Set
        End Property

        Public Function IsEncryptedPasswordNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.EncryptedPasswordColumn)
        End Function

        ''' <summary>
        ''' After this call the getter throws until a string is assigned again.
        ''' </summary>
        Public Sub SetEncryptedPasswordNull()
            Me(Me.m_dtCustomer.EncryptedPasswordColumn) = System.Convert.DBNull
        End Sub

    End Class
    ''' <summary>
    ''' Row event argument class
    ''' </summary>
    Friend Class clsDtCustomerRowChangeEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Both fields are set once in the constructor and exposed read-only, so an event argument
        ''' cannot change after it is raised.
        ''' </summary>
        Private eventRow As clsDrCustomer
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Pairs the affected typed row with the DataRowAction that occurred (for example Add,
        ''' Change or Delete) for CustomerRowChangeEventHandler subscribers.
        ''' </summary>
        Public Sub New(row As clsDrCustomer, action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrCustomer
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
''' <summary>
''' Represents the strongly named DataSet class.
''' </summary>
Friend Class clsDsCustomer
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed table inside Tables; InitVars refreshes it, and it becomes
    ''' Nothing when no table named Customer is present.
    ''' </summary>
    Private dtCustomer As clsDbCustomer.clsDtCustomer    'table Customer

    ''' <summary>
    ''' Backing store for the SchemaSerializationMode override; it starts at IncludeSchema, and
    ''' Clone copies it to the new instance.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' BeginInit/EndInit bracket the schema setup so the table is added as one initialization. The
    ''' handlers are attached after InitClass, so adding the initial table is not reported to
    ''' SchemaChanged.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
   Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        AddHandler MyBase.Tables.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Relations.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Deserialization constructor. Passing False to the base stops it from building a schema, so
    ''' this constructor rebuilds the schema itself before the data is loaded.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        Dim strSchema As String
        Dim ds As DataSet
        ' Binary payloads already carry the typed table, so only the cached reference is re-bound.
        ' InitVars(False) skips the table's own InitVars call.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            AddHandler MyBase.Tables.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler MyBase.Relations.CollectionChanged, New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        Else
            ' For XML payloads the schema text travels in the "XmlSchema" entry and must be parsed
            ' before GetSerializationData can place rows.
            strSchema = CStr(info.GetValue("XmlSchema", GetType(System.String)))
            ' With IncludeSchema, the schema is parsed into a scratch DataSet first so its
            ' Customer table can be wrapped in the typed table class rather than added as a plain
            ' DataTable.
            If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
                ds = New DataSet
                ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
                ' If the schema has no Customer table, no typed table is added, and InitVars later
                ' leaves dtCustomer as Nothing.
                If (Not (ds.Tables("Customer")) Is Nothing) Then
                    MyBase.Tables.Add(New clsDbCustomer.clsDtCustomer(ds.Tables("Customer")))
                End If
                ' Dataset-level settings are copied one by one because Merge below carries tables
                ' and rows but not these properties.
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                ' Merge with MissingSchemaAction.Add brings in any other tables or relations from
                ' the scratch schema that the typed table did not cover.
                Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
                Me.InitVars()
            Else
                ' With ExcludeSchema the schema is read straight into this instance, and no typed
                ' table wrapping takes place.
                Me.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
            End If
            ' Rows are loaded only after the schema exists, so each value lands in a column that
            ' is already defined.
            Me.GetSerializationData(info, context)
            AddHandler MyBase.Tables.CollectionChanged, AddressOf Me.SchemaChanged
            AddHandler Me.Relations.CollectionChanged, AddressOf Me.SchemaChanged
        End If
    End Sub

    ''' <summary>
    ''' Hidden from the property grid; it returns whatever InitVars last cached, which may be
    ''' Nothing after loading a schema without a Customer table.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Customer() As clsDbCustomer.clsDtCustomer
        Get
            Return Me.dtCustomer
        End Get
    End Property

    ''' <summary>
    ''' Overridden only to store the mode locally, so ExcludeSchema set by a caller survives Clone.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the Customer table the same way the public constructor does, but without attaching
    ''' the schema-change handlers.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type, but the new instance's
    ''' dtCustomer field does not yet point at its own table, hence InitVars on the clone.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        Dim cln As clsDsCustomer = CType(MyBase.Clone, clsDsCustomer)
        cln.InitVars()
        ' Copied explicitly because the clone's field starts at the IncludeSchema default.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing Tables and Relations; the typed schema is
    ''' rebuilt by InitClass instead.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads a serialized dataset from XML. The IncludeSchema branch mirrors the deserialization
    ''' constructor but reads schema and data together through ReadXml.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears existing tables first, so the Customer table added below does not
            ' collide with a table of the same name.
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("Customer")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbCustomer.clsDtCustomer(ds.Tables("Customer")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without an embedded schema, ReadXml fills the existing typed table, and InitVars
            ' re-binds the cached reference afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Serializes this dataset's schema to memory and parses it back into an XmlSchema object.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As MemoryStream = New MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required; otherwise the reader would start at the end of what was just
        ' written and parse nothing.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' The parameterless form always also lets the typed table re-run its own InitVars.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name; CType fails with InvalidCastException if a Customer table
        ' exists but is a plain DataTable rather than the typed class.
        Me.dtCustomer = CType(MyBase.Tables("Customer"), clsDbCustomer.clsDtCustomer)
        If (initTable = True) Then
            ' Guards against datasets loaded without a Customer table, where the lookup above
            ' returns Nothing.
            If (Not (Me.dtCustomer) Is Nothing) Then
                Me.dtCustomer.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets dataset identity, turns on constraint enforcement and creates the single typed table.
    ''' Called from the constructor and from InitializeDerivedDataSet.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        Me.DataSetName = "Customer"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Customer.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtCustomer = New clsDbCustomer.clsDtCustomer
        MyBase.Tables.Add(Me.dtCustomer)
    End Sub

    ''' <summary>
    ''' Keeps the designer from serializing the Customer property, since InitClass recreates the
    ''' table.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeCustomer() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals matter: after a table or relation is removed, InitVars re-fetches dtCustomer,
    ''' so removing Customer leaves the property returning Nothing instead of a detached table.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Builds the complex type that describes this dataset to XmlSchemaSet consumers, and adds the
    ''' dataset schema to xs unless a byte-identical copy under the same target namespace is found.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As clsDsCustomer = New clsDsCustomer
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
        ' The xs:any particle limited to the dataset namespace lets the type accept any element
        ' from the registered schema.
        Dim any As XmlSchemaAny = New XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        ' Comparison happens only when the set already holds schemas for this namespace; otherwise
        ' the schema is added directly below.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As MemoryStream = New MemoryStream
            Dim s2 As MemoryStream = New MemoryStream
            Try
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    ' Truncating before each write keeps bytes from a longer, earlier candidate
                    ' from lingering in s2.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Equal length is a cheap pre-check; streams of different lengths cannot match
                    ' and skip the byte loop.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Reads both streams in step and stops at the first differing byte. With
                        ' 100-byte streams that differ at index 40, s1 stops at position 41, the
                        ' test below fails, and the next candidate is tried.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 is taken as a match, so the existing schema is
                        ' reused and the set is not modified.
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
        ' No matching copy was found, so the schema is registered before the type is returned.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for Customer row events, carrying the typed row and its DataRowAction in
    ''' clsDtCustomerRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub CustomerRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbCustomer.clsDtCustomerRowChangeEventArgs)

End Class
