' Defines the column layout and defaults of an in-memory product row, and runs the read queries
' that feed product grids, change-based synchronisation and lookup by external code.
' mDataTableInit fixes each column's type and starting value, and the ExternalProductCode property
' reads and writes the current row (mDataRow) in that table. The grid fetches build a SELECT text,
' turn the caller's FilterArguments into a WHERE clause with CreateWhereFromArrayList, and hand
' both to FetchList or CreateCommand. GetMaxTimestamp and GetProductsForFreshQuality work as a
' pair on ConcurTimeStamp: a stamp taken from the first can later be passed to the second to get
' only the rows whose stamp has risen past it.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.DapperObjects.BusinessObjects

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct
    Implements IFileImportObjectValidator

    ''' <summary>
    ''' Builds the schema every product row uses, so each column name here must match what the
    ''' record's load and save code reads and writes. Most lookup Id columns start at -1, which is a
    ''' value with no linked row. Amounts and counts start at 0, text columns start at an empty
    ''' string and flags start at False, so a new row has no DBNull in those columns.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' A new table is created on every call, so any table and rows held before are replaced,
        ' not extended.
        mDataTable = New DataTable()
        With mDataTable
            Dim cd As DataColumn
            cd = New DataColumn("ProductId", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("VarietyId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("GradeId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProduceId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("HandlingUnitId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("PackTypeId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProductSizeId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("PickingMethodId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProductColourId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProductCode", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            ' The column name comes from the shared DISPLAY_FIELDNAME constant rather than a
            ' literal, so it changes wherever that constant changes.
            cd = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("FruitPerPack", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("Weight", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("InwardsProduct", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            ' DeletedDate starts at the empty-date constant rather than DBNull.
            ' FetchProductionPlanOrderLineProducts filters on DeletedDate equal to that same
            ' constant, so a row with this default counts as not deleted.
            cd = New DataColumn("DeletedDate", GetType(Date)) : cd.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(cd)
            ' CreatedDateTime is the only column without a DefaultValue, so on a new row it holds
            ' DBNull until it is assigned.
            cd = New DataColumn("CreatedDateTime", GetType(Date)) : .Columns.Add(cd)
            ' ConcurTimeStamp is the column that GetMaxTimestamp takes the maximum of and that
            ' GetProductsForFreshQuality compares against.
            cd = New DataColumn("ConcurTimeStamp", GetType(Byte())) : cd.DefaultValue = Nothing : .Columns.Add(cd)
            cd = New DataColumn("LogisticsProductMapping", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("LabelTypeID", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("BestBeforeDays", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("ExternalProductCode", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("ExternalProductBarCode", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("LabelProductText", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("BrandID", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("OrderUnitTypeID", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ShowBrand", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("ShowPackType", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("ShowGrower", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("ShowSize", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("ShowGrade", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("CustomLabelText", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("ShowColour", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("ProductGroupID", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            ' ReportingUnitID starts at 0 rather than the -1 used by most Id columns;
            ' StockTakeGroupID and ProductRelationTypeId below also start at 0. Code that treats
            ' -1 as "not set" will not see these three that way.
            cd = New DataColumn("ReportingUnitID", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("OrderSizeID", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("LargeText", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("VegFedLevy", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("VegFedPayable", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("ExportLabelCode", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("ShowInStockTake", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("StockTakeGroupID", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("ProductOf", GetType(String)) : cd.DefaultValue = "" : .Columns.Add(cd)
            cd = New DataColumn("ProductFreightCodeID", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("NoPackingAllowed", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("OrderProduct", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("TCE", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("DowngradeProductId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            ' ProductImage starts as DBNull, so a new product has no image bytes until one is
            ' assigned.
            cd = New DataColumn("ProductImage", GetType(Byte())) : cd.DefaultValue = DBNull.Value : .Columns.Add(cd)
            cd = New DataColumn("DefaultSalesPrice", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("GSTApplicable", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("DisplayUntilDays", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("AccountingBranchId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("OrderVarietyId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("SendToGardeLinAsKg", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("GrowingMethodId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("OverpackWeight", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("SecondaryLabelTypeId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("PalletCardFormatId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProductRelationTypeId", GetType(Integer)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("AccountingSubBranchId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("EdiReportingUnitId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProgrammeId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ExcludeFromPnL", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("DefaultPurchasePrice", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("FruitLabelId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ItemBrandId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("CountryOfOriginId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("UnitEquivilant", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("PackingCost", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("NoReceivalsAllowed", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("NoOrdersAllowed", GetType(Boolean)) : cd.DefaultValue = False : .Columns.Add(cd)
            cd = New DataColumn("DefaultValue", GetType(Decimal)) : cd.DefaultValue = 0 : .Columns.Add(cd)
            cd = New DataColumn("DefaultOrderFacilityId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            cd = New DataColumn("ProductGenerationId", GetType(Integer)) : cd.DefaultValue = -1 : .Columns.Add(cd)
            ' DefaultUnitOfMeasureId starts at 2, unlike the other Id columns, which start at -1
            ' or 0. A new product therefore already points at a unit of measure.
            cd = New DataColumn("DefaultUnitOfMeasureId", GetType(Integer)) : cd.DefaultValue = 2 : .Columns.Add(cd)
        End With
    End Sub

    ''' <summary>
    ''' Returns the product list for a selection grid. Each row carries a Selected flag that starts
    ''' unchecked, a "code - description" label, and the Id and description of produce, variety,
    ''' grade, size, handling unit and brand. The customerId argument takes no part in building the
    ''' query.
    ''' </summary>
    Public Function FetchCustomerMobileProductSelectionDataSource(
                                                        Optional filterArgs As FilterArguments = Nothing,
                                                        Optional customerId As Integer = 0) As DataTable

        ' A missing filter set is replaced with an empty one, so CreateWhereFromArrayList and
        ' FetchList always receive an instance.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim sql As String
        Dim GroupBy As String = String.Empty
        Dim orderBy As String = String.Empty

        ' Every join is an INNER JOIN. A product is listed only if each of its eleven foreign keys
        ' matches a row, including colour, picking method, pack type, fruit label and item brand,
        ' even though those columns are not selected. A product that still holds a -1 default in
        ' any of them is left out. CONCAT treats a NULL part as empty, so a product with a NULL
        ' description still gets a label.
        sql = "SELECT Product.ProductId AS ID
, CAST(0 AS Bit) AS Selected
, CONCAT(Product.ProductCode, ' - ', Product.ProductDescription) AS Product
, Produce.ProduceId
, Produce.ProduceDescription AS Produce
, Variety.VarietyId
, Variety.VarietyDescription AS Variety
, Grade.GradeId
, Grade.GradeDescription AS Grade
, ProductSize.ProductSizeId
, ProductSize.ProductSizeDescription AS Size
, HandlingUnit.HandlingUnitId
, HandlingUnit.HandlingUnitDescription AS [Handling Unit]
, Brand.BrandID
, Brand.BrandDescription AS Brand
FROM Product INNER JOIN
ProductSize ON ProductSize.ProductSizeId = Product.ProductSizeId INNER JOIN
Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN
Brand ON Product.BrandID = Brand.BrandID INNER JOIN
ProductColour ON Product.ProductColourId = ProductColour.ProductColourId INNER JOIN
PickingMethod ON Product.PickingMethodId = PickingMethod.PickingMethodId INNER JOIN
PackType ON Product.PackTypeId = PackType.PackTypeId INNER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN
Produce ON Product.ProduceId = Produce.ProduceId INNER JOIN
Grade ON Product.GradeId = Grade.GradeId INNER JOIN
FruitLabel ON Product.FruitLabelId = FruitLabel.FruitLabelId INNER JOIN
ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId"

        ' Only the caller's filters narrow the list. GroupBy and orderBy stay empty, so this
        ' method adds no grouping or sort of its own.
        Dim Sql_Where = CreateWhereFromArrayList(filterArgs)
        FetchCustomerMobileProductSelectionDataSource = FetchList(filterArgs, sql, Sql_Where, GroupBy, orderBy)
    End Function

    ''' <summary>
    ''' Returns one wide row per product for bulk editing, with each lookup's Id next to its
    ''' description so a grid can show and change both. The SELECT text depends on two registry
    ''' settings, and both are read on every call.
    ''' </summary>
    Public Function FetchBulkProductUpdaterDataSource(Optional filterArgs As FilterArguments = Nothing) As DataTable

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim sql As String
        Dim GroupBy As String = String.Empty
        Dim orderBy As String = String.Empty

        ' When facility-on-order-line is enabled, the Facility column in the SELECT and the
        ' Facility join are switched on together. Both fragments come from this one flag, so they
        ' cannot get out of step. The join is INNER: while the flag is on, a product whose
        ' DefaultOrderFacilityId has no Facility row, such as the -1 default, drops out of the
        ' result.
        Dim facilityId = Registry.AppReg(mSysArgs, mDbTransaction).EnableFacilityOnOrderLine
        Dim selectOrderfacilityJoin = If(facilityId, ", Facility.FacilityCode AS [Order Facility]", "")
        Dim innerOrderfacilityJoin = If(facilityId, " INNER JOIN Facility ON Facility.FacilityId = Product.DefaultOrderFacilityId", "")

        Dim selectProgramme As String = ""
        ' The Programme table is always joined (LEFT OUTER). This setting only decides whether its
        ' Id and description appear as columns.
        If Registry.AppReg(mSysArgs).EnableSalesForecasting Then
            selectProgramme = ", [dbo].[Programme].ProgrammeId, [dbo].[Programme].ProgrammeDescription AS [Programme]"
        End If

        ' The placeholders are filled in order: {0} holds the Programme columns after the EDI
        ' columns, {1} holds the Order Facility column after UnitsPerPallet, and {2} holds the
        ' Facility join after the last join. With both settings off, all three are empty. With
        ' only the facility setting on, "[Order Facility]" is the last column and "INNER JOIN
        ' Facility ..." follows the ItemBrand join. Most lookups are LEFT OUTER, so a missing
        ' lookup only leaves NULL columns. EdiReportingUnit and the secondary LabelType are INNER
        ' joins, so a product needs a matching row in each to appear. PickingMethod's join carries
        ' a second ON clause; that clause closes the RIGHT OUTER JOIN to ProductSize, which keeps
        ' products that have no matching size.
        sql = String.Format("SELECT Product.ProductId AS ID
, Variety.VarietyId
, Variety.VarietyDescription AS Variety
, Grade.GradeId
, Grade.GradeDescription AS Grade
, Produce.ProduceId
, Produce.ProduceDescription AS Produce
, HandlingUnit.HandlingUnitId
, HandlingUnit.HandlingUnitDescription AS [Handling Unit]
, PackType.PackTypeId
, PackType.PackTypeDescription AS [Pack Type]
, ProductSize.ProductSizeId
, ProductSize.ProductSizeDescription AS Size
, PickingMethod.PickingMethodId
, PickingMethod.PickingMethodDescription AS [Picking Method]
, ProductColour.ProductColourId
, ProductColour.ProductColourDescription AS Colour
, Product.ProductCode AS Code
, Product.ProductDescription AS Description
, Product.FruitPerPack AS [Fruit Per Pack]
, Product.Weight
, Product.InwardsProduct AS Inwards
, Product.DeletedDate AS [Deleted Date]
, Product.ConcurTimeStamp AS [Concur Time Stamp]
, Product.LogisticsProductMapping AS [Logistics Mapping]
, LabelType.LabelTypeID
, LabelType.LabelTypeDescription AS [Label Type]
, Product.BestBeforeDays AS [Best Before Days]
, Product.ExternalProductCode AS [External Product Code]
, Product.ExternalProductBarCode AS [External Bar Code]
, Product.LabelProductText AS [Label Product Text]
, Brand.BrandID
, Brand.BrandDescription AS Brand
, OrderUnitType.OrderUnitTypeID
, OrderUnitType.OrderUnitTypeCode AS [Order Unit Type]
, Product.ShowBrand AS [Show Brand]
, Product.ShowPackType AS [Show Pack Type]
, Product.ShowGrower AS [Show Grower]
, Product.ShowSize AS [Show Size]
, Product.ShowGrade AS [Show Grade]
, Product.CustomLabelText AS [Custom Label Text]
, Product.ShowColour AS [Show Colour]
, ProductGroup.ProductGroupID
, ProductGroup.ProductGroupDescription AS [Group]
, Product.ReportingUnitID AS [Reporting Unit]
, OrderSize.OrderSizeID
, OrderSize.OrderSizeDescription AS [Order Size]
, Product.LargeText AS [Large Text]
, Product.VegFedLevy AS [Veg Fed Levy]
, Product.VegFedPayable AS [Veg Fed Payable]
, Product.ExportLabelCode AS [Export Label Code]
, Product.ShowInStockTake AS [Show In Stock Take]
, StockTakeGroup.StockTakeGroupID
, StockTakeGroup.StockTakeGroupName AS [Stock Take Group]
, Product.ProductOf AS [Of]
, ProductFreightCode.ProductFreightCodeId
, ProductFreightCode.ProductFreightCodeDescription AS [Freight Code]
, Product.NoPackingAllowed AS [No Packing Allowed]
, Product.OrderProduct AS [Order]
, Product.TCE
, Product_0.ProductId AS DowngradeProductId
, Product_0.ProductDescription AS Downgrade
, Product.ProductImage AS Image
, Product.DefaultSalesPrice AS [Default Sales Price]
, Product.GSTApplicable
, Product.DisplayUntilDays AS [Display Until Days]
, AccountingBranch.AccountingBranchId
, AccountingBranch.AccountingBranchDescription AS [Accounting Branch]
, OrderVariety.OrderVarietyId
, OrderVariety.OrderVarietyDescription AS [Order Variety]
, Product.SendToGardeLinAsKg AS [Send To GardeLin As Kg]
, GrowingMethod.GrowingMethodId
, GrowingMethod.Description AS [Growing Method]
, Product.OverpackWeight AS [Overpack Weight]
, LabelType_1.LabelTypeID AS SecondaryLabelTypeId
, LabelType_1.LabelTypeDescription AS [Secondary Label Type]
, PalletCardFormat.PalletCardFormatId
, PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format]
, ProductRelationType.ProductRelationTypeId
, ProductRelationType.Description AS [Relation Type]
, AccountingBranch_1.AccountingBranchId AS AccountingSubBranchId
, AccountingBranch_1.AccountingBranchDescription AS [Accounting Sub Branch]
, EdiReportingUnit.EdiReportingUnitId
, EdiReportingUnit.EdiReportingDescription AS [Edi Reporting Unit]
{0}
, Product.ExcludeFromPnL AS [Exclude From PnL]
, Product.DefaultPurchasePrice AS [Default Purchase Price]
, FruitLabel.FruitLabelId
, FruitLabel.FruitLabelDescription AS [Fruit Label]
, ItemBrand.ItemBrandId, ItemBrand.ItemBrandDescription AS [Item Brand]
, CountryOfOrigin.CountryOfOriginId
, CountryOfOrigin.CountryOfOriginDescription AS [Country Of Origin]
, Product.UnitEquivilant AS [Unit Equivilant]
, Product.NoReceivalsAllowed AS [No Receivals Allowed]
, Product.PackingCost AS [Packing Cost]
, Product.NoOrdersAllowed AS [No Orders Allowed]
, vw_ProductPalletTypePackagingMaterials.PalletType
, vw_ProductPalletTypePackagingMaterials.PackagingMaterialSet
, vw_ProductPalletTypePackagingMaterials.UnitsPerPallet
{1}
FROM ProductSize RIGHT OUTER JOIN
Product LEFT OUTER JOIN
Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN
EdiReportingUnit ON Product.EdiReportingUnitId = EdiReportingUnit.EdiReportingUnitId INNER JOIN
LabelType AS LabelType_1 ON Product.SecondaryLabelTypeId = LabelType_1.LabelTypeID LEFT OUTER JOIN
CountryOfOrigin ON Product.CountryOfOriginId = CountryOfOrigin.CountryOfOriginId LEFT OUTER JOIN
ProductRelationType ON Product.ProductRelationTypeId = ProductRelationType.ProductRelationTypeId LEFT OUTER JOIN
Programme ON Product.ProgrammeId = Programme.ProgrammeId LEFT OUTER JOIN
AccountingBranch AS AccountingBranch_1 ON Product.AccountingSubBranchId = AccountingBranch_1.AccountingBranchId LEFT OUTER JOIN
Product AS Product_0 ON Product.DowngradeProductId = Product_0.ProductId LEFT OUTER JOIN
OrderVariety ON OrderVariety.OrderVarietyId = Product.OrderVarietyId LEFT OUTER JOIN
AccountingBranch ON Product.AccountingBranchId = AccountingBranch.AccountingBranchId LEFT OUTER JOIN
ProductFreightCode ON Product.ProductFreightCodeID = ProductFreightCode.ProductFreightCodeId LEFT OUTER JOIN
OrderUnitType ON Product.OrderUnitTypeID = OrderUnitType.OrderUnitTypeID LEFT OUTER JOIN
OrderUnitType AS ReportingOrderUnit ON Product.ReportingUnitID = ReportingOrderUnit.OrderUnitTypeID LEFT OUTER JOIN
StockTakeGroup ON Product.StockTakeGroupID = StockTakeGroup.StockTakeGroupID LEFT OUTER JOIN
OrderSize ON OrderSize.OrderSizeID = Product.OrderSizeID LEFT OUTER JOIN
ProductGroup ON ProductGroup.ProductGroupID = Product.ProductGroupID LEFT OUTER JOIN
Brand ON Product.BrandID = Brand.BrandID LEFT OUTER JOIN
LabelType ON LabelType.LabelTypeID = Product.LabelTypeID LEFT OUTER JOIN
ProductColour ON Product.ProductColourId = ProductColour.ProductColourId LEFT OUTER JOIN
PickingMethod ON Product.PickingMethodId = PickingMethod.PickingMethodId ON ProductSize.ProductSizeId = Product.ProductSizeId LEFT OUTER JOIN
PackType ON Product.PackTypeId = PackType.PackTypeId LEFT OUTER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId LEFT OUTER JOIN
Produce ON Product.ProduceId = Produce.ProduceId LEFT OUTER JOIN
Grade ON Product.GradeId = Grade.GradeId LEFT OUTER JOIN
PalletCardFormat ON Product.PalletCardFormatId = PalletCardFormat.PalletCardFormatId LEFT OUTER JOIN
GrowingMethod ON Product.GrowingMethodId = GrowingMethod.GrowingMethodId LEFT OUTER JOIN
vw_ProductPalletTypePackagingMaterials ON Product.ProductId = vw_ProductPalletTypePackagingMaterials.ProductId LEFT OUTER JOIN
FruitLabel ON Product.FruitLabelId = FruitLabel.FruitLabelId LEFT OUTER JOIN
ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
{2}", selectProgramme, selectOrderfacilityJoin, innerOrderfacilityJoin)
        ' As in the selection grid, only the caller's filters shape the WHERE clause; no grouping
        ' or sort is added here.
        Dim Sql_Where = CreateWhereFromArrayList(filterArgs)
        FetchBulkProductUpdaterDataSource = FetchList(filterArgs, sql, Sql_Where, GroupBy, orderBy)
    End Function

    ''' <summary>
    ''' Returns selected product columns for every row whose ConcurTimeStamp compares greater than
    ''' the given bytes. The query has no DeletedDate filter, so deleted products are included, and
    ''' DeletedDate is returned so the receiver can tell them apart.
    ''' </summary>
    Public Function GetProductsForFreshQuality(ByVal timeStampVal As Byte()) As DataTable

        Dim sql As String
        sql =
"
SELECT [Product].[ProductId]
,[Product].[ProductCode]
,[Product].[ProductDescription]
,[Product].[VarietyId]
,[Product].[HandlingUnitId]
,[Product].[GradeId]
,[Product].[ProduceId]
,[Product].[ProductSizeId]
,[Product].[DeletedDate]
,[Product].[ConcurTimeStamp]
,[Product].[ExternalProductCode]
,[Product].[ExternalProductBarCode]
,[Product].[ProductGenerationId]
,[Product].[BrandId]
,[Product].[PackTypeId]
,[Product].[FruitLabelId]
FROM [dbo].[Product]
Where Product.ConcurTimeStamp > @bin
		"
        ' DirectCast throws InvalidCastException if mSysArgs is not a SystemArguments, so this
        ' method and GetMaxTimestamp both depend on that concrete type.
        Dim db As Database = DirectCast(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            Dim param As DbParameter = cmd.CreateParameter()
            param.Value = timeStampVal
            ' The name "bin" binds this value to the @bin placeholder in the WHERE clause.
            param.ParameterName = "bin"
            cmd.Parameters.Add(param)
            ' The query runs inside mDbTransaction, so rows changed earlier in the same
            ' transaction are visible to it.
            GetProductsForFreshQuality = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest ConcurTimeStamp in the whole Product table, with no filter on deleted
    ''' rows. Passing the result to GetProductsForFreshQuality later returns only the rows whose
    ''' stamp has risen past it since this call. On an empty table, SQL MAX yields NULL.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM Product"
        Dim db As Database = DirectCast(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)

            ' The Nothing argument goes to ExecuteScalar alongside the command, and the scalar is
            ' read as a Byte array to match the column type declared in mDataTableInit.
            GetMaxTimestamp = Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region " Properties "


    ''' <summary>
    ''' Implements the allocation interface's code on the current row, so a current row must be
    ''' loaded or created before either accessor is used.
    ''' </summary>
    Public Property ExternalProductCode() As String Implements IAllocationProduct.ExternalProductCode
        Get
            Return mDataRow("ExternalProductCode")
        End Get
        Set(value As String)
            ' VB's Trim removes leading and trailing spaces and turns Nothing into an empty
            ' string, so "  AB12 " is stored as "AB12" and Nothing is stored as "".
            mDataRow("ExternalProductCode") = Trim(value)
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Loads the product whose external code equals the argument, going through the base class's
    ''' filter-based open, and returns that call's result unchanged.
    ''' </summary>
    Public Function OpenRecordByExternalProductCode(externalProductCode As String) As IMethodResult

        Dim returnValue As IMethodResult
        Dim filters As New FilterArguments()

        ' The argument is compared as given, without trimming. Codes saved through the setter are
        ' trimmed, so a value such as " AB12" will not match a stored "AB12".
        filters.ExternalProductCode("=") = externalProductCode
        returnValue = MyBase.OpenRecordByFilterArguments(filters)

        OpenRecordByExternalProductCode = returnValue

    End Function

    ''' <summary>
    ''' Fetch product for production plan order line entry
    ''' </summary>
    Public Function FetchProductionPlanOrderLineProducts(productIds As IEnumerable(Of Integer)) As DataTable
        ' Builds the pick list for production plan order lines. Each row holds the Id, a "code -
        ' description" label, five lookup codes, and a QtyToRequest column that starts at 0 for
        ' the user to fill in.
        Dim sql As String
        ' All five joins are INNER, so a product is returned only if its grade, size, handling
        ' unit, brand and variety each match a row. The label is joined with +, so under SQL
        ' Server's default null handling a NULL description makes the whole label NULL.
        sql = "SELECT dbo.Product.ProductId, dbo.Product.ProductCode + ' - ' + dbo.Product.ProductDescription AS Product, dbo.Variety.VarietyCode, dbo.Grade.GradeCode, dbo.ProductSize.ProductSizeCode, dbo.HandlingUnit.HandlingUnitCode, dbo.Brand.BrandCode, 0 AS QtyToRequest FROM dbo.Product INNER JOIN dbo.Grade ON dbo.Product.GradeId = dbo.Grade.GradeId INNER JOIN dbo.ProductSize ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId INNER JOIN dbo.HandlingUnit ON dbo.Product.HandlingUnitId = dbo.HandlingUnit.HandlingUnitId INNER JOIN dbo.Brand ON dbo.Product.BrandID = dbo.Brand.BrandID INNER JOIN dbo.Variety ON dbo.Product.VarietyId = dbo.Variety.VarietyId"

        Dim sqlWhere As String = ""
        Dim sqlGroupBy As String = ""
        Dim sqlOrderBy As String = ""

        Dim filterArgs As FilterArguments = New FilterArguments()
        ' Matching DeletedDate to the empty-date constant keeps only products that have not been
        ' deleted.
        filterArgs.DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
        ' ToList is a LINQ extension, so passing Nothing for productIds throws
        ' ArgumentNullException here, before any query is built.
        filterArgs.Ids("=") = productIds.ToList

        sqlWhere = CreateWhereFromArrayList(filterArgs)

        ' This command is built directly from mDb and the filters rather than through FetchList.
        ' The Using block disposes the command once the table is read, including when the method
        ' returns from inside the block.
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlGroupBy, sqlOrderBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

#End Region

End Class ' Product
