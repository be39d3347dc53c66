' Gives typed access to one row of a held-transaction table. clsDrTransactionHold extends DataRow
' so that each property reads or writes one column through the column objects held in
' m_dtTransactionHold, and casts the stored Object to the property's type on read. A column
' holding DBNull makes the read fail with a cast error. Only the byte-array time-stamp column
' turns that error into a StrongTypingException and offers a null test and a null setter.
' clsDtTransactionHoldRowChangeEventArgs bundles a changed row with its DataRowAction so that
' row-change notifications can hand both to a handler at once.
Partial Friend NotInheritable Class clsDbTransactionHold

    Partial Friend Class clsDrTransactionHold
        Inherits DataRow


        ''' <summary>
        ''' Every property below uses the same pattern. The getter indexes the row by the column
        ''' object and converts the value with CType. The setter stores the value through the same
        ''' DataRow indexer, which checks it against the column's type and constraints before
        ''' replacing the current value.
        ''' </summary>
        Public Property HoldComment() As String
            Get
                ' CType uses Visual Basic conversion, so a stored non-string value is turned into
                ' text rather than rejected, while DBNull makes the read throw
                ' InvalidCastException.
                Return CType(Me(Me.m_dtTransactionHold.HoldCommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHold.HoldCommentColumn) = value
            End Set
        End Property

        Public Property RecallID() As Integer
            Get
                ' The boxed value is converted to Integer. A stored 12 reads back as 12, and a
                ' stored value outside the Integer range raises OverflowException instead of
                ' wrapping.
                Return CType(Me(Me.m_dtTransactionHold.RecallIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.RecallIDColumn) = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return CType(Me(Me.m_dtTransactionHold.CommentColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHold.CommentColumn) = value
            End Set
        End Property

        Public Property PriceLevel() As Short
            Get
                ' A value above 32767 cannot be returned as Short, so the conversion throws
                ' OverflowException rather than truncating it.
                Return CType(Me(Me.m_dtTransactionHold.PriceLevelColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtTransactionHold.PriceLevelColumn) = value
            End Set
        End Property

        Public Property DiscountMethod() As Short
            Get
                Return CType(Me(Me.m_dtTransactionHold.DiscountMethodColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtTransactionHold.DiscountMethodColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The value is kept as a binary Double, so a figure such as 0.1 is held as its nearest
        ''' Double rather than exactly, unlike the Decimal money columns below.
        ''' </summary>
        Public Property DiscountPercent() As Double
            Get
                Return CType(Me(Me.m_dtTransactionHold.DiscountPercentColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtTransactionHold.DiscountPercentColumn) = value
            End Set
        End Property

        Public Property Taxable() As Boolean
            Get
                ' Visual Basic Boolean conversion also accepts numbers, so a stored 0 reads as
                ' False and any other number reads as True.
                Return CType(Me(Me.m_dtTransactionHold.TaxableColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtTransactionHold.TaxableColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' No null test exists for this column, so a row whose CustomerID is DBNull throws from
        ''' this getter rather than returning 0.
        ''' </summary>
        Public Property CustomerID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.CustomerIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.CustomerIDColumn) = value
            End Set
        End Property

        Public Property DeltaDeposit() As Decimal
            Get
                ' The money columns use Decimal, so callers who add them get exact results, for
                ' example 0.10 plus 0.20 gives exactly 0.30.
                Return CType(Me(Me.m_dtTransactionHold.DeltaDepositColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHold.DeltaDepositColumn) = value
            End Set
        End Property

        Public Property DepositOverride() As Boolean
            Get
                Return CType(Me(Me.m_dtTransactionHold.DepositOverrideColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtTransactionHold.DepositOverrideColumn) = value
            End Set
        End Property

        Public Property DepositPrevious() As Decimal
            Get
                Return CType(Me(Me.m_dtTransactionHold.DepositPreviousColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHold.DepositPreviousColumn) = value
            End Set
        End Property

        Public Property PaymentsPrevious() As Decimal
            Get
                Return CType(Me(Me.m_dtTransactionHold.PaymentsPreviousColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHold.PaymentsPreviousColumn) = value
            End Set
        End Property

        Public Property TaxPrevious() As Decimal
            Get
                Return CType(Me(Me.m_dtTransactionHold.TaxPreviousColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHold.TaxPreviousColumn) = value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.SalesRepIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.SalesRepIDColumn) = value
            End Set
        End Property

        Public Property ShipToID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.ShipToIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.ShipToIDColumn) = value
            End Set
        End Property

        Public Property TransactionTime() As Date
            Get
                ' Date maps to System.DateTime, and neither the getter nor the setter applies any
                ' time-zone conversion of its own.
                Return CType(Me(Me.m_dtTransactionHold.TransactionTimeColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtTransactionHold.TransactionTimeColumn) = value
            End Set
        End Property

        Public Property ExpirationOrDueDate() As Date
            Get
                ' This uses the same Date handling as TransactionTime, and nothing here checks
                ' that the date falls after TransactionTime.
                Return CType(Me(Me.m_dtTransactionHold.ExpirationOrDueDateColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtTransactionHold.ExpirationOrDueDateColumn) = value
            End Set
        End Property

        Public Property ReturnMode() As Boolean
            Get
                Return CType(Me(Me.m_dtTransactionHold.ReturnModeColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtTransactionHold.ReturnModeColumn) = value
            End Set
        End Property

        Public Property ReferenceNumber() As String
            Get
                ' A string column like the others, so a DBNull reference number raises
                ' InvalidCastException here rather than coming back as Nothing.
                Return CType(Me(Me.m_dtTransactionHold.ReferenceNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHold.ReferenceNumberColumn) = value
            End Set
        End Property

        Public Property ShippingChargePurchased() As Decimal
            Get
                Return CType(Me(Me.m_dtTransactionHold.ShippingChargePurchasedColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTransactionHold.ShippingChargePurchasedColumn) = value
            End Set
        End Property

        Public Property ShippingChargeOverride() As Boolean
            Get
                Return CType(Me(Me.m_dtTransactionHold.ShippingChargeOverrideColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtTransactionHold.ShippingChargeOverrideColumn) = value
            End Set
        End Property

        Public Property ShippingServiceID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.ShippingServiceIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.ShippingServiceIDColumn) = value
            End Set
        End Property

        Public Property ShippingTrackingNumber() As String
            Get
                Return CType(Me(Me.m_dtTransactionHold.ShippingTrackingNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHold.ShippingTrackingNumberColumn) = value
            End Set
        End Property

        Public Property ShippingNotes() As String
            Get
                Return CType(Me(Me.m_dtTransactionHold.ShippingNotesColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTransactionHold.ShippingNotesColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' Unlike the other columns, this read is guarded. A DBNull value fails the
                    ' cast to Byte(), and the InvalidCastException is rethrown as
                    ' StrongTypingException with the original kept as its inner exception, so
                    ' callers should call IsDBTimeStampNull first.
                    Return CType(Me(Me.m_dtTransactionHold.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTransactionHold.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' Asks the row whether the time-stamp column holds DBNull, which is the way to read
            ' this column without triggering the exception above.
            Return Me.IsNull(Me.m_dtTransactionHold.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Stores DBNull through the normal indexer, so the change follows the same
            ' column-change path as any setter, and IsDBTimeStampNull returns True afterwards.
            Me(Me.m_dtTransactionHold.DBTimeStampColumn) = System.Convert.DBNull
        End Sub


        Public Property ReasonCodeID() As Integer
            Get
                ' Reason-code reads have no null helper either, so a missing code must be
                ' represented by a stored number rather than DBNull if callers are to read it
                ' back.
                Return CType(Me(Me.m_dtTransactionHold.ReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.ReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property ExchangeID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.ExchangeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.ExchangeIDColumn) = value
            End Set
        End Property

        Public Property ChannelType() As Integer
            Get
                ' Returned as a plain Integer, and nothing here limits it to a set of allowed
                ' values.
                Return CType(Me(Me.m_dtTransactionHold.ChannelTypeColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.ChannelTypeColumn) = value
            End Set
        End Property

        Public Property DefaultDiscountReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.DefaultDiscountReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.DefaultDiscountReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property DefaultReturnReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.DefaultReturnReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.DefaultReturnReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property DefaultTaxChangeReasonCodeID() As Integer
            Get
                Return CType(Me(Me.m_dtTransactionHold.DefaultTaxChangeReasonCodeIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.DefaultTaxChangeReasonCodeIDColumn) = value
            End Set
        End Property

        Public Property BatchNumber() As Integer
            Get
                ' The Integer conversion matches RecallID, so a batch number outside the Integer
                ' range throws OverflowException on read.
                Return CType(Me(Me.m_dtTransactionHold.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTransactionHold.BatchNumberColumn) = value
            End Set
        End Property

        Public Property SyncGuid() As Guid
            Get
                ' CType to Guid unboxes the stored value. A Guid in the column reads back
                ' unchanged, while DBNull or a string form of a Guid is not converted and raises
                ' InvalidCastException.
                Return CType(Me(Me.m_dtTransactionHold.SyncGuidColumn), Guid)
            End Get
            Set(ByVal value As Guid)
                Me(Me.m_dtTransactionHold.SyncGuidColumn) = value
            End Set
        End Property
    End Class

#Region " clsDtTransactionHoldRowChangeEvent "
    ''' <summary>
    ''' Carries a row and the action performed on it to row-change handlers. Both are fixed in the
    ''' constructor and exposed read-only, so a handler cannot replace the row it was given.
    ''' </summary>
    Friend Class clsDtTransactionHoldRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Assigned only in the constructor, and no member of this class reassigns either field.
        ''' </summary>
        Private eventRow As clsDrTransactionHold
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Accepts any row and action without checking them, so a Nothing row is passed on to
        ''' handlers as Nothing.
        ''' </summary>
        Public Sub New(ByVal row As clsDrTransactionHold, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrTransactionHold
            Get
                ' Returns the same row object the event was built with, so a handler that changes
                ' its columns changes the table's row itself.
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                ' DataRowAction tells which kind of change happened, such as Add, Change or
                ' Delete, so a single handler can branch on it.
                Return Me.eventAction
            End Get
        End Property
    End Class
#End Region

End Class
