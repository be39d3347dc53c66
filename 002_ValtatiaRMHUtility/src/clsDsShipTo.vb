' Typed DataSet holding one table named "ShipTo", backed by clsDbShipTo.clsDtShipTo, with the
' dtShipTo field kept pointing at that table. Construction and both deserialization paths
' (serialization info and XML reader) end by resolving dtShipTo through InitVars. The
' SchemaChanged handler repeats that lookup whenever a table or relation is removed. When a schema
' is included, those paths add a typed table built from the schema's "ShipTo" table before merging
' the rest, so the loaded rows land in the typed table rather than a plain DataTable.
' GetTypedDataSetSchema adds this schema to a caller's XmlSchemaSet unless a matching one is
' already there.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


Friend Class clsDsShipTo
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the typed ShipTo table, reassigned by InitVars; it is Nothing when the
    ''' table collection holds no table of that name.
    ''' </summary>
    Private dtShipTo As clsDbShipTo.clsDtShipTo

    ''' <summary>
    ''' Backing value for the overridden SchemaSerializationMode property, starting as
    ''' IncludeSchema; Clone copies it to the new instance.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit so the dataset properties and the table are
        ' set up as one initialization.
        Me.BeginInit()
        Me.InitClass()
        ' One handler serves both collections, and it reacts only to removals, so adding a table
        ' never resets dtShipTo.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base constructor has already restored the tables, so only the typed
        ' reference needs resolving; InitVars(False) skips the table's own InitVars.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' Non-binary payloads carry the schema as an XML string under the XmlSchema key.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            ' Adding the typed table before Merge makes the merge fill it instead of creating a
            ' plain DataTable; if the schema has no ShipTo table, InitVars later leaves dtShipTo
            ' as Nothing.
            If (ds.Tables("ShipTo") IsNot Nothing) Then
                MyBase.Tables.Add(New clsDbShipTo.clsDtShipTo(ds.Tables("ShipTo")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in any other tables or columns from the schema that
            ' this dataset lacks.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Data rows are read only after the schema is in place, so they fill the tables built
        ' above.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <ComponentModel.BrowsableAttribute(False)> _
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ShipTo() As clsDbShipTo.clsDtShipTo
        Get
            Return Me.dtShipTo
        End Get
    End Property

    <ComponentModel.BrowsableAttribute(True)> _
    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return _schemaSerializationMode
        End Get
        Set(value As SchemaSerializationMode)
            _schemaSerializationMode = value
        End Set
    End Property

    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <ComponentModel.DesignerSerializationVisibilityAttribute(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As DataSet
        ' The base clone is an instance of this type, so InitVars is needed to point its dtShipTo
        ' at its own ShipTo table.
        Dim cln As clsDsShipTo = CType(MyBase.Clone, clsDsShipTo)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' The mode is read from the incoming XML; Reset clears existing tables and relations
        ' before the typed table is rebuilt from the embedded schema.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (ds.Tables("ShipTo") IsNot Nothing) Then
                MyBase.Tables.Add(New clsDbShipTo.clsDtShipTo(ds.Tables("ShipTo")))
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
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' Writes the schema into a memory stream and parses it back as an XmlSchema; Position must
        ' be rewound to 0 or the reader would start at the end.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        ' CType throws InvalidCastException if a ShipTo table exists but is not the typed class; a
        ' missing table gives Nothing.
        Me.dtShipTo = CType(MyBase.Tables("ShipTo"), clsDbShipTo.clsDtShipTo)
        If (initTable = True) Then
            If (Not (Me.dtShipTo) Is Nothing) Then
                Me.dtShipTo.InitVars()
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
        Me.DataSetName = "ShipTo"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ShipTo.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        ' The typed table is created and registered here, so a freshly constructed dataset has
        ' ShipTo with dtShipTo pointing at it.
        Me.dtShipTo = New clsDbShipTo.clsDtShipTo()
        MyBase.Tables.Add(Me.dtShipTo)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializeShipTo() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' After a removal, InitVars re-resolves dtShipTo, which becomes Nothing if ShipTo itself
        ' was the table removed.
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        ' A throwaway instance supplies the namespace and the schema.
        Dim ds As clsDsShipTo = New clsDsShipTo()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        ' The returned type is a sequence holding a single xs:any limited to the dataset's
        ' namespace.
        Dim any As XmlSchemaAny = New XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As XmlSchema = ds.GetSchemaSerializable
        ' If the set already holds schemas for this namespace, each is written to s2 and compared
        ' with s1 byte by byte; when the loop runs to the end of s1, the type is returned without
        ' adding the schema again.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As New IO.MemoryStream
            Dim s2 As New IO.MemoryStream
            Try
                Dim schema As XmlSchema
                dsSchema.Write(s1)
                Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, XmlSchema)
                    ' Truncating s2 each pass keeps the previous schema's bytes from remaining in
                    ' the stream.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If s1.Length = s2.Length Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Stops at the first unequal byte pair or at the end of s1.
                        Do While s1.Position <> s1.Length _
                                    AndAlso s1.ReadByte = s2.ReadByte


                        Loop
                        If s1.Position = s1.Length Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                If s1 IsNot Nothing Then
                    s1.Close()
                End If
                If s2 IsNot Nothing Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when the namespace was absent or no existing schema compared equal.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Handler signature for ShipTo row change events, carrying the typed
    ''' clsDtShipToRowChangeEventArgs.
    ''' </summary>
    Public Delegate Sub ShipToRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbShipTo.clsDtShipToRowChangeEventArgs)

End Class
