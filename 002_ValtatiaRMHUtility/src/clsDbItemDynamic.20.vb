' Exposes one row of an item-dynamics table as typed properties, reading and writing each field
' through the row's own indexer with the column objects held by m_dtItemDynamic. Nullable fields
' follow a fixed trio: a getter that turns the cast failure on DBNull into a
' StrongTypingException, an IsXNull test for callers to check first, and a SetXNull that stores
' DBNull. The other fields, mostly prices, costs and snapshot values, have only a plain getter and
' setter, so a DBNull in one of them surfaces as a raw InvalidCastException. A nested event-args
' class carries a typed row and its DataRowAction for row-change notifications.
Partial Friend NotInheritable Class clsDbItemDynamic

    Partial Friend Class clsDrItemDynamic
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Reorder threshold stored as Double. The getter succeeds only when the cell holds a
        ''' value, so code that may meet an empty cell should test IsReorderPointNull first. Setting
        ''' 5 and reading back gives 5.0, and IsReorderPointNull then returns False.
        ''' </summary>
        Public Property ReorderPoint() As Double
            Get
                ' CType from DBNull to Double throws InvalidCastException; catching it here lets
                ' the row report the empty column by name instead of a bare cast error.
                Try
                    Return CType(Me(Me.m_dtItemDynamic.ReorderPointColumn), Double)
                Catch e As InvalidCastException
                    ' The caught cast exception becomes the inner exception, so the underlying
                    ' failure stays visible. The message names the column and a table called
                    ' dtDataTable, whatever the real table is named.
                    Throw New System.Data.StrongTypingException("The value for column 'ReorderPoint' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                ' Writing through the DataRow indexer lets ADO.NET check the value against the
                ' column's DataType and raise the column-changing events. For a row already
                ' attached to a table, it also moves the row state from Unchanged to Modified
                ' until AcceptChanges.
                Me(Me.m_dtItemDynamic.ReorderPointColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DataRow.IsNull is true only for DBNull, so a stored 0 returns False here and the getter
        ''' returns 0.0.
        ''' </summary>
        Public Function IsReorderPointNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.ReorderPointColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is the same object as DBNull.Value. After this call the ReorderPoint
        ''' getter throws StrongTypingException until a number is written again.
        ''' </summary>
        Public Sub SetReorderPointNull()
            Me(Me.m_dtItemDynamic.ReorderPointColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same nullable pattern as ReorderPoint, but for the restock quantity; the two
        ''' are separate columns and neither is checked against the other.
        ''' </summary>
        Public Property RestockLevel() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.RestockLevelColumn), Double)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'RestockLevel' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.RestockLevelColumn) = value
            End Set
        End Property

        Public Function IsRestockLevelNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.RestockLevelColumn)
        End Function

        Public Sub SetRestockLevelNull()
            Me(Me.m_dtItemDynamic.RestockLevelColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CType of DBNull to Date fails the same way as the numeric casts, so this Date getter
        ''' needs the same Try block.
        ''' </summary>
        Public Property LastReceived() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.LastReceivedColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'LastReceived' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.LastReceivedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' There is no fallback value such as Date.MinValue. An empty LastReceived cell either
        ''' throws on read or must be detected with this test.
        ''' </summary>
        Public Function IsLastReceivedNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.LastReceivedColumn)
        End Function

        Public Sub SetLastReceivedNull()
            Me(Me.m_dtItemDynamic.LastReceivedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Nullable Date for the last sale, with the same throw-on-DBNull getter and
        ''' IsLastSoldNull/SetLastSoldNull pair as LastReceived.
        ''' </summary>
        Public Property LastSold() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.LastSoldColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'LastSold' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.LastSoldColumn) = value
            End Set
        End Property

        Public Function IsLastSoldNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.LastSoldColumn)
        End Function

        Public Sub SetLastSoldNull()
            Me(Me.m_dtItemDynamic.LastSoldColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' First of four independent nullable Double columns: this one, SnapShotQuantityCommitted,
        ''' DeltaQuantity and DeltaQuantityCommitted. No property here computes one of them from
        ''' another.
        ''' </summary>
        Public Property SnapShotQuantity() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SnapShotQuantityColumn), Double)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SnapShotQuantity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.SnapShotQuantityColumn) = value
            End Set
        End Property

        Public Function IsSnapShotQuantityNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SnapShotQuantityColumn)
        End Function

        Public Sub SetSnapShotQuantityNull()
            Me(Me.m_dtItemDynamic.SnapShotQuantityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Nullable companion to SnapShotQuantity. Clearing one of the two with its SetNull method
        ''' leaves the other untouched.
        ''' </summary>
        Public Property SnapShotQuantityCommitted() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SnapShotQuantityCommittedColumn), Double)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SnapShotQuantityCommitted' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.SnapShotQuantityCommittedColumn) = value
            End Set
        End Property

        Public Function IsSnapShotQuantityCommittedNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SnapShotQuantityCommittedColumn)
        End Function

        Public Sub SetSnapShotQuantityCommittedNull()
            Me(Me.m_dtItemDynamic.SnapShotQuantityCommittedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Stored rather than derived. Setting SnapShotQuantity does not change this value, so
        ''' whatever fills the row must write it explicitly.
        ''' </summary>
        Public Property DeltaQuantity() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.DeltaQuantityColumn), Double)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DeltaQuantity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.DeltaQuantityColumn) = value
            End Set
        End Property

        Public Function IsDeltaQuantityNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.DeltaQuantityColumn)
        End Function

        Public Sub SetDeltaQuantityNull()
            Me(Me.m_dtItemDynamic.DeltaQuantityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Independent of DeltaQuantity. A row can hold a value here while DeltaQuantity is DBNull,
        ''' or the reverse.
        ''' </summary>
        Public Property DeltaQuantityCommitted() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.DeltaQuantityCommittedColumn), Double)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DeltaQuantityCommitted' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.DeltaQuantityCommittedColumn) = value
            End Set
        End Property

        Public Function IsDeltaQuantityCommittedNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.DeltaQuantityCommittedColumn)
        End Function

        Public Sub SetDeltaQuantityCommittedNull()
            Me(Me.m_dtItemDynamic.DeltaQuantityCommittedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Nullable Date for the snapshot moment. As with the other Date getters, an empty cell
        ''' raises StrongTypingException rather than returning a default.
        ''' </summary>
        Public Property SnapShotTime() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SnapShotTimeColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SnapShotTime' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.SnapShotTimeColumn) = value
            End Set
        End Property

        Public Function IsSnapShotTimeNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SnapShotTimeColumn)
        End Function

        Public Sub SetSnapShotTimeNull()
            Me(Me.m_dtItemDynamic.SnapShotTimeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Byte-array column. CType to Byte() from DBNull throws InvalidCastException like the
        ''' other types, so the same wrapping applies.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtItemDynamic.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers detect an empty DBTimeStamp before the getter would throw.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtItemDynamic.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' No Try block and no null helpers. If this cell ever holds DBNull, the getter throws a
        ''' plain InvalidCastException rather than StrongTypingException, so readers assume the
        ''' column always has a value.
        ''' </summary>
        Public Property SnapShotPrice() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotPriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotPriceColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' SnapShotPriceA, B and C are three independent Decimal columns, each with the same
        ''' unguarded getter as SnapShotPrice.
        ''' </summary>
        Public Property SnapShotPriceA() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotPriceAColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotPriceAColumn) = value
            End Set
        End Property
        Public Property SnapShotPriceB() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotPriceBColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotPriceBColumn) = value
            End Set
        End Property
        Public Property SnapShotPriceC() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotPriceCColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotPriceCColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Not nullable, unlike its start and end dates below. A sale window can be empty while
        ''' this price must still hold a Decimal.
        ''' </summary>
        Public Property SnapShotSalePrice() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotSalePriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotSalePriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable, so an absent sale start is stored as DBNull and reported through
        ''' IsSnapShotSaleStartDateNull.
        ''' </summary>
        Public Property SnapShotSaleStartDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SnapShotSaleStartDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SnapShotSaleStartDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.SnapShotSaleStartDateColumn) = value
            End Set
        End Property

        Public Function IsSnapShotSaleStartDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SnapShotSaleStartDateColumn)
        End Function

        Public Sub SetSnapShotSaleStartDateNull()
            Me(Me.m_dtItemDynamic.SnapShotSaleStartDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The row never compares this with SnapShotSaleStartDate. An end before the start is
        ''' stored as given.
        ''' </summary>
        Public Property SnapShotSaleEndDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SnapShotSaleEndDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SnapShotSaleEndDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.SnapShotSaleEndDateColumn) = value
            End Set
        End Property

        Public Function IsSnapShotSaleEndDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SnapShotSaleEndDateColumn)
        End Function

        Public Sub SetSnapShotSaleEndDateNull()
            Me(Me.m_dtItemDynamic.SnapShotSaleEndDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' SnapShotCost, SnapShotLastCost and SnapShotReplacementCost are separate Decimal cells
        ''' with no null guard and no arithmetic linking them.
        ''' </summary>
        Public Property SnapShotCost() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotCostColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotCostColumn) = value
            End Set
        End Property
        Public Property SnapShotLastCost() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotLastCostColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotLastCostColumn) = value
            End Set
        End Property
        Public Property SnapShotReplacementCost() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotReplacementCostColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotReplacementCostColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' No check that the lower bound stays at or below SnapShotPriceUpperBound. Whatever the
        ''' caller writes is stored.
        ''' </summary>
        Public Property SnapShotPriceLowerBound() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotPriceLowerBoundColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotPriceLowerBoundColumn) = value
            End Set
        End Property
        Public Property SnapShotPriceUpperBound() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotPriceUpperBoundColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SnapShotPriceUpperBoundColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike the live ReorderPoint, this snapshot copy has no null helpers. A DBNull here
        ''' surfaces as InvalidCastException.
        ''' </summary>
        Public Property SnapShotReorderPoint() As Double
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotReorderPointColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.SnapShotReorderPointColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Non-nullable counterpart of RestockLevel; same unguarded cast as SnapShotReorderPoint.
        ''' </summary>
        Public Property SnapShotRestockLevel() As Double
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotRestockLevelColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.SnapShotRestockLevelColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' Integer column. CType from DBNull throws InvalidCastException, so the cell must be
        ''' filled before it is read.
        ''' </summary>
        Public Property SnapShotTaxID() As Integer
            Get
                Return CType(Me(Me.m_dtItemDynamic.SnapShotTaxIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtItemDynamic.SnapShotTaxIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Live price. Setting it does not touch SnapShotPrice, so a change in price can be seen
        ''' only by comparing the two.
        ''' </summary>
        Public Property Price() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.PriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.PriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Live cost as Decimal, unguarded. Its snapshot counterpart is SnapShotCost.
        ''' </summary>
        Public Property Cost() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.CostColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.CostColumn) = value
            End Set
        End Property
        ''' <summary>
        ''' PriceLevelA, B and C pair one-to-one with SnapShotPriceA, B and C. Each pair is two
        ''' independent columns.
        ''' </summary>
        Public Property PriceLevelA() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.PriceLevelAColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.PriceLevelAColumn) = value
            End Set
        End Property
        Public Property PriceLevelB() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.PriceLevelBColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.PriceLevelBColumn) = value
            End Set
        End Property
        Public Property PriceLevelC() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.PriceLevelCColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.PriceLevelCColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Plain Decimal with no null handling and no relation to Price enforced here.
        ''' </summary>
        Public Property MSRP() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.MSRPColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.MSRPColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Non-nullable even though SaleStartDate and SaleEndDate are nullable, so a row without a
        ''' sale still needs a Decimal here.
        ''' </summary>
        Public Property SalePrice() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.SalePriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.SalePriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable sale start; check IsSaleStartDateNull before reading to avoid
        ''' StrongTypingException.
        ''' </summary>
        Public Property SaleStartDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SaleStartDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SaleStartDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.SaleStartDateColumn) = value
            End Set
        End Property

        Public Function IsSaleStartDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SaleStartDateColumn)
        End Function

        Public Sub SetSaleStartDateNull()
            Me(Me.m_dtItemDynamic.SaleStartDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Nullable sale end. As with the snapshot dates, nothing here checks that it falls after
        ''' SaleStartDate.
        ''' </summary>
        Public Property SaleEndDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItemDynamic.SaleEndDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("The value for column 'SaleEndDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtItemDynamic.SaleEndDateColumn) = value
            End Set
        End Property

        Public Function IsSaleEndDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItemDynamic.SaleEndDateColumn)
        End Function

        Public Sub SetSaleEndDateNull()
            Me(Me.m_dtItemDynamic.SaleEndDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal bound with no null guard. Like SnapShotPriceLowerBound, it is not compared with
        ''' UpperBound.
        ''' </summary>
        Public Property LowerBound() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.LowerBoundColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.LowerBoundColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unguarded Decimal; a DBNull cell makes the getter throw InvalidCastException.
        ''' </summary>
        Public Property UpperBound() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.UpperBoundColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.UpperBoundColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal price paired with BuydownQuantity below. The row stores both without relating
        ''' them.
        ''' </summary>
        Public Property BuydownPrice() As Decimal
            Get
                Return CType(Me(Me.m_dtItemDynamic.BuydownPriceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtItemDynamic.BuydownPriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Quantity held as Double while the matching BuydownPrice is Decimal, in line with the
        ''' other quantity columns in this row.
        ''' </summary>
        Public Property BuydownQuantity() As Double
            Get
                Return CType(Me(Me.m_dtItemDynamic.BuydownQuantityColumn), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtItemDynamic.BuydownQuantityColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CType to System.Guid fails with InvalidCastException on DBNull. No null helpers exist,
        ''' so the column is expected to hold a Guid whenever it is read.
        ''' </summary>
        Public Property SyncGuid() As System.Guid
            Get
                Return CType(Me(Me.m_dtItemDynamic.SyncGuidColumn), System.Guid)
            End Get
            Set(ByVal value As System.Guid)
                Me(Me.m_dtItemDynamic.SyncGuidColumn) = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Immutable carrier pairing a typed row with the DataRowAction (Add, Change, Delete and so on)
    ''' that triggered a row event, so handlers need not cast a plain DataRow.
    ''' </summary>
    Friend Class clsDtItemDynamicRowChangeEventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' Set once in the constructor and never reassigned.
        ''' </summary>
        Private eventRow As clsDrItemDynamic
        ''' <summary>
        ''' Recorded alongside the row so a handler can tell an addition from a change or a
        ''' deletion.
        ''' </summary>
        Private eventAction As DataRowAction
        ''' <summary>
        ''' Stores the arguments as given. A Nothing row is not rejected here and would be returned
        ''' as Nothing from Row.
        ''' </summary>
        Public Sub New(ByVal row As clsDrItemDynamic, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Read-only, so a handler cannot swap the row an event refers to.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrItemDynamic
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Returns the action captured at construction; there is no setter.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
