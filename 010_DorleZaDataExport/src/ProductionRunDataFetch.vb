' Loads the production runs behind despatched packs into the ProductionRun table of a
' DataSyncDataSet, limited to one despatch when filters holds an id above zero.
Imports GardeLin.MasterData
Imports System.Data.Common
Imports System.Data.SqlClient

Public Class ProductionRunDataFetch
    Implements IDataFetch

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' Nothing converts to 0, which leaves the query unfiltered.
        Dim despatchId As Integer = filters
        Dim additionalWhereCriteria As String = ""
        If despatchId > 0 Then
            additionalWhereCriteria = " WHERE DespatchPack.DespatchID = @DespatchId"
        End If

        ' Joining through Pack and DespatchPack keeps only packruns with at least one despatched
        ' pack, and DISTINCT removes the repeat for each pack; TippedBins is a constant 0.
        Dim packrunAdapter As New SqlDataAdapter("SELECT DISTINCT Packrun.PackrunCode, Packrun.StartDateTime, PackrunType.PackrunTypeDescription, Planting.PlantingCode, Supplier.SupplierCode, 0 AS TippedBins FROM" &
                                                 " Packrun INNER JOIN PackrunType ON Packrun.PackrunTypeId = PackrunType.PackrunTypeId INNER JOIN Planting ON Packrun.PlantingId = Planting.PlantingId" &
                                                 " INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId" &
                                                 " INNER JOIN PackJob ON Packrun.PackrunId = PackJob.PackrunID INNER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN DespatchPack ON Pack.PackID = DespatchPack.PackId" & additionalWhereCriteria, tran.Connection)

        If despatchId > 0 Then
            packrunAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
        End If
        ' Rows read under the source table Packrun land in ProductionRun, with the packrun columns
        ' renamed to the production-run names.
        packrunAdapter.TableMappings.Add("Packrun", "ProductionRun")
        With packrunAdapter.TableMappings("Packrun")
            .ColumnMappings.Add("PackrunCode", "ProductionRunCode")
            .ColumnMappings.Add("PackrunTypeDescription", "ProductionRunTypeDescription")
            .ColumnMappings.Add("StartDateTime", "ProductionRunDate")
            .ColumnMappings.Add("PlantingCode", "ProductionAreaCode")
            .ColumnMappings.Add("TippedBins", "BinsTipped")
            .ColumnMappings.Add("SupplierCode", "GrowerCode")
        End With
        ' Setting the transaction lets the command run on tran's connection while that transaction
        ' is open.
        packrunAdapter.SelectCommand.Transaction = tran
        packrunAdapter.Fill(dataSet, "Packrun")
    End Sub

End Class
