' Adds to a strongly typed DataSet class an event-args type for row changes and more column
' properties on its typed row, clsDrOrderEntry. Each property reads and writes its column through
' the matching column object on m_dtOrderEntry, casting the stored object with CType. Only
' TransactionTime guards against DBNull. It turns the cast failure into a StrongTypingException
' and has IsNull and SetNull helpers to go with it.
Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbOrderEntry

#Region "DataTable"
    ''' <summary>
    ''' Pairs the changed row with its DataRowAction. Both are fixed in the constructor and exposed
    ''' read-only.
    ''' </summary>
    Friend Class clsDtOrderEntryRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrOrderEntry
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrOrderEntry, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrOrderEntry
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
#End Region

#Region "DataRow"
    ''' <summary>
    ''' Represents strongly named DataRow class.
    ''' </summary>
    Partial Friend Class clsDrOrderEntry
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' CType of a DBNull value to Integer throws InvalidCastException, and this getter does not
        ''' catch it, so the column must hold a value before it is read.
        ''' </summary>
        Public Property DiscountReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.DiscountReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrderEntry.DiscountReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property ReturnReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.ReturnReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrderEntry.ReturnReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property TaxChangeReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.TaxChangeReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrderEntry.TaxChangeReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property TransactionTime() As Date
            Get
                ' A DBNull stored here makes the Date cast throw InvalidCastException.
                Try
                    Return CType(Me(Me.m_dtOrderEntry.TransactionTimeColumn), Date)
                Catch e As Global.System.InvalidCastException
                    ' The cast failure is rethrown as StrongTypingException with the original as
                    ' its inner exception. Callers avoid it by checking IsTransactionTimeNull
                    ' first.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TransactionTime' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtOrderEntry.TransactionTimeColumn) = value
            End Set
        End Property

        '''<summary>
        '''Returns true if the value in the 'TransactionTime' column is DBNull.
        '''</summary>
        Public Function IsTransactionTimeNull() As Boolean
            ' Returns True after SetTransactionTimeNull or when no time was ever stored.
            Return Me.IsNull(Me.m_dtOrderEntry.TransactionTimeColumn)
        End Function

        '''<summary>
        '''Assigns DBNull.Value to the 'TransactionTime' column.
        '''</summary>
        Public Sub SetTransactionTimeNull()
            ' Convert.DBNull is DBNull.Value. Storing it is how the column is cleared, since a
            ' Date property cannot hold a null.
            Me(Me.m_dtOrderEntry.TransactionTimeColumn) = Global.System.Convert.DBNull
        End Sub

        '''<summary>
        ''' Indicate is this record a Deposit, false if not
        '''</summary>
        Public Property IsAddMoney() As Boolean
            Get
                ' CType converts the stored object to Boolean under Option Strict Off. A DBNull
                ' value throws InvalidCastException here.
                Return CType(Me(Me.m_dtOrderEntry.IsAddMoneyColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtOrderEntry.IsAddMoneyColumn) = value
            End Set
        End Property

        '''<summary>
        ''' Voucher ID when syn to DCM
        '''</summary>
        Public Property VoucherID() As Integer
            Get
                Return CType(Me(Me.m_dtOrderEntry.VoucherIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtOrderEntry.VoucherIDColumn) = value
            End Set
        End Property

        Public Property SyncGuid() As Global.System.Guid
            Get
                ' The stored value must be a Guid. DBNull raises InvalidCastException with no
                ' StrongTypingException wrapping.
                Return CType(Me(Me.m_dtOrderEntry.SyncGuidColumn), Global.System.Guid)
            End Get
            Set(ByVal value As Global.System.Guid)
                Me(Me.m_dtOrderEntry.SyncGuidColumn) = value
            End Set
        End Property

    End Class
#End Region

End Class
