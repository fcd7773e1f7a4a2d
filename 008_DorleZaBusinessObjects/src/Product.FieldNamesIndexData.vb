' Supplies the column names and the base SELECT text that map the Product business object to the
' [dbo].[Product] table, plus a small holder for product index pages. FieldNames gives each column
' name as a constant, so callers can refer to columns without repeating string literals, and
' ToArray returns the same names as an array. ProductIndexData holds a queryable product source,
' paging values and filter fields. Callers supply the source through SetData before reading
' PaginatedList, which builds a fresh page object from those values on each read.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq.Enumerable

Partial Public Class Product
    Inherits BaseBusinessClass

    Implements IAllocationProduct
    Implements IFileImportObjectValidator

#Region "Class Fields and Constants"

    ''' <summary>
    ''' Each constant's value is the exact column name in the table, not a property name, so
    ''' spelling and casing follow the database. Where the two differ, as with LabelTypeId holding
    ''' "LabelTypeID", code that matches these strings against column names must use the constant's
    ''' value rather than the constant's name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and ProductId both resolve to "ProductId". This lets generic code ask for the key
        ''' through Id while product-specific code can use the column's own name, and both reach the
        ''' same column.
        ''' </summary>
        Public Const Id As String = "ProductId"
        Public Const ProductId As String = "ProductId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const PickingMethodId As String = "PickingMethodId"
        Public Const ProductColourId As String = "ProductColourId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Weight As String = "Weight"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const LogisticsProductMapping As String = "LogisticsProductMapping"
        Public Const LabelTypeId As String = "LabelTypeID"
        Public Const BestBeforeDays As String = "BestBeforeDays"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const BrandId As String = "BrandID"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const ShowBrand As String = "ShowBrand"
        Public Const ShowPackType As String = "ShowPackType"
        Public Const ShowGrower As String = "ShowGrower"
        Public Const ShowSize As String = "ShowSize"
        Public Const ShowGrade As String = "ShowGrade"
        Public Const CustomLabelText As String = "CustomLabelText"
        Public Const ShowColour As String = "ShowColour"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ReportingUnitId As String = "ReportingUnitID"
        Public Const OrderSizeId As String = "OrderSizeID"
        Public Const LargeText As String = "LargeText"
        Public Const VegFedLevy As String = "VegFedLevy"
        Public Const VegFedPayable As String = "VegFedPayable"
        Public Const ExportLabelCode As String = "ExportLabelCode"
        Public Const ShowInStockTake As String = "ShowInStockTake"
        Public Const StockTakeGroupId As String = "StockTakeGroupID"
        Public Const ProductOf As String = "ProductOf"
        Public Const ProductFreightCodeId As String = "ProductFreightCodeID"
        Public Const NoPackingAllowed As String = "NoPackingAllowed"
        Public Const OrderProduct As String = "OrderProduct"
        Public Const Tce As String = "TCE"
        Public Const DowngradeProductId As String = "DowngradeProductId"
        Public Const ProductImage As String = "ProductImage"
        Public Const DefaultSalesPrice As String = "DefaultSalesPrice"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const DisplayUntilDays As String = "DisplayUntilDays"
        Public Const AccountingBranchId As String = "AccountingBranchId"
        Public Const OrderVarietyId As String = "OrderVarietyId"
        Public Const SendToGardeLinAsKg As String = "SendToGardeLinAsKg"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const OverpackWeight As String = "OverpackWeight"
        Public Const SecondaryLabelTypeId As String = "SecondaryLabelTypeId"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const ProductRelationTypeId As String = "ProductRelationTypeId"
        Public Const AccountingSubBranchId As String = "AccountingSubBranchId"
        Public Const EdiReportingUnitId As String = "EdiReportingUnitId"
        Public Const ProgrammeId As String = "ProgrammeId"
        Public Const ExcludeFromPnL As String = "ExcludeFromPnL"
        Public Const DefaultPurchasePrice As String = "DefaultPurchasePrice"
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const ItemBrandId As String = "ItemBrandId"
        Public Const CountryOfOriginId As String = "CountryOfOriginId"
        Public Const UnitEquivilant As String = "UnitEquivilant"
        Public Const PackingCost As String = "PackingCost"
        Public Const NoReceivalsAllowed As String = "NoReceivalsAllowed"
        Public Const NoOrdersAllowed As String = "NoOrdersAllowed"
        Public Const DefaultValue As String = "DefaultValue"
        Public Const DefaultOrderFacilityId As String = "DefaultOrderFacilityId"
        Public Const ProductGenerationId As String = "ProductGenerationId"
        Public Const DefaultUnitOfMeasureId As String = "DefaultUnitOfMeasureId"
        ''' <summary>
        ''' Lists the columns explicitly in the same order as ToArray, starting with ProductId, and
        ''' has no WHERE clause. Callers that need filtering or ordering must append it to this
        ''' text. When a column is added to the table, it must be added here and to ToArray, or the
        ''' two lists fall out of step.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, PickingMethodId, ProductColourId, ProductCode, ProductDescription, FruitPerPack, Weight, InwardsProduct, DeletedDate, CreatedDateTime, ConcurTimeStamp, LogisticsProductMapping, LabelTypeID, BestBeforeDays, ExternalProductCode, ExternalProductBarCode, LabelProductText, BrandID, OrderUnitTypeID, ShowBrand, ShowPackType, ShowGrower, ShowSize, ShowGrade, CustomLabelText, ShowColour, ProductGroupID, ReportingUnitID, OrderSizeID, LargeText, VegFedLevy, VegFedPayable, ExportLabelCode, ShowInStockTake, StockTakeGroupID, ProductOf, ProductFreightCodeID, NoPackingAllowed, OrderProduct, TCE, DowngradeProductId, ProductImage, DefaultSalesPrice, GSTApplicable, DisplayUntilDays, AccountingBranchId, OrderVarietyId, SendToGardeLinAsKg, GrowingMethodId, OverpackWeight, SecondaryLabelTypeId, PalletCardFormatId, ProductRelationTypeId, AccountingSubBranchId, EdiReportingUnitId, ProgrammeId, ExcludeFromPnL, DefaultPurchasePrice, FruitLabelId, ItemBrandId, CountryOfOriginId, UnitEquivilant, PackingCost, NoReceivalsAllowed, NoOrdersAllowed, DefaultValue, DefaultOrderFacilityId, ProductGenerationId, DefaultUnitOfMeasureId FROM [dbo].[Product]"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the result without affecting
        ''' later calls. It starts with Id rather than ProductId, so the key column appears once,
        ''' and the rest follow the same order as OpenRecordSelect, ending with
        ''' DefaultUnitOfMeasureId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Id, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, PickingMethodId, ProductColourId, ProductCode, ProductDescription, FruitPerPack, Weight, InwardsProduct, DeletedDate, CreatedDateTime, ConcurTimeStamp, LogisticsProductMapping, LabelTypeId, BestBeforeDays, ExternalProductCode, ExternalProductBarCode, LabelProductText, BrandId, OrderUnitTypeId, ShowBrand, ShowPackType, ShowGrower, ShowSize, ShowGrade, CustomLabelText, ShowColour, ProductGroupId, ReportingUnitId, OrderSizeId, LargeText, VegFedLevy, VegFedPayable, ExportLabelCode, ShowInStockTake, StockTakeGroupId, ProductOf, ProductFreightCodeId, NoPackingAllowed, OrderProduct, Tce, DowngradeProductId, ProductImage, DefaultSalesPrice, GstApplicable, DisplayUntilDays, AccountingBranchId, OrderVarietyId, SendToGardeLinAsKg, GrowingMethodId, OverpackWeight, SecondaryLabelTypeId, PalletCardFormatId, ProductRelationTypeId, AccountingSubBranchId, EdiReportingUnitId, ProgrammeId, ExcludeFromPnL, DefaultPurchasePrice, FruitLabelId, ItemBrandId, CountryOfOriginId, UnitEquivilant, PackingCost, NoReceivalsAllowed, NoOrdersAllowed, DefaultValue, DefaultOrderFacilityId, ProductGenerationId, DefaultUnitOfMeasureId}
        End Function
    End Class
