' Gives typed access to the rows of a purchase-order worksheet table and wraps that table in a
' typed DataSet. Each row property reads or writes one column through the column objects of the
' owning typed table. Most properties pair with IsXNull and SetXNull methods because reading a
' DBNull column throws. The DataSet class builds or rebuilds its table named
' Worksheet_PurchaseOrder on construction, on deserialization and on XML reads, and each of those
' paths ends in InitVars so the cached table field matches the table in Tables. A handler on the
' Tables and Relations collections reruns InitVars whenever something is removed.
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Partial Friend NotInheritable Class clsDbWorksheet_PurchaseOrder

    Partial Friend Class clsDrWorksheet_PurchaseOrder
        Inherits DataRow

        ''' <summary>
        ''' ID has no guard, so a DBNull here surfaces as the raw InvalidCastException from CInt
        ''' rather than as a StrongTypingException.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CInt(Me(Me.m_dtWorksheet_PurchaseOrder.IDColumn))
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtWorksheet_PurchaseOrder.IDColumn) = value
            End Set
        End Property

        Public Property WorksheetID() As Integer
            Get
                ' Reading DBNull makes CInt throw InvalidCastException. The catch rethrows it as a
                ' StrongTypingException with the cast error as its inner exception, so call
                ' IsWorksheetIDNull first when the column may be empty.
                Try
                    Return CInt(Me(Me.m_dtWorksheet_PurchaseOrder.WorksheetIDColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'WorksheetID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                ' An Integer cannot carry DBNull, so clearing this column goes through
                ' SetWorksheetIDNull instead of this setter.
                Me(Me.m_dtWorksheet_PurchaseOrder.WorksheetIDColumn) = value
            End Set
        End Property

        Public Function IsWorksheetIDNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.WorksheetIDColumn)
        End Function

        Public Sub SetWorksheetIDNull()
            ' Stores DBNull.Value, after which the getter throws until a value is assigned again.
            Me(Me.m_dtWorksheet_PurchaseOrder.WorksheetIDColumn) = System.Convert.DBNull
        End Sub

        Public Property ItemDescription() As String
            Get
                ' A DBNull description throws a StrongTypingException instead of returning Nothing
                ' or an empty string, so check IsItemDescriptionNull before reading.
                Try
                    Return CStr(Me(Me.m_dtWorksheet_PurchaseOrder.ItemDescriptionColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ItemDescription' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtWorksheet_PurchaseOrder.ItemDescriptionColumn) = value
            End Set
        End Property

        Public Function IsItemDescriptionNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.ItemDescriptionColumn)
        End Function

        Public Sub SetItemDescriptionNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.ItemDescriptionColumn) = System.Convert.DBNull
        End Sub

        Public Property QuantityOrdered() As Double
            Get
                Try
                    ' CDbl converts whatever numeric value the column holds, and DBNull fails the
                    ' conversion and lands in the catch below.
                    Return CDbl(Me(Me.m_dtWorksheet_PurchaseOrder.QuantityOrderedColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'QuantityOrdered' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtWorksheet_PurchaseOrder.QuantityOrderedColumn) = value
            End Set
        End Property

        Public Function IsQuantityOrderedNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.QuantityOrderedColumn)
        End Function

        Public Sub SetQuantityOrderedNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.QuantityOrderedColumn) = System.Convert.DBNull
        End Sub

        Public Property ItemID() As Integer
            Get
                Try
                    ' This uses the same guard as WorksheetID: check IsItemIDNull before reading a
                    ' row whose item is not set.
                    Return CInt(Me(Me.m_dtWorksheet_PurchaseOrder.ItemIDColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ItemID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtWorksheet_PurchaseOrder.ItemIDColumn) = value
            End Set
        End Property

        Public Function IsItemIDNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.ItemIDColumn)
        End Function

        Public Sub SetItemIDNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.ItemIDColumn) = System.Convert.DBNull
        End Sub

        Public Property DetailID() As Integer
            Get
                Try
                    Return CInt(Me(Me.m_dtWorksheet_PurchaseOrder.DetailIDColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DetailID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtWorksheet_PurchaseOrder.DetailIDColumn) = value
            End Set
        End Property

        Public Function IsDetailIDNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.DetailIDColumn)
        End Function

        Public Sub SetDetailIDNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.DetailIDColumn) = System.Convert.DBNull
        End Sub

        Public Property OrderNumber() As String
            Get
                ' Like ID, OrderNumber is read without a catch, so a DBNull value throws
                ' InvalidCastException from CStr directly.
                Return CStr(Me(Me.m_dtWorksheet_PurchaseOrder.OrderNumberColumn))
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtWorksheet_PurchaseOrder.OrderNumberColumn) = value
            End Set
        End Property

        Public Property Price() As Decimal
            Get
                Try
                    ' Price is read as Decimal through CDec, unlike the Double columns, and DBNull
                    ' takes the same StrongTypingException path.
                    Return CDec(Me(Me.m_dtWorksheet_PurchaseOrder.PriceColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Price' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtWorksheet_PurchaseOrder.PriceColumn) = value
            End Set
        End Property

        Public Function IsPriceNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.PriceColumn)
        End Function

        Public Sub SetPriceNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.PriceColumn) = System.Convert.DBNull
        End Sub

        Public Property StoreID() As Integer
            Get
                Try
                    Return CInt(Me(Me.m_dtWorksheet_PurchaseOrder.StoreIDColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'StoreID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtWorksheet_PurchaseOrder.StoreIDColumn) = value
            End Set
        End Property

        Public Function IsStoreIDNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.StoreIDColumn)
        End Function

        Public Sub SetStoreIDNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.StoreIDColumn) = System.Convert.DBNull
        End Sub

        Public Property TaxRate() As Double
            Get
                Try
                    ' The tax rate is kept as a Double and read through CDbl. An unset rate
                    ' throws, so IsTaxRateNull guards reads.
                    Return CDbl(Me(Me.m_dtWorksheet_PurchaseOrder.TaxRateColumn))
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'TaxRate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtWorksheet_PurchaseOrder.TaxRateColumn) = value
            End Set
        End Property

        Public Function IsTaxRateNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.TaxRateColumn)
        End Function

        Public Sub SetTaxRateNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.TaxRateColumn) = System.Convert.DBNull
        End Sub

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' The stored object is cast to a Byte array, and a DBNull fails that cast and
                    ' is rethrown as StrongTypingException.
                    Return CType(Me(Me.m_dtWorksheet_PurchaseOrder.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtWorksheet_PurchaseOrder.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtWorksheet_PurchaseOrder.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtWorksheet_PurchaseOrder.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property SyncGuid() As System.Guid
            Get
                ' There is no catch here. Only a Nothing result takes the first branch, and a
                ' DBNull value reaches the CType in the Else branch and throws
                ' InvalidCastException.
                Dim value As Object = Me(Me.m_dtWorksheet_PurchaseOrder.SyncGuidColumn)
                If (value Is Nothing) Then
                    Return CType(CType(Nothing, System.Guid), System.Guid)
                Else
                    Return CType(value, System.Guid)
                End If
            End Get
            Set(ByVal value As System.Guid)
                Me(Me.m_dtWorksheet_PurchaseOrder.SyncGuidColumn) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries a typed row and the DataRowAction that was applied to it, for handlers of the
    ''' Worksheet_PurchaseOrderRowChangeEventHandler delegate.
    ''' </summary>
    Friend Class clsDtWorksheet_PurchaseOrderRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrWorksheet_PurchaseOrder
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Both values are fixed at construction and exposed only through read-only properties.
        ''' </summary>
        Public Sub New(ByVal row As clsDrWorksheet_PurchaseOrder, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrWorksheet_PurchaseOrder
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
''' Typed DataSet holding the single Worksheet_PurchaseOrder table. It keeps a typed reference to
''' that table in step with Tables across construction, cloning, serialization and table removal.
''' </summary>
Friend Class clsDsWorksheet_PurchaseOrder
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference that InitVars refreshes by name from MyBase.Tables. It becomes
    ''' Nothing if the table is removed.
    ''' </summary>
    Private dtWorksheet_PurchaseOrder As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder

    ''' <summary>
    ''' Backs the SchemaSerializationMode override. Its initial value makes a new instance include
    ''' the schema unless the mode is changed.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <DebuggerStepThrough()> _
    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the setup so the table is added as one initialization. The
        ' schema handler is attached only after InitClass has added the table.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The False argument tells the base not to build the schema itself. This constructor
        ' restores the schema on its own, by either the binary path or the XML path below.
        MyBase.New(info, context, False)
        Dim strSchema As String
        Dim schemaChangedHandler As CollectionChangeEventHandler
        If Me.IsBinarySerialized(info, context) Then
            ' With binary serialization the base has already restored the tables, so only the
            ' field is rebound. False skips the table's own InitVars.
            Me.InitVars(False)
            Dim binaryChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, binaryChangedHandler
            AddHandler Me.Relations.CollectionChanged, binaryChangedHandler
        Else
            ' On the XML path the schema arrives as a string under the key XmlSchema and is parsed
            ' before any row data is read.
            strSchema = CStr(info.GetValue("XmlSchema", GetType(String)))
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                ' The schema is first read into a plain DataSet so that the table can be re-added
                ' as the typed class rather than as a plain DataTable.
                Dim ds As DataSet = New DataSet()
                ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
                If (Not ds.Tables("Worksheet_PurchaseOrder") Is Nothing) Then
                    MyBase.Tables.Add(New clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder(ds.Tables("Worksheet_PurchaseOrder")))
                End If
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                ' Merge with MissingSchemaAction.Add brings in any schema parts not covered by the
                ' typed table. InitVars then rebinds the field to the table now in Tables.
                Me.Merge(ds, False, MissingSchemaAction.Add)
                Me.InitVars()
            Else
                ' When the schema is excluded, it is read straight into this instance.
                Me.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
            End If
            ' Row data is loaded only after the schema exists, because it needs matching tables
            ' and columns.
            Me.GetSerializationData(info, context)
            schemaChangedHandler = AddressOf Me.SchemaChanged
            ' The handlers are attached last, so loading the schema and data does not trigger
            ' InitVars along the way.
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End If
    End Sub

    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Worksheet_PurchaseOrder() As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder
        Get
            ' Can return Nothing after the table has been removed from Tables, because
            ' SchemaChanged rebinds this field by name.
            Return Me.dtWorksheet_PurchaseOrder
        End Get
    End Property

    <Browsable(True), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <DebuggerStepThrough()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <DebuggerStepThrough()> _
    Public Overrides Function Clone() As DataSet
        ' The base Clone copies the schema, but InitVars is needed so the clone's field points at
        ' the clone's own typed table. The mode is copied because it lives in this class's private
        ' field, which starts at IncludeSchema in the new instance.
        Dim cln As clsDsWorksheet_PurchaseOrder = CType(MyBase.Clone(), clsDsWorksheet_PurchaseOrder)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps the designer from serializing Tables, because InitClass recreates
        ' the table in code.
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' With an included schema, Reset empties this DataSet first. The XML is then read into a
        ' plain DataSet and rebuilt as the typed table, in the same way as in the deserialization
        ' constructor.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not ds.Tables("Worksheet_PurchaseOrder") Is Nothing) Then
                MyBase.Tables.Add(New clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder(ds.Tables("Worksheet_PurchaseOrder")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Without a schema, the XML is read directly into the existing typed table, and
            ' InitVars keeps the field current.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()> _
    Protected Overrides Function GetSchemaSerializable() As XmlSchema
        ' The schema is written into memory and then parsed back into an XmlSchema object.
        Dim stream As MemoryStream = New MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required because the writer leaves the stream at its end, where the reader
        ' would find nothing.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <DebuggerStepThrough()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <DebuggerStepThrough()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' The table is looked up by name. A table of that name that is not the typed class makes
        ' this CType throw InvalidCastException.
        Me.dtWorksheet_PurchaseOrder = CType(MyBase.Tables("Worksheet_PurchaseOrder"), clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder)
        If initTable Then
            If (Not Me.dtWorksheet_PurchaseOrder Is Nothing) Then
                ' This lets the typed table refresh its own column references after the table has
                ' been rebuilt or replaced.
                Me.dtWorksheet_PurchaseOrder.InitVars()
            End If
        End If
    End Sub

    <DebuggerStepThrough()> _
    Private Sub InitClass()
        ' Sets the identity that XML output and GetTypedDataSetSchema use. The namespace set here
        ' becomes the target namespace of the generated schema.
        Me.DataSetName = "Worksheet_PurchaseOrder"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Worksheet_PurchaseOrder.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        ' The typed table is created here and added under the name that InitVars later looks up.
        Me.dtWorksheet_PurchaseOrder = New clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrder()
        MyBase.Tables.Add(Me.dtWorksheet_PurchaseOrder)
    End Sub

    <DebuggerStepThrough()> _
    Private Function ShouldSerializeWorksheet_PurchaseOrder() As Boolean
        Return False
    End Function

    <DebuggerStepThrough()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        ' Only removals rerun InitVars. Additions are picked up by the construction and read
        ' paths, which call InitVars themselves.
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <DebuggerStepThrough()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        ' A throwaway instance supplies the namespace and schema. The returned complex type only
        ' holds an xs:any element in that namespace.
        Dim ds As clsDsWorksheet_PurchaseOrder = New clsDsWorksheet_PurchaseOrder()
        Dim complexType As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        Dim anyElement As XmlSchemaAny = New XmlSchemaAny()
        anyElement.Namespace = ds.Namespace
        sequence.Items.Add(anyElement)
        complexType.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable()
        ' If the set already holds schemas for this target namespace, each is written out and
        ' compared byte by byte with this DataSet's schema, so that an identical schema is not
        ' added twice.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As MemoryStream = New MemoryStream()
            Dim s2 As MemoryStream = New MemoryStream()
            Try
                Dim schema As XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                Do While schemas.MoveNext()
                    schema = CType(schemas.Current, XmlSchema)
                    ' SetLength(0) clears s2 before each candidate schema is written into it, so
                    ' leftover bytes from a longer earlier schema cannot affect the comparison.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Schemas of different byte lengths are skipped without comparing bytes. For
                    ' example, a 2,000-byte schema is never walked against a 1,980-byte one.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        Do While ((s1.Position <> s1.Length) AndAlso (s1.ReadByte() = s2.ReadByte()))
                        Loop
                        ' The walk stops at the first differing byte. Reaching the end of s1 is
                        ' treated as a match, and the complex type is returned without adding the
                        ' schema.
                        If (s1.Position = s1.Length) Then
                            Return complexType
                        End If
                    End If
                Loop
            Finally
                If (Not s1 Is Nothing) Then
                    s1.Close()
                End If
                If (Not s2 Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' This is reached when no stored schema matched or the namespace was absent, so this
        ' DataSet's schema is registered in the set.
        xs.Add(dsSchema)
        Return complexType
    End Function

    ''' <summary>
    ''' Handler signature for row-change notifications that pass the typed row and its action
    ''' through clsDtWorksheet_PurchaseOrderRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub Worksheet_PurchaseOrderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbWorksheet_PurchaseOrder.clsDtWorksheet_PurchaseOrderRowChangeEventArgs)
End Class
