' Builds mobile product records, each carrying its produce, variety, colour, grade, size, handling
' unit, pack type, brands, fruit label and default order facility. FetchCustomerProducts collects
' distinct product ids from CustomerProductDataFetch, FetchProductAttributes queries them in
' batches with every lookup joined, and ParseProducts maps each row to a MobileProductModel. The
' optional transaction is passed to every query. An optional last timestamp narrows the result to
' products whose combined ConcurTimeStamp exceeds it.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Namespace MobileMasterData
Public Class ProductDataFetch
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' When Nothing, every requested product is returned; otherwise only rows whose combined stamp
    ''' is greater than this value.
    ''' </summary>
    Private _lastConcurTimeStamp As Byte()

    Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As DbTransaction = Nothing, Optional lastConcurTimeStamp As Byte() = Nothing)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        _lastConcurTimeStamp = lastConcurTimeStamp
    End Sub

    ''' <summary>
    ''' Product ids come from the customer-product links, not from the Product table, so a product
    ''' with no customer link is not returned.
    ''' </summary>
    Public Function FetchCustomerProducts() As List(Of MobileProductModel)
        Dim customerProductDataFetch As New CustomerProductDataFetch(_sysArgs, _dbTrans, Nothing)
        Dim customerProductList = customerProductDataFetch.FetchCustomerProducts()

        ' Distinct keeps one id per product even when several customers link it; for example,
        ' customers 3 and 9 both linking product 7 yield a single 7 and one output row.
        Dim productIdList = (From m In customerProductList.MobileCustomerProductModels Select m.ProductId).Distinct.ToList()

        Dim productsWithAttributes = FetchProductAttributes(productIdList)
        Return ParseProducts(productsWithAttributes)
    End Function

    ''' <summary>
    ''' Returns one merged DataTable for all ids. An empty id list runs no query and gives an empty
    ''' table with no columns, which ParseProducts turns into an empty list.
    ''' </summary>
    Private Function FetchProductAttributes(productIds As List(Of Integer)) As DataTable
        Dim dataTable As New DataTable()

        ' The inner joins drop a product if any of its eleven referenced rows, default order
        ' facility included, has no match. The derived ConcurTimeStamp is the largest stamp of the
        ' twelve joined rows, so an edit to a shared lookup such as a Brand raises the stamp of
        ' every product using it.
        Dim selectFields As String = "
                SELECT
                    Product.ProductId,
                    Product.ProductCode,
                    Product.ProductDescription,
                    Produce.ProduceId,
                    Produce.ProduceCode,
                    Produce.ProduceDescription,
                    Variety.VarietyId,
                    Variety.VarietyCode,
                    Variety.VarietyDescription,
                    ProductColour.ProductColourId,
                    ProductColour.ProductColourCode,
                    ProductColour.ProductColourDescription,
                    Grade.GradeId,
                    Grade.GradeCode,
                    Grade.GradeDescription,
                    ProductSize.ProductSizeId,
                    ProductSize.ProductSizeCode,
                    ProductSize.ProductSizeDescription,
                    HandlingUnit.HandlingUnitId,
                    HandlingUnit.HandlingUnitCode,
                    HandlingUnit.HandlingUnitDescription,
                    PackType.PackTypeId,
                    PackType.PackTypeCode,
                    PackType.PackTypeDescription,
                    Brand.BrandId,
                    Brand.BrandCode,
                    Brand.BrandDescription,
                    ItemBrand.ItemBrandId,
                    ItemBrand.ItemBrandCode,
                    ItemBrand.ItemBrandDescription,
                    FruitLabel.FruitLabelId,
                    FruitLabel.FruitLabelCode,
                    FruitLabel.FruitLabelDescription,
                    Facility.FacilityId AS DefaultOrderFacilityId,
                    Facility.FacilityCode AS DefaultOrderFacilityCode,
                    Facility.FacilityDescription AS DefaultOrderFacilityDescription,
                    Product.DeletedDate,
                    (
                        SELECT MAX(v) FROM 
                        (VALUES 
                            (Product.ConcurTimeStamp), 
                            (Produce.ConcurTimeStamp), 
                            (Variety.ConcurTimeStamp), 
                            (ProductColour.ConcurTimeStamp), 
                            (Grade.ConcurTimeStamp),
                            (ProductSize.ConcurTimeStamp),
                            (HandlingUnit.ConcurTimeStamp),
                            (PackType.ConcurTimeStamp),
                            (Brand.ConcurTimeStamp),
                            (ItemBrand.ConcurTimeStamp),
                            (FruitLabel.ConcurTimeStamp),
                            (Facility.ConcurTimeStamp)
                        ) AS value(v)
                    ) AS [ConcurTimeStamp]
                FROM
                    Product
                    INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
                    INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId
                    INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId
                    INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                    INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                    INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                    INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId
                    INNER JOIN Brand ON Product.BrandID = Brand.BrandID
                    INNER JOIN ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
                    INNER JOIN FruitLabel ON Product.FruitLabelId = FruitLabel.FruitLabelId
                    INNER JOIN Facility ON Product.DefaultOrderFacilityId = Facility.FacilityId
            "

        ' Ids are split by InBatches(1000), and each batch gets its own command; all results are
        ' merged into one table.
        For Each productIdBatch In productIds.InBatches(1000)
            Dim productFilter As New Product.FilterArguments
            productFilter.Clear()
            productFilter.Ids("=") = productIdBatch.ToList()

            ' The id filter becomes the base condition that the timestamp test below is ANDed
            ' onto.
            Dim whereClause As String = CreateWhereFromArrayList(productFilter)

            If _lastConcurTimeStamp IsNot Nothing Then
                ' BitConverter.ToString gives hyphenated hex, and dropping the hyphens and adding
                ' 0x yields a SQL binary literal; for example, bytes 00 00 07 D1 become
                ' 0x000007D1. The max-of-twelve expression is repeated because a select-list alias
                ' cannot be used in WHERE.
                whereClause += String.Format(" AND (
                    SELECT MAX(v) FROM 
                    (VALUES 
                        (Product.ConcurTimeStamp), 
                        (Produce.ConcurTimeStamp), 
                        (Variety.ConcurTimeStamp), 
                        (ProductColour.ConcurTimeStamp), 
                        (Grade.ConcurTimeStamp),
                        (ProductSize.ConcurTimeStamp),
                        (HandlingUnit.ConcurTimeStamp),
                        (PackType.ConcurTimeStamp),
                        (Brand.ConcurTimeStamp),
                        (ItemBrand.ConcurTimeStamp),
                        (FruitLabel.ConcurTimeStamp),
                        (Facility.ConcurTimeStamp)
                    ) AS value(v)) > {0}", "0x" & BitConverter.ToString(_lastConcurTimeStamp).Replace("-", ""))
            End If

            ' The select text, where clause and filter go to CreateCommand with the optional
            ' transaction; Using disposes each batch's command once its rows are read.
            Using cmd As DbCommand = CreateCommand(_sysArgs, _dbTrans, productFilter, selectFields, whereClause, String.Empty, String.Empty)
                Dim tb As DataTable = ExecuteDataTable(_sysArgs, _dbTrans, cmd)
                ' Merge appends the batch's rows, and the first merge also brings the columns into
                ' the initially empty table.
                dataTable.Merge(tb)
            End Using
        Next

        Return dataTable
    End Function

    ''' <summary>
    ''' Maps each row to a MobileProductModel, building a nested id/code/description model for each
    ''' joined lookup from its columns.
    ''' </summary>
    Private Function ParseProducts(products As DataTable) As List(Of MobileProductModel)
        Dim productList As New List(Of MobileProductModel)

        For Each product As DataRow In products.Rows
            Dim productModel As New MobileProductModel
            productModel.Id = product.NzInt("ProductId")
            productModel.ProductCode = product.NzStr("ProductCode")
            productModel.ProductDescription = product.NzStr("ProductDescription")
            productModel.Produce = New MobileProduceModel(product.NzInt("ProduceId"), product.NzStr("ProduceCode"), product.NzStr("ProduceDescription"))
            productModel.Variety = New MobileVarietyModel(product.NzInt("VarietyId"), product.NzStr("VarietyCode"), product.NzStr("VarietyDescription"))
            productModel.ProductColour = New MobileProductColourModel(product.NzInt("ProductColourId"), product.NzStr("ProductColourCode"), product.NzStr("ProductColourDescription"))
            productModel.Grade = New MobileGradeModel(product.NzInt("GradeId"), product.NzStr("GradeCode"), product.NzStr("GradeDescription"))
            productModel.ProductSize = New MobileProductSizeModel(product.NzInt("ProductSizeId"), product.NzStr("ProductSizeCode"), product.NzStr("ProductSizeDescription"))
            productModel.HandlingUnit = New MobileHandlingUnitModel(product.NzInt("HandlingUnitId"), product.NzStr("HandlingUnitCode"), product.NzStr("HandlingUnitDescription"))
            productModel.PackType = New MobilePackTypeModel(product.NzInt("PackTypeId"), product.NzStr("PackTypeCode"), product.NzStr("PackTypeDescription"))
            productModel.Brand = New MobileBrandModel(product.NzInt("BrandId"), product.NzStr("BrandCode"), product.NzStr("BrandDescription"))
            productModel.ItemBrand = New MobileItemBrandModel(product.NzInt("ItemBrandId"), product.NzStr("ItemBrandCode"), product.NzStr("ItemBrandDescription"))
            productModel.FruitLabel = New MobileFruitLabelModel(product.NzInt("FruitLabelId"), product.NzStr("FruitLabelCode"), product.NzStr("FruitLabelDescription"))
            ' Reads the DefaultOrderFacility aliases from the select list, not the Facility
            ' table's own column names.
            productModel.DefaultOrderFacility = New MobileFacilityModel(product.NzInt("DefaultOrderFacilityId"), product.NzStr("DefaultOrderFacilityCode"), product.NzStr("DefaultOrderFacilityDescription"))
            ' Constants.EmptyDateValue is the fallback, the same default
            ' BaseMobileModel.DeletedDate starts with.
            productModel.DeletedDate = product.Nz(Of DateTime)("DeletedDate", Constants.EmptyDateValue)
            ' This is the combined maximum from the query, not Product's own stamp, so comparing
            ' it with a later lastConcurTimeStamp catches changes to any joined row.
            productModel.ConcurTimeStamp = CType(product("ConcurTimeStamp"), Byte())

            productList.Add(productModel)
        Next

        Return productList
    End Function
End Class
End Namespace
