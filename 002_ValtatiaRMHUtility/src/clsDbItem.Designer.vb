Partial Friend NotInheritable Class clsDbItem

    Partial Friend Class clsDtItem
        Inherits Global.System.Data.TypedTableBase(Of clsDrItem)

        Private m_dcBinLocation As Global.System.Data.DataColumn

        Private m_dcBuydownPrice As Global.System.Data.DataColumn

        Private m_dcBuydownQuantity As Global.System.Data.DataColumn

        Private m_dcCommissionAmount As Global.System.Data.DataColumn

        Private m_dcCommissionMaximum As Global.System.Data.DataColumn

        Private m_dcCommissionMode As Global.System.Data.DataColumn

        Private m_dcCommissionPercentProfit As Global.System.Data.DataColumn

        Private m_dcCommissionPercentSale As Global.System.Data.DataColumn

        Private m_dcDescription As Global.System.Data.DataColumn

        Private m_dcFoodStampable As Global.System.Data.DataColumn

        Private m_dcHQID As Global.System.Data.DataColumn

        Private m_dcItemNotDiscountable As Global.System.Data.DataColumn

        Private m_dcLastReceived As Global.System.Data.DataColumn

        Private m_dcLastUpdated As Global.System.Data.DataColumn

        Private m_dcNotes As Global.System.Data.DataColumn

        Private m_dcQuantityCommitted As Global.System.Data.DataColumn

        Private m_dcSerialNumberCount As Global.System.Data.DataColumn

        Private m_dcTareWeightPercent As Global.System.Data.DataColumn

        Private m_dcID As Global.System.Data.DataColumn

        Private m_dcItemLookupCode As Global.System.Data.DataColumn

        Private m_dcDepartmentID As Global.System.Data.DataColumn

        Private m_dcCategoryID As Global.System.Data.DataColumn

        Private m_dcMessageID As Global.System.Data.DataColumn

        Private m_dcPrice As Global.System.Data.DataColumn

        Private m_dcPriceA As Global.System.Data.DataColumn

        Private m_dcPriceB As Global.System.Data.DataColumn

        Private m_dcPriceC As Global.System.Data.DataColumn

        Private m_dcSalePrice As Global.System.Data.DataColumn

        Private m_dcSaleStartDate As Global.System.Data.DataColumn

        Private m_dcSaleEndDate As Global.System.Data.DataColumn

        Private m_dcQuantityDiscountID As Global.System.Data.DataColumn

        Private m_dcTaxID As Global.System.Data.DataColumn

        Private m_dcItemType As Global.System.Data.DataColumn

        Private m_dcCost As Global.System.Data.DataColumn

        Private m_dcQuantity As Global.System.Data.DataColumn

        Private m_dcReorderPoint As Global.System.Data.DataColumn

        Private m_dcRestockLevel As Global.System.Data.DataColumn

        Private m_dcTareWeight As Global.System.Data.DataColumn

        Private m_dcSupplierID As Global.System.Data.DataColumn

        Private m_dcTagAlongItem As Global.System.Data.DataColumn

        Private m_dcTagAlongQuantity As Global.System.Data.DataColumn

        Private m_dcParentItem As Global.System.Data.DataColumn

        Private m_dcParentQuantity As Global.System.Data.DataColumn

        Private m_dcBarcodeFormat As Global.System.Data.DataColumn

        Private m_dcPriceLowerBound As Global.System.Data.DataColumn

        Private m_dcPriceUpperBound As Global.System.Data.DataColumn

        Private m_dcPictureName As Global.System.Data.DataColumn

        Private m_dcLastSold As Global.System.Data.DataColumn

        Private m_dcExtendedDescription As Global.System.Data.DataColumn

        Private m_dcSubDescription1 As Global.System.Data.DataColumn

        Private m_dcSubDescription2 As Global.System.Data.DataColumn

        Private m_dcSubDescription3 As Global.System.Data.DataColumn

        Private m_dcUnitOfMeasure As Global.System.Data.DataColumn

        Private m_dcSubCategoryID As Global.System.Data.DataColumn

        Private m_dcQuantityEntryNotAllowed As Global.System.Data.DataColumn

        Private m_dcPriceMustBeEntered As Global.System.Data.DataColumn

        Private m_dcBlockSalesReason As Global.System.Data.DataColumn

        Private m_dcBlockSalesAfterDate As Global.System.Data.DataColumn

        Private m_dcWeight As Global.System.Data.DataColumn

        Private m_dcTaxable As Global.System.Data.DataColumn

        Private m_dcDBTimeStamp As Global.System.Data.DataColumn

        Private m_dcBlockSalesBeforeDate As Global.System.Data.DataColumn

        Private m_dcLastCost As Global.System.Data.DataColumn

        Private m_dcReplacementCost As Global.System.Data.DataColumn

        Private m_dcWebItem As Global.System.Data.DataColumn

        Private m_dcBlockSalesType As Global.System.Data.DataColumn

        Private m_dcBlockSalesScheduleID As Global.System.Data.DataColumn

        Private m_dcSaleType As Global.System.Data.DataColumn

        Private m_dcSaleScheduleID As Global.System.Data.DataColumn

        Private m_dcConsignment As Global.System.Data.DataColumn

        Private m_dcInactive As Global.System.Data.DataColumn

        Private m_dcLastCounted As Global.System.Data.DataColumn

        Private m_dcDoNotOrder As Global.System.Data.DataColumn

        Private m_dcMSRP As Global.System.Data.DataColumn

        Private m_dcDateCreated As Global.System.Data.DataColumn

        Private m_dcContent As Global.System.Data.DataColumn

        Private m_dcUsuallyShip As Global.System.Data.DataColumn

        Private m_dcNumberFormat As Global.System.Data.DataColumn

        Private m_dcItemCannotBeRet As Global.System.Data.DataColumn

        Private m_dcItemCannotBeSold As Global.System.Data.DataColumn

        Private m_dcIsAutogenerated As Global.System.Data.DataColumn

        Private m_dcIsGlobalvoucher As Global.System.Data.DataColumn

        Private m_dcDeleteZeroBalanceEntry As Global.System.Data.DataColumn

        Private m_dcTenderID As Global.System.Data.DataColumn

        Private m_dcSyncGuid As Global.System.Data.DataColumn

        Public Event ItemRowChanged As ItemRowChangeEventHandler

        Public Event ItemRowDeleting As ItemRowChangeEventHandler

        Public Event ItemRowDeleted As ItemRowChangeEventHandler

        Public Overloads Sub AddItemRow(ByVal row As clsDrItem)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddItemRow(ByVal BinLocation As String, ByVal BuydownPrice As Decimal, ByVal BuydownQuantity As Double, ByVal CommissionAmount As Decimal, ByVal CommissionMaximum As Decimal, ByVal CommissionMode As Integer, ByVal CommissionPercentProfit As Single, ByVal CommissionPercentSale As Single, ByVal Description As String, ByVal FoodStampable As Boolean, ByVal HQID As Integer, ByVal ItemNotDiscountable As Boolean, ByVal LastReceived As Date, ByVal LastUpdated As Date, ByVal Notes As String, ByVal QuantityCommitted As Double, ByVal SerialNumberCount As Integer, ByVal TareWeightPercent As Double, ByVal ID As Integer, ByVal ItemLookupCode As String, ByVal DepartmentID As Integer, ByVal CategoryID As Integer, ByVal MessageID As Integer, ByVal Price As Decimal, ByVal PriceA As Decimal, ByVal PriceB As Decimal, ByVal PriceC As Decimal, ByVal SalePrice As Decimal, ByVal SaleStartDate As Date, ByVal SaleEndDate As Date, ByVal QuantityDiscountID As Integer, ByVal TaxID As Integer, ByVal ItemType As Short, ByVal Cost As Decimal, ByVal Quantity As Double, ByVal ReorderPoint As Double, ByVal RestockLevel As Double, ByVal TareWeight As Double, ByVal SupplierID As Integer, ByVal TagAlongItem As Integer, ByVal TagAlongQuantity As Double, ByVal ParentItem As Integer, ByVal ParentQuantity As Double, ByVal BarcodeFormat As Short, ByVal PriceLowerBound As Decimal, ByVal PriceUpperBound As Decimal, ByVal PictureName As String, ByVal LastSold As Date, ByVal ExtendedDescription As String, ByVal SubDescription1 As String, ByVal SubDescription2 As String, ByVal SubDescription3 As String, ByVal UnitOfMeasure As String, ByVal SubCategoryID As Integer, ByVal QuantityEntryNotAllowed As Boolean, ByVal PriceMustBeEntered As Boolean, ByVal BlockSalesReason As String, ByVal BlockSalesAfterDate As Date, ByVal Weight As Double, ByVal Taxable As Boolean, ByVal BlockSalesBeforeDate As Date, ByVal LastCost As Decimal, ByVal ReplacementCost As Decimal, ByVal WebItem As Boolean, ByVal BlockSalesType As Integer, ByVal BlockSalesScheduleID As Integer, ByVal SaleType As Integer, ByVal SaleScheduleID As Integer, ByVal Consignment As Boolean, ByVal Inactive As Boolean, ByVal LastCounted As Date, ByVal DoNotOrder As Boolean, ByVal MSRP As Decimal, ByVal DateCreated As Date, ByVal Content As String, ByVal UsuallyShip As String, ByVal NumberFormat As String, ByVal ItemCannotBeRet As Boolean, ByVal ItemCannotBeSold As Boolean, ByVal IsAutogenerated As Boolean, ByVal IsGlobalvoucher As Boolean, ByVal DeleteZeroBalanceEntry As Boolean, ByVal TenderID As Integer, ByVal SyncGuid As Global.System.Guid) As clsDrItem
            Dim rowclsDrItem As clsDrItem = CType(Me.NewRow, clsDrItem)
            Dim columnValuesArray() As Object = New Object() {BinLocation, BuydownPrice, BuydownQuantity, CommissionAmount, CommissionMaximum, CommissionMode, CommissionPercentProfit, CommissionPercentSale, Description, FoodStampable, HQID, ItemNotDiscountable, LastReceived, LastUpdated, Notes, QuantityCommitted, SerialNumberCount, TareWeightPercent, ID, ItemLookupCode, DepartmentID, CategoryID, MessageID, Price, PriceA, PriceB, PriceC, SalePrice, SaleStartDate, SaleEndDate, QuantityDiscountID, TaxID, ItemType, Cost, Quantity, ReorderPoint, RestockLevel, TareWeight, SupplierID, TagAlongItem, TagAlongQuantity, ParentItem, ParentQuantity, BarcodeFormat, PriceLowerBound, PriceUpperBound, PictureName, LastSold, ExtendedDescription, SubDescription1, SubDescription2, SubDescription3, UnitOfMeasure, SubCategoryID, QuantityEntryNotAllowed, PriceMustBeEntered, BlockSalesReason, BlockSalesAfterDate, Weight, Taxable, Nothing, BlockSalesBeforeDate, LastCost, ReplacementCost, WebItem, BlockSalesType, BlockSalesScheduleID, SaleType, SaleScheduleID, Consignment, Inactive, LastCounted, DoNotOrder, MSRP, DateCreated, Content, UsuallyShip, NumberFormat, ItemCannotBeRet, ItemCannotBeSold, IsAutogenerated, IsGlobalvoucher, DeleteZeroBalanceEntry, TenderID, SyncGuid}
            rowclsDrItem.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrItem)
            Return rowclsDrItem
        End Function

        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtItem = CType(MyBase.Clone, clsDtItem)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtItem()
        End Function

        Friend Sub InitVars()
            Me.m_dcBinLocation = MyBase.Columns("BinLocation")
            Me.m_dcBuydownPrice = MyBase.Columns("BuydownPrice")
            Me.m_dcBuydownQuantity = MyBase.Columns("BuydownQuantity")
            Me.m_dcCommissionAmount = MyBase.Columns("CommissionAmount")
            Me.m_dcCommissionMaximum = MyBase.Columns("CommissionMaximum")
            Me.m_dcCommissionMode = MyBase.Columns("CommissionMode")
            Me.m_dcCommissionPercentProfit = MyBase.Columns("CommissionPercentProfit")
            Me.m_dcCommissionPercentSale = MyBase.Columns("CommissionPercentSale")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcFoodStampable = MyBase.Columns("FoodStampable")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcItemNotDiscountable = MyBase.Columns("ItemNotDiscountable")
            Me.m_dcLastReceived = MyBase.Columns("LastReceived")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcQuantityCommitted = MyBase.Columns("QuantityCommitted")
            Me.m_dcSerialNumberCount = MyBase.Columns("SerialNumberCount")
            Me.m_dcTareWeightPercent = MyBase.Columns("TareWeightPercent")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcItemLookupCode = MyBase.Columns("ItemLookupCode")
            Me.m_dcDepartmentID = MyBase.Columns("DepartmentID")
            Me.m_dcCategoryID = MyBase.Columns("CategoryID")
            Me.m_dcMessageID = MyBase.Columns("MessageID")
            Me.m_dcPrice = MyBase.Columns("Price")
            Me.m_dcPriceA = MyBase.Columns("PriceA")
            Me.m_dcPriceB = MyBase.Columns("PriceB")
            Me.m_dcPriceC = MyBase.Columns("PriceC")
            Me.m_dcSalePrice = MyBase.Columns("SalePrice")
            Me.m_dcSaleStartDate = MyBase.Columns("SaleStartDate")
            Me.m_dcSaleEndDate = MyBase.Columns("SaleEndDate")
            Me.m_dcQuantityDiscountID = MyBase.Columns("QuantityDiscountID")
            Me.m_dcTaxID = MyBase.Columns("TaxID")
            Me.m_dcItemType = MyBase.Columns("ItemType")
            Me.m_dcCost = MyBase.Columns("Cost")
            Me.m_dcQuantity = MyBase.Columns("Quantity")
            Me.m_dcReorderPoint = MyBase.Columns("ReorderPoint")
            Me.m_dcRestockLevel = MyBase.Columns("RestockLevel")
            Me.m_dcTareWeight = MyBase.Columns("TareWeight")
            Me.m_dcSupplierID = MyBase.Columns("SupplierID")
            Me.m_dcTagAlongItem = MyBase.Columns("TagAlongItem")
            Me.m_dcTagAlongQuantity = MyBase.Columns("TagAlongQuantity")
            Me.m_dcParentItem = MyBase.Columns("ParentItem")
            Me.m_dcParentQuantity = MyBase.Columns("ParentQuantity")
            Me.m_dcBarcodeFormat = MyBase.Columns("BarcodeFormat")
            Me.m_dcPriceLowerBound = MyBase.Columns("PriceLowerBound")
            Me.m_dcPriceUpperBound = MyBase.Columns("PriceUpperBound")
            Me.m_dcPictureName = MyBase.Columns("PictureName")
            Me.m_dcLastSold = MyBase.Columns("LastSold")
            Me.m_dcExtendedDescription = MyBase.Columns("ExtendedDescription")
            Me.m_dcSubDescription1 = MyBase.Columns("SubDescription1")
            Me.m_dcSubDescription2 = MyBase.Columns("SubDescription2")
            Me.m_dcSubDescription3 = MyBase.Columns("SubDescription3")
            Me.m_dcUnitOfMeasure = MyBase.Columns("UnitOfMeasure")
            Me.m_dcSubCategoryID = MyBase.Columns("SubCategoryID")
            Me.m_dcQuantityEntryNotAllowed = MyBase.Columns("QuantityEntryNotAllowed")
            Me.m_dcPriceMustBeEntered = MyBase.Columns("PriceMustBeEntered")
            Me.m_dcBlockSalesReason = MyBase.Columns("BlockSalesReason")
            Me.m_dcBlockSalesAfterDate = MyBase.Columns("BlockSalesAfterDate")
            Me.m_dcWeight = MyBase.Columns("Weight")
            Me.m_dcTaxable = MyBase.Columns("Taxable")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcBlockSalesBeforeDate = MyBase.Columns("BlockSalesBeforeDate")
            Me.m_dcLastCost = MyBase.Columns("LastCost")
            Me.m_dcReplacementCost = MyBase.Columns("ReplacementCost")
            Me.m_dcWebItem = MyBase.Columns("WebItem")
            Me.m_dcBlockSalesType = MyBase.Columns("BlockSalesType")
            Me.m_dcBlockSalesScheduleID = MyBase.Columns("BlockSalesScheduleID")
            Me.m_dcSaleType = MyBase.Columns("SaleType")
            Me.m_dcSaleScheduleID = MyBase.Columns("SaleScheduleID")
            Me.m_dcConsignment = MyBase.Columns("Consignment")
            Me.m_dcInactive = MyBase.Columns("Inactive")
            Me.m_dcLastCounted = MyBase.Columns("LastCounted")
            Me.m_dcDoNotOrder = MyBase.Columns("DoNotOrder")
            Me.m_dcMSRP = MyBase.Columns("MSRP")
            Me.m_dcDateCreated = MyBase.Columns("DateCreated")
            Me.m_dcContent = MyBase.Columns("Content")
            Me.m_dcUsuallyShip = MyBase.Columns("UsuallyShip")
            Me.m_dcNumberFormat = MyBase.Columns("NumberFormat")
            Me.m_dcItemCannotBeRet = MyBase.Columns("ItemCannotBeRet")
            Me.m_dcItemCannotBeSold = MyBase.Columns("ItemCannotBeSold")
            Me.m_dcIsAutogenerated = MyBase.Columns("IsAutogenerated")
            Me.m_dcIsGlobalvoucher = MyBase.Columns("IsGlobalvoucher")
            Me.m_dcDeleteZeroBalanceEntry = MyBase.Columns("DeleteZeroBalanceEntry")
            Me.m_dcTenderID = MyBase.Columns("TenderID")
            Me.m_dcSyncGuid = MyBase.Columns("SyncGuid")
        End Sub

    End Class

End Class
