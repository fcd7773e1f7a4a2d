' Loads Product records in several shapes: lists of hydrated Product objects, an in-memory
' IQueryable, DataTables, and a joined, display-oriented result set, with stubs for named data
' sets and generic operations. The object-list methods select every Product column, let
' CreateCommand combine that SQL with filterArgs, run it through ExecuteDataTable, and build one
' Product per row that shares this instance's mSysArgs and mDbTransaction. For WcfTouch and
' WebDatasetWin clients, ListAsDataTable, FetchDataSet and both PerformGenericOperation overloads
' hand the whole call to mSysArgs.DalvaVanProvider. The local SQL paths accept only an empty
' OptionalStringArgument; any other value throws SystemException before a command is built.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.Interfaces

Partial Public Class Product
  Inherits BaseBusinessClass
  Implements IAllocationProduct
  Implements IFileImportObjectValidator


#Region "ListByFilterArguments Methods"
  ''' <summary>
  ''' Returns one new Product for each row the query yields, in the order the rows come back. An
  ''' empty result gives an empty list, not Nothing, because arrList is created before the query
  ''' runs. The where text handed to CreateCommand is always empty, so any narrowing of the result
  ''' depends only on what CreateCommand takes from filterArgs.
  ''' </summary>
  Public Function ListByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Product)
    Dim arrList As New List(Of Product)
    Dim datTable As DataTable
    Dim obj As Product

    ' The same explicit column list appears in the private Products overload, so both methods load
    ' the same fields into each Product. A column added to one list and not the other would leave
    ' the two methods hydrating different data. SQLProduct itself carries no ORDER BY.
    Dim SQLProduct = "SELECT " &
    " ProductId" &
    ", VarietyId" &
    ", GradeId" &
    ", ProduceId" &
    ", HandlingUnitId" &
    ", PackTypeId" &
    ", ProductSizeId" &
    ", PickingMethodId" &
    ", ProductColourId" &
    ", ProductCode" &
    ", ProductDescription" &
    ", FruitPerPack" &
    ", Weight" &
    ", InwardsProduct" &
    ", DeletedDate" &
    ", CreatedDateTime" &
    ", ConcurTimeStamp" &
    ", LogisticsProductMapping" &
    ", LabelTypeID" &
    ", BestBeforeDays" &
    ", ExternalProductCode" &
    ", ExternalProductBarCode" &
    ", LabelProductText" &
    ", BrandID" &
    ", OrderUnitTypeID" &
    ", ShowBrand" &
    ", ShowPackType" &
    ", ShowGrower" &
    ", ShowSize" &
    ", ShowGrade" &
    ", CustomLabelText" &
    ", ShowColour" &
    ", ProductGroupID" &
    ", ReportingUnitID" &
    ", OrderSizeID" &
    ", LargeText" &
    ", VegFedLevy" &
    ", VegFedPayable" &
    ", ExportLabelCode" &
    ", ShowInStockTake" &
    ", StockTakeGroupID" &
    ", ProductOf" &
    ", ProductFreightCodeID" &
    ", NoPackingAllowed" &
    ", OrderProduct" &
    ", TCE" &
    ", DowngradeProductId" &
    ", ProductImage" &
    ", DefaultSalesPrice" &
    ", GSTApplicable" &
    ", DisplayUntilDays" &
    ", AccountingBranchId" &
    ", OrderVarietyId" &
    ", SendToGardeLinAsKg" &
    ", GrowingMethodId" &
    ", OverpackWeight" &
    ", SecondaryLabelTypeId" &
    ", PalletCardFormatId" &
    ", ProductRelationTypeId" &
    ", AccountingSubBranchId" &
    ", EdiReportingUnitId" &
    ", ProgrammeId" &
    ", ExcludeFromPnL" &
    ", DefaultPurchasePrice" &
    ", FruitLabelId" &
    ", ItemBrandId" &
    ", CountryOfOriginId" &
    ", UnitEquivilant" &
    ", PackingCost" &
    ", NoReceivalsAllowed" &
    ", NoOrdersAllowed" &
    ", DefaultValue" &
    ", DefaultOrderFacilityId" &
    ", ProductGenerationId" &
    ", DefaultUnitOfMeasureId" &
    " FROM [dbo].[Product]"

    ' No where text is built here. ListAsDataTable and FetchList, by contrast, build theirs with
    ' CreateWhereFromArrayList.
    Dim strWhere As String = String.Empty

    ' The Using block disposes the command as soon as ExecuteDataTable returns. datTable is used
    ' after that point, so it must already be filled when the block ends.
    Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLProduct, strWhere)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    For Each datrow As DataRow In datTable.Rows
      ' Each Product is built with this loader's mSysArgs and mDbTransaction, so every object in
      ' the list shares the loader's system arguments and transaction.
      obj = New Product(mSysArgs, mDbTransaction)
      ' Fills the new object from the row already loaded in datTable.
      obj.OpenRecordByDataRow(datrow)
      arrList.Add(obj)
    Next

    Return arrList
  End Function
