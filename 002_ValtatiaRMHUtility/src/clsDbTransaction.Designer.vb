Partial Friend Class clsDbTransaction
	Inherits System.Object

	Friend Class clsDtTransaction
		Inherits System.Data.TypedTableBase(Of clsDrTransaction)
		
		Private m_dcShipToID As System.Data.DataColumn
		
		Private m_dcStoreID As System.Data.DataColumn
		
		Private m_dcTransactionNumber As System.Data.DataColumn
		
		Private m_dcBatchNumber As System.Data.DataColumn
		
		Private m_dcTime As System.Data.DataColumn
		
		Private m_dcCustomerID As System.Data.DataColumn
		
		Private m_dcCashierID As System.Data.DataColumn
		
		Private m_dcTotal As System.Data.DataColumn
		
		Private m_dcSalesTax As System.Data.DataColumn
		
		Private m_dcComment As System.Data.DataColumn
		
		Private m_dcReferenceNumber As System.Data.DataColumn
		
		Private m_dcDBTimeStamp As System.Data.DataColumn
		
		Private m_dcStatus As System.Data.DataColumn
		
		Private m_dcExchangeID As System.Data.DataColumn
		
		Private m_dcChannelType As System.Data.DataColumn
		
		Private m_dcRecallID As System.Data.DataColumn
		
		Private m_dcRecallType As System.Data.DataColumn
		
		Private m_dcSyncGuid As System.Data.DataColumn
		
		Public Sub New() 
			MyBase.New
			Me.TableName = "Transaction"
			Me.BeginInit
			Me.InitClass
			Me.EndInit
		End Sub
		
		Friend Sub New(ByVal table As System.Data.DataTable) 
			MyBase.New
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
		
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) 
			MyBase.New(info, context)
			Me.InitVars
		End Sub
		
		Public ReadOnly Property ShipToIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcShipToID
			End Get
		End Property
		
		Public ReadOnly Property StoreIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcStoreID
			End Get
		End Property
		
		Public ReadOnly Property TransactionNumberColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcTransactionNumber
			End Get
		End Property
		
		Public ReadOnly Property BatchNumberColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcBatchNumber
			End Get
		End Property
		
		Public ReadOnly Property TimeColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcTime
			End Get
		End Property
		
		Public ReadOnly Property CustomerIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcCustomerID
			End Get
		End Property
		
		Public ReadOnly Property CashierIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcCashierID
			End Get
		End Property
		
		Public ReadOnly Property TotalColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcTotal
			End Get
		End Property
		
		Public ReadOnly Property SalesTaxColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcSalesTax
			End Get
		End Property
		
		Public ReadOnly Property CommentColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcComment
			End Get
		End Property
		
		Public ReadOnly Property ReferenceNumberColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcReferenceNumber
			End Get
		End Property
		
		Public ReadOnly Property DBTimeStampColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property
		
		Public ReadOnly Property StatusColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcStatus
			End Get
		End Property
		
		Public ReadOnly Property ExchangeIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcExchangeID
			End Get
		End Property
		
		Public ReadOnly Property ChannelTypeColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcChannelType
			End Get
		End Property
		
		Public ReadOnly Property RecallIDColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcRecallID
			End Get
		End Property
		
		Public ReadOnly Property RecallTypeColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcRecallType
			End Get
		End Property
		
		Public ReadOnly Property SyncGuidColumn() As System.Data.DataColumn
			Get
				Return Me.m_dcSyncGuid
			End Get
		End Property
		
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property
		
		Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrTransaction
			Get
				Return CType(Me.Rows(index),clsDrTransaction)
			End Get
		End Property
		
		Public Event TransactionRowChanging As TransactionRowChangeEventHandler
		
		Public Event TransactionRowChanged As TransactionRowChangeEventHandler
		
		Public Event TransactionRowDeleting As TransactionRowChangeEventHandler
		
		Public Event TransactionRowDeleted As TransactionRowChangeEventHandler
		
		Public Overloads Sub AddTransactionRow(ByVal row As clsDrTransaction)
			Me.Rows.Add(row)
		End Sub
		
		Public Overloads Function AddTransactionRow( _
					ByVal ShipToID As Integer,  _
					ByVal StoreID As Integer,  _
					ByVal TransactionNumber As Integer,  _
					ByVal BatchNumber As Integer,  _
					ByVal Time As Date,  _
					ByVal CustomerID As Integer,  _
					ByVal CashierID As Integer,  _
					ByVal Total As Decimal,  _
					ByVal SalesTax As Decimal,  _
					ByVal Comment As String,  _
					ByVal ReferenceNumber As String,  _
					ByVal Status As Integer,  _
					ByVal ExchangeID As Integer,  _
					ByVal ChannelType As Integer,  _
					ByVal RecallID As Integer,  _
					ByVal RecallType As Integer,  _
					ByVal SyncGuid As System.Guid) As clsDrTransaction
			Dim rowclsDrTransaction As clsDrTransaction = CType(Me.NewRow,clsDrTransaction)
			Dim columnValuesArray() As Object = New Object() {ShipToID, StoreID, TransactionNumber, BatchNumber, Time, CustomerID, CashierID, Total, SalesTax, Comment, ReferenceNumber, Nothing, Status, ExchangeID, ChannelType, RecallID, RecallType, SyncGuid}
			rowclsDrTransaction.ItemArray = columnValuesArray
			Me.Rows.Add(rowclsDrTransaction)
			Return rowclsDrTransaction
		End Function
		
		Public Overrides Function Clone() As System.Data.DataTable
			Dim cln As clsDtTransaction = CType(MyBase.Clone,clsDtTransaction)
			cln.InitVars
			Return cln
		End Function
		
		Protected Overrides Function CreateInstance() As System.Data.DataTable
			Return New clsDtTransaction
		End Function
		
		Friend Sub InitVars() 
			Me.m_dcShipToID = MyBase.Columns("ShipToID")
			Me.m_dcStoreID = MyBase.Columns("StoreID")
			Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
			Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
			Me.m_dcTime = MyBase.Columns("Time")
			Me.m_dcCustomerID = MyBase.Columns("CustomerID")
			Me.m_dcCashierID = MyBase.Columns("CashierID")
			Me.m_dcTotal = MyBase.Columns("Total")
			Me.m_dcSalesTax = MyBase.Columns("SalesTax")
			Me.m_dcComment = MyBase.Columns("Comment")
			Me.m_dcReferenceNumber = MyBase.Columns("ReferenceNumber")
			Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
			Me.m_dcStatus = MyBase.Columns("Status")
			Me.m_dcExchangeID = MyBase.Columns("ExchangeID")
			Me.m_dcChannelType = MyBase.Columns("ChannelType")
			Me.m_dcRecallID = MyBase.Columns("RecallID")
			Me.m_dcRecallType = MyBase.Columns("RecallType")
			Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
		End Sub
		
		Private Sub InitClass() 
			Me.m_dcShipToID = New System.Data.DataColumn("ShipToID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcShipToID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcShipToID)
			Me.m_dcStoreID = New System.Data.DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcStoreID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcStoreID)
			Me.m_dcTransactionNumber = New System.Data.DataColumn("TransactionNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcTransactionNumber.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcTransactionNumber)
			Me.m_dcBatchNumber = New System.Data.DataColumn("BatchNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcBatchNumber.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcBatchNumber)
			Me.m_dcTime = New System.Data.DataColumn("Time", GetType(Date), Nothing, System.Data.MappingType.Element)
			Me.m_dcTime.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcTime)
			Me.m_dcCustomerID = New System.Data.DataColumn("CustomerID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcCustomerID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcCustomerID)
			Me.m_dcCashierID = New System.Data.DataColumn("CashierID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcCashierID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcCashierID)
			Me.m_dcTotal = New System.Data.DataColumn("Total", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcTotal.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcTotal)
			Me.m_dcSalesTax = New System.Data.DataColumn("SalesTax", GetType(Decimal), Nothing, System.Data.MappingType.Element)
			Me.m_dcSalesTax.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcSalesTax)
			Me.m_dcComment = New System.Data.DataColumn("Comment", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcComment.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcComment)
			Me.m_dcReferenceNumber = New System.Data.DataColumn("ReferenceNumber", GetType(String), Nothing, System.Data.MappingType.Element)
			Me.m_dcReferenceNumber.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcReferenceNumber)
			Me.m_dcDBTimeStamp = New System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
			Me.m_dcDBTimeStamp.AllowDBNull = true
			MyBase.Columns.Add(Me.m_dcDBTimeStamp)
			Me.m_dcStatus = New System.Data.DataColumn("Status", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcStatus.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcStatus)
			Me.m_dcExchangeID = New System.Data.DataColumn("ExchangeID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcExchangeID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcExchangeID)
			Me.m_dcChannelType = New System.Data.DataColumn("ChannelType", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcChannelType.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcChannelType)
			Me.m_dcRecallID = New System.Data.DataColumn("RecallID", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcRecallID.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcRecallID)
			Me.m_dcRecallType = New System.Data.DataColumn("RecallType", GetType(Integer), Nothing, System.Data.MappingType.Element)
			Me.m_dcRecallType.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcRecallType)
			Me.m_dcSyncGuid = New System.Data.DataColumn("SyncGuid", GetType(System.Guid), Nothing, System.Data.MappingType.Element)
			Me.m_dcSyncGuid.AllowDBNull = false
			MyBase.Columns.Add(Me.m_dcSyncGuid)
		End Sub
		
		Public Function NewTransactionRow() As clsDrTransaction
			Return CType(Me.NewRow,clsDrTransaction)
		End Function
		
		Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
			Return New clsDrTransaction(builder)
		End Function
		
		Protected Overrides Function GetRowType() As System.Type
			Return GetType(clsDrTransaction)
		End Function
		
		Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			RaiseEvent TransactionRowChanged(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			RaiseEvent TransactionRowChanging(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			RaiseEvent TransactionRowDeleted(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
		End Sub
		
		Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			RaiseEvent TransactionRowDeleting(Me, New clsDtTransactionRowChangeEventArgs(CType(e.Row,clsDrTransaction), e.Action))
		End Sub
		
		Public Sub RemoveTransactionRow(ByVal row As clsDrTransaction)
			Me.Rows.Remove(row)
		End Sub
		
		Public Delegate Sub TransactionRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTransactionRowChangeEventArgs)
		
	End Class
	
	Partial Friend Class clsDrTransaction
		Inherits System.Data.DataRow
		
		Private m_dtTransaction As clsDtTransaction
		
		Friend Sub New(ByVal rb As System.Data.DataRowBuilder) 
			MyBase.New(rb)
			Me.m_dtTransaction = CType(Me.Table,clsDtTransaction)
		End Sub
		
		Public Property ShipToID() As Integer
			Get
				Return CType(Me(Me.m_dtTransaction.ShipToIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransaction.ShipToIDColumn) = value
			End Set
		End Property
		
		Public Property StoreID() As Integer
			Get
				Return CType(Me(Me.m_dtTransaction.StoreIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransaction.StoreIDColumn) = value
			End Set
		End Property
		
		Public Property TransactionNumber() As Integer
			Get
				Return CType(Me(Me.m_dtTransaction.TransactionNumberColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransaction.TransactionNumberColumn) = value
			End Set
		End Property
		
		Public Property BatchNumber() As Integer
			Get
				Return CType(Me(Me.m_dtTransaction.BatchNumberColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransaction.BatchNumberColumn) = value
			End Set
		End Property
		
		Public Property Time() As Date
			Get
				Return CType(Me(Me.m_dtTransaction.TimeColumn),Date)
			End Get
			Set
				Me(Me.m_dtTransaction.TimeColumn) = value
			End Set
		End Property
		
		Public Property CustomerID() As Integer
			Get
				Return CType(Me(Me.m_dtTransaction.CustomerIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransaction.CustomerIDColumn) = value
			End Set
		End Property
		
		Public Property CashierID() As Integer
			Get
				Return CType(Me(Me.m_dtTransaction.CashierIDColumn),Integer)
			End Get
			Set
				Me(Me.m_dtTransaction.CashierIDColumn) = value
			End Set
		End Property
		
		Public Property Total() As Decimal
			Get
				Return CType(Me(Me.m_dtTransaction.TotalColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtTransaction.TotalColumn) = value
			End Set
		End Property
		
		Public Property SalesTax() As Decimal
			Get
				Return CType(Me(Me.m_dtTransaction.SalesTaxColumn),Decimal)
			End Get
			Set
				Me(Me.m_dtTransaction.SalesTaxColumn) = value
			End Set
		End Property
		
		Public Property Comment() As String
			Get
				Return CType(Me(Me.m_dtTransaction.CommentColumn),String)
			End Get
			Set
				Me(Me.m_dtTransaction.CommentColumn) = value
			End Set
		End Property
		
		Public Property ReferenceNumber() As String
			Get
				Return CType(Me(Me.m_dtTransaction.ReferenceNumberColumn),String)
			End Get
			Set
				Me(Me.m_dtTransaction.ReferenceNumberColumn) = value
			End Set
		End Property
		
	End Class
	
End Class
