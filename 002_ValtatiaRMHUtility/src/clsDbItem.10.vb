Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
#If Not MOBTYPE Then
#End If

Partial Friend NotInheritable Class clsDbItem

    'Methods

    Friend Shared Sub Insert( _
                              ByVal scConnection As SqlConnection, _
                              ByVal stTransaction As SqlTransaction, _
                              ByVal strBinLocation As String, _
                              ByVal decBuydownPrice As Decimal, _
                              ByVal dblBuydownQuantity As Double, _
                              ByVal decCommissionAmount As Decimal, _
                              ByVal decCommissionMaximum As Decimal, _
                              ByVal intCommissionMode As Integer, _
                              ByVal sngCommissionPercentProfit As Single, _
                              ByVal sngCommissionPercentSale As Single, _
                              ByVal strDescription As String, _
                              ByVal blnFoodStampable As Boolean, _
                              ByVal intHQID As Integer, _
                              ByVal blnItemNotDiscountable As Boolean, _
                              ByVal dtLastReceived As Date?, _
                              ByVal dtLastUpdated As Date, _
                              ByVal strNotes As String, _
                              ByVal dblQuantityCommitted As Double, _
                              ByVal intSerialNumberCount As Integer, _
                              ByVal dblTareWeightPercent As Double, _
                              ByVal intID As Integer, _
                              ByVal strItemLookupCode As String, _
                              ByVal intDepartmentID As Integer, _
                              ByVal intCategoryID As Integer, _
                              ByVal intMessageID As Integer, _
                              ByVal decPrice As Decimal, _
                              ByVal decPriceA As Decimal, _
                              ByVal decPriceB As Decimal, _
                              ByVal decPriceC As Decimal, _
                              ByVal decSalePrice As Decimal, _
                              ByVal dtSaleStartDate As Date?, _
                              ByVal dtSaleEndDate As Date?, _
                              ByVal intQuantityDiscountID As Integer, _
                              ByVal intTaxID As Integer, _
                              ByVal shtItemType As Short, _
                              ByVal decCost As Decimal, _
                              ByVal dblQuantity As Double, _
                              ByVal dblReorderPoint As Double, _
                              ByVal dblRestockLevel As Double, _
                              ByVal dblTareWeight As Double, _
                              ByVal intSupplierID As Integer, _
                              ByVal intTagAlongItem As Integer, _
                              ByVal dblTagAlongQuantity As Double, _
                              ByVal intParentItem As Integer, _
                              ByVal dblParentQuantity As Double, _
                              ByVal shtBarcodeFormat As Short, _
                              ByVal decPriceLowerBound As Decimal, _
                              ByVal decPriceUpperBound As Decimal, _
                              ByVal strPictureName As String, _
                              ByVal dtLastSold As Date?, _
                              ByVal strExtendedDescription As String, _
                              ByVal strSubDescription1 As String, _
                              ByVal strSubDescription2 As String, _
                              ByVal strSubDescription3 As String, _
                              ByVal strUnitOfMeasure As String, _
                              ByVal intSubCategoryID As Integer, _
                              ByVal blnQuantityEntryNotAllowed As Boolean, _
                              ByVal blnPriceMustBeEntered As Boolean, _
                              ByVal strBlockSalesReason As String, _
                              ByVal dtBlockSalesAfterDate As Date?, _
                              ByVal dblWeight As Double, _
                              ByVal blnTaxable As Boolean, _
                              ByVal dtBlockSalesBeforeDate As Date?, _
                              ByVal decLastCost As Decimal, _
                              ByVal decReplacementCost As Decimal, _
                              ByVal blnWebItem As Boolean, _
                              ByVal intBlockSalesType As Integer, _
                              ByVal intBlockSalesScheduleID As Integer, _
                              ByVal intSaleType As Integer, _
                              ByVal intSaleScheduleID As Integer, _
                              ByVal blnConsignment As Boolean, _
                              ByVal blnInactive As Boolean, _
                              ByVal dtLastCounted As Date?, _
                              ByVal blnDoNotOrder As Boolean, _
                              ByVal decMSRP As Decimal, _
                              ByVal dtDateCreated As Date, _
                              ByVal strContent As String, _
                              ByVal strUsuallyShip As String, _
                              ByVal strNumberFormat As String, _
                              ByVal blnItemCannotBeRet As Boolean?, _
                              ByVal blnItemCannotBeSold As Boolean?, _
                              ByVal blnIsAutogenerated As Boolean?, _
                              ByVal blnIsGlobalvoucher As Boolean, _
                              ByVal blnDeleteZeroBalanceEntry As Boolean?, _
                              ByVal intTenderID As Integer, _
                              ByVal guidSyncGuid As Guid)

        ' Adds one row to the Item table using the caller's open connection and transaction.
        ' Nothing here commits, rolls back or closes anything, so the caller decides what happens
        ' after a failure. Every failure reaches the caller as an ApplicationException, except a
        ' thread abort.
        Dim strCommand As String

        ' The column list and the VALUES list pair up by position, so a column added to or removed
        ' from one list must change at the same place in the other. Each @name in this text needs
        ' exactly one parameter below. Parameters are matched by name, so the order of the Add
        ' calls does not matter.
        strCommand = "INSERT INTO [Item] ([BinLocation], " + _
                        "[BuydownPrice], " + _
                        "[BuydownQuantity], " + _
                        "[CommissionAmount], " + _
                        "[CommissionMaximum], " + _
                        "[CommissionMode], " + _
                        "[CommissionPercentProfit], " + _
                        "[CommissionPercentSale], " + _
                        "[Description], " + _
                        "[FoodStampable], " + _
                        "[HQID], " + _
                        "[ItemNotDiscountable], " + _
                        "[LastReceived], " + _
                        "[LastUpdated], " + _
                        "[Notes], " + _
                        "[QuantityCommitted], " + _
                        "[SerialNumberCount], " + _
                        "[TareWeightPercent], " + _
                        "[ID], " + _
                        "[ItemLookupCode], " + _
                        "[DepartmentID], " + _
                        "[CategoryID], " + _
                        "[MessageID], " + _
                        "[Price], " + _
                        "[PriceA], " + _
                        "[PriceB], " + _
                        "[PriceC], " + _
                        "[SalePrice], " + _
                        "[SaleStartDate], " + _
                        "[SaleEndDate], " + _
                        "[QuantityDiscountID], " + _
                        "[TaxID], " + _
                        "[ItemType], " + _
                        "[Cost], " + _
                        "[Quantity], " + _
                        "[ReorderPoint], " + _
                        "[RestockLevel], " + _
                        "[TareWeight], " + _
                        "[SupplierID], " + _
                        "[TagAlongItem], " + _
                        "[TagAlongQuantity], " + _
                        "[ParentItem], " + _
                        "[ParentQuantity], " + _
                        "[BarcodeFormat], " + _
                        "[PriceLowerBound], " + _
                        "[PriceUpperBound], " + _
                        "[PictureName], " + _
                        "[LastSold], " + _
                        "[ExtendedDescription], " + _
                        "[SubDescription1], " + _
                        "[SubDescription2], " + _
                        "[SubDescription3], " + _
                        "[UnitOfMeasure], " + _
                        "[SubCategoryID], " + _
                        "[QuantityEntryNotAllowed], " + _
                        "[PriceMustBeEntered], " + _
                        "[BlockSalesReason], " + _
                        "[BlockSalesAfterDate], " + _
                        "[Weight], " + _
                        "[Taxable], " + _
                        "[BlockSalesBeforeDate], " + _
                        "[LastCost], " + _
                        "[ReplacementCost], " + _
                        "[WebItem], " + _
                        "[BlockSalesType], " + _
                        "[BlockSalesScheduleID], " + _
                        "[SaleType], " + _
                        "[SaleScheduleID], " + _
                        "[Consignment], " + _
                        "[Inactive], " + _
                        "[LastCounted], " + _
                        "[DoNotOrder], " + _
                        "[MSRP], " + _
                        "[DateCreated], " + _
                        "[Content], " + _
                        "[UsuallyShip], " + _
                        "[NumberFormat], " + _
                        "[ItemCannotBeRet], " + _
                        "[ItemCannotBeSold], " + _
                        "[IsAutogenerated], " + _
                        "[IsGlobalvoucher], " + _
                        "[DeleteZeroBalanceEntry], " + _
                        "[TenderID], " + _
                        "[SyncGuid]" + _
                        ") VALUES " + _
                        "(@BinLocation, " + _
                        "@BuydownPrice, " + _
                        "@BuydownQuantity, " + _
                        "@CommissionAmount, " + _
                        "@CommissionMaximum, " + _
                        "@CommissionMode, " + _
                        "@CommissionPercentProfit, " + _
                        "@CommissionPercentSale, " + _
                        "@Description, " + _
                        "@FoodStampable, " + _
                        "@HQID, " + _
                        "@ItemNotDiscountable, " + _
                        "@LastReceived, " + _
                        "@LastUpdated, " + _
                        "@Notes, " + _
                        "@QuantityCommitted, " + _
                        "@SerialNumberCount, " + _
                        "@TareWeightPercent, " + _
                        "@ID, " + _
                        "@ItemLookupCode, " + _
                        "@DepartmentID, " + _
                        "@CategoryID, " + _
                        "@MessageID, " + _
                        "@Price, " + _
                        "@PriceA, " + _
                        "@PriceB, " + _
                        "@PriceC, " + _
                        "@SalePrice, " + _
                        "@SaleStartDate, " + _
                        "@SaleEndDate, " + _
                        "@QuantityDiscountID, " + _
                        "@TaxID, " + _
                        "@ItemType, " + _
                        "@Cost, " + _
                        "@Quantity, " + _
                        "@ReorderPoint, " + _
                        "@RestockLevel, " + _
                        "@TareWeight, " + _
                        "@SupplierID, " + _
                        "@TagAlongItem, " + _
                        "@TagAlongQuantity, " + _
                        "@ParentItem, " + _
                        "@ParentQuantity, " + _
                        "@BarcodeFormat, " + _
                        "@PriceLowerBound, " + _
                        "@PriceUpperBound, " + _
                        "@PictureName, " + _
                        "@LastSold, " + _
                        "@ExtendedDescription, " + _
                        "@SubDescription1, " + _
                        "@SubDescription2, " + _
                        "@SubDescription3, " + _
                        "@UnitOfMeasure, " + _
                        "@SubCategoryID, " + _
                        "@QuantityEntryNotAllowed, " + _
                        "@PriceMustBeEntered, " + _
                        "@BlockSalesReason, " + _
                        "@BlockSalesAfterDate, " + _
                        "@Weight, " + _
                        "@Taxable, " + _
                        "@BlockSalesBeforeDate, " + _
                        "@LastCost, " + _
                        "@ReplacementCost, " + _
                        "@WebItem, " + _
                        "@BlockSalesType, " + _
                        "@BlockSalesScheduleID, " + _
                        "@SaleType, " + _
                        "@SaleScheduleID, " + _
                        "@Consignment, " + _
                        "@Inactive, " + _
                        "@LastCounted, " + _
                        "@DoNotOrder, " + _
                        "@MSRP, " + _
                        "@DateCreated, " + _
                        "@Content, " + _
                        "@UsuallyShip, " + _
                        "@NumberFormat, " + _
                        "@ItemCannotBeRet, " + _
                        "@ItemCannotBeSold, " + _
                        "@IsAutogenerated, " + _
                        "@IsGlobalvoucher, " + _
                        "@DeleteZeroBalanceEntry, " + _
                        "@TenderID, " + _
                        "@SyncGuid)"

        ' Value conversion errors and server errors both surface inside this block, so both are
        ' wrapped below.
        Try

            ' The command carries the caller's transaction because SqlClient refuses to run a
            ' command on a connection with a pending local transaction unless the command is given
            ' that transaction. Only the command is disposed here, not the connection or the
            ' transaction.
            Using sqlCmd As SqlCommand = New SqlCommand(strCommand, scConnection, stTransaction)

                ' NVarChar parameters get no explicit size, so SqlClient sizes each one from its
                ' value's length, and the server rejects a value longer than its column. A
                ' parameter whose Value is Nothing is not sent at all, and the server then reports
                ' it as not supplied. Only Notes and NumberFormat map Nothing to NULL, so the
                ' other string arguments must carry a value.
                sqlCmd.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                ' Money keeps four decimal places and spans roughly plus or minus 922 trillion.
                ' Digits past the fourth decimal place are lost, and a Decimal outside that span
                ' fails the insert.
                sqlCmd.Parameters.Add("@BuydownPrice", SqlDbType.Money).Value = decBuydownPrice
                ' Float covers the full Double range, but SQL Server float cannot hold NaN or an
                ' infinity. Such a value fails the insert and reaches the caller wrapped in
                ' ApplicationException, like any server error. The same holds for every Double
                ' sent as Float below.
                sqlCmd.Parameters.Add("@BuydownQuantity", SqlDbType.Float).Value = dblBuydownQuantity
                ' CommissionAmount follows the same Money rules as BuydownPrice. Nothing here
                ' checks its sign or compares it with CommissionMaximum.
                sqlCmd.Parameters.Add("@CommissionAmount", SqlDbType.Money).Value = decCommissionAmount
                ' CommissionMaximum is stored as given, so this method accepts a maximum of zero
                ' or one below CommissionAmount. How those values are used is left to whatever
                ' reads the row.
                sqlCmd.Parameters.Add("@CommissionMaximum", SqlDbType.Money).Value = decCommissionMaximum
                ' CommissionMode is an Integer sent as Int, so every value the argument can hold
                ' fits the parameter type. The method does not check it against any set of allowed
                ' values.
                sqlCmd.Parameters.Add("@CommissionMode", SqlDbType.Int).Value = intCommissionMode
                ' Real is the 4-byte SQL float and matches the Single argument. The Double
                ' arguments go to Float, the 8-byte form.
                sqlCmd.Parameters.Add("@CommissionPercentProfit", SqlDbType.Real).Value = sngCommissionPercentProfit
                ' Single keeps about seven significant digits. A value such as 12.5 is exact in
                ' binary, while 0.1 is stored as the nearest binary fraction, not exactly.
                sqlCmd.Parameters.Add("@CommissionPercentSale", SqlDbType.Real).Value = sngCommissionPercentSale
                ' An empty Description is a real value and is stored as an empty string, not as
                ' NULL. This argument has no DBNull branch.
                sqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' A Boolean sent as Bit is stored as 1 for True and 0 for False. A plain Boolean
                ' has no empty state, so this column never gets NULL from this method.
                sqlCmd.Parameters.Add("@FoodStampable", SqlDbType.Bit).Value = blnFoodStampable
                ' HQID is sent as given. A value of 0 is stored as 0 rather than NULL, because a
                ' plain Integer argument cannot be empty. The same holds for every Integer
                ' parameter below.
                sqlCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' ItemNotDiscountable follows the same Bit rule as FoodStampable and can only be
                ' stored as 0 or 1.
                sqlCmd.Parameters.Add("@ItemNotDiscountable", SqlDbType.Bit).Value = blnItemNotDiscountable
                ' An empty Date? becomes DBNull, so the column stores NULL. The Else branch hands
                ' over the Nullable itself, and boxing a Nullable that has a value yields the
                ' underlying Date.
                If Not dtLastReceived.HasValue Then
                    ' Only this branch or the Else runs, so @LastReceived is added exactly once,
                    ' matching its single use in the VALUES list.
                    sqlCmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' A Date? that holds Date.MinValue still takes this branch, because HasValue
                    ' is True. It then fails the insert on the SQL datetime range rather than
                    ' becoming NULL, so only an empty Nullable yields NULL.
                    sqlCmd.Parameters.Add("@LastReceived", SqlDbType.DateTime).Value = dtLastReceived
                End If
                ' LastUpdated has no NULL path, and DateCreated has none either. An unset Date
                ' arrives as Date.MinValue, which lies outside the SQL datetime range and fails
                ' the insert. SQL datetime also rounds times to steps of about 3.33 ms, so a time
                ' ending in .001 s reads back ending in .000 s.
                sqlCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                ' Only Nothing becomes NULL here. An empty string is stored as an empty string.
                If strNotes Is Nothing Then
                    ' A Nothing Value would leave the parameter unsent and the server would report
                    ' @Notes as missing. Storing DBNull instead is what lets Notes hold NULL.
                    sqlCmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    ' An empty or all-blank string passes the Nothing test and is stored as
                    ' written. The check tests only for Nothing, not for length or content.
                    sqlCmd.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                End If
                ' QuantityCommitted keeps fractions such as 2.5 as sent, and nothing here refuses
                ' a negative value.
                sqlCmd.Parameters.Add("@QuantityCommitted", SqlDbType.Float).Value = dblQuantityCommitted
                ' SerialNumberCount is stored as given. This method does not compare it with
                ' Quantity or with any other rows.
                sqlCmd.Parameters.Add("@SerialNumberCount", SqlDbType.Int).Value = intSerialNumberCount
                ' TareWeightPercent is stored with no scaling or range check, so values above 100
                ' or below 0 are accepted here.
                sqlCmd.Parameters.Add("@TareWeightPercent", SqlDbType.Float).Value = dblTareWeightPercent
                ' The ID comes from the caller, and this method neither generates nor checks it.
                sqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' ItemLookupCode is not checked against existing rows. Whether a duplicate code is
                ' refused rests with the table, and any refusal surfaces as the wrapped exception.
                sqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                ' DepartmentID is stored without checking that a matching row exists. Only a
                ' constraint on the table could reject an unknown ID.
                sqlCmd.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                ' CategoryID is likewise stored without any lookup, and 0 goes in as 0.
                sqlCmd.Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                ' MessageID follows the same Integer rule, with no check that the referenced row
                ' exists.
                sqlCmd.Parameters.Add("@MessageID", SqlDbType.Int).Value = intMessageID
                ' Price, PriceA, PriceB and PriceC are each stored on their own under the Money
                ' rules. The method does not require them to be positive or to follow any order
                ' among themselves.
                sqlCmd.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                sqlCmd.Parameters.Add("@PriceA", SqlDbType.Money).Value = decPriceA
                sqlCmd.Parameters.Add("@PriceB", SqlDbType.Money).Value = decPriceB
                sqlCmd.Parameters.Add("@PriceC", SqlDbType.Money).Value = decPriceC
                ' SalePrice is stored even when both sale dates below are empty, so a nonzero sale
                ' price can sit on a row with no sale period.
                sqlCmd.Parameters.Add("@SalePrice", SqlDbType.Money).Value = decSalePrice
                ' The start and end dates are handled separately. A row can therefore get a start
                ' with no end, an end with no start, or an end earlier than its start, since
                ' nothing here compares them.
                If Not dtSaleStartDate.HasValue Then
                    sqlCmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' A start date with a time of day keeps that time, subject to the datetime
                    ' rounding noted for LastUpdated.
                    sqlCmd.Parameters.Add("@SaleStartDate", SqlDbType.DateTime).Value = dtSaleStartDate
                End If
                If Not dtSaleEndDate.HasValue Then
                    sqlCmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    ' SaleEndDate is passed through as supplied. No end-of-day adjustment is made,
                    ' so an end at midnight marks the start of that day.
                    sqlCmd.Parameters.Add("@SaleEndDate", SqlDbType.DateTime).Value = dtSaleEndDate
                End If
                ' QuantityDiscountID and TaxID are plain Integers, so 0 is stored as 0 and never
                ' as NULL.
                sqlCmd.Parameters.Add("@QuantityDiscountID", SqlDbType.Int).Value = intQuantityDiscountID
                sqlCmd.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                ' Short matches SmallInt, so ItemType and BarcodeFormat fit in -32768 to 32767.
                sqlCmd.Parameters.Add("@ItemType", SqlDbType.SmallInt).Value = shtItemType
                ' Cost, LastCost and ReplacementCost are separate arguments. This method does not
                ' derive any of them from the others or from existing rows.
                sqlCmd.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                ' Quantity is a Double, so fractional stock such as 0.75 is stored as sent. A
                ' negative amount is not refused here.
                sqlCmd.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity
                ' ReorderPoint and RestockLevel are stored independently, so a restock level below
                ' the reorder point is accepted.
                sqlCmd.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                sqlCmd.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                ' TareWeight and TareWeightPercent are both stored as given. The method does not
                ' compute one from the other or from Weight.
                sqlCmd.Parameters.Add("@TareWeight", SqlDbType.Float).Value = dblTareWeight
                sqlCmd.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                ' TagAlongItem is an Integer reference stored as given. The method neither checks
                ' that such an item exists nor stops a row from naming its own ID.
                sqlCmd.Parameters.Add("@TagAlongItem", SqlDbType.Int).Value = intTagAlongItem
                ' TagAlongQuantity is stored even when TagAlongItem is 0, since the two arguments
                ' are never compared.
                sqlCmd.Parameters.Add("@TagAlongQuantity", SqlDbType.Float).Value = dblTagAlongQuantity
                ' ParentItem follows the same unchecked reference rule as TagAlongItem.
                sqlCmd.Parameters.Add("@ParentItem", SqlDbType.Int).Value = intParentItem
                ' ParentQuantity is stored independently of ParentItem, so a quantity can be
                ' stored with no parent set.
                sqlCmd.Parameters.Add("@ParentQuantity", SqlDbType.Float).Value = dblParentQuantity
                ' BarcodeFormat is a Short, so every value the argument can hold fits SmallInt and
                ' this conversion cannot overflow.
                sqlCmd.Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                ' PriceLowerBound and PriceUpperBound are not compared with each other or with
                ' Price. A lower bound above the upper bound is stored unchanged.
                sqlCmd.Parameters.Add("@PriceLowerBound", SqlDbType.Money).Value = decPriceLowerBound
                sqlCmd.Parameters.Add("@PriceUpperBound", SqlDbType.Money).Value = decPriceUpperBound
                ' PictureName has no NULL branch, so a caller with no picture must pass a string,
                ' such as an empty one, rather than Nothing.
                sqlCmd.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                ' LastSold uses the same Nullable pattern as LastReceived: empty becomes NULL, and
                ' a value must lie inside the datetime range.
                If Not dtLastSold.HasValue Then
                    sqlCmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@LastSold", SqlDbType.DateTime).Value = dtLastSold
                End If
                ' ExtendedDescription has no NULL branch, so an empty string is the way to leave
                ' it blank.
                sqlCmd.Parameters.Add("@ExtendedDescription", SqlDbType.NVarChar).Value = strExtendedDescription
                ' SubDescription1, SubDescription2 and SubDescription3 each need a non-Nothing
                ' string, and each is stored independently of the others.
                sqlCmd.Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                sqlCmd.Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                sqlCmd.Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                ' UnitOfMeasure is stored as free text, with no check against any list of units.
                sqlCmd.Parameters.Add("@UnitOfMeasure", SqlDbType.NVarChar).Value = strUnitOfMeasure
                ' SubCategoryID is independent of CategoryID here. The method does not check that
                ' the subcategory belongs to the category.
                sqlCmd.Parameters.Add("@SubCategoryID", SqlDbType.Int).Value = intSubCategoryID
                ' QuantityEntryNotAllowed and PriceMustBeEntered are plain Booleans, so both
                ' always store 0 or 1.
                sqlCmd.Parameters.Add("@QuantityEntryNotAllowed", SqlDbType.Bit).Value = blnQuantityEntryNotAllowed
                sqlCmd.Parameters.Add("@PriceMustBeEntered", SqlDbType.Bit).Value = blnPriceMustBeEntered
                ' BlockSalesReason is stored even when neither block date is set and
                ' BlockSalesType is 0, because none of these values are compared.
                sqlCmd.Parameters.Add("@BlockSalesReason", SqlDbType.NVarChar).Value = strBlockSalesReason
                ' Like the sale dates, the two block-sales dates are optional and independent, and
                ' their order is not checked.
                If Not dtBlockSalesAfterDate.HasValue Then
                    sqlCmd.Parameters.Add("@BlockSalesAfterDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@BlockSalesAfterDate", SqlDbType.DateTime).Value = dtBlockSalesAfterDate
                End If
                ' Weight is not tied to TareWeight in this method, so each is stored exactly as
                ' passed.
                sqlCmd.Parameters.Add("@Weight", SqlDbType.Float).Value = dblWeight
                ' Taxable is stored alongside TaxID without any cross-check, so a row can be
                ' non-taxable and still carry a nonzero TaxID.
                sqlCmd.Parameters.Add("@Taxable", SqlDbType.Bit).Value = blnTaxable
                ' BlockSalesBeforeDate follows the LastReceived pattern, so a Nothing argument
                ' gives NULL.
                If Not dtBlockSalesBeforeDate.HasValue Then
                    sqlCmd.Parameters.Add("@BlockSalesBeforeDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@BlockSalesBeforeDate", SqlDbType.DateTime).Value = dtBlockSalesBeforeDate
                End If
                ' LastCost is a caller value that is not read from existing rows or compared with
                ' Cost.
                sqlCmd.Parameters.Add("@LastCost", SqlDbType.Money).Value = decLastCost
                sqlCmd.Parameters.Add("@ReplacementCost", SqlDbType.Money).Value = decReplacementCost
                ' WebItem is a plain Boolean stored as 0 or 1.
                sqlCmd.Parameters.Add("@WebItem", SqlDbType.Bit).Value = blnWebItem
                ' BlockSalesType, BlockSalesScheduleID, SaleType and SaleScheduleID are Integers
                ' passed through unchanged. The method does not relate a type to its schedule ID.
                sqlCmd.Parameters.Add("@BlockSalesType", SqlDbType.Int).Value = intBlockSalesType
                sqlCmd.Parameters.Add("@BlockSalesScheduleID", SqlDbType.Int).Value = intBlockSalesScheduleID
                sqlCmd.Parameters.Add("@SaleType", SqlDbType.Int).Value = intSaleType
                sqlCmd.Parameters.Add("@SaleScheduleID", SqlDbType.Int).Value = intSaleScheduleID
                ' Consignment and Inactive are plain Booleans. An Inactive value of True does not
                ' stop the row from being inserted.
                sqlCmd.Parameters.Add("@Consignment", SqlDbType.Bit).Value = blnConsignment
                sqlCmd.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                ' LastCounted follows the LastReceived pattern: empty gives NULL, and a value must
                ' lie inside the datetime range.
                If Not dtLastCounted.HasValue Then
                    sqlCmd.Parameters.Add("@LastCounted", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@LastCounted", SqlDbType.DateTime).Value = dtLastCounted
                End If
                ' DoNotOrder is a plain Boolean, so it can only be stored as 0 or 1.
                sqlCmd.Parameters.Add("@DoNotOrder", SqlDbType.Bit).Value = blnDoNotOrder
                ' MSRP is stored under the Money rules and is not compared with Price.
                sqlCmd.Parameters.Add("@MSRP", SqlDbType.Money).Value = decMSRP
                ' DateCreated comes from the caller, not the server clock. Rows inserted together
                ' carry whatever values their callers pass, which need not match the insert time.
                sqlCmd.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
                ' Content has no NULL branch and needs a non-Nothing string.
                sqlCmd.Parameters.Add("@Content", SqlDbType.NVarChar).Value = strContent
                ' UsuallyShip likewise needs a non-Nothing string and is stored as free text.
                sqlCmd.Parameters.Add("@UsuallyShip", SqlDbType.NVarChar).Value = strUsuallyShip
                ' NumberFormat mirrors Notes: only Nothing becomes NULL, and an empty string is
                ' stored as empty.
                If strNumberFormat Is Nothing Then
                    sqlCmd.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@NumberFormat", SqlDbType.NVarChar).Value = strNumberFormat
                End If
                ' ItemCannotBeRet, ItemCannotBeSold, IsAutogenerated and DeleteZeroBalanceEntry
                ' are tri-state. Nothing stores NULL, which is distinct from a stored False.
                If Not blnItemCannotBeRet.HasValue Then
                    ' DBNull here lets the column hold NULL for an unknown value. A False argument
                    ' takes the Else branch and stores 0.
                    sqlCmd.Parameters.Add("@ItemCannotBeRet", SqlDbType.Bit).Value = DBNull.Value
                Else
                    ' A Boolean? that has a value boxes to the underlying Boolean, so True is
                    ' stored as 1 and False as 0.
                    sqlCmd.Parameters.Add("@ItemCannotBeRet", SqlDbType.Bit).Value = blnItemCannotBeRet
                End If
                If Not blnItemCannotBeSold.HasValue Then
                    ' ItemCannotBeSold uses the same tri-state branch, so Nothing, False and True
                    ' give NULL, 0 and 1.
                    sqlCmd.Parameters.Add("@ItemCannotBeSold", SqlDbType.Bit).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@ItemCannotBeSold", SqlDbType.Bit).Value = blnItemCannotBeSold
                End If
                If Not blnIsAutogenerated.HasValue Then
                    ' IsAutogenerated follows the same three-way mapping.
                    sqlCmd.Parameters.Add("@IsAutogenerated", SqlDbType.Bit).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@IsAutogenerated", SqlDbType.Bit).Value = blnIsAutogenerated
                End If
                ' IsGlobalvoucher is a plain Boolean, so it is always stored as 0 or 1 and never
                ' as NULL.
                sqlCmd.Parameters.Add("@IsGlobalvoucher", SqlDbType.Bit).Value = blnIsGlobalvoucher
                If Not blnDeleteZeroBalanceEntry.HasValue Then
                    ' DeleteZeroBalanceEntry follows the same tri-state pattern, with Nothing
                    ' stored as NULL.
                    sqlCmd.Parameters.Add("@DeleteZeroBalanceEntry", SqlDbType.Bit).Value = DBNull.Value
                Else
                    sqlCmd.Parameters.Add("@DeleteZeroBalanceEntry", SqlDbType.Bit).Value = blnDeleteZeroBalanceEntry
                End If
                ' TenderID is a plain Integer, so unlike the tri-state flags above it cannot be
                ' NULL, and 0 is stored as 0.
                sqlCmd.Parameters.Add("@TenderID", SqlDbType.Int).Value = intTenderID
                ' Guid is a structure with no empty state, so SyncGuid is always sent as a value.
                ' This method does not create one, so the caller must supply it.
                sqlCmd.Parameters.Add("@SyncGuid", SqlDbType.UniqueIdentifier).Value = guidSyncGuid

                ' The affected-row count is not checked, so a statement that completes without
                ' error counts as success.
                sqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged so it is not reported as an insert error. This
            ' Catch must stay above the general one, because the first matching Catch clause wins.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so a caller can still inspect the
            ' SqlException behind it. The message puts the method and table name in front of the
            ' original text.
            Throw New ApplicationException("clsDbItem.Insert: Error inserting record to table ""Item"": " & ex.Message, ex)
        End Try

    End Sub

End Class