#End Region

#Region "Final Entity Queryable class"

  ''' <summary>
  ''' Supplies a fresh Product.FilterArguments, so callers get the unfiltered query and narrow it
  ''' afterwards with LINQ operators.
  ''' </summary>
  Public Function Products() As Linq.IQueryable(Of Product)
    Return Products(New Product.FilterArguments())
  End Function
  ''' <summary>
  ''' Runs the same query as ListByFilterArguments and wraps the loaded objects in an IQueryable.
  ''' All rows are read from the database first. Any Where, OrderBy or Select a caller chains on
  ''' afterwards runs in memory over those objects and is not translated into SQL.
  ''' </summary>
  Private Function Products(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Linq.IQueryable(Of Product)
    Dim arrList As New List(Of Product)
    Dim datTable As DataTable
    Dim obj As Product

    Dim SQLProduct = "SELECT " &
    " ProductId" &
    ", VarietyId" &
    ", GradeId" &
    ", ProduceId" &
    ", HandlingUnitId" &
    ", PackTypeId" &
    ", ProductSizeId" &
    ", PickingMethodId" &
    ", ProductColourId" &
    ", ProductCode" &
    ", ProductDescription" &
    ", FruitPerPack" &
    ", Weight" &
    ", InwardsProduct" &
    ", DeletedDate" &
    ", CreatedDateTime" &
    ", ConcurTimeStamp" &
    ", LogisticsProductMapping" &
    ", LabelTypeID" &
    ", BestBeforeDays" &
    ", ExternalProductCode" &
    ", ExternalProductBarCode" &
    ", LabelProductText" &
    ", BrandID" &
    ", OrderUnitTypeID" &
    ", ShowBrand" &
    ", ShowPackType" &
    ", ShowGrower" &
    ", ShowSize" &
    ", ShowGrade" &
    ", CustomLabelText" &
    ", ShowColour" &
    ", ProductGroupID" &
    ", ReportingUnitID" &
    ", OrderSizeID" &
    ", LargeText" &
    ", VegFedLevy" &
    ", VegFedPayable" &
    ", ExportLabelCode" &
    ", ShowInStockTake" &
    ", StockTakeGroupID" &
    ", ProductOf" &
    ", ProductFreightCodeID" &
    ", NoPackingAllowed" &
    ", OrderProduct" &
    ", TCE" &
    ", DowngradeProductId" &
    ", ProductImage" &
    ", DefaultSalesPrice" &
    ", GSTApplicable" &
    ", DisplayUntilDays" &
    ", AccountingBranchId" &
    ", OrderVarietyId" &
    ", SendToGardeLinAsKg" &
    ", GrowingMethodId" &
    ", OverpackWeight" &
    ", SecondaryLabelTypeId" &
    ", PalletCardFormatId" &
    ", ProductRelationTypeId" &
    ", AccountingSubBranchId" &
    ", EdiReportingUnitId" &
    ", ProgrammeId" &
    ", ExcludeFromPnL" &
    ", DefaultPurchasePrice" &
    ", FruitLabelId" &
    ", ItemBrandId" &
    ", CountryOfOriginId" &
    ", UnitEquivilant" &
    ", PackingCost" &
    ", NoReceivalsAllowed" &
    ", NoOrdersAllowed" &
    ", DefaultValue" &
    ", DefaultOrderFacilityId" &
    ", ProductGenerationId" &
    ", DefaultUnitOfMeasureId" &
    " FROM [dbo].[Product]"

    Dim strWhere As String = String.Empty

    Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLProduct, strWhere)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    For Each datrow As DataRow In datTable.Rows
      obj = New Product(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(datrow)
      arrList.Add(obj)
    Next

    ' ToArray copies the finished list into an array. AsQueryable over that array gives a
    ' LINQ-to-objects queryable, so later changes to arrList would not show through. None happen
    ' anyway, because the list goes out of scope here.
    Return arrList.ToArray.AsQueryable

  End Function

#End Region

#Region "Fetch List (many) of objects"

  ''' <summary>
  ''' Get a dataTable of all Product records
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function ListAsDataTable() As DataTable
    ' Passes a fresh FilterArguments to the overload below. The call succeeds only if that
    ' object's OptionalStringArgument is empty or Nothing, because any other value throws there.
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Get a dataTable of all Product records, depending on the parameter passed in
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim result As DataTable
    ' Touch and web clients have no direct database here. The whole request goes to
    ' DalvaVanProvider, and neither the SQL below nor filterArgs checking runs locally.
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfTouch, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebDatasetWin
        result = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim SQLView As String
        Dim SQLOrder As String
        Dim SQLWhere As String

        ' VB string comparison treats Nothing as equal to "", so an OptionalStringArgument of
        ' Nothing also takes the first branch. A value such as "Active" reaches Case Else and
        ' throws before CreateWhereFromArrayList or CreateCommand runs.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            ' The view SQL and its ORDER BY come from the constants LIST_SQL and
            ' LIST_SQL_ORDER_BY. A new OptionalStringArgument value would need its own Case here
            ' that sets all three strings.
            SQLView = LIST_SQL
            SQLOrder = LIST_SQL_ORDER_BY
            ' SQLWhere stays empty in this branch. The filter conditions travel separately in
            ' strWhere, and CreateCommand receives both.
            SQLWhere = ""

          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Builds the where text from filterArgs. Only the local branch reaches this line, because
        ' remote clients left at the provider call above.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

        ' The Using block disposes the command once ExecuteDataTable returns. The resulting table
        ' is kept in result.
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLView, strWhere, SQLOrder, SQLWhere)
          result = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Select

    Return result
  End Function

  ''' <summary>
  ''' Delegates to the filterArgs overload with a fresh FilterArguments, the same pattern
  ''' ListAsDataTable uses.
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    ' This is to be overridden in subclasses as necessary.
    ' Define which fields are to be tested for uniqness.
    ' Can add more with a comma in between eg {"A", "B", "C"}
    Dim lstFields() As String = New String() {"ProductCode"}
    ' The field names go through GetMappedFieldNames before the check, so datTable must contain
    ' the columns under the names that call returns. For example, with the single entry
    ' "ProductCode", row is judged unique only if no other row in datTable shares its value in the
    ' mapped column.
    lstFields = GetMappedFieldNames(lstFields)

    ' Returns whatever IsRecordUniqueInDataTable reports for row against the other rows of
    ' datTable. Nothing is queried from the database here.
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, lstFields)
  End Function

  ''' <summary>
  ''' Return a true database resultSet object.
  ''' </summary>
  ''' <param name="filterArgs">
  ''' Pass null for no filtering (Using the default ist SQL) or
  ''' Pass a filterArguments class with members set for which filtering to use.
  ''' </param>
  ''' <remarks>DataSet or Typed DataSet, which ever works for you</remarks>
  Public Overrides Function FetchList( _
                                      filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

    ' An empty order string is passed on, so the two-argument overload adds no ordering of its
    ' own.
    Dim orderBySql As String = String.Empty

    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' Return a true database resultSet object.
  ''' </summary>
  ''' <param name="filterArgs">
  ''' Pass null for no filtering (Using the default ist SQL) or
  ''' Pass a filterArguments class with members set for which filtering to use.
  ''' </param>
  ''' <remarks>DataSet or Typed DataSet, which ever works for you</remarks>
  Public Overrides Function FetchList( _
                                      filterArgs As Torvovia.Interfaces.IFilterArguments, _
                                      orderBySql As String) As Object

    ' A Nothing filterArgs is replaced with a fresh FilterArguments. The Select Case and
    ' CreateWhereFromArrayList below can then read it without a null check.
    If filterArgs Is Nothing _
        Then filterArgs = New FilterArguments

    Dim myFetchSQL As String
    Dim whereSql As String
    Dim useThisFetchSQL As String

    ' Determine which FetchSQL to use.
    Select Case filterArgs.OptionalStringArgument
      ' Only an empty or Nothing OptionalStringArgument passes this Select. Any other value throws
      ' before strFetchSql or whereSql is built.
      Case ""
        myFetchSQL = "SELECT [dbo].[Product].ProductId AS [ID], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[Grade].GradeId, [dbo].[Grade].GradeDescription AS [Grade], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[PackType].PackTypeId, [dbo].[PackType].PackTypeDescription AS [Pack Type], [dbo].[ProductSize].ProductSizeId, [dbo].[ProductSize].ProductSizeDescription AS [Size], [dbo].[PickingMethod].PickingMethodId, [dbo].[PickingMethod].PickingMethodDescription AS [Picking Method], [dbo].[ProductColour].ProductColourId, [dbo].[ProductColour].ProductColourDescription AS [Colour], [dbo].[Product].ProductCode AS [Code], [dbo].[Product].ProductDescription AS [Description], [dbo].[Product].FruitPerPack AS [Fruit Per Pack], [dbo].[Product].Weight AS [Weight], [dbo].[Product].InwardsProduct AS [Inwards], [dbo].[Product].DeletedDate AS [Deleted Date], [dbo].[Product].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Product].LogisticsProductMapping AS [Logistics Mapping], [dbo].[LabelType].LabelTypeID, [dbo].[LabelType].LabelTypeDescription AS [Label Type], [dbo].[Product].BestBeforeDays AS [Best Before Days], [dbo].[Product].ExternalProductCode AS [External Code], [dbo].[Product].ExternalProductBarCode AS [External Bar Code], [dbo].[Product].LabelProductText AS [Label Text], [dbo].[Brand].BrandID, [dbo].[Brand].BrandDescription AS [Brand], [dbo].[OrderUnitType].OrderUnitTypeID, [dbo].[OrderUnitType].OrderUnitTypeCode AS [Order Unit Type], [dbo].[Product].ShowBrand AS [Show Brand], [dbo].[Product].ShowPackType AS [Show Pack Type], [dbo].[Product].ShowGrower AS [Show Grower], [dbo].[Product].ShowSize AS [Show Size], [dbo].[Product].ShowGrade AS [Show Grade], [dbo].[Product].CustomLabelText AS [Custom Label Text], [dbo].[Product].ShowColour AS [Show Colour], [dbo].[ProductGroup].ProductGroupID, [dbo].[ProductGroup].ProductGroupDescription AS [Group], [dbo].[Product].ReportingUnitID AS [Reporting Unit], [dbo].[OrderSize].OrderSizeID, [dbo].[OrderSize].OrderSizeDescription AS [Order Size], [dbo].[Product].LargeText AS [Large Text], [dbo].[Product].VegFedLevy AS [Veg Fed Levy], [dbo].[Product].VegFedPayable AS [Veg Fed Payable], [dbo].[Product].ExportLabelCode AS [Export Label Code], [dbo].[Product].ShowInStockTake AS [Show In Stock Take], [dbo].[StockTakeGroup].StockTakeGroupID, [dbo].[StockTakeGroup].StockTakeGroupName AS [Stock Take Group], [dbo].[Product].ProductOf AS [Of], [dbo].[ProductFreightCode].ProductFreightCodeId, [dbo].[ProductFreightCode].ProductFreightCodeDescription AS [Freight Code], [dbo].[Product].NoPackingAllowed AS [No Packing Allowed], [dbo].[Product].OrderProduct AS [Order], [dbo].[Product].TCE AS [TCE], Product_0.ProductId AS DowngradeProductId, Product_0.ProductDescription AS [Downgrade], [dbo].[Product].ProductImage AS [Image], [dbo].[Product].DefaultSalesPrice AS [Default Sales Price], [dbo].[Product].GSTApplicable AS [GSTApplicable], [dbo].[Product].DisplayUntilDays AS [Display Until Days], [dbo].[AccountingBranch].AccountingBranchId, [dbo].[AccountingBranch].AccountingBranchDescription AS [Accounting Branch], [dbo].[OrderVariety].OrderVarietyId, [dbo].[OrderVariety].OrderVarietyDescription AS [Order Variety], [dbo].[Product].SendToGardeLinAsKg AS [Send To GardeLin As Kg], [dbo].[GrowingMethod].GrowingMethodId, [dbo].[GrowingMethod].Description AS [Growing Method], [dbo].[Product].OverpackWeight AS [Overpack Weight], LabelType_1.LabelTypeID AS SecondaryLabelTypeId, LabelType_1.LabelTypeDescription AS [Secondary Label Type], [dbo].[PalletCardFormat].PalletCardFormatId, [dbo].[PalletCardFormat].PalletCardFormatDescription AS [Pallet Card Format], [dbo].[ProductRelationType].ProductRelationTypeId, [dbo].[ProductRelationType].Description AS [Relation Type], AccountingBranch_1.AccountingBranchId AS AccountingSubBranchId, AccountingBranch_1.AccountingBranchDescription AS [Accounting Sub Branch], [dbo].[EdiReportingUnit].EdiReportingUnitId, [dbo].[EdiReportingUnit].EdiReportingDescription AS [Edi Reporting Unit], [dbo].[Programme].ProgrammeId, [dbo].[Programme].ProgrammeDescription AS [Programme], [dbo].[Product].ExcludeFromPnL AS [Exclude From Pn L], [dbo].[Product].DefaultPurchasePrice AS [Default Purchase Price], [dbo].[FruitLabel].FruitLabelId, [dbo].[FruitLabel].FruitLabelDescription AS [Fruit Label], [dbo].[ItemBrand].ItemBrandId, [dbo].[ItemBrand].ItemBrandDescription AS [Item Brand], [dbo].[CountryOfOrigin].CountryOfOriginId, [dbo].[CountryOfOrigin].CountryOfOriginDescription AS [Country Of Origin], [dbo].[Product].UnitEquivilant AS [Unit Equivilant], [dbo].[Product].PackingCost AS [Packing Cost], [dbo].[Product].NoReceivalsAllowed AS [No Receivals Allowed], [dbo].[Product].NoOrdersAllowed AS [No Orders Allowed], [dbo].[Product].DefaultValue AS [Default Value], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityCode AS [Default Order Facility], [dbo].[ProductGeneration].ProductGenerationId, [dbo].[ProductGeneration].ProductGenerationDescription AS [Generation], [dbo].[UnitOfMeasure].UnitOfMeasureId, [dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Default Unit Of Measure] FROM [dbo].[Product]  INNER JOIN dbo.[Variety] ON [dbo].[Product].[VarietyId] = dbo.[Variety].[VarietyId] INNER JOIN dbo.[Grade] ON [dbo].[Product].[GradeId] = dbo.[Grade].[GradeId] INNER JOIN dbo.[Produce] ON [dbo].[Product].[ProduceId] = dbo.[Produce].[ProduceId] INNER JOIN dbo.[HandlingUnit] ON [dbo].[Product].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId] INNER JOIN dbo.[PackType] ON [dbo].[Product].[PackTypeId] = dbo.[PackType].[PackTypeId] INNER JOIN dbo.[ProductSize] ON [dbo].[Product].[ProductSizeId] = dbo.[ProductSize].[ProductSizeId] INNER JOIN dbo.[PickingMethod] ON [dbo].[Product].[PickingMethodId] = dbo.[PickingMethod].[PickingMethodId] INNER JOIN dbo.[ProductColour] ON [dbo].[Product].[ProductColourId] = dbo.[ProductColour].[ProductColourId] INNER JOIN dbo.[LabelType] ON [dbo].[Product].[LabelTypeID] = dbo.[LabelType].[LabelTypeID] INNER JOIN dbo.[Brand] ON [dbo].[Product].[BrandID] = dbo.[Brand].[BrandID] INNER JOIN dbo.[OrderUnitType] ON [dbo].[Product].[OrderUnitTypeID] = dbo.[OrderUnitType].[OrderUnitTypeID] INNER JOIN dbo.[ProductGroup] ON [dbo].[Product].[ProductGroupID] = dbo.[ProductGroup].[ProductGroupID] INNER JOIN dbo.[OrderSize] ON [dbo].[Product].[OrderSizeID] = dbo.[OrderSize].[OrderSizeID] INNER JOIN dbo.[StockTakeGroup] ON [dbo].[Product].[StockTakeGroupID] = dbo.[StockTakeGroup].[StockTakeGroupID] INNER JOIN dbo.[ProductFreightCode] ON [dbo].[Product].[ProductFreightCodeID] = dbo.[ProductFreightCode].[ProductFreightCodeId] INNER JOIN dbo.[Product] ON [dbo].[Product].[DowngradeProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[AccountingBranch] ON [dbo].[Product].[AccountingBranchId] = dbo.[AccountingBranch].[AccountingBranchId] INNER JOIN dbo.[OrderVariety] ON [dbo].[Product].[OrderVarietyId] = dbo.[OrderVariety].[OrderVarietyId] INNER JOIN dbo.[GrowingMethod] ON [dbo].[Product].[GrowingMethodId] = dbo.[GrowingMethod].[GrowingMethodId] INNER JOIN dbo.[LabelType] AS LabelType_1 ON [dbo].[Product].[SecondaryLabelTypeId] = LabelType_1.[LabelTypeID] INNER JOIN dbo.[PalletCardFormat] ON [dbo].[Product].[PalletCardFormatId] = dbo.[PalletCardFormat].[PalletCardFormatId] INNER JOIN dbo.[ProductRelationType] ON [dbo].[Product].[ProductRelationTypeId] = dbo.[ProductRelationType].[ProductRelationTypeId] INNER JOIN dbo.[AccountingBranch] AS AccountingBranch_1 ON [dbo].[Product].[AccountingSubBranchId] = AccountingBranch_1.[AccountingBranchId] INNER JOIN dbo.[EdiReportingUnit] ON [dbo].[Product].[EdiReportingUnitId] = dbo.[EdiReportingUnit].[EdiReportingUnitId] INNER JOIN dbo.[Programme] ON [dbo].[Product].[ProgrammeId] = dbo.[Programme].[ProgrammeId] LEFT OUTER JOIN dbo.[FruitLabel] ON [dbo].[Product].[FruitLabelId] = dbo.[FruitLabel].[FruitLabelId] LEFT OUTER JOIN dbo.[ItemBrand] ON [dbo].[Product].[ItemBrandId] = dbo.[ItemBrand].[ItemBrandId] INNER JOIN dbo.[CountryOfOrigin] ON [dbo].[Product].[CountryOfOriginId] = dbo.[CountryOfOrigin].[CountryOfOriginId] INNER JOIN dbo.[Facility] ON [dbo].[Product].[DefaultOrderFacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[ProductGeneration] ON [dbo].[Product].[ProductGenerationId] = dbo.[ProductGeneration].[ProductGenerationId] INNER JOIN dbo.[UnitOfMeasure] ON [dbo].[Product].[DefaultUnitOfMeasureId] = dbo.[UnitOfMeasure].[UnitOfMeasureId]"
        ' useThisFetchSQL stays empty and is passed as the last argument to the five-argument
        ' FetchList overload.
        useThisFetchSQL = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' programmeColumns replaces the {0} placeholder in strFetchSql. When empty, the placeholder
    ' collapses to a blank line and the column list stays valid, because every line already begins
    ' with its own comma.
    Dim programmeColumns As String = ""

    ' The two Programme columns appear only when EnableSalesForecasting is True. Either way the
    ' Programme table is still LEFT OUTER joined below. With the flag on, ProgrammeId and
    ' Programme follow Edi Reporting Unit in the result; with it off, those two columns are
    ' missing.
    If Registry.AppReg(mSysArgs).EnableSalesForecasting = True Then
      programmeColumns = ", [dbo].[Programme].ProgrammeId, [dbo].[Programme].ProgrammeDescription AS [Programme]"
    End If

    ' String.Format treats braces as placeholders, so any literal brace added to this SQL would
    ' have to be written doubled. Product sits inside a nested join whose last ON ties ProductSize
    ' back to it. Most lookups are LEFT OUTER, so their missing matches become nulls.
    ' EdiReportingUnit and LabelType_1 are INNER joins, so a product without a match in either
    ' table is left out of the result entirely.
    Dim strFetchSql As String = String.Format("SELECT Product.ProductId AS ID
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
, Product.ExternalProductCode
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
, Facility.FacilityCode AS Facility
, Product.ProductGenerationId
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
ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId LEFT OUTER JOIN
Facility ON Product.DefaultOrderFacilityId = Facility.FacilityId", programmeColumns)
    ' The where text comes from filterArgs, which is never Nothing by this point because of the
    ' replacement at the top of the method.
    whereSql = CreateWhereFromArrayList(filterArgs)
    ' Hands the assembled SQL, where text, caller's order text and empty useThisFetchSQL to the
    ' five-argument FetchList overload. Its return value is passed straight back as this method's
    ' result.
    Return FetchList(filterArgs, strFetchSql, whereSql, orderBySql, useThisFetchSQL)

  End Function

  ''' <summary>
  ''' Only remote clients get a DataSet back, from DalvaVanProvider. For local clients, every
  ''' fetchName lands in Case Else and throws a SystemException naming the fetch and the runtime
  ''' type. Unlike PerformGenericOperation, this method signals an unsupported name by throwing, not
  ''' through an error message.
  ''' </summary>
  Public Overrides Function FetchDataSet( _
                          ByVal fetchName As String, _
                          ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

    Dim ds As DataSet
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfTouch, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebDatasetWin
        ' The provider receives this object, the fetch name and filterArgs unchanged. None of them
        ' is checked locally first.
        ds = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        Select Case fetchName
          Case Else
            ' Default no return
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

    ' Only the remote branch reaches this return, because the local branch always throws before
    ' it.
    Return ds
  End Function
  ''' <summary>
  ''' Perform some operation defined for a BusinessObject client of this type.
  ''' This method needs to be overridden to specify HOW the named operation will function.
  ''' There are several 'fetch type" methods ready for you depending on the return type you need.
  ''' They are:
  ''' FetchDataTable(...)
  ''' FetchDataSet(...)
  ''' FetchList(...)
  ''' The above may be what you want.
  ''' </summary>
  Public Overrides Function PerformGenericOperation( _
                          ByVal methodName As String, _
                          ByVal szData As String, _
                          ByRef errmsg As String) As Boolean

    ' Reports failure through its return value and the ByRef errmsg, not through an exception. For
    ' remote clients, both come from DalvaVanProvider. For local clients, every methodName fails:
    ' for example, methodName "Recalc" on a Product sets errmsg to "MethodName = Recalc is not
    ' supported for Product" and returns False. Me.GetType.Name gives the runtime type, so a
    ' subclass would show its own name.
    Dim wasSuccessful As Boolean

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfTouch, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebDatasetWin
        ' Passes errmsg through ByRef, so any message the provider sets reaches the caller.
        wasSuccessful = mSysArgs.DalvaVanProvider _
                          .PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        Select Case methodName
          Case Else
            ' Default no return
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            ' wasSuccessful would default to False anyway, but setting it here keeps this branch
            ' explicit next to the message.
            wasSuccessful = False
        End Select

    End Select

    Return wasSuccessful
  End Function
  ''' <summary>
  ''' Perform some operation defined for a BusinessObject client of this type.
  ''' This method needs to be overridden to specify HOW the named operation will function.
  ''' There are several 'fetch type" methods ready for you depending on the return type you need.
  ''' They are:
  ''' FetchDataTable(...)
  ''' FetchDataSet(...)
  ''' FetchList(...)
  ''' The above may be what you want.
  ''' </summary>
  Public Overrides Function PerformGenericOperation( _
                          ByVal fetchName As String, _
                          ByVal dsData As DataSet, _
                          ByRef errMsg As String) As Boolean

    ' Behaves like the string overload but carries its payload as a DataSet. For remote clients,
    ' the provider's result and errMsg are returned. For local clients, every fetchName fails:
    ' errMsg is set to "FetchName = <name> is not supported for <type>" and False is returned,
    ' with no exception.
    Dim wasSuccessful As Boolean

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfTouch, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebDatasetWin
        ' dsData and errMsg go to the provider unchanged, and errMsg comes back by reference.
        wasSuccessful = mSysArgs.DalvaVanProvider _
                          .PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        Select Case fetchName
          Case Else
            ' Default no return
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            wasSuccessful = False
        End Select

    End Select

    Return wasSuccessful
  End Function
#End Region

#Region "Extra methods"

  ''' <summary>
  ''' Delegates to the single-argument overload with Nothing, leaving that overload to decide what
  ''' an absent filter means.
  ''' </summary>
  Public Function ListAsProducts() As List(Of Product)

    Return ListAsProducts(Nothing)

  End Function

#End Region

End Class
