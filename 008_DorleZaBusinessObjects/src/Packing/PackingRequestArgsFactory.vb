Imports Torvovia.Interfaces

Namespace Packing
    ''' <summary>
    ''' Builds packing request arguments; PackingRequestTypeIndex names the kind of request they carry.
    ''' </summary>
    Public Class PackingRequestArgsFactory

        Public Enum PackingRequestTypeIndex
            None = 0
        End Enum

        ''' <summary>
        ''' The label data of one pack; each column fills the cache property of the same name.
        ''' </summary>
        Private Const PackLabelDataSql As String = "SELECT Pallet.PalletId AS PalletID, Pallet.PalletNumber, Packrun.PackrunCode AS Packrun, " &
            "Packrun.StartDateTime AS ProductionRunStartDate, Product.ProductCode, PackType.PackTypeCode, HandlingUnit.HandlingUnitCode, " &
            "Grade.GradeCode AS FruitClassCode, Product.FruitPerPack, ProductSize.ProductSizeCode AS FruitSizeCode, Variety.VarietyCode, " &
            "Variety.VarietyDescription, Supplier.SupplierCode AS ProducerCode, Brand.BrandCode AS Brand, Pack.Weight AS NetPackWeight " &
            "FROM Pack INNER JOIN Product ON Pack.ProductId = Product.ProductId " &
            "LEFT JOIN Pallet ON Pack.PalletId = Pallet.PalletId " &
            "LEFT JOIN PackJob ON Pack.PackJobId = PackJob.PackJobID " &
            "LEFT JOIN Packrun ON PackJob.PackrunID = Packrun.PackrunId " &
            "LEFT JOIN PackType ON Product.PackTypeId = PackType.PackTypeId " &
            "LEFT JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId " &
            "LEFT JOIN Grade ON Product.GradeId = Grade.GradeId " &
            "LEFT JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId " &
            "LEFT JOIN Variety ON Product.VarietyId = Variety.VarietyId " &
            "LEFT JOIN Brand ON Product.BrandID = Brand.BrandId " &
            "LEFT JOIN Planting ON Pack.PlantingId = Planting.PlantingId " &
            "LEFT JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId " &
            "LEFT JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId " &
            "WHERE Pack.PackId = @PackId"

        ''' <summary>
        ''' Arguments for printing labels in batch mode on a printer of the given type.
        ''' </summary>
        Public Shared Function CreateBatchRequestPackingArgs(ByVal printerTypeId As Integer) As PackingRequestArgs
            Return New PackingRequestArgs With {.PackingMode = PackingRequestArgsCache.PackingModeIndex.BatchMode,
                                                .PrinterType = CType(printerTypeId, PrinterType.PrinterTypeIndex)}
        End Function

        ''' <summary>
        ''' Fills the cache of args with the label data of the pack. Text the query does not give is
        ''' left empty, not Nothing, so the label definitions can trim it.
        ''' </summary>
        Public Shared Sub FillPackingArgs(ByVal sysArgs As ISystemArguments, ByVal packId As Integer, ByVal args As PackingRequestArgs)
            Dim dt As DataTable
            Using cmd = sysArgs.Db.GetSqlStringCommand(PackLabelDataSql)
                sysArgs.Db.AddInParameter(cmd, "PackId", DbType.Int32, packId)
                dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, cmd)
            End Using
            For Each prop In GetType(PackingRequestArgsCache).GetProperties()
                If dt.Rows.Count > 0 AndAlso dt.Columns.Contains(prop.Name) AndAlso Not IsDBNull(dt.Rows(0)(prop.Name)) Then
                    prop.SetValue(args.Cache, Convert.ChangeType(dt.Rows(0)(prop.Name), prop.PropertyType))
                ElseIf prop.PropertyType Is GetType(String) AndAlso prop.GetValue(args.Cache) Is Nothing Then
                    prop.SetValue(args.Cache, String.Empty)
                End If
            Next
        End Sub

    End Class
End Namespace
