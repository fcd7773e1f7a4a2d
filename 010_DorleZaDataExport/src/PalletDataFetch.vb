' Reads despatched pallets, with their type, source pallet and source site, into the Pallet table
' of the sync data set within the caller's SQL Server transaction. It then hands that table to
' PalletMarket to add available markets. A positive despatch id in the filter limits the read to
' pallets on that despatch. PalletMarket is built from SysArgs, so that property is set before
' FetchData is called.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GardeLin.MasterData
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class PalletDataFetch
    Implements IDataFetch

    ''' <summary>
    ''' The factory's parameterless creation leaves this unset; PalletMarket receives whatever it
    ''' holds.
    ''' </summary>
    Public Property SysArgs As ISystemArguments

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' Nothing converts to 0, which reads pallets on every despatch.
        Dim dispatchId As Integer = filters
        Dim where As String = ""
        If dispatchId > 0 Then
            where &= " WHERE DespatchPallet.DespatchID = @DespatchId"
        End If
        Dim palletAdapter As SqlDataAdapter
        ' The left join on SourcePalletId keeps pallets with no source pallet (OriginalPalletNumber
        ' NULL). DISTINCT collapses a pallet that the joins would repeat.
        palletAdapter = New SqlDataAdapter("SELECT DISTINCT Pallet.PalletNumber" &
                                           ", PalletType.PalletTypeCode" &
                                           ", Pallet_1.PalletNumber AS OriginalPalletNumber" &
                                           ", Pallet.PalletId" &
                                           ", Pallet.AlternatePalletNumber" &
                                           ", Facility.FacilityCode" &
                                           " FROM Pallet" &
                                           " INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID" &
                                           " INNER JOIN DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId" &
                                           " INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID" &
                                           " INNER JOIN Facility ON Despatch.SourceFacilityId = Facility.FacilityId" &
                                           " LEFT JOIN Pallet AS Pallet_1 ON Pallet.SourcePalletId = Pallet_1.PalletId" & where, CType(tran.Connection, SqlConnection))
        If dispatchId > 0 Then
            palletAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", dispatchId)
        End If
        palletAdapter.TableMappings.Add("Pallet", "Pallet")
        With palletAdapter.TableMappings("Pallet").ColumnMappings
            .Add("PalletNumber", "PalletNumber")
            .Add("AlternatePalletNumber", "AlternatePalletNumber")
            .Add("PalletTypeCode", "PalletTypeCode")
            ' SourceSiteCode is the despatch's source facility, so a pallet on despatches from two
            ' facilities yields two rows even after DISTINCT.
            .Add("FacilityCode", "SourceSiteCode")
        End With
        palletAdapter.SelectCommand.Transaction = CType(tran, SqlTransaction)
        palletAdapter.Fill(dataSet, "Pallet")

        ' Runs after the fill so that AddAvailableMarkets sees the rows just loaded.
        Dim palletMarket As New PalletMarket(Me.SysArgs)
        palletMarket.AddAvailableMarkets(dataSet.Pallet)
    End Sub
End Class
