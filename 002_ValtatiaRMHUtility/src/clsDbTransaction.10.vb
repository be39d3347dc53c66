' Wraps one transaction table in typed ADO.NET classes. clsDrTransaction exposes each column of a
' row as a typed property, reading and writing through the column objects held by its owning
' table. clsDtTransactionRowChangeEventArgs carries a row and its DataRowAction to row-change
' handlers. clsDsTransaction is the DataSet that owns a table named "Transaction" and keeps its
' dtTransaction field pointing at it. Construction, cloning, XML reading and deserialization each
' re-bind that field through InitVars, and removing a table from the collection re-binds it as
' well. GetTypedDataSetSchema adds the set's XML schema to a schema set only when no
' byte-identical copy is already there.
Partial Friend NotInheritable Class clsDbTransaction
	Partial Friend Class clsDrTransaction
		Inherits System.Data.DataRow

		'''<summary>
		'''Gets or sets the value of column "DBTimeStamp" in table "dtDataTable".
		'''</summary>
		'''<exception cref="System.Data.StrongTypingException">If the value is DBNull.</exception>
		Public Property DBTimeStamp() As Byte()
			Get
				' A DBNull cell fails the DirectCast with InvalidCastException, so callers should
				' test IsDBTimeStampNull first when the column may be empty.
				Try
					Return DirectCast(Me(Me.m_dtTransaction.DBTimeStampColumn), Byte())
				Catch e As System.InvalidCastException
					Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set(ByVal Value As Byte())
				' Passing Nothing here stores a null reference rather than DBNull, so
				' SetDBTimeStampNull is the way to clear the column.
				Me(Me.m_dtTransaction.DBTimeStampColumn) = Value
			End Set
		End Property

		''' <summary>
		''' Lets callers check for DBNull before the getter would throw.
		''' </summary>
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtTransaction.DBTimeStampColumn)
		End Function

		''' <summary>
		''' Writes DBNull so IsDBTimeStampNull returns True afterwards.
		''' </summary>
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtTransaction.DBTimeStampColumn) = System.Convert.DBNull
		End Sub

		''' <summary>
		''' Unlike DBTimeStamp, this and the following Integer getters do not guard against DBNull;
		''' CInt on a DBNull cell throws InvalidCastException.
		''' </summary>
		Public Property Status() As Integer
			Get
				Return CInt(Me(Me.m_dtTransaction.StatusColumn))
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtTransaction.StatusColumn) = Value
			End Set
		End Property

		Public Property ExchangeID() As Integer
			Get
				Return CInt(Me(Me.m_dtTransaction.ExchangeIDColumn))
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtTransaction.ExchangeIDColumn) = Value
			End Set
		End Property

		Public Property ChannelType() As Integer
			Get
				Return CInt(Me(Me.m_dtTransaction.ChannelTypeColumn))
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtTransaction.ChannelTypeColumn) = Value
			End Set
		End Property

		Public Property RecallID() As Integer
			Get
				Return CInt(Me(Me.m_dtTransaction.RecallIDColumn))
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtTransaction.RecallIDColumn) = Value
			End Set
		End Property

		Public Property RecallType() As Integer
			Get
				Return CInt(Me(Me.m_dtTransaction.RecallTypeColumn))
			End Get
			Set(ByVal Value As Integer)
				Me(Me.m_dtTransaction.RecallTypeColumn) = Value
			End Set
		End Property

		''' <summary>
		''' DirectCast of a DBNull cell to Guid throws InvalidCastException, with no
		''' StrongTypingException wrapping.
		''' </summary>
		Public Property SyncGuid() As System.Guid
			Get
				Return DirectCast(Me(Me.m_dtTransaction.SyncGuidColumn), System.Guid)
			End Get
			Set(ByVal Value As System.Guid)
				Me(Me.m_dtTransaction.SyncGuidColumn) = Value
			End Set
		End Property

	End Class


	''' <summary>
	''' Pairs a row with the DataRowAction that changed it, for TransactionRowChangeEventHandler
	''' subscribers; both values are fixed at construction.
	''' </summary>
	Friend Class clsDtTransactionRowChangeEventArgs
		Inherits System.EventArgs

		Private eventRow As clsDrTransaction
		Private eventAction As System.Data.DataRowAction

		Public Sub New(ByVal row As clsDrTransaction, ByVal action As System.Data.DataRowAction)
			MyBase.New()
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		Public ReadOnly Property Row() As clsDrTransaction
			Get
				Return Me.eventRow
			End Get
		End Property

		Public ReadOnly Property Action() As System.Data.DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class

