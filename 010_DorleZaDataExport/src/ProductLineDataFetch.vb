' Loads product lines, and the markets their pallets were sent to, for despatched packs into a
' DataSyncDataSet. FetchData fills ProductLine first and then calls PopulateMarkets with the same
' despatch id and transaction, and PopulateMarkets fills ProductLineMarkets. Both queries filter
' on one despatch when the id is above zero and cover every despatched pack otherwise.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports GardeLin.MasterData

Public Class ProductLineDataFetch
    Implements IDataFetch

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' filters is converted implicitly to Integer; Nothing becomes 0, which drops the WHERE
        ' clause so packs from every despatch are read.
        Dim despatchId As Integer = filters
        Dim additionalWhereCriteria As String = If(despatchId > 0, " WHERE DespatchPack.DespatchId = @DespatchId", "")

        ' ProductLineCode joins BatchId, PackrunId, ProductID and the harvest and packed dates in
        ' style 112 (yyyymmdd) with underscores; for example, batch 12, packrun 7 and product 3
        ' give 12_7_3_ followed by the two dates. The HarvestDate and PackedOnDate columns use
        ' style 103 (dd/mm/yyyy). DISTINCT collapses the one row per pack that the DespatchPack
        ' join produces.
        Dim prodLineAdapter As New SqlDataAdapter("SELECT DISTINCT CAST(dbo.Pack.BatchId AS varchar) + '_' + CAST(dbo.Packrun.PackrunId AS varchar) + '_' + CAST(dbo.Pack.ProductID AS varchar) + '_' + CONVERT (varchar(8)," &
                                                  " dbo.Pack.HarvestDate, 112) + '_' + CONVERT (varchar(8), dbo.Pack.PackedOnDate, 112) AS ProductLineCode, Packrun.PackrunCode, Product.ProductCode, CONVERT (varchar(10), dbo.Pack.HarvestDate, 103) AS HarvestDate," &
                                                  " CONVERT (varchar(10), dbo.Pack.PackedOnDate, 103) AS PackedOnDate, Pack.BestBeforeDate, 0 AS SubmissionQuantity, Supplier.SupplierCode AS GrowerCode, Entity.EntityCode AS SupplierCode, Facility.FacilityCode, Packer.PackerCode FROM PackJob INNER JOIN" &
                                                  " Packrun ON PackJob.PackrunID = Packrun.PackrunId INNER JOIN Batch ON Packrun.BatchId = Batch.BatchId INNER JOIN" &
                                                  " Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN Product ON Pack.ProductID = Product.ProductId INNER JOIN" &
                                                  " DespatchPack ON Pack.PackID = DespatchPack.PackId INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId INNER JOIN" &
                                                  " SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId" &
                                                  " INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID INNER JOIN Facility ON Despatch.SourceFacilityId = Facility.FacilityId INNER JOIN Entity ON Supplier.EntityId = Entity.EntityId INNER JOIN" &
                                                  " Packer ON Facility.PackerId = Packer.PackerId" & additionalWhereCriteria, tran.Connection)

        If despatchId > 0 Then
            prodLineAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
        End If
        ' Columns with no mapping, such as ProductLineCode, GrowerCode and SupplierCode, keep
        ' their query names under the adapter's default missing-mapping action.
        prodLineAdapter.TableMappings.Add("ProductLine", "ProductLine")
        With prodLineAdapter.TableMappings("ProductLine")
            .ColumnMappings.Add("PackrunCode", "ProductionRunCode")
            .ColumnMappings.Add("ProductCode", "ProductCode")
            .ColumnMappings.Add("SubmissionQuantity", "SubmissionQuantity")
            .ColumnMappings.Add("HarvestDate", "HarvestDate")
            .ColumnMappings.Add("PackedOnDate", "PackDate")
            .ColumnMappings.Add("BestBeforeDate", "ExpiryDate")
            .ColumnMappings.Add("FacilityCode", "SiteCode")
            .ColumnMappings.Add("PackerCode", "PackhouseCode")
        End With
        ' The command must be enlisted in the open transaction on tran's connection, otherwise
        ' SqlClient refuses to run it.
        prodLineAdapter.SelectCommand.Transaction = tran
        prodLineAdapter.Fill(dataSet, "ProductLine")

        PopulateMarkets(tran, dataSet, despatchId)
    End Sub

    Private Sub PopulateMarkets(tran As DbTransaction, dataSet As DataSyncDataSet, despatchId As Integer)
        Dim additionalWhereCriteria As String = If(despatchId > 0, " WHERE DespatchPack.DespatchId = @DespatchId", "")

        ' Here ProductLineCode is only BatchId_PackrunId_ProductID, for example 12_7_3, without
        ' the date parts. The inner joins to Pallet and PalletMarket mean a pack with no pallet
        ' market gives no row, and DISTINCT leaves one row per code and market.
        Dim prodLineAdapter As New SqlDataAdapter("SELECT DISTINCT CAST(Batch.BatchId AS varchar) + '_' + CAST(Packrun.PackrunId AS varchar) + '_' + CAST(Pack.ProductID AS varchar) AS ProductLineCode, Market.MarketCode FROM DespatchPack INNER JOIN Pack ON DespatchPack.PackId = Pack.PackID INNER JOIN Pallet ON DespatchPack.PalletId = Pallet.PalletId INNER JOIN PalletMarket ON Pallet.PalletId = PalletMarket.PalletId INNER JOIN Market ON PalletMarket.MarketId = Market.MarketId INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID INNER JOIN Packrun ON PackJob.PackrunID = Packrun.PackrunId INNER JOIN Batch ON Packrun.BatchId = Batch.BatchId" & additionalWhereCriteria, tran.Connection)

        If despatchId > 0 Then
            prodLineAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
        End If
        ' The source table keeps the name ProductLine, but this mapping sends the rows to the
        ' ProductLineMarkets table rather than to ProductLine.
        prodLineAdapter.TableMappings.Add("ProductLine", "ProductLineMarkets")
        prodLineAdapter.SelectCommand.Transaction = tran
        prodLineAdapter.Fill(dataSet, "ProductLine")

    End Sub

End Class
