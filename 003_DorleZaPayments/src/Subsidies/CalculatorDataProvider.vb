Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Namespace Subsidies
''' <summary>
''' Reads the subsidy parents and the receipt plantings that SubsidyCalculator splits.
''' </summary>
Public Class CalculatorDataProvider

    ''' <summary>
    ''' Ids of every subsidy parent that is not deleted.
    ''' </summary>
    Public Shared Function FetchSubsidyParentIds(sysArgs As ISystemArguments, dbTrans As DbTransaction) As List(Of Integer)
        Dim fa As New SubsidyParent.FilterArguments()

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, dbTrans, fa, "SELECT [dbo].[SubsidyParent].SubsidyParentId FROM [dbo].[SubsidyParent]")
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, command).AsEnumerable().Select(Function(dr) dr.NzInt("SubsidyParentId")).ToList()
        End Using
    End Function

    ''' <summary>
    ''' The subsidy parent rows of the given ids, with every column of the table.
    ''' </summary>
    Public Shared Function FetchSubsidyParents(sysArgs As ISystemArguments, dbTrans As DbTransaction, subsidyParentIds As List(Of Integer)) As DataTable
        Dim fa As New SubsidyParent.FilterArguments()
        fa.Ids("=") = subsidyParentIds

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, dbTrans, fa, "SELECT [dbo].[SubsidyParent].* FROM [dbo].[SubsidyParent]")
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, command)
        End Using
    End Function

    ''' <summary>
    ''' Pack weight of an inwards receipt per planting and payment account, with the planting's supplier.
    ''' </summary>
    Public Shared Function FetchReceiptPlantings(sysArgs As ISystemArguments, dbTrans As DbTransaction, inwardsReceiptId As Integer) As DataTable
        Dim sql As String = "
            SELECT
                Pack.PlantingId,
                Pack.PaymentAccountId,
                Planting.SupplierModuleId,
                SupplierModule.SupplierId,
                SUM(Pack.Weight) AS Weight
            FROM
                Pallet
                INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID
                INNER JOIN Planting ON Planting.PlantingId = Pack.PlantingId
                INNER JOIN SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
        "
        Dim groupBy As String = "
            GROUP BY
                Pack.PlantingId,
                Pack.PaymentAccountId,
                Planting.SupplierModuleId,
                SupplierModule.SupplierId
        "
        Dim fa As New Torvovia.Core.FilterArguments()
        fa.AddParameter("[dbo].[Pallet]", "InwardsReceiptId", inwardsReceiptId)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, dbTrans, fa, sql, Torvovia.Core.Data.CreateWhereFromArrayList(fa), String.Empty, groupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, dbTrans, command)
        End Using
    End Function
End Class
End Namespace