End Class

''' <summary>
''' Typed DataSet whose Transaction property returns the typed table, provided the table is still in
''' Tables under the name "Transaction".
''' </summary>
Friend Class clsDsTransaction
	Inherits System.Data.DataSet
	''' <summary>
	''' Cached reference to the typed table; InitVars re-reads it from Tables by name, so it becomes
	''' Nothing if that table is absent.
	''' </summary>
	Private dtTransaction As clsDbTransaction.clsDtTransaction
	''' <summary>
	''' Backing field for the overridden SchemaSerializationMode, so the mode survives Clone only
	''' because Clone copies it explicitly.
	''' </summary>
	Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

	''' <summary>
	''' Builds the schema between BeginInit and EndInit, then subscribes SchemaChanged so later
	''' table or relation removals re-bind dtTransaction.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Sub New()
		MyBase.New()
		Me.BeginInit()
		Me.InitClass()
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub

	''' <summary>
	''' Deserialization constructor; the base call is told not to build the schema, so this body
	''' restores it from the serialized data.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context, False)
		' For binary data the base has already restored the tables, so only the field is re-bound,
		' without calling the table's own InitVars.
		If (Me.IsBinarySerialized(info, context) = True) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
		' With IncludeSchema, the schema is loaded into a plain DataSet first, and its
		' "Transaction" table is re-wrapped as the typed table before the rest is merged in.
		If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			Dim ds As New System.Data.DataSet()
			ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables("Transaction")) Is Nothing) Then
				Me.Tables.Add(New clsDbTransaction.clsDtTransaction(ds.Tables("Transaction")))
			End If
			Me.DataSetName = ds.DataSetName
			Me.Prefix = ds.Prefix
			Me.Namespace = ds.Namespace
			Me.Locale = ds.Locale
			Me.CaseSensitive = ds.CaseSensitive
			Me.EnforceConstraints = ds.EnforceConstraints
			' MissingSchemaAction.Add keeps any extra tables or columns found in the serialized
			' schema instead of rejecting them.
			Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
			Me.InitVars()
		Else
			' Otherwise the serialized schema is read directly into this set, on top of the schema
			' the constructor already knows.
			Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Loads the serialized rows only after the schema has been rebuilt.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub

	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
	Public ReadOnly Property Transaction() As clsDbTransaction.clsDtTransaction
		Get
			Return Me.dtTransaction
		End Get
	End Property

	<System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
	Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
		Get
			Return Me._schemaSerializationMode
		End Get
		Set(ByVal value As System.Data.SchemaSerializationMode)
			Me._schemaSerializationMode = value
		End Set
	End Property

	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
		Get
			Return MyBase.Tables
		End Get
	End Property

	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
		Get
			Return MyBase.Relations
		End Get
	End Property

	''' <summary>
	''' Runs the same schema setup as the public constructor when the base DataSet initializes a
	''' derived instance.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Sub InitializeDerivedDataSet()
		Me.BeginInit()
		Me.InitClass()
		Me.EndInit()
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Overrides Function Clone() As System.Data.DataSet
		' The base clone copies schema, not data; InitVars then points the clone's field at the
		' clone's own "Transaction" table.
		Dim cln As clsDsTransaction = CType(MyBase.Clone, clsDsTransaction)
		cln.InitVars()
		cln.SchemaSerializationMode = Me.SchemaSerializationMode
		Return cln
	End Function

	''' <summary>
	''' Tables and relations are described by the schema, so they are not written as separate
	''' designer content.
	''' </summary>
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
		If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			Me.Reset()
			Dim ds As New System.Data.DataSet()
			ds.ReadXml(reader)
			If (Not (ds.Tables("Transaction")) Is Nothing) Then
				Me.Tables.Add(New clsDbTransaction.clsDtTransaction(ds.Tables("Transaction")))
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
			' Without an embedded schema, the XML is read against this set's existing typed
			' schema.
			Me.ReadXml(reader)
			Me.InitVars()
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
		' The stream is rewound after writing so XmlSchema.Read parses it from the first byte.
		Dim stream As New System.IO.MemoryStream()
		Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
		stream.Position = 0
		Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
	End Function

	''' <summary>
	''' Re-binds the field and also lets the table refresh its own column references.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars()
		Me.InitVars(True)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Friend Overloads Sub InitVars(ByVal initTable As Boolean)
		' A name lookup that finds no table gives Nothing, which is why the table's InitVars call
		' is guarded.
		Me.dtTransaction = CType(Me.Tables("Transaction"), clsDbTransaction.clsDtTransaction)
		If (initTable = True) Then
			If (Not (Me.dtTransaction) Is Nothing) Then
				Me.dtTransaction.InitVars()
			End If
		End If
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitClass()
		Me.DataSetName = "Transaction"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/Transaction.xsd"
		Me.EnforceConstraints = True
		' The set starts out writing its schema with its data.
		Me.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		Me.dtTransaction = New clsDbTransaction.clsDtTransaction()
		Me.Tables.Add(Me.dtTransaction)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Function ShouldSerializeTransaction() As Boolean
		Return False
	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
		' Only removals re-bind; an added table named "Transaction" is not picked up by this
		' handler.
		If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
			Me.InitVars()
		End If
	End Sub

	''' <summary>
	''' Returns a complex type that accepts any element in this set's namespace, and registers the
	''' set's schema in xs unless a byte-identical schema is already there.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
		Dim ds As New clsDsTransaction()
		Dim type As New System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
		Dim any As New System.Xml.Schema.XmlSchemaAny()
		any.Namespace = ds.Namespace
		sequence.Items.Add(any)
		type.Particle = sequence
		Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
		If xs.Contains(dsSchema.TargetNamespace) Then
			Dim s1 As New System.IO.MemoryStream()
			Dim s2 As New System.IO.MemoryStream()
			Try
				Dim schema As System.Xml.Schema.XmlSchema = Nothing
				dsSchema.Write(s1)
				Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
				Do While schemas.MoveNext
					schema = CType(schemas.Current, System.Xml.Schema.XmlSchema)
					' Clears s2 so each candidate schema is written from the start and compared
					' against s1.
					s2.SetLength(0)
					schema.Write(s2)
					' Schemas of different length cannot match, so only equal lengths get the
					' byte-by-byte scan.
					If (s1.Length = s2.Length) Then
						s1.Position = 0
						s2.Position = 0

						' ReadByte advances both streams; for two 500-byte schemas that differ at
						' byte 37, the loop stops with s1.Position at 38, not 500, and the next
						' schema is tried.
						Do While ((s1.Position <> s1.Length) _
									AndAlso (s1.ReadByte = s2.ReadByte))


						Loop
						' Reaching the end of s1 means every byte matched, so the existing schema
						' is reused and xs is left unchanged.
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
		' No identical schema was found under that namespace, so this set's schema is added.
		xs.Add(dsSchema)
		Return type
	End Function

	''' <summary>
	''' Handler signature for row-change notifications that carry
	''' clsDtTransactionRowChangeEventArgs.
	''' </summary>
	Public Delegate Sub TransactionRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDbTransaction.clsDtTransactionRowChangeEventArgs)

End Class
