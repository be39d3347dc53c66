' Wraps an item table's rows in typed accessors: each property of the nested row class reads or
' writes one cell of the DataRow, using the column objects exposed by m_dtItem. The event-args
' class pairs such a row with the DataRowAction that was applied to it, for row-change
' notifications. Getters convert the stored object with CType. For nullable columns the cast is
' wrapped so that an InvalidCastException surfaces as StrongTypingException, and matching IsXNull
' and SetXNull methods let callers test for DBNull before reading or store it. Setters write
' through the DataRow indexer, so DataRow's change tracking and column rules apply to every
' assignment.
Partial Friend NotInheritable Class clsDbItem

	''' <summary>
	''' Both values are fixed in the constructor and exposed read-only, so every handler given the
	''' same instance sees the same row and action.
	''' </summary>
	Friend Class clsDtItemRowChangeEventArgs
		Inherits EventArgs

		''' <summary>
		''' Holds a reference to the row object itself, so reading its properties in a handler
		''' returns the row's current cell values, not values captured when the event was raised.
		''' </summary>
		Private eventRow As clsDrItem
		Private eventAction As DataRowAction

		''' <summary>
		''' Neither argument is checked, so a Nothing row is stored and later returned from Row
		''' unchanged.
		''' </summary>
		Public Sub New(ByVal row As clsDrItem, ByVal action As DataRowAction)
			Me.eventRow = row
			Me.eventAction = action
		End Sub

		''' <summary>
		''' Returns the row that changed, typed as the item row so handlers can use its typed
		''' properties without a cast.
		''' </summary>
		Public ReadOnly Property Row() As clsDrItem
			Get
				Return Me.eventRow
			End Get
		End Property

		''' <summary>
		''' DataRowAction tells handlers what happened to Row, such as Add, Change, Delete or
		''' Commit.
		''' </summary>
		Public ReadOnly Property Action() As DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class

	Partial Friend Class clsDrItem
		Inherits DataRow

        ''' <summary>
        ''' Each accessor indexes the row by the DataColumn object from m_dtItem, not by column
        ''' name. This avoids a name lookup on every access and keeps working if the column's
        ''' caption changes.
        ''' </summary>
        Public Property PriceA() As Decimal
            Get
                ' CType from Object goes through the Visual Basic runtime conversion, so a boxed
                ' Double 1.5 would come back as 1.5D. A DBNull cell throws InvalidCastException
                ' here, because price columns have no null guard.
                Return CType(Me(Me.m_dtItem.PriceAColumn), Decimal)
            End Get
            Set(value As Decimal)
                ' Assigning through the indexer raises the table's column-changing and
                ' column-changed events. Outside BeginEdit it also moves an Unchanged row to
                ' Modified. The DataColumn converts the value or rejects it according to its
                ' DataType.
                Me(Me.m_dtItem.PriceAColumn) = value
            End Set
        End Property

        Public Property PriceB() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.PriceBColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.PriceBColumn) = value
            End Set
        End Property

        Public Property PriceC() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.PriceCColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.PriceCColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the sale dates that follow, SalePrice has no IsNull or SetNull pair, so callers
        ''' must not expect DBNull in this column.
        ''' </summary>
        Public Property SalePrice() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.SalePriceColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.SalePriceColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable date pattern: read this property only after IsSaleStartDateNull returns False.
        ''' Otherwise a DBNull cell makes the getter throw.
        ''' </summary>
        Public Property SaleStartDate() As Date
            Get
                Try
                    ' Converting DBNull to Date fails with InvalidCastException, which the Catch
                    ' below turns into the typed-dataset exception.
                    Return CType(Me(Me.m_dtItem.SaleStartDateColumn), Date)
                Catch e As InvalidCastException
                    ' The caught exception is passed as the inner exception, so its stack trace
                    ' stays available to whoever handles StrongTypingException.
                    Throw New StrongTypingException("The value for column 'SaleStartDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.SaleStartDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Tests the cell with the column object. For example, after SetSaleStartDateNull this
        ''' returns True, and reading SaleStartDate would then throw StrongTypingException.
        ''' </summary>
        Public Function IsSaleStartDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.SaleStartDateColumn)
        End Function

        Public Sub SetSaleStartDateNull()
            ' Convert.DBNull is DBNull.Value. Storing it marks the cell as null for IsNull and for
            ' database updates, which an unset Date default would not do.
            Me(Me.m_dtItem.SaleStartDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as SaleStartDate. The two dates are stored independently, and nothing here
        ''' checks that the end date falls after the start date.
        ''' </summary>
        Public Property SaleEndDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItem.SaleEndDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'SaleEndDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.SaleEndDateColumn) = value
            End Set
        End Property

        Public Function IsSaleEndDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.SaleEndDateColumn)
        End Function

        Public Sub SetSaleEndDateNull()
            Me(Me.m_dtItem.SaleEndDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Reading uses the runtime Int32 conversion, so a wider stored number outside the Int32
        ''' range raises OverflowException instead of being truncated.
        ''' </summary>
        Public Property QuantityDiscountID() As Int32
            Get
                Return CType(Me(Me.m_dtItem.QuantityDiscountIDColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.QuantityDiscountIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Declared as Integer, which is the same type as the Int32 used by its neighbours.
        ''' </summary>
        Public Property TaxID() As Integer
            Get
                Return CType(Me(Me.m_dtItem.TaxIDColumn), Integer)
            End Get
            Set(value As Integer)
                Me(Me.m_dtItem.TaxIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Int16 range is -32768 to 32767. Should the cell ever hold 40000 as a wider boxed type,
        ''' the conversion would raise OverflowException.
        ''' </summary>
        Public Property ItemType() As Int16
            Get
                Return CType(Me(Me.m_dtItem.ItemTypeColumn), Int16)
            End Get
            Set(value As Int16)
                Me(Me.m_dtItem.ItemTypeColumn) = value
            End Set
        End Property

        Public Property Cost() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.CostColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.CostColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Quantities are Double while prices and costs are Decimal. Arithmetic that mixes them
        ''' needs an explicit conversion, and Double sums can carry binary rounding, for example 0.1
        ''' + 0.2 giving 0.30000000000000004.
        ''' </summary>
        Public Property Quantity() As System.Double
            Get
                Return CType(Me(Me.m_dtItem.QuantityColumn), Double)
            End Get
            Set(value As System.Double)
                Me(Me.m_dtItem.QuantityColumn) = value
            End Set
        End Property

        Public Property ReorderPoint() As System.Double
            Get
                Return CType(Me(Me.m_dtItem.ReorderPointColumn), Double)
            End Get
            Set(value As System.Double)
                Me(Me.m_dtItem.ReorderPointColumn) = value
            End Set
        End Property

        Public Property RestockLevel() As System.Double
            Get
                Return CType(Me(Me.m_dtItem.RestockLevelColumn), Double)
            End Get
            Set(value As System.Double)
                Me(Me.m_dtItem.RestockLevelColumn) = value
            End Set
        End Property

        Public Property TareWeight() As System.Double
            Get
                Return CType(Me(Me.m_dtItem.TareWeightColumn), Double)
            End Get
            Set(value As System.Double)
                Me(Me.m_dtItem.TareWeightColumn) = value
            End Set
        End Property

        Public Property SupplierID() As Int32
            Get
                Return CType(Me(Me.m_dtItem.SupplierIDColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.SupplierIDColumn) = value
            End Set
        End Property

        Public Property TagAlongItem() As Int32
            Get
                Return CType(Me(Me.m_dtItem.TagAlongItemColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.TagAlongItemColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' TagAlongQuantity and ParentQuantity pair a Double amount with the Int32 reference in the
        ''' property before each of them.
        ''' </summary>
        Public Property TagAlongQuantity() As Double
            Get
                Return CType(Me(Me.m_dtItem.TagAlongQuantityColumn), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtItem.TagAlongQuantityColumn) = value
            End Set
        End Property

        Public Property ParentItem() As Int32
            Get
                Return CType(Me(Me.m_dtItem.ParentItemColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.ParentItemColumn) = value
            End Set
        End Property

        Public Property ParentQuantity() As Double
            Get
                Return CType(Me(Me.m_dtItem.ParentQuantityColumn), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtItem.ParentQuantityColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same Int16 conversion and range limits as ItemType.
        ''' </summary>
        Public Property BarcodeFormat() As Int16
            Get
                Return CType(Me(Me.m_dtItem.BarcodeFormatColumn), Int16)
            End Get
            Set(value As Int16)
                Me(Me.m_dtItem.BarcodeFormatColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' PriceLowerBound and PriceUpperBound are stored independently, and nothing in these
        ''' accessors checks that the lower bound is at most the upper bound.
        ''' </summary>
        Public Property PriceLowerBound() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.PriceLowerBoundColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.PriceLowerBoundColumn) = value
            End Set
        End Property

        Public Property PriceUpperBound() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.PriceUpperBoundColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.PriceUpperBoundColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' This string getter has no Try block, so a failed conversion propagates as the raw
        ''' exception instead of StrongTypingException.
        ''' </summary>
        Public Property PictureName() As String
            Get
                Return CType(Me(Me.m_dtItem.PictureNameColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.PictureNameColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable like the sale dates. Check IsLastSoldNull before reading, and use
        ''' SetLastSoldNull rather than assigning a placeholder date.
        ''' </summary>
        Public Property LastSold() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItem.LastSoldColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastSold' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.LastSoldColumn) = value
            End Set
        End Property

        Public Function IsLastSoldNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.LastSoldColumn)
        End Function

        Public Sub SetLastSoldNull()
            Me(Me.m_dtItem.LastSoldColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' ExtendedDescription and the three SubDescription properties share the same unguarded
        ''' string pattern, with no null helpers.
        ''' </summary>
        Public Property ExtendedDescription() As String
            Get
                Return CType(Me(Me.m_dtItem.ExtendedDescriptionColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.ExtendedDescriptionColumn) = value
            End Set
        End Property

        Public Property SubDescription1() As String
            Get
                Return CType(Me(Me.m_dtItem.SubDescription1Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.SubDescription1Column) = value
            End Set
        End Property

        Public Property SubDescription2() As String
            Get
                Return CType(Me(Me.m_dtItem.SubDescription2Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.SubDescription2Column) = value
            End Set
        End Property

        Public Property SubDescription3() As String
            Get
                Return CType(Me(Me.m_dtItem.SubDescription3Column), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.SubDescription3Column) = value
            End Set
        End Property

        Public Property UnitOfMeasure() As String
            Get
                Return CType(Me(Me.m_dtItem.UnitOfMeasureColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.UnitOfMeasureColumn) = value
            End Set
        End Property

        Public Property SubCategoryID() As Int32
            Get
                Return CType(Me(Me.m_dtItem.SubCategoryIDColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.SubCategoryIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The runtime Boolean conversion maps a boxed number to False only when it is zero, so a
        ''' stored 0 reads as False and a 1 or -1 reads as True.
        ''' </summary>
        Public Property QuantityEntryNotAllowed() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.QuantityEntryNotAllowedColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.QuantityEntryNotAllowedColumn) = value
            End Set
        End Property

        Public Property PriceMustBeEntered() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.PriceMustBeEnteredColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.PriceMustBeEnteredColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' BlockSalesReason is a plain string with no null helpers, while the date and flag
        ''' properties that follow have their own null handling.
        ''' </summary>
        Public Property BlockSalesReason() As String
            Get
                Return CType(Me(Me.m_dtItem.BlockSalesReasonColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.BlockSalesReasonColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' BlockSalesAfterDate and BlockSalesBeforeDate are separately nullable. A caller comparing
        ''' against either one must test its own IsNull method first.
        ''' </summary>
        Public Property BlockSalesAfterDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItem.BlockSalesAfterDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'BlockSalesAfterDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.BlockSalesAfterDateColumn) = value
            End Set
        End Property

        Public Function IsBlockSalesAfterDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.BlockSalesAfterDateColumn)
        End Function

        Public Sub SetBlockSalesAfterDateNull()
            Me(Me.m_dtItem.BlockSalesAfterDateColumn) = System.Convert.DBNull
        End Sub

        Public Property Weight() As Double
            Get
                Return CType(Me(Me.m_dtItem.WeightColumn), Double)
            End Get
            Set(value As Double)
                Me(Me.m_dtItem.WeightColumn) = value
            End Set
        End Property

        Public Property Taxable() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.TaxableColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.TaxableColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The getter casts the stored object to a Byte array, so a DBNull cell fails the cast and
        ''' is reported as StrongTypingException.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtItem.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                Me(Me.m_dtItem.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers distinguish a row that has no stored stamp value from one that has a value,
        ''' without triggering the exception in the getter.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtItem.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same guarded pattern as BlockSalesAfterDate. Both can be DBNull at once, and each is
        ''' tested separately.
        ''' </summary>
        Public Property BlockSalesBeforeDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItem.BlockSalesBeforeDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'BlockSalesBeforeDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.BlockSalesBeforeDateColumn) = value
            End Set
        End Property

        Public Function IsBlockSalesBeforeDateNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.BlockSalesBeforeDateColumn)
        End Function

        Public Sub SetBlockSalesBeforeDateNull()
            Me(Me.m_dtItem.BlockSalesBeforeDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' LastCost and ReplacementCost follow the unguarded Decimal pattern of the price
        ''' properties.
        ''' </summary>
        Public Property LastCost() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.LastCostColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.LastCostColumn) = value
            End Set
        End Property

        Public Property ReplacementCost() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.ReplacementCostColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.ReplacementCostColumn) = value
            End Set
        End Property

        Public Property WebItem() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.WebItemColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.WebItemColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' BlockSalesType and BlockSalesScheduleID are plain Int32 values. Their meaning is not
        ''' interpreted anywhere in this class.
        ''' </summary>
        Public Property BlockSalesType() As Int32
            Get
                Return CType(Me(Me.m_dtItem.BlockSalesTypeColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.BlockSalesTypeColumn) = value
            End Set
        End Property

        Public Property BlockSalesScheduleID() As Int32
            Get
                Return CType(Me(Me.m_dtItem.BlockSalesScheduleIDColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.BlockSalesScheduleIDColumn) = value
            End Set
        End Property

        Public Property SaleType() As Int32
            Get
                Return CType(Me(Me.m_dtItem.SaleTypeColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.SaleTypeColumn) = value
            End Set
        End Property

        Public Property SaleScheduleID() As Int32
            Get
                Return CType(Me(Me.m_dtItem.SaleScheduleIDColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.SaleScheduleIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Consignment, Inactive and DoNotOrder have no null helpers, so each must hold True or
        ''' False in the table.
        ''' </summary>
        Public Property Consignment() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.ConsignmentColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.ConsignmentColumn) = value
            End Set
        End Property

        Public Property Inactive() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.InactiveColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.InactiveColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable date. Check IsLastCountedNull before reading.
        ''' </summary>
        Public Property LastCounted() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtItem.LastCountedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastCounted' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.LastCountedColumn) = value
            End Set
        End Property

        Public Function IsLastCountedNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.LastCountedColumn)
        End Function

        Public Sub SetLastCountedNull()
            Me(Me.m_dtItem.LastCountedColumn) = System.Convert.DBNull
        End Sub

        Public Property DoNotOrder() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.DoNotOrderColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.DoNotOrderColumn) = value
            End Set
        End Property

        Public Property MSRP() As Decimal
            Get
                Return CType(Me(Me.m_dtItem.MSRPColumn), Decimal)
            End Get
            Set(value As Decimal)
                Me(Me.m_dtItem.MSRPColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DateCreated has no Try block and no IsNull pair, so a DBNull cell surfaces as a raw
        ''' InvalidCastException.
        ''' </summary>
        Public Property DateCreated() As Date
            Get
                Return CType(Me(Me.m_dtItem.DateCreatedColumn), Date)
            End Get
            Set(value As Date)
                Me(Me.m_dtItem.DateCreatedColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Content and UsuallyShip are unguarded strings, in contrast with NumberFormat below.
        ''' </summary>
        Public Property Content() As String
            Get
                Return CType(Me(Me.m_dtItem.ContentColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.ContentColumn) = value
            End Set
        End Property

        Public Property UsuallyShip() As String
            Get
                Return CType(Me(Me.m_dtItem.UsuallyShipColumn), String)
            End Get
            Set(value As String)
                Me(Me.m_dtItem.UsuallyShipColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' NumberFormat is the string property here that carries the full nullable pattern: a
        ''' guarded getter plus IsNumberFormatNull and SetNumberFormatNull.
        ''' </summary>
        Public Property NumberFormat() As String
            Get
                Try
                    Return CType(Me(Me.m_dtItem.NumberFormatColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'NumberFormat' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.m_dtItem.NumberFormatColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Call this before reading NumberFormat, so the DBNull case is handled without catching
        ''' StrongTypingException.
        ''' </summary>
        Public Function IsNumberFormatNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.NumberFormatColumn)
        End Function

        Public Sub SetNumberFormatNull()
            Me(Me.m_dtItem.NumberFormatColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' This flag can be in three states, True, False or DBNull. Callers should test
        ''' IsItemCannotBeRetNull first instead of treating a missing value as False.
        ''' </summary>
        Public Property ItemCannotBeRet() As Boolean
            Get
                Try
                    Return CType(Me(Me.m_dtItem.ItemCannotBeRetColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ItemCannotBeRet' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.ItemCannotBeRetColumn) = value
            End Set
        End Property

        Public Function IsItemCannotBeRetNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.ItemCannotBeRetColumn)
        End Function

        Public Sub SetItemCannotBeRetNull()
            Me(Me.m_dtItem.ItemCannotBeRetColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Three-state flag like ItemCannotBeRet, with its own independent null state.
        ''' </summary>
        Public Property ItemCannotBeSold() As Boolean
            Get
                Try
                    Return CType(Me(Me.m_dtItem.ItemCannotBeSoldColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ItemCannotBeSold' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.ItemCannotBeSoldColumn) = value
            End Set
        End Property

        Public Function IsItemCannotBeSoldNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.ItemCannotBeSoldColumn)
        End Function

        Public Sub SetItemCannotBeSoldNull()
            Me(Me.m_dtItem.ItemCannotBeSoldColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The doubled prefix in IsIsAutogeneratedNull comes from adding the Is...Null wrapper
        ''' around a property that is itself named IsAutogenerated.
        ''' </summary>
        Public Property IsAutogenerated() As Boolean
            Get
                Try
                    Return CType(Me(Me.m_dtItem.IsAutogeneratedColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'IsAutogenerated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.IsAutogeneratedColumn) = value
            End Set
        End Property

        Public Function IsIsAutogeneratedNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.IsAutogeneratedColumn)
        End Function

        Public Sub SetIsAutogeneratedNull()
            Me(Me.m_dtItem.IsAutogeneratedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Unlike the neighbouring flags, IsGlobalvoucher is not guarded and has no null helpers.
        ''' </summary>
        Public Property IsGlobalvoucher() As Boolean
            Get
                Return CType(Me(Me.m_dtItem.IsGlobalvoucherColumn), Boolean)
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.IsGlobalvoucherColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Three-state flag. Check IsDeleteZeroBalanceEntryNull before reading.
        ''' </summary>
        Public Property DeleteZeroBalanceEntry() As Boolean
            Get
                Try
                    Return CType(Me(Me.m_dtItem.DeleteZeroBalanceEntryColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DeleteZeroBalanceEntry' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.m_dtItem.DeleteZeroBalanceEntryColumn) = value
            End Set
        End Property

        Public Function IsDeleteZeroBalanceEntryNull() As Boolean
            Return Me.IsNull(Me.m_dtItem.DeleteZeroBalanceEntryColumn)
        End Function

        Public Sub SetDeleteZeroBalanceEntryNull()
            Me(Me.m_dtItem.DeleteZeroBalanceEntryColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Plain Int32 reference with the same overflow behaviour as the other Int32 properties.
        ''' </summary>
        Public Property TenderID() As Int32
            Get
                Return CType(Me(Me.m_dtItem.TenderIDColumn), Int32)
            End Get
            Set(value As Int32)
                Me(Me.m_dtItem.TenderIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Converting Object to the Guid structure unboxes the value. A DBNull cell fails with
        ''' InvalidCastException, and this getter does not wrap that error.
        ''' </summary>
        Public Property SyncGuid() As Guid
            Get
                Return CType(Me(Me.m_dtItem.SyncGuidColumn), Guid)
            End Get
            Set(value As Guid)
                Me(Me.m_dtItem.SyncGuidColumn) = value
            End Set
        End Property

    End Class

End Class
