' Gives typed access to hold-entry rows and wraps their table in a DataSet that can survive both
' binary and XML serialization. The nested row class reads and writes each cell through a column
' object on m_dtTransactionHoldEntry and converts it to a .NET type. A few nullable columns also
' get IsXNull and SetXNull helpers. The DataSet owns one table named TransactionHoldEntry and
' caches it in a field. InitVars must rebind that field whenever the table collection is built,
' cloned, deserialized or loses a member. The row change event args pair a row with its
' DataRowAction for handlers of TransactionHoldEntryRowChangeEventHandler.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Valtatia.AI.API
Partial Friend NotInheritable Class clsDbTransactionHoldEntry

#Region " TypeHoldEntry Table "

    Partial Friend Class clsDrTransactionHoldEntry : Inherits System.Data.DataRow

        ''' <summary>
        ''' The getter casts the cell straight to String with no DBNull handling, so reading an
        ''' unset cell fails with the conversion's own exception rather than a
        ''' StrongTypingException.
        ''' </summary>
        Public Property SerialNumber3() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.SerialNumber3Column), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHoldEntry.SerialNumber3Column) = Value
            End Set
        End Property

        Public Property VoucherNumber() As String
            Get
                Return CType(Me(m_dtTransactionHoldEntry.VoucherNumberColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(m_dtTransactionHoldEntry.VoucherNumberColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Nullable column: check IsVoucherExpirationDateNull before reading, because a DBNull cell
        ''' cannot be cast to Date.
        ''' </summary>
        Public Property VoucherExpirationDate() As Date
            Get
                Try
                    Return CType(Me(m_dtTransactionHoldEntry.VoucherExpirationDateColumn), Date)
                Catch e As InvalidCastException
                    ' Rewraps the cast failure so callers get a StrongTypingException that names
                    ' the column, with the original InvalidCastException kept as the inner
                    ' exception.
                    Throw New StrongTypingException("The value for column 'VoucherExpirationDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(m_dtTransactionHoldEntry.VoucherExpirationDateColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Tests the cell through DataRow.IsNull instead of reading the property, which would throw
        ''' on DBNull.
        ''' </summary>
        Public Function IsVoucherExpirationDateNull() As Boolean
            Return Me.IsNull(m_dtTransactionHoldEntry.VoucherExpirationDateColumn)
        End Function

        Public Sub SetVoucherExpirationDateNull()
            ' Stores DBNull, so IsVoucherExpirationDateNull then returns True and the getter
            ' throws until a date is assigned again.
            Me(m_dtTransactionHoldEntry.VoucherExpirationDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Holds the row's timestamp bytes as an array and uses the same
        ''' DBNull-to-StrongTypingException pattern as the date columns.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(m_dtTransactionHoldEntry.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(m_dtTransactionHoldEntry.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(m_dtTransactionHoldEntry.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' After this call, IsDBTimeStampNull returns True and the DBTimeStamp getter throws
            ' StrongTypingException.
            Me(m_dtTransactionHoldEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The integer ID columns from here down have no null helpers, so a DBNull cell makes the
        ''' getter's CType to Integer throw.
        ''' </summary>
        Public Property DiscountReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHoldEntry.DiscountReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHoldEntry.DiscountReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property ReturnReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHoldEntry.ReturnReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHoldEntry.ReturnReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property TaxChangeReasonCodeID() As Integer
            Get
                Return CType(Me(m_dtTransactionHoldEntry.TaxChangeReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHoldEntry.TaxChangeReasonCodeIDColumn) = Value
            End Set
        End Property

        Public Property ItemTaxID() As Integer
            Get
                Return CType(Me(m_dtTransactionHoldEntry.ItemTaxIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHoldEntry.ItemTaxIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The quantity is read as Double, so fractional reserved amounts such as 2.5 survive the
        ''' round trip without being truncated.
        ''' </summary>
        Public Property ComponentQuantityReserved() As Double
            Get
                Return CType(Me(m_dtTransactionHoldEntry.ComponentQuantityReservedColumn), Double)
            End Get
            Set(ByVal Value As Double)
                Me(m_dtTransactionHoldEntry.ComponentQuantityReservedColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Nullable in the same way as VoucherExpirationDate: check IsTransactionTimeNull before
        ''' reading.
        ''' </summary>
        Public Property TransactionTime() As Date
            Get
                Try
                    Return CType(Me(m_dtTransactionHoldEntry.TransactionTimeColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TransactionTime' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(m_dtTransactionHoldEntry.TransactionTimeColumn) = Value
            End Set
        End Property

        Public Function IsTransactionTimeNull() As Boolean
            Return Me.IsNull(m_dtTransactionHoldEntry.TransactionTimeColumn)
        End Function

        Public Sub SetTransactionTimeNull()
            Me(m_dtTransactionHoldEntry.TransactionTimeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The flag is cast straight to Boolean, so a DBNull cell throws rather than reading as
        ''' False.
        ''' </summary>
        Public Property IsAddMoney() As Boolean
            Get
                Return CType(Me(m_dtTransactionHoldEntry.IsAddMoneyColumn), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTransactionHoldEntry.IsAddMoneyColumn) = Value
            End Set
        End Property

        Public Property VoucherID() As Integer
            Get
                Return CType(Me(m_dtTransactionHoldEntry.VoucherIDColumn), Integer)
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTransactionHoldEntry.VoucherIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Guid is a value type, so the CType here also throws on a DBNull cell; no null check is
        ''' provided.
        ''' </summary>
        Public Property SyncGuid() As System.Guid
            Get
                Return CType(Me(m_dtTransactionHoldEntry.SyncGuidColumn), System.Guid)
            End Get
            Set(ByVal Value As System.Guid)
                Me(m_dtTransactionHoldEntry.SyncGuidColumn) = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the affected typed row and the DataRowAction (for example Add or Change) to
    ''' row-change handlers; both values are fixed when the object is constructed.
    ''' </summary>
    Friend Class clsDtTransactionHoldEntryRowChangeEventArgs : Inherits EventArgs

        Private eventRow As clsDrTransactionHoldEntry
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As clsDrTransactionHoldEntry, ByVal action As DataRowAction)
            eventRow = row
            eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTransactionHoldEntry
            Get
                Return eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return eventAction
            End Get
        End Property

    End Class

#End Region

End Class

''' <summary>
''' The typed DataSet holds exactly one typed table. Every path that rebuilds MyBase.Tables must be
''' followed by InitVars so that dtTransactionHoldEntry points at the table now in the collection.
''' </summary>
Friend Class clsDsTransactionHoldEntry : Inherits DataSet
    Private dtTransactionHoldEntry As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry
    ''' <summary>
    ''' Defaults to IncludeSchema, so a new instance or a clone that is never assigned a mode writes
    ''' its schema with its data.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, so the table is added while initialization
        ' is deferred. The schema handlers are attached only after that Add; they react only to
        ' removals anyway.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New  _
            System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' Passing False rebinds the field without calling the table's own InitVars.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New  _
                System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema travels as an XML string under the key "XmlSchema"; it is read even on the
        ' ExcludeSchema path.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            ' If the incoming schema has no TransactionHoldEntry table, no typed table is added,
            ' and InitVars later leaves dtTransactionHoldEntry as Nothing.
            If (Not (ds.Tables("TransactionHoldEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransactionHoldEntry.clsDtTransactionHoldEntry(ds.Tables("TransactionHoldEntry")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merging with MissingSchemaAction.Add brings in any tables or relations from the
            ' temporary set that were not wrapped above.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists, because the data is read into the
        ' tables that were just created.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New  _
            System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TransactionHoldEntry() As clsDbTransactionHoldEntry.clsDtTransactionHoldEntry
        Get
            Return Me.dtTransactionHoldEntry
        End Get
    End Property

    ''' <summary>
    ''' Overridden so the mode lives in the local field. The Clone override copies that field
    ''' explicitly.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base collections only to hide them from designer serialization; they return the
    ''' same objects as MyBase.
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function Clone() As System.Data.DataSet
        ' The base clone brings its own table instances, so InitVars rebinds the clone's cached
        ' field to them. The mode is copied so the clone does not fall back to IncludeSchema.
        Dim cln As clsDsTransactionHoldEntry = CType(MyBase.Clone, clsDsTransactionHoldEntry)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        ' With IncludeSchema, Reset clears the current tables first. Without it, adding a second
        ' table named TransactionHoldEntry would collide with the existing one.
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ' Reads schema and data together into an untyped set; the matching table is then
            ' wrapped in the typed class.
            ds.ReadXml(reader)
            If (Not (ds.Tables("TransactionHoldEntry")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbTransactionHoldEntry.clsDtTransactionHoldEntry(ds.Tables("TransactionHoldEntry")))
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
            ' Without an embedded schema, the XML is read into the existing typed tables, and
            ' InitVars refreshes the cached field afterwards.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' Writes the schema to memory and rewinds to position 0 before reading it back into an
        ' XmlSchema object; without the rewind, the reader would start at the end of the stream.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.dtTransactionHoldEntry = CType(MyBase.Tables("TransactionHoldEntry"), clsDbTransactionHoldEntry.clsDtTransactionHoldEntry)
        If (initTable = True) Then
            If (Not (Me.dtTransactionHoldEntry) Is Nothing) Then
                Me.dtTransactionHoldEntry.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitClass()
        ' These dataset identity values define the schema's target namespace, which
        ' GetTypedDataSetSchema uses to look for an existing copy.
        Me.DataSetName = "TransactionHoldEntry"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TransactionHoldEntry.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtTransactionHoldEntry = New clsDbTransactionHoldEntry.clsDtTransactionHoldEntry
        MyBase.Tables.Add(Me.dtTransactionHoldEntry)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Function ShouldSerializeTransactionHoldEntry() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals matter. After a table is removed, InitVars points the cached field at
        ' whatever table of that name remains, or at Nothing.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As clsDsTransactionHoldEntry = New clsDsTransactionHoldEntry
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream
            Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream
            Try
                Dim schema As System.Xml.Schema.XmlSchema = Nothing
                ' s1 holds this dataset's schema bytes once; each existing schema in the namespace
                ' is written into s2 for comparison.
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
                    ' Truncates s2 so each candidate is written into an empty buffer and the
                    ' lengths compare fairly.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Bytes are compared only when the lengths match. For two 500-byte schemas,
                    ' the loop advances both streams together and stops at the first differing
                    ' byte.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching position 500 of 500 means every byte matched, so the type is
                        ' returned without adding a duplicate schema.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block closes both memory streams on every path, including the early
                ' Return of a matching schema.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no registered schema matched byte for byte, or when the namespace was not
        ' present in xs at all.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' The handler signature for row-change events raised with
    ''' clsDtTransactionHoldEntryRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub TransactionHoldEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransactionHoldEntry.clsDtTransactionHoldEntryRowChangeEventArgs)

End Class
