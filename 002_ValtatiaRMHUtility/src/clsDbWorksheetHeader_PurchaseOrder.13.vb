' Defines a typed ADO.NET table, nested inside clsDbWorksheetHeader_PurchaseOrder, whose rows are
' clsDrWorksheetHeader_PurchaseOrder and whose 23 columns describe a purchase-order worksheet
' header. A new table builds its schema in InitClass and keeps a reference to each column in a
' private field. A clone or deserialized table instead gets those fields from InitVars, which
' looks up each existing column by name. The typed Add overload depends on the column order set up
' in InitClass. The overridden row-change hooks re-raise each DataTable row event as a typed event
' carrying the row already cast.
Option Explicit On
Option Infer Off
Partial Friend NotInheritable Class clsDbWorksheetHeader_PurchaseOrder
#Region "    'TypedTableBase part (WorksheetHeader_PurchaseOrder)"
  Partial Friend Class clsDtWorksheetHeader_PurchaseOrder
    Inherits System.Data.TypedTableBase(Of clsDrWorksheetHeader_PurchaseOrder)

#Region "      'Schema part"
    ''' <summary>
    ''' Each column field is set either by InitClass (new table) or by InitVars (clone or
    ''' deserialized table); the typed row class and the Column properties below read these
    ''' references rather than looking columns up by name.
    ''' </summary>
    Private m_dcID As System.Data.DataColumn
    Private m_dcWorksheetID As System.Data.DataColumn
    Private m_dcPONumber As System.Data.DataColumn
    Private m_dcDateCreated As System.Data.DataColumn
    Private m_dcTo As System.Data.DataColumn
    Private m_dcShipTo As System.Data.DataColumn
    Private m_dcRequisitioner As System.Data.DataColumn
    Private m_dcShipVia As System.Data.DataColumn
    Private m_dcFOBPoint As System.Data.DataColumn
    Private m_dcTerms As System.Data.DataColumn
    Private m_dcTaxRate As System.Data.DataColumn
    Private m_dcShipping As System.Data.DataColumn
    Private m_dcFreight As System.Data.DataColumn
    Private m_dcRequiredDate As System.Data.DataColumn
    Private m_dcConfirmingTo As System.Data.DataColumn
    Private m_dcRemarks As System.Data.DataColumn
    Private m_dcSupplierID As System.Data.DataColumn
    Private m_dcCurrencyID As System.Data.DataColumn
    Private m_dcExchangeRate As System.Data.DataColumn
    Private m_dcDBTimeStamp As System.Data.DataColumn
    Private m_dcOtherFees As System.Data.DataColumn
    Private m_dcMasterPOID As System.Data.DataColumn
    Private m_dcSyncGuid As System.Data.DataColumn
#End Region

#Region "      'Public propterites"
#Region "        'Constructors"
    ''' <summary>
    ''' Wraps InitClass in BeginInit/EndInit so all 23 columns are added while the table is in
    ''' initialization mode, then the table leaves that mode with its full schema.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "WorksheetHeader_PurchaseOrder"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies table-level settings from an existing untyped table; CaseSensitive, Locale and
    ''' Namespace are copied only when they differ from the owning DataSet's, otherwise the
    ''' DataSet's values apply. The source table must belong to a DataSet because its DataSet
    ''' properties are read. No columns are added and no column fields are set here.
    ''' </summary>
    Friend Sub New(ByVal table As System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    ''' <summary>
    ''' The base constructor restores the serialized columns and rows; InitVars then points the
    ''' column fields at those restored columns by name.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

#End Region

    Public ReadOnly Property IDColumn() As System.Data.DataColumn
      Get
        Return m_dcID
      End Get
    End Property

    Public ReadOnly Property WorksheetIDColumn() As System.Data.DataColumn
      Get
        Return m_dcWorksheetID
      End Get
    End Property

    Public ReadOnly Property PONumberColumn() As System.Data.DataColumn
      Get
        Return m_dcPONumber
      End Get
    End Property

    Public ReadOnly Property DateCreatedColumn() As System.Data.DataColumn
      Get
        Return m_dcDateCreated
      End Get
    End Property

    Public ReadOnly Property ToColumn() As System.Data.DataColumn
      Get
        Return m_dcTo
      End Get
    End Property

    Public ReadOnly Property ShipToColumn() As System.Data.DataColumn
      Get
        Return m_dcShipTo
      End Get
    End Property

    Public ReadOnly Property RequisitionerColumn() As System.Data.DataColumn
      Get
        Return m_dcRequisitioner
      End Get
    End Property

    Public ReadOnly Property ShipViaColumn() As System.Data.DataColumn
      Get
        Return m_dcShipVia
      End Get
    End Property

    Public ReadOnly Property FOBPointColumn() As System.Data.DataColumn
      Get
        Return m_dcFOBPoint
      End Get
    End Property

    Public ReadOnly Property TermsColumn() As System.Data.DataColumn
      Get
        Return m_dcTerms
      End Get
    End Property

    Public ReadOnly Property TaxRateColumn() As System.Data.DataColumn
      Get
        Return m_dcTaxRate
      End Get
    End Property

    Public ReadOnly Property ShippingColumn() As System.Data.DataColumn
      Get
        Return m_dcShipping
      End Get
    End Property

    Public ReadOnly Property FreightColumn() As System.Data.DataColumn
      Get
        Return m_dcFreight
      End Get
    End Property

    Public ReadOnly Property RequiredDateColumn() As System.Data.DataColumn
      Get
        Return m_dcRequiredDate
      End Get
    End Property

    Public ReadOnly Property ConfirmingToColumn() As System.Data.DataColumn
      Get
        Return m_dcConfirmingTo
      End Get
    End Property

    Public ReadOnly Property RemarksColumn() As System.Data.DataColumn
      Get
        Return m_dcRemarks
      End Get
    End Property

    Public ReadOnly Property SupplierIDColumn() As System.Data.DataColumn
      Get
        Return m_dcSupplierID
      End Get
    End Property

    Public ReadOnly Property CurrencyIDColumn() As System.Data.DataColumn
      Get
        Return m_dcCurrencyID
      End Get
    End Property

    Public ReadOnly Property ExchangeRateColumn() As System.Data.DataColumn
      Get
        Return m_dcExchangeRate
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As System.Data.DataColumn
      Get
        Return m_dcDBTimeStamp
      End Get
    End Property

    Public ReadOnly Property OtherFeesColumn() As System.Data.DataColumn
      Get
        Return m_dcOtherFees
      End Get
    End Property

    Public ReadOnly Property MasterPOIDColumn() As System.Data.DataColumn
      Get
        Return m_dcMasterPOID
      End Get
    End Property

    Public ReadOnly Property SyncGuidColumn() As System.Data.DataColumn
      Get
        Return m_dcSyncGuid
      End Get
    End Property

    ''' <summary>
    ''' Rows.Count counts every row in the collection, including rows marked deleted but not yet
    ''' removed by AcceptChanges.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' Indexes into Rows and casts to the typed row; the cast holds because NewRowFromBuilder
    ''' creates every row as clsDrWorksheetHeader_PurchaseOrder. An index outside 0 to Count - 1
    ''' throws from Rows.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrWorksheetHeader_PurchaseOrder
      Get
        Return CType(Me.Rows(index), clsDrWorksheetHeader_PurchaseOrder)
      End Get
    End Property

    ''' <summary>
    ''' Typed counterparts of the DataTable row events, raised from the On* overrides at the end of
    ''' the class; handlers receive the row already cast to clsDrWorksheetHeader_PurchaseOrder.
    ''' </summary>
    Public Event WorksheetHeader_PurchaseOrderRowChanging As WorksheetHeader_PurchaseOrderRowChangeEventHandler

    Public Event WorksheetHeader_PurchaseOrderRowChanged As WorksheetHeader_PurchaseOrderRowChangeEventHandler

    Public Event WorksheetHeader_PurchaseOrderRowDeleting As WorksheetHeader_PurchaseOrderRowChangeEventHandler

    Public Event WorksheetHeader_PurchaseOrderRowDeleted As WorksheetHeader_PurchaseOrderRowChangeEventHandler

    ''' <summary>
    ''' Adds a row that was created earlier, typically with NewWorksheetHeader_PurchaseOrderRow and
    ''' then filled in; ADO.NET rejects a row that belongs to another table or is already in a
    ''' table.
    ''' </summary>
    Overloads Public Sub AddWorksheetHeader_PurchaseOrderRow(ByVal row As clsDrWorksheetHeader_PurchaseOrder)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Builds, fills and adds a row in one call. There are 22 parameters because DBTimeStamp has no
    ''' parameter; every column that disallows DBNull (ID, RequiredDate, OtherFees, MasterPOID,
    ''' SyncGuid) takes a value type here, so it always receives a value.
    ''' </summary>
    Overloads Public Function AddWorksheetHeader_PurchaseOrderRow(ByVal ID As Integer, ByVal WorksheetID As Integer, ByVal PONumber As String, ByVal DateCreated As Date, ByVal [To] As String, ByVal ShipTo As String, ByVal Requisitioner As String, ByVal ShipVia As String, ByVal FOBPoint As String, ByVal Terms As String, ByVal TaxRate As Double, ByVal Shipping As Decimal, ByVal Freight As String, ByVal RequiredDate As Date, ByVal ConfirmingTo As String, ByVal Remarks As String, ByVal SupplierID As Integer, ByVal CurrencyID As Integer, ByVal ExchangeRate As Double, ByVal OtherFees As Decimal, ByVal MasterPOID As Integer, ByVal SyncGuid As System.Guid) As clsDrWorksheetHeader_PurchaseOrder
      Dim rowWorksheetHeader_PurchaseOrderRow As clsDrWorksheetHeader_PurchaseOrder = CType(Me.NewRow, clsDrWorksheetHeader_PurchaseOrder)
      ' Positions must match the column order in InitClass: ID is index 0 and SyncGuid index 22.
      ' The literal Nothing sits at index 19, the DBTimeStamp column, and the ItemArray setter
      ' skips Nothing entries, so DBTimeStamp keeps its default. A String argument passed as
      ' Nothing is skipped the same way and its column stays DBNull.
      Dim columnValuesArray() As Object = New Object() {ID, WorksheetID, PONumber, DateCreated, [To], ShipTo, Requisitioner, ShipVia, FOBPoint, Terms, TaxRate, Shipping, Freight, RequiredDate, ConfirmingTo, Remarks, SupplierID, CurrencyID, ExchangeRate, Nothing, OtherFees, MasterPOID, SyncGuid}
      rowWorksheetHeader_PurchaseOrderRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowWorksheetHeader_PurchaseOrderRow)
      Return rowWorksheetHeader_PurchaseOrderRow
    End Function

    ''' <summary>
    ''' The base Clone copies the schema into a new instance obtained from CreateInstance. InitVars
    ''' then sets the clone's column fields from the clone's own Columns, so the typed accessors on
    ''' the clone use the clone's columns.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataTable
      Dim cln As clsDtWorksheetHeader_PurchaseOrder = CType(MyBase.Clone, clsDtWorksheetHeader_PurchaseOrder)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' Called by the base Clone and Copy so the new table is this typed class rather than a plain
    ''' DataTable.
    ''' </summary>
    Protected Overrides Function CreateInstance() As System.Data.DataTable
      Return New clsDtWorksheetHeader_PurchaseOrder
    End Function

    ''' <summary>
    ''' Looks up columns by name in the existing Columns collection. The names must match those
    ''' given in InitClass exactly; a name that is not found sets its field to Nothing.
    ''' </summary>
    Friend Sub InitVars()
      m_dcID = MyBase.Columns("ID")
      m_dcWorksheetID = MyBase.Columns("WorksheetID")
      m_dcPONumber = MyBase.Columns("PONumber")
      m_dcDateCreated = MyBase.Columns("DateCreated")
      m_dcTo = MyBase.Columns("To")
      m_dcShipTo = MyBase.Columns("ShipTo")
      m_dcRequisitioner = MyBase.Columns("Requisitioner")
      m_dcShipVia = MyBase.Columns("ShipVia")
      m_dcFOBPoint = MyBase.Columns("FOBPoint")
      m_dcTerms = MyBase.Columns("Terms")
      m_dcTaxRate = MyBase.Columns("TaxRate")
      m_dcShipping = MyBase.Columns("Shipping")
      m_dcFreight = MyBase.Columns("Freight")
      m_dcRequiredDate = MyBase.Columns("RequiredDate")
      m_dcConfirmingTo = MyBase.Columns("ConfirmingTo")
      m_dcRemarks = MyBase.Columns("Remarks")
      m_dcSupplierID = MyBase.Columns("SupplierID")
      m_dcCurrencyID = MyBase.Columns("CurrencyID")
      m_dcExchangeRate = MyBase.Columns("ExchangeRate")
      m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
      m_dcOtherFees = MyBase.Columns("OtherFees")
      m_dcMasterPOID = MyBase.Columns("MasterPOID")
      m_dcSyncGuid = MyBase.Columns("SyncGuid")
    End Sub

    ''' <summary>
    ''' Creates the 23 columns in a fixed order, and that order sets the ordinal positions the
    ''' ItemArray in the Add overload relies on. ID, RequiredDate, OtherFees, MasterPOID and
    ''' SyncGuid disallow DBNull; every other column allows it. None of the columns gets an
    ''' expression or a default value, because each constructor call passes Nothing as the
    ''' expression.
    ''' </summary>
    Private Sub InitClass()
      m_dcID = New System.Data.DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcID.AllowDBNull = False
      Me.Columns.Add(m_dcID)
      m_dcWorksheetID = New System.Data.DataColumn("WorksheetID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcWorksheetID.AllowDBNull = True
      Me.Columns.Add(m_dcWorksheetID)
      m_dcPONumber = New System.Data.DataColumn("PONumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcPONumber.AllowDBNull = True
      Me.Columns.Add(m_dcPONumber)
      m_dcDateCreated = New System.Data.DataColumn("DateCreated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      m_dcDateCreated.AllowDBNull = True
      Me.Columns.Add(m_dcDateCreated)
      m_dcTo = New System.Data.DataColumn("To", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcTo.AllowDBNull = True
      Me.Columns.Add(m_dcTo)
      m_dcShipTo = New System.Data.DataColumn("ShipTo", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcShipTo.AllowDBNull = True
      Me.Columns.Add(m_dcShipTo)
      m_dcRequisitioner = New System.Data.DataColumn("Requisitioner", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcRequisitioner.AllowDBNull = True
      Me.Columns.Add(m_dcRequisitioner)
      m_dcShipVia = New System.Data.DataColumn("ShipVia", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcShipVia.AllowDBNull = True
      Me.Columns.Add(m_dcShipVia)
      m_dcFOBPoint = New System.Data.DataColumn("FOBPoint", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcFOBPoint.AllowDBNull = True
      Me.Columns.Add(m_dcFOBPoint)
      m_dcTerms = New System.Data.DataColumn("Terms", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcTerms.AllowDBNull = True
      Me.Columns.Add(m_dcTerms)
      m_dcTaxRate = New System.Data.DataColumn("TaxRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
      m_dcTaxRate.AllowDBNull = True
      Me.Columns.Add(m_dcTaxRate)
      m_dcShipping = New System.Data.DataColumn("Shipping", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
      m_dcShipping.AllowDBNull = True
      Me.Columns.Add(m_dcShipping)
      m_dcFreight = New System.Data.DataColumn("Freight", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcFreight.AllowDBNull = True
      Me.Columns.Add(m_dcFreight)
      m_dcRequiredDate = New System.Data.DataColumn("RequiredDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
      m_dcRequiredDate.AllowDBNull = False
      Me.Columns.Add(m_dcRequiredDate)
      m_dcConfirmingTo = New System.Data.DataColumn("ConfirmingTo", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcConfirmingTo.AllowDBNull = True
      Me.Columns.Add(m_dcConfirmingTo)
      m_dcRemarks = New System.Data.DataColumn("Remarks", GetType(System.String), Nothing, System.Data.MappingType.Element)
      m_dcRemarks.AllowDBNull = True
      Me.Columns.Add(m_dcRemarks)
      m_dcSupplierID = New System.Data.DataColumn("SupplierID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcSupplierID.AllowDBNull = True
      Me.Columns.Add(m_dcSupplierID)
      m_dcCurrencyID = New System.Data.DataColumn("CurrencyID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcCurrencyID.AllowDBNull = True
      Me.Columns.Add(m_dcCurrencyID)
      m_dcExchangeRate = New System.Data.DataColumn("ExchangeRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
      m_dcExchangeRate.AllowDBNull = True
      Me.Columns.Add(m_dcExchangeRate)
      ' DBTimeStamp holds a Byte array and allows DBNull; the typed Add overload never sets it, so
      ' it stays DBNull unless it is assigned directly.
      m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
      m_dcDBTimeStamp.AllowDBNull = True
      Me.Columns.Add(m_dcDBTimeStamp)
      m_dcOtherFees = New System.Data.DataColumn("OtherFees", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
      m_dcOtherFees.AllowDBNull = False
      Me.Columns.Add(m_dcOtherFees)
      m_dcMasterPOID = New System.Data.DataColumn("MasterPOID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
      m_dcMasterPOID.AllowDBNull = False
      Me.Columns.Add(m_dcMasterPOID)
      m_dcSyncGuid = New System.Data.DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
      m_dcSyncGuid.AllowDBNull = False
      Me.Columns.Add(m_dcSyncGuid)
    End Sub

    ''' <summary>
    ''' Returns a detached row that already has the table's schema; it is not part of Rows until it
    ''' is passed to AddWorksheetHeader_PurchaseOrderRow.
    ''' </summary>
    Public Function NewWorksheetHeader_PurchaseOrderRow() As clsDrWorksheetHeader_PurchaseOrder
      Return CType(Me.NewRow, clsDrWorksheetHeader_PurchaseOrder)
    End Function

    ''' <summary>
    ''' The base NewRow calls this hook to create every row, so each row in the table is the typed
    ''' class and the casts in Item and in the event hooks succeed.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
      Return New clsDrWorksheetHeader_PurchaseOrder(builder)
    End Function

    ''' <summary>
    ''' Reports the typed row class to the base table, which uses it when creating row arrays.
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(clsDrWorksheetHeader_PurchaseOrder)
    End Function

    ''' <summary>
    ''' Calls the base first, so the untyped RowChanged event fires before the typed one. The
    ''' handler check means no event-args object is created when nobody has subscribed to the typed
    ''' event.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.WorksheetHeader_PurchaseOrderRowChangedEvent) Is Nothing) Then
        RaiseEvent WorksheetHeader_PurchaseOrderRowChanged(Me, New clsDtWorksheetHeader_PurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_PurchaseOrder), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Same pattern for RowChanging, raised before the change is committed; an exception thrown by
    ''' a handler propagates out of the change that triggered it.
    ''' </summary>
    Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.WorksheetHeader_PurchaseOrderRowChangingEvent) Is Nothing) Then
        RaiseEvent WorksheetHeader_PurchaseOrderRowChanging(Me, New clsDtWorksheetHeader_PurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_PurchaseOrder), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Same pattern for RowDeleted. The row passed to handlers is already in the Deleted state, so
    ''' reading its current column values throws; the Original version must be read instead.
    ''' </summary>
    Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.WorksheetHeader_PurchaseOrderRowDeletedEvent) Is Nothing) Then
        RaiseEvent WorksheetHeader_PurchaseOrderRowDeleted(Me, New clsDtWorksheetHeader_PurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_PurchaseOrder), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Same pattern for RowDeleting, raised while the row's values can still be read normally.
    ''' </summary>
    Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.WorksheetHeader_PurchaseOrderRowDeletingEvent) Is Nothing) Then
        RaiseEvent WorksheetHeader_PurchaseOrderRowDeleting(Me, New clsDtWorksheetHeader_PurchaseOrderRowChangeEventArgs(CType(e.Row, clsDrWorksheetHeader_PurchaseOrder), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Rows.Remove is equivalent to Delete followed by AcceptChanges on that row, so the row is
    ''' gone from the table and leaves no pending deletion for a data adapter to apply.
    ''' </summary>
    Public Sub RemoveWorksheetHeader_PurchaseOrderRow(ByVal row As clsDrWorksheetHeader_PurchaseOrder)
      Me.Rows.Remove(row)
    End Sub

#End Region
  End Class
#End Region
End Class
'End of class definition
