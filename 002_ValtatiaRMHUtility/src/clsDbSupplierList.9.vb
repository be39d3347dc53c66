' Defines a strongly typed table and row pair for supplier list records, nested in
' clsDbSupplierList. clsDtSupplierList creates ten columns in a fixed order and keeps references
' to them in fields. It produces clsDrSupplierList rows through NewRowFromBuilder, and those rows
' read and write their values through the table's cached column references. Row change and delete
' notifications from DataTable are raised again as typed events that carry
' clsDtSupplierListRowChangeEventArgs. Either InitClass or InitVars must fill the column fields
' before any row property is used, because every row property dereferences them.
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Printing
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbSupplierList
    Inherits clsDbObject


    ''' <summary>
    ''' Typed DataTable whose column order, set in InitClass, is the order the positional
    ''' AddSupplierListRow overload relies on.
    ''' </summary>
    Friend Class clsDtSupplierList
        Inherits TypedTableBase(Of clsDrSupplierList)

        ''' <summary>
        ''' These cached column references are filled by InitClass for a new table and by InitVars,
        ''' looking up by name, after cloning or deserialization; until then they are Nothing.
        ''' </summary>
        Private m_dcMinimumOrder As DataColumn
        Private m_dcID As DataColumn
        Private m_dcItemID As DataColumn
        Private m_dcSupplierID As DataColumn
        Private m_dcCost As DataColumn
        Private m_dcReorderNumber As DataColumn
        Private m_dcMasterPackQuantity As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcTaxRate As DataColumn
        Private m_dcSyncGuid As DataColumn

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = "SupplierList"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As DataTable)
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
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property MinimumOrderColumn() As DataColumn
            Get
                Return Me.m_dcMinimumOrder
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.m_dcItemID
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property SupplierIDColumn() As DataColumn
            Get
                Return Me.m_dcSupplierID
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property CostColumn() As DataColumn
            Get
                Return Me.m_dcCost
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property ReorderNumberColumn() As DataColumn
            Get
                Return Me.m_dcReorderNumber
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property MasterPackQuantityColumn() As DataColumn
            Get
                Return Me.m_dcMasterPackQuantity
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property TaxRateColumn() As DataColumn
            Get
                Return Me.m_dcTaxRate
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property SyncGuidColumn() As DataColumn
            Get
                Return Me.m_dcSyncGuid
            End Get
        End Property
        ''' <summary>
        ''' Forwards to Rows.Count, which also counts rows marked Deleted until changes are
        ''' accepted.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrSupplierList
            Get
                Return CType(Me.Rows(index), clsDrSupplierList)
            End Get
        End Property
        ''' <summary>
        ''' Each event is raised after the matching DataTable handler, with the row already cast to
        ''' clsDrSupplierList.
        ''' </summary>
        Public Event SupplierListRowChanging As SupplierListRowChangeEventHandler
        Public Event SupplierListRowChanged As SupplierListRowChangeEventHandler
        Public Event SupplierListRowDeleting As SupplierListRowChangeEventHandler
        Public Event SupplierListRowDeleted As SupplierListRowChangeEventHandler
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Sub AddSupplierListRow(ByVal row As clsDrSupplierList)
            Me.Rows.Add(row)
        End Sub
        ''' <summary>
        ''' The values array must follow the column order from InitClass: MinimumOrder, ID, ItemID,
        ''' SupplierID, Cost, ReorderNumber, MasterPackQuantity, DBTimeStamp, TaxRate, SyncGuid.
        ''' Nothing in the DBTimeStamp slot means no value is given, so that column keeps its DBNull
        ''' default. For example, passing 5.0, 1, 10, 3, 2.50D, "R-1", 12, 0.2 and a Guid adds a row
        ''' where IsDBTimeStampNull returns True. Passing Nothing for ReorderNumber leaves it
        ''' DBNull, and Rows.Add then rejects the row because that column disallows nulls.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Function AddSupplierListRow(ByVal MinimumOrder As Double, ByVal ID As Integer, ByVal ItemID As Integer, ByVal SupplierID As Integer, ByVal Cost As Decimal, ByVal ReorderNumber As String, ByVal MasterPackQuantity As Integer, ByVal TaxRate As Double, ByVal SyncGuid As System.Guid) As clsDrSupplierList
            Dim returnValue As clsDrSupplierList = CType(Me.NewRow, clsDrSupplierList)
            Dim columnValuesArray() As Object = New Object() {MinimumOrder, ID, ItemID, SupplierID, Cost, ReorderNumber, MasterPackQuantity, Nothing, TaxRate, SyncGuid}
            returnValue.ItemArray = columnValuesArray
            Me.Rows.Add(returnValue)
            Return returnValue
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtSupplierList = CType(MyBase.Clone, clsDtSupplierList)
            cln.InitVars()
            Return cln
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtSupplierList()
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub InitVars()
            Me.m_dcMinimumOrder = MyBase.Columns("MinimumOrder")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcItemID = MyBase.Columns("ItemID")
            Me.m_dcSupplierID = MyBase.Columns("SupplierID")
            Me.m_dcCost = MyBase.Columns("Cost")
            Me.m_dcReorderNumber = MyBase.Columns("ReorderNumber")
            Me.m_dcMasterPackQuantity = MyBase.Columns("MasterPackQuantity")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcTaxRate = MyBase.Columns("TaxRate")
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitClass()
            Me.m_dcMinimumOrder = New DataColumn("MinimumOrder", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcMinimumOrder.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMinimumOrder)
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcItemID = New DataColumn("ItemID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcItemID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcItemID)
            Me.m_dcSupplierID = New DataColumn("SupplierID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcSupplierID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSupplierID)
            Me.m_dcCost = New DataColumn("Cost", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCost.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCost)
            Me.m_dcReorderNumber = New DataColumn("ReorderNumber", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcReorderNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcReorderNumber)
            Me.m_dcMasterPackQuantity = New DataColumn("MasterPackQuantity", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcMasterPackQuantity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMasterPackQuantity)
            ' DBTimeStamp is the only nullable column; the positional add overload always leaves
            ' it unset.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcTaxRate = New DataColumn("TaxRate", GetType(Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcTaxRate.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTaxRate)
            Me.m_dcSyncGuid = New DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
            Me.m_dcSyncGuid.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSyncGuid)
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function NewSupplierListRow() As clsDrSupplierList
            Return CType(Me.NewRow, clsDrSupplierList)
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrSupplierList(builder)
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrSupplierList)
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent SupplierListRowChanged(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row, clsDrSupplierList), e.Action))
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent SupplierListRowChanging(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row, clsDrSupplierList), e.Action))
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent SupplierListRowDeleted(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row, clsDrSupplierList), e.Action))
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent SupplierListRowDeleting(Me, New clsDtSupplierListRowChangeEventArgs(CType(e.Row, clsDrSupplierList), e.Action))
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub RemoveSupplierListRow(ByVal row As clsDrSupplierList)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' Signature shared by all four typed row events.
        ''' </summary>
        Public Delegate Sub SupplierListRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSupplierListRowChangeEventArgs)
    End Class


    ''' <summary>
    ''' Typed row whose properties cast the stored value to the column's type. Reading a column that
    ''' holds DBNull therefore throws, and only DBTimeStamp has an Is...Null check.
    ''' </summary>
    Friend Class clsDrSupplierList
        Inherits DataRow

        ''' <summary>
        ''' Set once in the constructor. The cast holds because only
        ''' clsDtSupplierList.NewRowFromBuilder constructs these rows.
        ''' </summary>
        Private m_dtSupplierList As clsDtSupplierList

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtSupplierList = CType(Me.Table, clsDtSupplierList)
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property MinimumOrder() As Double
            Get
                ' A detached row that has not had this value set holds DBNull, and this cast then
                ' throws InvalidCastException.
                Return CType(Me(Me.m_dtSupplierList.MinimumOrderColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtSupplierList.MinimumOrderColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtSupplierList.IDColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property ItemID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.ItemIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtSupplierList.ItemIDColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property SupplierID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.SupplierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtSupplierList.SupplierIDColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Cost() As Decimal
            Get
                Return CType(Me(Me.m_dtSupplierList.CostColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtSupplierList.CostColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property ReorderNumber() As String
            Get
                ' Casting DBNull to String throws, so a new row must have ReorderNumber assigned
                ' before it is read.
                Return CType(Me(Me.m_dtSupplierList.ReorderNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtSupplierList.ReorderNumberColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property MasterPackQuantity() As Integer
            Get
                Return CType(Me(Me.m_dtSupplierList.MasterPackQuantityColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtSupplierList.MasterPackQuantityColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property DBTimeStamp() As Byte()
            Get
                ' A DBNull value fails the cast and is rethrown as StrongTypingException. Call
                ' IsDBTimeStampNull first to avoid it.
                Try
                    Return CType(Me(Me.m_dtSupplierList.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtSupplierList.DBTimeStampColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsDBTimeStampNull() As Boolean
            ' This is the only null check in the row, because DBTimeStamp is the only column that
            ' allows DBNull.
            Return Me.IsNull(Me.m_dtSupplierList.DBTimeStampColumn)
        End Function
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetDBTimeStampNull()
            ' Stores DBNull explicitly, which IsDBTimeStampNull then reports as True.
            Me(Me.m_dtSupplierList.DBTimeStampColumn) = System.Convert.DBNull
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property TaxRate() As Double
            Get
                Return CType(Me(Me.m_dtSupplierList.TaxRateColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtSupplierList.TaxRateColumn) = value
            End Set
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property SyncGuid() As System.Guid
            Get
                ' SyncGuid disallows DBNull once the row is in the table, so this cast only fails
                ' on a detached row that has not been filled.
                Return CType(Me(Me.m_dtSupplierList.SyncGuidColumn), System.Guid)
            End Get
            Set(ByVal value As System.Guid)
                Me(Me.m_dtSupplierList.SyncGuidColumn) = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Carries the typed row and the DataRowAction to subscribers of the four typed events. Both
    ''' values are fixed at construction.
    ''' </summary>
    Friend Class clsDtSupplierListRowChangeEventArgs
        Inherits EventArgs

        Private eventRow As clsDrSupplierList
        Private eventAction As DataRowAction

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New(ByVal row As clsDrSupplierList, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Row() As clsDrSupplierList
            Get
                Return Me.eventRow
            End Get
        End Property
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
