Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.ProfitAndLoss

''' <summary>
''' 014 profit and loss: the despatch product summaries recalculated from the process queue.
''' </summary>
Public Module ProfitAndLoss

    ''' <summary>
    ''' profit-and-loss [packs] [kg a pack]: makes a receipt of a grower's planting packed onto one pallet (10 packs
    ''' of 12.5 kg unless given) and despatched, queues the despatch's pallet lines as a despatch save does (the
    ''' packhouse's settings: the profit and loss process queue, stored costs, payment accounts), and runs
    ''' ProfitAndLossProcessQueueHelper.CalculateProfitAndLossUsingProcessQueue; writes its log and the despatch's
    ''' product summary rows.
    ''' </summary>
    Public Function Calculate(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim packs As Integer = If(args.Length > 0, CInt(args(0)), 10)
        Dim packWeight As Decimal = If(args.Length > 1, CDec(args(1)), 12.5D)
        With Registry.AppReg(sysArgs)
            .EnableProfitAndLossProcessQueue = True
            .UseStoredCosts = True
            .UsePaymentAccounts = True
        End With

        ' The rows: a carton product, a grower's planting and batch, a receipt, a pallet of packs, a despatch of it.
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim unitId = PackingLine.Insert(sysArgs, "HandlingUnit", "HandlingUnitCode", "CTN" & stamp.Substring(4), "HandlingUnitDescription", "Carton")
        Dim productId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "P" & stamp, "ProductDescription", "Apples 12.5 kg", "HandlingUnitId", unitId, "Weight", packWeight)
        Dim moduleId = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierModuleCode", "M" & stamp, "SupplierModuleDescription", "Block A")
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "PlantingCode", "PL" & stamp)
        Dim batchId = PackingLine.Insert(sysArgs, "Batch", "BatchCode", "B" & stamp, "PlantingId", plantingId)
        Dim receiptId = PackingLine.Insert(sysArgs, "InwardsReceipt", "InwardsReceiptNumber", "R" & stamp, "InwardsReceiptTypeId", 2)
        Dim packJobId = PackingLine.Insert(sysArgs, "PackJob", "ProductID", productId)
        Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "9" & stamp, "ProductId", productId)
        PackingLine.Insert(sysArgs, "PalletLine", "PalletId", palletId, "ProductId", productId, "BatchId", batchId, "PackJobId", packJobId, "Quantity", CDec(packs), "Weight", packs * packWeight)
        Dim despatchId = PackingLine.Insert(sysArgs, "Despatch", "DespatchRef", "D" & stamp)
        PackingLine.Insert(sysArgs, "DespatchPallet", "DespatchId", despatchId, "PalletId", palletId)
        For i As Integer = 1 To packs
            Dim packId = PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & i.ToString("000"), "ProductID", productId, "PackJobID", packJobId, "PlantingID", plantingId, "PalletID", palletId, "Weight", packWeight, "BatchId", batchId)
            PackingLine.Insert(sysArgs, "InwardsReceiptPack", "PackId", packId, "PalletId", palletId, "InwardsReceiptId", receiptId)
            PackingLine.Insert(sysArgs, "DespatchPack", "DespatchId", despatchId, "PackId", packId, "PalletId", palletId, "ProductId", productId)
        Next

        ' The despatch's save: its pallet lines go to the queue.
        Call New StoredCostsProcessQueue(sysArgs, Nothing).QueueDespatchPalletLines({despatchId}).ThrowIfError()

        Dim helper As New ProfitAndLossProcessQueueHelper(sysArgs)
        AddHandler helper.LogMessage, Sub(percentage, message) Console.WriteLine(String.Format("{0,3:0}% {1}", percentage, message))
        Dim result = helper.CalculateProfitAndLossUsingProcessQueue()
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(If(result.Exception Is Nothing, result.ErrorMessage, result.Exception.ToString()))
            Return 1
        End If

        Console.WriteLine("despatch " & despatchId & " product summaries:")
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT DespatchProductSummaryId, ProductId, InwardsReceiptId, InwardsBatchId, Quantity, Weight, InwardsReceiptRatio, SaleUnitPrice FROM DespatchProductSummary WHERE DespatchID = @DespatchID ORDER BY DespatchProductSummaryId")
            sysArgs.Db.AddInParameter(cmd, "DespatchID", DbType.Int32, despatchId)
            For Each row As DataRow In sysArgs.Db.ExecuteDataSet(cmd).Tables(0).Rows
                Console.WriteLine(String.Format("  summary {0}: product {1}, receipt {2}, batch {3}, quantity {4:0.##}, weight {5:0.##} kg, receipt ratio {6:0.####}, sale unit price {7:0.00}", row.ItemArray))
            Next
        End Using
        Return 0
    End Function

End Module
