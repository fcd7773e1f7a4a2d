' Reads live pallet lines into the PalletLine table. Lines are grouped by pallet, batch, pack run,
' product, dates and request line, with packs counted and their weight summed. PopulateQuantities
' then replaces the pack count on some lines with a weight share or a weight. After that, the
' Weight and CountUnitsAtPalletLevel helper columns are dropped.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GardeLin.MasterData

Public Class PalletLineDataFetch
    Implements IDataFetch

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        Dim tbl As New DataTable("PalletLine")
        Dim dispatchId As Integer = filters
        Dim where As String = " WHERE Pallet.PalletID > 0 AND Pack.DeletedDate > GETDATE() AND Pallet.DeletedDate > GETDATE()"
        If dispatchId > 0 Then
            where &= " AND DespatchPack.DespatchID = @DespatchId"
        End If
        ' A missing data set is replaced by a local one, so the caller gets no rows back.
        If dataSet Is Nothing Then
            dataSet = New DataSyncDataSet
        End If
        ' ProductLineCode joins batch, pack run, product, harvest date and packed date with '_',
        ' the dates in style 112 (yyyymmdd); batch 12, run 34 and product 5 give
        ' '12_34_5_yyyymmdd_yyyymmdd'.
        Dim sql As String = "SELECT Pallet.PalletNumber
            , CAST(Pack.BatchId AS varchar) + '_' + CAST(Packrun.PackrunId AS varchar) + '_' + CAST(Pack.ProductID AS varchar) + '_' + CONVERT(varchar(8)
            , Pack.HarvestDate
            , 112) + '_' + CONVERT(varchar(8)
            , Pack.PackedOnDate
            , 112) AS ProductLineCode
            , CAST(COUNT(Pack.PackID) AS decimal) AS Quantity
            , SUM(Pack.Weight) AS Weight
            , HandlingUnit.CountUnitsAtPalletLevel
            , Product.SendToGardeLinAsKg
            , OrderLine.RequestLineId
            FROM OrderLine INNER JOIN
             DespatchPack ON OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId INNER JOIN
             PackJob INNER JOIN
             Packrun ON PackJob.PackrunID = Packrun.PackrunId INNER JOIN
             Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN
             Pallet ON Pack.PalletID = Pallet.PalletId INNER JOIN
             DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId INNER JOIN
             Product ON Pack.ProductID = Product.ProductId INNER JOIN
             HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId ON DespatchPack.PackId = Pack.PackID" & where &
         " GROUP BY Packrun.BatchId
            , Packrun.PackrunId
            , Pack.ProductID
            , Pallet.PalletNumber
            , HandlingUnit.CountUnitsAtPalletLevel
            , Product.SendToGardeLinAsKg
            , Pack.BatchId
            , Pack.HarvestDate
            , Pack.PackedOnDate
            , OrderLine.RequestLineId"

        Dim palletAdapter As SqlDataAdapter = New SqlDataAdapter(sql, CType(tran.Connection, SqlConnection))
        If dispatchId > 0 Then
            palletAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", dispatchId)
        End If
        palletAdapter.TableMappings.Add("Pallet", "PalletLine")
        With palletAdapter.TableMappings("Pallet").ColumnMappings
            .Add("PalletNumber", "PalletNumber")
            .Add("Quantity", "InstoreQuantity")
        End With
        palletAdapter.SelectCommand.Transaction = CType(tran, SqlTransaction)
        palletAdapter.Fill(dataSet, "Pallet")
        ' Must run before the helper columns are removed, since it reads Weight and
        ' CountUnitsAtPalletLevel.
        PopulateQuantities(dataSet.PalletLine)
        dataSet.PalletLine.Columns.Remove("Weight")
        dataSet.PalletLine.Columns.Remove("CountUnitsAtPalletLevel")
    End Sub

    ''' <summary>
    ''' For each pallet where at least half the lines count units at pallet level, those lines get
    ''' shares of the whole pallet's weight, rounded to 4 places. The last line takes the remainder
    ''' so the shares sum to 1: weights 10, 10 and 10 out of 30 give 0.3333, 0.3333 and 0.3334.
    ''' Lines flagged SendToGardeLinAsKg then take their weight, overriding any share.
    ''' </summary>
    Private Sub PopulateQuantities(table As DataTable)
        For Each groupedPallet In table.AsEnumerable.GroupBy(Function(dr) dr("PalletNumber"))
            Dim totalWeight As Decimal = groupedPallet.Sum(Function(dr) CType(dr("Weight"), Decimal))
            Dim groupByCount As IEnumerable(Of DataRow) = groupedPallet.Where(Function(gr) gr("CountUnitsAtPalletLevel") = True)
            ' A group always has a row, so passing this test means at least one pallet-level line
            ' and Last has a row. With weights 10 (pallet level) and 30 (not), 1 >= 1 holds and
            ' the loop runs no times, so that single line gets 1.
            If groupByCount.Count >= groupedPallet.Count / 2 Then
                Dim remainingQtyAllocation As Decimal = 1
                For i As Integer = 0 To groupByCount.Count - 2
                    groupByCount(i)("InstoreQuantity") = Math.Round(CType(groupByCount(i)("Weight"), Decimal) / totalWeight, 4)
                    remainingQtyAllocation -= groupByCount(i)("InstoreQuantity")
                Next
                groupByCount.Last()("InstoreQuantity") = remainingQtyAllocation
            End If
            For Each dr As DataRow In groupedPallet.Where(Function(gr) gr("SendToGardeLinAsKg") = True)
                dr("InstoreQuantity") = dr("Weight")
            Next
        Next
    End Sub

End Class