#End Region


End Class

''' <summary>
''' Carries the state of a product index view: the source query, the requested page, the page size
''' and the filter fields bound from the form. Paging is only resolved when PaginatedList is read.
''' </summary>
Public Class ProductIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called. PaginatedList passes it on as is, so SetData has to
    ''' come first.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Product)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Keeps a reference to the query rather than materialising it, so paging is applied to the
    ''' query itself when PaginatedList is read.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of Product))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of Product)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. A PageSize that was never set is
            ' also 0. Because a new PaginatedList is built on every read, reading it twice works
            ' from the same query twice instead of reusing one result.
            Return New PaginatedList(Of Product)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable so that a request with no page value can be told apart from an explicit page
    ''' number. It is only collapsed to 0 when the list is built.
    ''' </summary>
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' Not nullable, so it reads 0 until a caller assigns it. It is passed straight to
    ''' PaginatedList together with Page.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayName supplies the label and UIHint asks for the "CheckBox" template when the
    ''' framework renders this property in an editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' This property and each Integer filter below it use DisplayName only to set the label shown
    ''' for the field. Being Integer rather than nullable, each one reads 0 when it is not bound,
    ''' and that 0 cannot be told apart from an explicit 0.
    ''' </summary>
    <DisplayName("Variety")>
    Public Property VarietyId() As Integer

    <DisplayName("Grade")>
    Public Property GradeId() As Integer

    <DisplayName("Produce")>
    Public Property ProduceId() As Integer

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId() As Integer

    <DisplayName("Pack Type")>
    Public Property PackTypeId() As Integer

    <DisplayName("Size")>
    Public Property ProductSizeId() As Integer

    <DisplayName("Picking Method")>
    Public Property PickingMethodId() As Integer

    <DisplayName("Colour")>
    Public Property ProductColourId() As Integer

    <DisplayName("Label Type")>
    Public Property LabelTypeId() As Integer

    <DisplayName("Brand")>
    Public Property BrandId() As Integer

    <DisplayName("Order Unit Type")>
    Public Property OrderUnitTypeId() As Integer

    <DisplayName("Group")>
    Public Property ProductGroupId() As Integer

    <DisplayName("Order Size")>
    Public Property OrderSizeId() As Integer

    <DisplayName("Stock Take Group")>
    Public Property StockTakeGroupId() As Integer

    <DisplayName("Freight Code")>
    Public Property ProductFreightCodeId() As Integer

    <DisplayName("Downgrade")>
    Public Property DowngradeProductId() As Integer

    <DisplayName("Accounting Branch")>
    Public Property AccountingBranchId() As Integer

    <DisplayName("Order Variety")>
    Public Property OrderVarietyId() As Integer

    <DisplayName("Growing Method")>
    Public Property GrowingMethodId() As Integer

    <DisplayName("Pallet Card Format")>
    Public Property PalletCardFormatId() As Integer

    <DisplayName("Relation Type")>
    Public Property ProductRelationTypeId() As Integer

    <DisplayName("Edi Reporting Unit")>
    Public Property EdiReportingUnitId() As Integer

    <DisplayName("Programme")>
    Public Property ProgrammeId() As Integer

    <DisplayName("Fruit Label")>
    Public Property FruitLabelId() As Integer

    <DisplayName("Item Brand")>
    Public Property ItemBrandId() As Integer

    <DisplayName("Country Of Origin")>
    Public Property CountryOfOriginId() As Integer

    <DisplayName("Generation")>
    Public Property ProductGenerationId() As Integer

End Class
