' A typed DataSet whose only built-in table is "ItemDynamic", of type
' clsDbItemDynamic.clsDtItemDynamic, with a fixed dataset name and namespace set by InitClass. The
' public constructor, InitializeDerivedDataSet and the deserializing paths all rebuild that table,
' either from InitClass or from a schema read from a payload. Each path then calls InitVars, which
' points the dtItemDynamic field at the table in the Tables collection. A handler on the Tables
' and Relations collections re-runs InitVars when something is removed, so the field does not keep
' a table that has left the collection. GetTypedDataSetSchema publishes this schema into an
' XmlSchemaSet and skips the add when a byte-identical schema is already there.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Class clsDsItemDynamic
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached reference to the typed table, refreshed by InitVars; it is Nothing whenever Tables
    ''' holds no table named "ItemDynamic".
    ''' </summary>
    Private dtItemDynamic As clsDbItemDynamic.clsDtItemDynamic
    
    ''' <summary>
    ''' Backing field for the SchemaSerializationMode override; Clone copies it by hand because it
    ''' lives in this class, not in the base DataSet.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Sub New()
        MyBase.New
        ' InitClass runs between BeginInit and EndInit, and the removal handler is attached only
        ' after the table exists.
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' The False argument tells the base constructor not to build the schema itself; the
        ' branches below rebuild it from the payload.
        MyBase.New(info, context, false)
        ' For a binary payload only the field is re-bound, and InitVars(False) skips the table's
        ' own InitVars.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' On the XML path the schema arrives as a string stored under the key "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' IncludeSchema loads the schema into a scratch DataSet, wraps its ItemDynamic table in
        ' the typed class and copies the dataset-level settings. The Merge with
        ' MissingSchemaAction.Add then brings in any other tables or relations the schema defines.
        ' Otherwise the schema is read straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("ItemDynamic")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbItemDynamic.clsDtItemDynamic(ds.Tables("ItemDynamic")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded only after the schema exists, so the rows have typed columns to fill.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ItemDynamic() As clsDbItemDynamic.clsDtItemDynamic
        Get
            Return Me.dtItemDynamic
        End Get
    End Property
    
    <Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadowed with a Hidden attribute so the designer does not write the base collections; the
    ''' getter still returns MyBase.Tables.
    ''' </summary>
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the fixed schema through the same InitClass path the public constructor uses.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' After the base clone, InitVars re-binds the clone's field to the table in the clone's
        ' own Tables collection.
        Dim cln As clsDsItemDynamic = CType(MyBase.Clone,clsDsItemDynamic)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        ' Returning False keeps Tables and Relations out of designer serialization, since
        ' InitClass recreates them.
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' With IncludeSchema, Reset clears the current schema and data, and the whole document is
        ' read into a scratch DataSet and merged in the same way as the deserializing constructor.
        ' Otherwise the XML is read into the existing typed schema.
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("ItemDynamic")) Is Nothing) Then
                MyBase.Tables.Add(New clsDbItemDynamic.clsDtItemDynamic(ds.Tables("ItemDynamic")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound after writing; without this, XmlSchema.Read would start at the end
        ' and find no schema.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Looks the table up by name; when it is absent the field becomes Nothing and the table's
        ' InitVars is skipped.
        Me.dtItemDynamic = CType(MyBase.Tables("ItemDynamic"),clsDbItemDynamic.clsDtItemDynamic)
        If (initTable = true) Then
            If (Not (Me.dtItemDynamic) Is Nothing) Then
                Me.dtItemDynamic.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitClass()
        Me.DataSetName = "ItemDynamic"
        Me.Prefix = ""
        ' GetTypedDataSetSchema places this namespace on its xs:any element.
        Me.Namespace = "http://tempuri.org/ItemDynamic.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.dtItemDynamic = New clsDbItemDynamic.clsDtItemDynamic
        MyBase.Tables.Add(Me.dtItemDynamic)
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Function ShouldSerializeItemDynamic() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals re-bind the field. For example, removing the ItemDynamic table leaves
        ' dtItemDynamic as Nothing instead of a detached table.
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerStepThrough()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' The returned complex type is a sequence holding one xs:any in this dataset's namespace,
        ' and the full schema goes into xs.
        Dim ds As clsDsItemDynamic = New clsDsItemDynamic
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            ' Each schema already stored under the same target namespace is compared with this one
            ' by serializing both to bytes. If the lengths match, bytes are read in pairs until
            ' one differs or s1 runs out. For two 100-byte schemas that first differ at the 40th
            ' byte, the loop stops with Position 40, short of 100, so the next candidate is tried.
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' s2 is emptied and reused for each candidate schema.
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        ' Reaching the end of s1 means every byte matched, so the schema is
                        ' already present and xs is not touched.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' Both streams are closed on the early return and on any exception.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when the namespace is absent or no stored schema matches byte for byte.
        xs.Add(dsSchema)
        Return type
    End Function
    
    ''' <summary>
    ''' Handler signature for row-change events, carrying the ItemDynamic table's row-change event
    ''' args.
    ''' </summary>
    Public Delegate Sub ItemDynamicRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbItemDynamic.clsDtItemDynamicRowChangeEventArgs)
    
End Class
