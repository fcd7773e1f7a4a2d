' Routes pallet label filling to a definition chosen by template ID, and supplies two queries that
' summarise the packs on the cached pallet. Both queries add a filter on Pack.PalletID equal to
' args.Cache.PalletID, turn it into where text with the Torvovia data helpers, build a command
' from the select, where, group and order text, and return the result as a DataTable. Label
' filling stops without work when no positive pallet ID is cached and throws for a template it
' does not route.
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.Interfaces

Namespace LabelPrinting
Public Class PalletCardLabelDefinition

    Public Shared Sub FillNonEanCommonLabelData(ByVal sysArgs As ISystemArguments, ByRef args As Packing.PackingRequestArgs, ByVal template As FixedLabelTemplate)

        ' A pallet ID of zero or less means no pallet is cached, so no label data is added.
        If args.Cache.PalletID <= 0 Then Return

        Select Case template.ID

            Case Enumerators.FixedLabelTemplateIndex.PalletLabel

                ' The IMethodResult returned by this call is not inspected here.
                PalletBaseLabelDefinition.FillLabelData(args, template)

            Case Enumerators.FixedLabelTemplateIndex.PalletCardGrower

                GrowerSummaryLabelDefinition.FillLabelData(args, sysArgs, template)

            Case Enumerators.FixedLabelTemplateIndex.PalletCardSummaryDEVT

                PalletCardSummaryDefinition.FillLabelData(args, sysArgs, template)

            Case Else
                ' Any template ID other than the three routed above ends here.
                Throw New Exception("Requested label format not supported")
        End Select


    End Sub


    Public Shared Function GetGrowerData(ByVal sysArgs As ISystemArguments, ByRef args As Packing.PackingRequestArgs) As DataTable

        Dim fArgs As New Torvovia.Core.FilterArguments

        ' The single filter on Pack.PalletID is what limits both the where text and the command to
        ' the current pallet.
        fArgs.FilterParameters.Add(New Torvovia.Core.FilterParameter("[dbo].[Pack]", "PalletID", DbType.Int32, args.Cache.PalletID, "="))

        Dim whereStr = ""
        Dim groupBy = ""
        Dim orderBy = ""
        ' PackCount is the summed Pack.Weight for bin pallet types and the number of packs
        ' otherwise; IsBinPalletType is in the GROUP BY so each group takes one branch, e.g. two
        ' packs of 300 and 320 on a bin pallet give 620, on any other pallet type 2.
        Dim select_str = "SELECT Supplier.SupplierCode AS ProducerCode, Packrun.PackrunCode AS ProductionRunCodeWithBatch, " &
            "CASE WHEN PalletType.IsBinPalletType = 1 THEN SUM(Pack.Weight) ELSE COUNT(Pack.PackID) END AS PackCount " &
                    "FROM Packrun " &
                    "INNER JOIN Planting ON Packrun.PlantingId = Planting.PlantingId " &
                    "INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId " &
                    "INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId " &
                    "INNER JOIN PackrunQCLot ON Packrun.PackrunId = PackrunQCLot.PackrunId " &
                    "INNER JOIN Pack ON PackrunQCLot.PackrunQCLotId = Pack.PackrunQcLotId " &
                    "INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId " &
                    "INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID"

        orderBy = " ORDER BY Packrun.PackrunCode, dbo.PackrunQCLot.LotNumber"
        ' Grouping also by LotNumber yields one row per QC lot, so the same producer and packrun
        ' code can appear on several rows, ordered by packrun then lot.
        groupBy = " GROUP BY Supplier.SupplierCode, Packrun.PackrunCode, PackrunQCLot.LotNumber, PalletType.IsBinPalletType"

        whereStr = Torvovia.Core.Data.CreateWhereFromArrayList(fArgs)

        Try

            ' The Using block disposes the command once the table has been filled.
            Using cmd = Torvovia.Core.Data.CreateCommand(sysArgs, Nothing, fArgs, select_str, whereStr, orderBy, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, cmd)
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Public Shared Function GetPalletSummaryData(ByVal sysArgs As ISystemArguments, ByRef args As Packing.PackingRequestArgs) As DataTable
        Dim fArgs As New Torvovia.Core.FilterArguments

        fArgs.FilterParameters.Add(New Torvovia.Core.FilterParameter("[dbo].[Pack]", "PalletID", DbType.Int32, args.Cache.PalletID, "="))

        Dim whereStr = ""
        Dim groupBy = ""
        Dim orderBy = ""
        ' Nested join syntax: the Packrun, PackJob, Pack, Product and ProductSize chain is joined
        ' to Planting through Pack.PlantingID, and SupplierModule with Supplier is joined through
        ' Planting.SupplierModuleId.
        Dim select_str = "SELECT Supplier.SupplierCode, Packrun.PackrunCode, ProductSize.ProductSizeCode, " &
                    "COUNT(Pack.PackID) AS PackCount " &
                    "FROM Planting " &
                        "INNER JOIN Packrun " &
                        "INNER JOIN PackJob " &
                            "ON Packrun.PackrunId = PackJob.PackrunID " &
                        "INNER JOIN Pack " &
                            "ON PackJob.PackJobID = Pack.PackJobID " &
                        "INNER JOIN Product " &
                            "ON Pack.ProductID = Product.ProductId " &
                        "INNER JOIN ProductSize " &
                            "ON Product.ProductSizeId = ProductSize.ProductSizeId " &
                            "ON Planting.PlantingId = Pack.PlantingID " &
                        "INNER JOIN SupplierModule " &
                        "INNER JOIN Supplier " &
                            "ON SupplierModule.SupplierId = Supplier.SupplierId " &
                        "ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId"

        orderBy = " ORDER BY Supplier.SupplierCode"
        ' One row per packrun, supplier and product size with its pack count; ordering is by
        ' supplier code only.
        groupBy = " GROUP BY Packrun.PackrunCode, Supplier.SupplierCode, ProductSize.ProductSizeCode"

        whereStr = Torvovia.Core.Data.CreateWhereFromArrayList(fArgs)

        Try
            Using cmd = Torvovia.Core.Data.CreateCommand(sysArgs, Nothing, fArgs, select_str, whereStr, orderBy, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, cmd)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
