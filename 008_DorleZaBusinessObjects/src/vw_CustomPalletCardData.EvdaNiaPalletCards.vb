Imports System.Data.Common
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Collections.Generic
Imports System.Linq

Partial Public Class vw_CustomPalletCardData

    ''' <summary>
    ''' Return a Datatable for a given list of PalletIds
    ''' This uses a separate data call from the underlying view 
    ''' as it is too complex to be run in a view, it requires several sub queries
    ''' in the Pack count section which means if other filterarguments are used
    ''' the whole view would be executed and in this case that takes over 4 seconds for as little as 10 pallets.
    ''' </summary>
    ''' <param name="palletIds">Take in a list of integers that represent visible PalletId</param>
    ''' <returns>A datatable of palletcard information</returns>
    Public Function ListAsEvdaNiaPalletCardDataTable(palletIds As List(Of Integer)) As DataTable
        Dim sql As String = String.Empty
        Dim where As String = String.Empty
        Dim dt As DataTable
        Dim filterArgs As New Torvovia.Core.FilterArguments
        ' This filters the base Pallet table rather than the view, so only the listed pallets are
        ' joined and grouped. Example: ids 101 and 102 go in as one Int32 PalletId filter holding
        ' both values.
        filterArgs.FilterParameters.Add(New Torvovia.Core.FilterParameter("[dbo].[Pallet]", "PalletId", DbType.Int32, palletIds))

        'Declare sql for pallet card
        'Please be careful editing the sql, if the sql is improperly modified pallet cards will not print correctly
        Dim selectSql As String = "SELECT Pallet.PalletId, Pallet.PalletNumber, Product.ProductId, Pallet.PalletTypeId, Product.ProductCode, PackType.PackTypeCode, GrowingMethod.Code AS GrowingMethodCode, Product.FruitPerPack, Variety.VarietyCode, Variety.AlternativeDescription, MIN(Pack.HarvestDate) AS HarvestDate, PalletType.IsBinPalletType, CASE WHEN PalletType.IsBinPalletType = 1 THEN SUM(Pack.Weight) ELSE COUNT(Pack.PackID) END AS PackCount, Pallet.PalletNumber, ProductSize.ProductSizeCode, Product.LabelProductText, Product.ExternalProductBarCode, Marketer.MarketerAddress AS MarketerLabelAddressText, Facility.LabelAddressText AS FacilityLabelAddressText, Brand.BrandCode FROM Pallet INNER JOIN Product ON Pallet.ProductId = Product.ProductId INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId INNER JOIN GrowingMethod ON Product.GrowingMethodId = GrowingMethod.GrowingMethodId INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN Facility ON Pallet.FacilityId = Facility.FacilityId INNER JOIN Packer ON Facility.PackerId = Packer.PackerId INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN Marketer ON Supplier.MarketerId = Marketer.MarketerId INNER JOIN Brand ON Product.BrandID = Brand.BrandID"
        ' Every non-aggregated column in selectSql must also be listed here, or the database
        ' rejects the query.
        Dim groupBySql As String = " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductId, Pallet.PalletTypeId, Product.ProductCode, PackType.PackTypeCode, GrowingMethod.Code, Product.FruitPerPack, Variety.VarietyCode, Variety.AlternativeDescription, Pallet.PalletNumber, ProductSize.ProductSizeCode, Product.LabelProductText, Product.ExternalProductBarCode, Marketer.MarketerAddress, Facility.LabelAddressText, Brand.BrandCode, PalletType.IsBinPalletType"
        where = CreateWhereFromArrayList(filterArgs)
        Try
            Using sqlCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, where, sql, groupBySql)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using

            'Clone the datatable to be returned
            Dim newDt As DataTable = dt.Clone

            'Roll up to one record per pallet, summing pack counts in to one record 
            'Then import the row into the clone table
            For Each grp In dt.AsEnumerable.GroupBy(Function(row) row.NzInt("PalletId"))

                ' IsBinPalletType comes from the pallet's own type, so all rows in a group agree.
                ' Bin weights are summed as Decimal, so 250.5 and 249.5 give 500. Other pallets
                ' sum whole pack counts.
                If CBool(grp(0)("IsBinPalletType")) = True Then
                    grp(0)("PackCount") = grp.Sum(Function(row) row.NzDec("PackCount"))
                Else
                    grp(0)("PackCount") = grp.Sum(Function(row) row.NzInt("PackCount"))
                End If


                ' A pallet with no packs never reaches this point, because Pack is inner joined.
                newDt.ImportRow(grp(0))
            Next
            Return newDt

        Catch ex As Exception
            ' Callers get a plain Exception carrying only the message. The original exception type
            ' and stack trace are not kept.
            Throw New Exception(ex.Message)
        End Try

    End Function

End Class
