' Converts DorleZa business objects into GardeLin JSON transfer objects through overloads that all
' share the name Create, chosen at compile time by the argument's declared type. The pallet
' conversion nests others: it calls the pallet type, site and pack overloads. The pack overload in
' turn calls the product-line overload, which builds the grower. No state is kept between calls.
' Each call reads navigation properties of its argument directly, so a Nothing link anywhere along
' those chains raises a NullReferenceException.
Imports System.Net.Http
Imports DorleZa
Imports Torvovia.Core
''' <summary>
''' Factory class for converting DorleZa data types to GardeLin Json data types
''' </summary>
Public Class JsonFactory

    Public Shared Function Create(facility As BusinessObjects.Facility) As SiteJson
        Return New SiteJson With {.Code = facility.FacilityCode, .Description = facility.FacilityDescription}
    End Function

    Public Shared Function Create(palletType As BusinessObjects.PalletType) As PalletTypeJson
        Return New PalletTypeJson() With {.Code = palletType.PalletTypeCode,
                                          .Description = palletType.PalletTypeDescription}
    End Function

    ''' <summary>
    ''' Builds a stock-on-hand pallet. The pallet number comes from LookupField, and the pallet
    ''' lines are summarised from the pallet's packs rather than copied one per pack.
    ''' </summary>
    Public Shared Function Create(pallet As BusinessObjects.Pallet) As SohPalletJson
        Return New SohPalletJson() With _
            {
                .PalletNumber = pallet.LookupField,
                .PalletType = Create(pallet.PalletType),
                .PartPallet = pallet.PartPallet,
                .Site = Create(pallet.Facility),
                .MixedMaterial = pallet.MixedMaterial,
                .AvailableMarkets = "",
                .PalletLines = Create(pallet.Packs)
            }
    End Function

    Private Shared Function Create(packs As IEnumerable(Of BusinessObjects.Pack)) As IEnumerable(Of SohPalletLineJson)
        Dim result = New List(Of SohPalletLineJson)
        ' The anonymous key uses Key fields, so packs group by equal product, supplier and
        ' StartOfDay pack date together. For example, three packs of one product from one grower
        ' whose pack times give the same StartOfDay value form one line with Quantity 3.
        For Each g In packs.GroupBy(Function(p) New With {Key .Product = p.ProductId, Key .Grower = p.Batch.Planting.SupplierModule.SupplierId, Key .PackDate = p.PackedOnDate.StartOfDay})
            ' Quantity counts packs in the group. Harvest date and grower come from the group's
            ' first pack's batch, so packs in the group with other batches do not affect them.
            result.Add(New SohPalletLineJson() With _
            {
               .Quantity = g.Count,
               .ProductLine = Create(g.First.Product.ProductCode, g.First.Batch, g.Key.PackDate)
            })
        Next
        Return result
    End Function

    ''' <summary>
    ''' Pack date is passed in already reduced by StartOfDay. Harvest date and grower are read from
    ''' the given batch's planting and supplier chain.
    ''' </summary>
    Private Shared Function Create(productCode As String, batch As BusinessObjects.Batch, packdate As Date) As SohProductLineJson
        Return New SohProductLineJson() With {.ProductCode = productCode,
                                        .Grower = Create(batch.Planting.SupplierModule.Supplier),
                                        .HarvestDate = batch.HarvestDate,
                                        .PackDate = packdate}
    End Function

    ''' <summary>
    ''' Count and FruitPieces are both filled from FruitPerPack. GrowingMethodCode takes the growing
    ''' method's DescriptionField, and BrandCode is read through Brand.Model.
    ''' </summary>
    Private Shared Function Create(product As BusinessObjects.Product) As ProductJson
        Return New ProductJson() With _
            {
                .BrandCode = product.Brand.Model.BrandCode,
                .Code = product.ProductCode,
                .Count = product.FruitPerPack,
                .DeletedDate = product.DeletedDate,
                .Description = product.ProductDescription,
                .FruitPieces = product.FruitPerPack,
                .GradeCode = product.Grade.GradeCode,
                .GrowingMethodCode = product.GrowingMethod.DescriptionField,
                .ProductGroupCode = product.ProductGroup.ProductGroupCode,
                .PackTypeCode = product.HandlingUnit.HandlingUnitCode,
                .ProductSizeCode = product.ProductSize.ProductSizeCode,
                .TCEs = product.Tce,
                .VarietyCode = product.Variety.VarietyCode,
                .WeightKgs = product.Weight
            }
    End Function

    Private Shared Function Create(palletIndicator As BusinessObjects.PalletIndicator) As PalletIndicatorJson
        Return New PalletIndicatorJson() With _
            {
                .Code = palletIndicator.PalletIndicatorCode,
                .Description = palletIndicator.PalletIndicatorDescription,
                .DeletedDate = palletIndicator.DeletedDate,
                .PalletIndicatorType = Create(palletIndicator.PalletIndicatorType)
            }
    End Function

    ''' <summary>
    ''' SendToPackhouse is filled from SentFromMarketer.
    ''' </summary>
    Private Shared Function Create(palletIndicatorType As BusinessObjects.PalletIndicatorType) As PalletIndicatorTypeJson
        Return New PalletIndicatorTypeJson() With _
             {
                 .Code = palletIndicatorType.PalletIndicatorTypeCode,
                 .Description = palletIndicatorType.PalletIndicatorTypeDescription,
                 .DeletedDate = palletIndicatorType.DeletedDate,
                 .SendToPackhouse = palletIndicatorType.SentFromMarketer
             }
    End Function

End Class
