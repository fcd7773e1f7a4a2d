Imports System.Data
Imports DorleZa.ApplicationLogic.Invoices

''' <summary>
''' 007's (DorleZa.ApplicationLogic) jobs whose only callers are the DorleZa screens: each command makes the rows
''' its job needs, does the screen's call and no more, and prints the rows the job wrote.
''' </summary>
Public Module ApplicationLogicExamples

#Region "Sales invoicing"

    ''' <summary>
    ''' sales-invoice: a priced order with one line, despatched; the despatch is invoiced (InvoiceDespatch, with the
    ''' lines as the despatch screen hands them over, and the despatch's handling units and pallets) and the invoice
    ''' approved (ApproveSalesInvoice).
    ''' </summary>
    Public Function SalesInvoice(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim despatchId As Integer = MakeSalesDespatch(sysArgs, True)

        Dim creator As New SalesInvoiceCreator(sysArgs, Nothing)
        Dim sinv As New DorleZa.BusinessObjects.SalesInvoice(sysArgs)
        Dim errMsg As String = ""
        If Not creator.InvoiceDespatch(errMsg, despatchId, DespatchScreenLines(sysArgs, despatchId), sinv.GetDespatchHandlingUnits(despatchId),
                                       sinv.GetDespatchPallets(despatchId), FromDespatchForm:=True) Then
            Console.Error.WriteLine("InvoiceDespatch: " & errMsg)
            Return 1
        End If
        Dim invoice As New DorleZa.BusinessObjects.SalesInvoice(sysArgs)
        invoice.OpenRecordByDespatchIdDeletedDate(despatchId, Torvovia.Interfaces.Constants.EmptyDateValue).ThrowIfError()
        Dim approved As IMethodResult = creator.ApproveSalesInvoice(CInt(invoice.ID))
        If Not approved.IsSuccessful Then
            Console.Error.WriteLine("ApproveSalesInvoice: " & approved.ErrorMessage)
            Return 1
        End If
        PrintInvoice(sysArgs, despatchId)
        Return 0
    End Function

    ''' <summary>
    ''' sales-reinvoice: a despatch made as for sales-invoice, with a pallet of the line's packs on it, then every open despatch
    ''' invoiced again from its own lines (UpdateExistingDespatchesForInvoicing, which reads them through SalesInvoice.GetDespatchLines).
    ''' </summary>
    Public Function SalesReinvoice(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim despatchId As Integer = MakeSalesDespatch(sysArgs, True)
        DespatchPackedPallet(sysArgs, despatchId)
        Dim errMsg As String = ""
        Dim ok As Boolean = New SalesInvoiceCreator(sysArgs, Nothing).UpdateExistingDespatchesForInvoicing(errMsg)
        PrintInvoice(sysArgs, despatchId)
        PrintRows(sysArgs, "SalesInvoiceLineBatchQuantities", "SELECT q.SalesInvoiceLineBatchQuantitiesId, q.SalesInvoiceLineId, q.BatchId, q.Quantity FROM SalesInvoiceLineBatchQuantities q INNER JOIN SalesInvoiceLine l ON l.SalesInvoiceLineID = q.SalesInvoiceLineId INNER JOIN SalesInvoice s ON s.SalesInvioceID = l.SalesInvoiceID WHERE s.DespatchID = @id AND s.DeletedDate > GETDATE()", despatchId)
        If Not ok Then
            Console.Error.WriteLine("UpdateExistingDespatchesForInvoicing: " & errMsg)
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The rows a sales invoice is made from: sales invoices approved on finalisation, a product, an order (priced or
    ''' not) with one line of 12 packs at 8.50, and its despatch by a carrier; returns the despatch's id.
    ''' </summary>
    Public Function MakeSalesDespatch(ByVal sysArgs As ISystemArguments, ByVal priced As Boolean) As Integer
        Dim stamp As String = NextStamp()
        Dim config As New InvoiceConfiguration(sysArgs)
        Dim configArgs As New InvoiceConfiguration.FilterArguments()
        configArgs.InvoiceTypeId("=") = InvoiceType.InvoiceTypeIndex.SalesInvoice
        If config.OpenRecordByFilterArguments(configArgs).Result <> IMethodResult.MethodResultStatus.Success Then config.AddNew()
        config.InvoiceTypeId = InvoiceType.InvoiceTypeIndex.SalesInvoice
        config.AllowApprovalFromFinalisation = True
        Save(config)

        Dim product As Product = MakeProduct(sysArgs, "SI" & stamp)
        Dim order As New Order(sysArgs) With {.OrderNumber = "SO" & stamp, .OrderDate = DateTime.Today, .RequiredDate = DateTime.Today, .Priced = priced}
        Save(order)
        Dim line As New OrderLine(sysArgs) With {.OrderId = CInt(order.ID), .ProductId = CInt(product.ID), .Quantity = 12D, .PricePerUnit = 8.5D, .LineNumber = "1",
            .OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pack}
        Save(line)
        Dim carrier As New TransportCompany(sysArgs) With {.TransportCompanyCode = "T" & stamp, .TransportCompanyDescription = "Carrier " & stamp}
        Save(carrier)
        Dim despatch As New Despatch(sysArgs) With {.DespatchRef = "D" & stamp, .DespatchDate = DateTime.Today, .OrderId = CInt(order.ID),
            .LocalTransportCompanyId = CInt(carrier.ID)}
        Save(despatch)
        line.DespatchId = CInt(despatch.ID)
        Save(line)
        Return CInt(despatch.ID)
    End Function

    ''' <summary>
    ''' A despatch's lines as the despatch screen hands them to InvoiceDespatch (FromDespatchForm): each order line's
    ''' product, quantity this despatch and price, from one batch (a harvest of a planting in a payment run).
    ''' </summary>
    Public Function DespatchScreenLines(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer) As DataTable
        Dim stamp As String = NextStamp()
        Dim run As New PaymentRun(sysArgs) With {.PaymentRunNumber = "R" & stamp}
        Save(run)
        ' The first planting serves every example batch: plantings of one module, produce and variety may not overlap.
        Dim planting As New Planting(sysArgs)
        Dim plantingId As Object = Scalar(sysArgs, "SELECT MIN(PlantingId) FROM Planting WHERE PlantingId > @id", 0)
        If plantingId Is Nothing OrElse IsDBNull(plantingId) Then
            planting.AddNew()
            planting.PlantingCode = "EXAMPLE"
            planting.PlantedDate = DateTime.Today.AddYears(-1)
            Save(planting)
        Else
            planting.OpenRecord(CInt(plantingId)).ThrowIfError()
        End If
        Dim batch As New Batch(sysArgs) With {.BatchCode = "B" & stamp, .PlantingId = CInt(planting.ID), .HarvestDate = DateTime.Today, .PaymentRunId = CInt(run.ID)}
        Save(batch)
        Dim lines As New DataTable()
        For Each c In {"ProductId", "OrderLineId", "BatchId"} : lines.Columns.Add(c, GetType(Integer)) : Next
        For Each c In {"QuantityThisDespatch", "PricePerUnit"} : lines.Columns.Add(c, GetType(Decimal)) : Next
        For Each ol As OrderLine In New OrderLine(sysArgs).ListAsOrderLinesByDespatchId(despatchId, Torvovia.Interfaces.Constants.EmptyDateValue)
            lines.Rows.Add(ol.ProductId, CInt(ol.ID), CInt(batch.ID), ol.Quantity, ol.PricePerUnit)
        Next
        Return lines
    End Function

    ''' <summary>
    ''' The despatch's order line packed and despatched: a grower's planting and batch, a pack job, a pallet of the line's quantity of packs of its product (10 kg each), its pallet line as the pallet
    ''' roll-up writes it, and the pallet and packs on the despatch for the line; returns the pallet's id.
    ''' </summary>
    Public Function DespatchPackedPallet(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer) As Integer
        Dim line As OrderLine = New OrderLine(sysArgs).ListAsOrderLinesByDespatchId(despatchId, Torvovia.Interfaces.Constants.EmptyDateValue).First()
        Dim palletId As Integer = MakePackedPallet(sysArgs, line.ProductId, CInt(line.Quantity), -1, despatchId, CInt(line.ID))
        PackingLine.Insert(sysArgs, "DespatchPallet", "DespatchId", despatchId, "PalletId", palletId)
        Return palletId
    End Function

    ''' <summary>
    ''' A pallet of packs of a product (10 kg each) from a grower's batch, packed in a pack job of the given packrun, with its pallet
    ''' line as the pallet roll-up writes it; each pack on the given despatch for the given order line unless that is -1.
    ''' </summary>
    Public Function MakePackedPallet(ByVal sysArgs As ISystemArguments, ByVal productId As Integer, ByVal packs As Integer, ByVal packrunId As Integer,
                                     Optional ByVal despatchId As Integer = -1, Optional ByVal orderLineId As Integer = -1) As Integer
        Dim stamp As String = NextStamp()
        Dim grower As Integer = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "G" & stamp, "SupplierDescription", "Grower " & stamp)
        Dim moduleId As Integer = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", grower, "SupplierModuleCode", "M" & stamp)
        Dim plantingId As Integer = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "PlantingCode", "PL" & stamp)
        Dim batchId As Integer = PackingLine.Insert(sysArgs, "Batch", "BatchCode", "B" & stamp, "PlantingId", plantingId)
        Dim packJobId As Integer = PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunId, "ProductID", productId)
        Dim palletId As Integer = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "9" & stamp, "ProductId", productId)
        PackingLine.Insert(sysArgs, "PalletLine", "PalletId", palletId, "ProductId", productId, "BatchId", batchId, "PackJobId", packJobId, "Quantity", CDec(packs), "Weight", packs * 10D)
        For i As Integer = 1 To packs
            Dim packId As Integer = PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & i.ToString("000"), "ProductID", productId, "PackJobID", packJobId,
                                                       "PlantingID", plantingId, "PalletID", palletId, "Weight", 10D, "BatchId", batchId)
            If despatchId > 0 Then PackingLine.Insert(sysArgs, "DespatchPack", "DespatchId", despatchId, "PackId", packId, "PalletId", palletId, "DispatchedOrderLineId", orderLineId, "ProductId", productId)
        Next
        Return palletId
    End Function

    Private Sub PrintInvoice(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)
        PrintRows(sysArgs, "SalesInvoice", "SELECT SalesInvioceID, DespatchID, AppUserID, Exported FROM SalesInvoice WHERE DespatchID = @id AND DeletedDate > GETDATE()", despatchId)
        PrintRows(sysArgs, "SalesInvoiceLine", "SELECT l.SalesInvoiceLineID, l.SalesInvoiceID, l.ProductID, l.OrderLineId, l.Quantity, l.UnitPrice FROM SalesInvoiceLine l INNER JOIN SalesInvoice s ON s.SalesInvioceID = l.SalesInvoiceID WHERE s.DespatchID = @id AND s.DeletedDate > GETDATE()", despatchId)
        PrintRows(sysArgs, "InvoiceApproval", "SELECT a.InvoiceApprovalId, a.InvoiceTypeId, a.InvoiceId, a.AppUserId FROM InvoiceApproval a INNER JOIN SalesInvoice s ON s.SalesInvioceID = a.InvoiceId WHERE a.InvoiceTypeId = 1 AND s.DespatchID = @id AND a.DeletedDate > GETDATE()", despatchId)
    End Sub

#End Region

#Region "Reinstating packs"

    ''' <summary>
    ''' reinstate-pallet: a written-off pallet of three written-off packs is reinstated with its packs
    ''' (ReinstatePackHelper.ReinstatePallet, once ReinstatePackValidator has passed the pallet, as the reinstate screen does).
    ''' </summary>
    Public Function ReinstatePallet(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim packIds As New List(Of Integer)
        Dim palletId As Integer = MakeWrittenOffPallet(sysArgs, packIds)
        Dim result As IMethodResult = DorleZa.ApplicationLogic.ReinstatePacks.ReinstatePackValidator.ValidateDestinationPallet(sysArgs, Nothing, palletId, packIds, Nothing)
        If result.IsSuccessful Then result = New DorleZa.ApplicationLogic.ReinstatePacks.ReinstatePackHelper(sysArgs, Nothing).ReinstatePallet(palletId, packIds)
        If Not result.IsSuccessful Then
            Console.Error.WriteLine("ReinstatePallet: " & result.ErrorMessage)
            Return 1
        End If
        PrintRows(sysArgs, "Pallet", "SELECT PalletId, PalletNumber, PalletStatusId, FacilityId, DeletedDate FROM Pallet WHERE PalletId = @id", palletId)
        PrintRows(sysArgs, "Pack", "SELECT PackID, PackNumber, PackStatusID, PalletID, ReasonForLossID, WriteOffValue FROM Pack WHERE PalletID = @id", palletId)
        PrintRows(sysArgs, "WriteOffPack", "SELECT WriteOffPackId, PackID, DeletedDate FROM WriteOffPack WHERE PalletId = @id", palletId)
        PrintRows(sysArgs, "TransHeader", "SELECT h.TransHeaderId, h.TransTypeId, COUNT(DISTINCT tp.TransPalletId) AS TransPallets, COUNT(DISTINCT k.TransPackId) AS TransPacks FROM TransHeader h LEFT JOIN TransPallet tp ON tp.TransHeaderId = h.TransHeaderId AND tp.PalletId = @id LEFT JOIN TransPack k ON k.TransHeaderId = h.TransHeaderId WHERE tp.TransPalletId IS NOT NULL OR k.PackId IN (SELECT PackID FROM Pack WHERE PalletID = @id) GROUP BY h.TransHeaderId, h.TransTypeId", palletId)
        Return 0
    End Function

    ''' <summary>
    ''' A facility with its packer, a product, a pallet of it made as the packing line makes one, written off, and three
    ''' written-off packs of it, taken off the pallet (a write-off pack row each keeps it); returns the pallet's id and fills packIds.
    ''' </summary>
    Public Function MakeWrittenOffPallet(ByVal sysArgs As ISystemArguments, ByVal packIds As List(Of Integer)) As Integer
        Dim facilityId As Integer = MakeFacility(sysArgs)
        Dim product As Product = MakeProduct(sysArgs, "RP" & NextStamp())
        Dim palletType As New PalletType(sysArgs) With {.PalletTypeCode = "PT" & NextStamp(), .PalletTypeDescription = "Pallet type"}
        Save(palletType)
        Save(New ProductToPalletType(sysArgs) With {.ProductId = CInt(product.ID), .PalletTypeId = CInt(palletType.ID), .UnitsPerPallet = 40})
        Dim palletId As Integer
        Dim errMsg As String = ""
        If Not New Pallet(sysArgs).CreateNewPallet(CInt(palletType.ID), errMsg, palletId, facilityId:=facilityId) Then Throw New ApplicationException(errMsg)
        Dim pallet As New Pallet(sysArgs)
        pallet.OpenRecord(palletId).ThrowIfError()
        For i As Integer = 1 To 3
            Dim pack As New Pack(sysArgs) With {.LookupField = NextStamp() & i.ToString(), .PalletId = -1, .FacilityId = facilityId,
                .ProductId = CInt(product.ID), .PackedOnDate = DateTime.Today, .BestBeforeDate = DateTime.Today.AddDays(30),
                .PackStatusId = PackStatus.PackStatusIndex.WriteOff, .WriteOffValue = 4.5D}
            Save(pack)
            packIds.Add(CInt(pack.ID))
            Save(New WriteOffPack(sysArgs) With {.PackId = CInt(pack.ID), .PalletId = palletId, .AppUserId = CInt(sysArgs.AppUserId), .ComputerName = Environment.MachineName})
        Next
        pallet.ProductId = CInt(product.ID)
        pallet.PalletStatusId = PalletStatus.PalletStatusIndex.WriteOff
        Save(pallet)
        Return palletId
    End Function

#End Region

#Region "Payment pools"

    ''' <summary>
    ''' payment-pool: a pool paid by supplier, with a throughput cost, is processed for two products of one grower
    ''' (PaymentPoolHelper.ProcessPayment with the pool's data rows and its cost fields, as the pool screen passes them).
    ''' </summary>
    Public Function PaymentPool(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim costFields As New List(Of PaymentPoolHelper.CustomCost)
        Dim data As DataTable = Nothing
        Dim poolId As Integer = MakePaymentPool(sysArgs, data, costFields)
        Dim result As IMethodResult = New PaymentPoolHelper(sysArgs, poolId).ProcessPayment(data, costFields)
        If Not result.IsSuccessful Then
            Console.Error.WriteLine("ProcessPayment: " & result.ErrorMessage)
            Return 1
        End If
        PrintRows(sysArgs, "PaymentPool", "SELECT PaymentPoolId, PaymentPoolCode, Processed FROM PaymentPool WHERE PaymentPoolId = @id", poolId)
        PrintRows(sysArgs, "PaymentInvoice", "SELECT PaymentInvoiceId, SupplierId, InvoiceNumber FROM PaymentInvoice WHERE PaymentPoolId = @id", poolId)
        PrintRows(sysArgs, "PaymentInvoiceLine", "SELECT l.PaymentInvoiceLineId, l.ProductId, l.Quantity, l.Rate, l.Total FROM PaymentInvoiceLine l INNER JOIN PaymentInvoice i ON i.PaymentInvoiceId = l.PaymentInvoiceId WHERE i.PaymentPoolId = @id", poolId)
        PrintRows(sysArgs, "PaymentInvoiceCostLine", "SELECT l.PaymentInvoiceCostLineId, l.ProductId, l.CostTypeId, l.PaymentPoolCostId, l.Quantity, l.Rate, l.Total FROM PaymentInvoiceCostLine l INNER JOIN PaymentInvoice i ON i.PaymentInvoiceId = l.PaymentInvoiceId WHERE i.PaymentPoolId = @id", poolId)
        Return 0
    End Function

    ''' <summary>
    ''' A payment run and its pool, paid by supplier, with a throughput cost at 0.25 a pack; a grower; the pool's data
    ''' rows, one per product packed for it (packs, gross sales and the cost taken off them), and its cost fields.
    ''' </summary>
    Public Function MakePaymentPool(ByVal sysArgs As ISystemArguments, ByRef data As DataTable, ByVal costFields As List(Of PaymentPoolHelper.CustomCost)) As Integer
        Dim stamp As String = NextStamp()
        Dim run As New PaymentRun(sysArgs) With {.PaymentRunNumber = "R" & stamp}
        Save(run)
        Dim pool As New DorleZa.BusinessObjects.PaymentPool(sysArgs) With {.PaymentPoolCode = "PP" & stamp, .PaymentPoolDescription = "Pool " & stamp,
            .PaymentRunId = CInt(run.ID), .PaymentLevelId = 1}
        Save(pool)
        Dim cost As New CostType(sysArgs)
        cost.OpenRecord(CostType.CostTypeIndex.Throughput).ThrowIfError()
        Save(New PaymentPoolCost(sysArgs) With {.PaymentPoolId = CInt(pool.ID), .CostTypeId = CInt(cost.ID), .Rate = 0.25D})
        costFields.Add(New PaymentPoolHelper.CustomCost(cost, False))
        Dim grower As New Supplier(sysArgs) With {.SupplierCode = "G" & stamp, .DescriptionField = "Grower " & stamp, .GrowerPaymentApplicable = True}
        Save(grower)

        data = New DataTable()
        For Each c In {"SupplierId", "ProductId", "VarietyId", "GradeId", "HandlingUnitId", "FruitPerPack"} : data.Columns.Add(c, GetType(Integer)) : Next
        For Each c In {"Quantity", "UnitQuantity", "GrossSalesAdj", costFields(0).AdjustedColumnName} : data.Columns.Add(c, GetType(Decimal)) : Next
        For Each packs As Decimal In {100D, 40D}
            Dim product As Product = MakeProduct(sysArgs, "PP" & NextStamp())
            data.Rows.Add(CInt(grower.ID), CInt(product.ID), -1, -1, -1, product.FruitPerPack, packs, packs, packs * 12D, packs * 0.25D)
        Next
        Return CInt(pool.ID)
    End Function

#End Region

#Region "Stock returns"

    ''' <summary>
    ''' stock-return: an instore pallet of two instore packs is returned whole onto a grower's receipt at its facility
    ''' (StockReturnHelper.ReturnInwardsPallets with the pallet's packs, as the stock return screen passes them).
    ''' </summary>
    Public Function StockReturn(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim packIds As New List(Of Integer)
        Dim facilityId, receiptId As Integer
        Dim palletId As Integer = MakeInstorePallet(sysArgs, packIds, facilityId, receiptId)
        Dim errMsg As String = ""
        Dim ok As Boolean = New DorleZa.ApplicationLogic.StockReturns.StockReturnHelper(sysArgs).ReturnInwardsPallets(
            New Dictionary(Of Integer, IEnumerable(Of Integer)) From {{palletId, packIds}}, receiptId, facilityId,
            DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReturnInwardsPalletTransaction, errMsg)
        PrintRows(sysArgs, "Pallet", "SELECT PalletId, PalletNumber, PalletStatusId, FacilityId, InwardsReceiptId FROM Pallet WHERE PalletId = @id", palletId)
        PrintRows(sysArgs, "Pack", "SELECT PackID, PackNumber, PackStatusID, PalletID, FacilityId FROM Pack WHERE PalletID = @id", palletId)
        PrintRows(sysArgs, "TransPallet", "SELECT TransPalletID, TransHeaderID, PalletStatusID, FacilityId, InwardsReceiptId FROM TransPallet WHERE PalletID = @id", palletId)
        PrintRows(sysArgs, "TransPack", "SELECT TransPackID, TransHeaderID, PackID, PackStatusID, FacilityId, InwardsReceiptId FROM TransPack WHERE PalletID = @id", palletId)
        PrintRows(sysArgs, "PalletLine", "SELECT PalletLineId, ProductId, Quantity FROM PalletLine WHERE PalletId = @id", palletId)
        If Not ok Then
            Console.Error.WriteLine("ReturnInwardsPallets: " & errMsg)
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' A facility, a grower's receipt at it by a carrier, and a pallet of a product instore there with two instore packs;
    ''' returns the pallet's id and fills packIds, facilityId and receiptId.
    ''' </summary>
    Public Function MakeInstorePallet(ByVal sysArgs As ISystemArguments, ByVal packIds As List(Of Integer), ByRef facilityId As Integer, ByRef receiptId As Integer) As Integer
        Dim stamp As String = NextStamp()
        facilityId = MakeFacility(sysArgs)
        Dim grower As New Supplier(sysArgs) With {.SupplierCode = "G" & stamp, .DescriptionField = "Grower " & stamp}
        Save(grower)
        Dim carrier As New TransportCompany(sysArgs) With {.TransportCompanyCode = "T" & stamp, .TransportCompanyDescription = "Carrier " & stamp}
        Save(carrier)
        Dim receipt As New InwardsReceipt(sysArgs) With {.InwardsReceiptNumber = "R" & stamp, .SupplierId = CInt(grower.ID), .SourceFacilityId = -1,
            .DestinationFacilityId = facilityId, .InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromSupplier, .ReceiptedDate = DateTime.Today,
            .TransportCompanyId = CInt(carrier.ID)}
        Save(receipt)
        receiptId = CInt(receipt.ID)
        Dim product As Product = MakeProduct(sysArgs, "SR" & stamp)
        Dim palletId As Integer
        Dim errMsg As String = ""
        If Not New Pallet(sysArgs).CreateNewPallet(-1, errMsg, palletId, facilityId:=facilityId) Then Throw New ApplicationException(errMsg)
        Dim pallet As New Pallet(sysArgs)
        pallet.OpenRecord(palletId).ThrowIfError()
        For i As Integer = 1 To 2
            Dim pack As New Pack(sysArgs) With {.LookupField = NextStamp() & i.ToString(), .PalletId = palletId, .FacilityId = facilityId,
                .ProductId = CInt(product.ID), .PackedOnDate = DateTime.Today, .BestBeforeDate = DateTime.Today.AddDays(30), .PackStatusId = PackStatus.PackStatusIndex.Instore}
            Save(pack)
            packIds.Add(CInt(pack.ID))
        Next
        pallet.ProductId = CInt(product.ID)
        pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
        Save(pallet)
        Return palletId
    End Function

#End Region

#Region "Costs"

    ''' <summary>
    ''' despatch-costs: a despatch (as for sales-invoice) of a pallet of 12 packs with a per-pack-despatched sundry cost has its
    ''' cost quantities recalculated (OperationalCostCalculator.RecalculateDespatchOperationalCostByDespatchIds).
    ''' </summary>
    Public Function DespatchCosts(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim despatchId As Integer = MakeCostedDespatch(sysArgs, ChargeMethod.ChargeMethodIndex.DespatchPack, 0.3D, True)
        Dim result As IMethodResult = New DorleZa.ApplicationLogic.Costs.OperationalCostCalculator(sysArgs).RecalculateDespatchOperationalCostByDespatchIds(New List(Of Integer) From {despatchId})
        PrintRows(sysArgs, "DespatchSundryCost", "SELECT DespatchSundryCostId, SundryCostTypeId, Amount, Quantity FROM DespatchSundryCost WHERE DespatchID = @id", despatchId)
        Return Outcome("RecalculateDespatchOperationalCostByDespatchIds", result)
    End Function

    ''' <summary>
    ''' packrun-costs: a packrun that packed a pallet of 12 packs, with a per-pack-packed operational cost, has its quantities
    ''' recalculated (OperationalCostCalculator.RecalculatePackrunOperationalCostsByPackrunIds).
    ''' </summary>
    Public Function PackrunCosts(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim packrunId As Integer = MakeCostedPackrun(sysArgs, True)
        Dim result As IMethodResult = New DorleZa.ApplicationLogic.Costs.OperationalCostCalculator(sysArgs).RecalculatePackrunOperationalCostsByPackrunIds(New List(Of Integer) From {packrunId})
        PrintRows(sysArgs, "PackrunOperationalCost", "SELECT PackrunOperationalCostId, SundryCostTypeId, Rate, Quantity FROM PackrunOperationalCost WHERE PackrunId = @id", packrunId)
        Return Outcome("RecalculatePackrunOperationalCostsByPackrunIds", result)
    End Function

    ''' <summary>A packrun with a per-pack-packed operational cost at 0.20, which packed a pallet of 12 packs when packed; returns its id.</summary>
    Public Function MakeCostedPackrun(ByVal sysArgs As ISystemArguments, ByVal packed As Boolean) As Integer
        Dim run As New PaymentRun(sysArgs) With {.PaymentRunNumber = "R" & NextStamp()}
        Save(run)
        Dim packrun As New Packrun(sysArgs) With {.FacilityId = MakeFacility(sysArgs), .PaymentRunId = CInt(run.ID)}
        Save(packrun)
        Save(New PackrunOperationalCost(sysArgs) With {.PackrunId = CInt(packrun.ID), .SundryCostTypeId = MakeSundryCostType(sysArgs, ChargeMethod.ChargeMethodIndex.PerPackPacked), .Rate = 0.2D})
        If packed Then MakePackedPallet(sysArgs, CInt(MakeProduct(sysArgs, "PR" & NextStamp()).ID), 12, CInt(packrun.ID))
        Return CInt(packrun.ID)
    End Function

    ''' <summary>
    ''' purchase-order-costs: a purchase order on a grower's receipt, the grower having a cost template of one line (a flat
    ''' charge of one, quantity given by hand), gets the template's cost lines (CostTemplateHelper.ApplyDefaultTemplatesToPurchaseOrder).
    ''' </summary>
    Public Function PurchaseOrderCosts(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim orderId As Integer = MakeTemplatedPurchaseOrder(sysArgs)
        Dim result As IMethodResult = DorleZa.ApplicationLogic.Costs.CostTemplateHelper.ApplyDefaultTemplatesToPurchaseOrder(sysArgs, orderId, False)
        PrintRows(sysArgs, "PurchaseOrderSundryCost", "SELECT PurchaseOrderSundryCostId, SundryCostTypeId, Quantity, PricePerUnit FROM PurchaseOrderSundryCost WHERE PurchaseOrderId = @id", orderId)
        Return Outcome("ApplyDefaultTemplatesToPurchaseOrder", result)
    End Function

    ''' <summary>
    ''' A grower's receipt (as for stock-return), a cost template of one line given to the grower and a purchase order on
    ''' the receipt; returns the order's id.
    ''' </summary>
    Public Function MakeTemplatedPurchaseOrder(ByVal sysArgs As ISystemArguments) As Integer
        Dim packIds As New List(Of Integer)
        Dim facilityId, receiptId As Integer
        MakeInstorePallet(sysArgs, packIds, facilityId, receiptId)
        Dim receipt As New InwardsReceipt(sysArgs)
        receipt.OpenRecord(receiptId).ThrowIfError()
        Dim template As New OperationalCostTemplate(sysArgs) With {.OperationalCostTemplateCode = "CT" & NextStamp(), .OperationalCostTemplateDescription = "Grower costs"}
        Save(template)
        Save(New OperationalCostTemplateLine(sysArgs) With {.OperationalCostTemplateId = CInt(template.ID), .SundryCostTypeId = MakeSundryCostType(sysArgs, ChargeMethod.ChargeMethodIndex.FlatCharge, True), .Rate = 15D, .Quantity = 1D})
        Save(New SupplierCostsTemplates(sysArgs) With {.SupplierId = receipt.SupplierId, .OperationalCostTemplateId = CInt(template.ID)})
        Dim order As New PurchaseOrder(sysArgs) With {.InwardsReceiptId = receiptId, .PurchaseOrderNumber = "PO" & NextStamp(), .ExchangeRate = 1D, .InvoiceDate = DateTime.Today}
        Save(order)
        Return CInt(order.ID)
    End Function

    ''' <summary>
    ''' fob-costs: an order (as for sales-invoice) whose despatch of a pallet of its 12 packs has a percentage-of-sales cost gets
    ''' the cost stored per pallet line of its sales (FobCalculator.ProcessBatch for the order).
    ''' </summary>
    Public Function FobCosts(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim despatch As New Despatch(sysArgs)
        despatch.OpenRecord(MakeCostedDespatch(sysArgs, ChargeMethod.ChargeMethodIndex.PercentageofSales, 2D, True)).ThrowIfError()
        Dim result As IMethodResult
        Try
            result = New DorleZa.ApplicationLogic.StoredCosts.FobCalculator(sysArgs, Nothing).ProcessBatch(New List(Of Integer) From {despatch.OrderId})
        Catch ex As Exception
            result = New MethodResult(ex)
        End Try
        PrintRows(sysArgs, "PalletLineStoredCost", "SELECT c.PalletLineStoredCostId, c.PalletLineId, c.Quantity, c.Rate FROM PalletLineStoredCost c INNER JOIN DespatchSundryCost d ON d.DespatchSundryCostId = c.UniqueParentId WHERE d.DespatchID = @id", CInt(despatch.ID))
        Return Outcome("ProcessBatch", result)
    End Function

    ''' <summary>
    ''' A despatch made as for sales-invoice, with a pallet of its line's 12 packs on it when packed (none otherwise), and a sundry
    ''' cost of a type charged by the given method, at the given amount, quantity one; returns the despatch's id.
    ''' </summary>
    Public Function MakeCostedDespatch(ByVal sysArgs As ISystemArguments, ByVal method As ChargeMethod.ChargeMethodIndex, ByVal amount As Decimal, ByVal packed As Boolean) As Integer
        Dim despatchId As Integer = MakeSalesDespatch(sysArgs, True)
        If packed Then DespatchPackedPallet(sysArgs, despatchId)
        Save(New DespatchSundryCost(sysArgs) With {.DespatchId = despatchId, .SundryCostTypeId = MakeSundryCostType(sysArgs, method), .Amount = amount, .Quantity = 1D})
        Return despatchId
    End Function

    ''' <summary>A sundry cost type charged by the given method, its quantity given by hand or worked out.</summary>
    Private Function MakeSundryCostType(ByVal sysArgs As ISystemArguments, ByVal method As ChargeMethod.ChargeMethodIndex, Optional ByVal manualQuantity As Boolean = False) As Integer
        Dim stamp As String = NextStamp()
        Dim cost As New SundryCostType(sysArgs) With {.SundryCostTypeCode = "SC" & stamp, .SundryCostTypeDescription = "Cost " & stamp, .ChargeMethodId = method,
            .AllowManualQuantity = manualQuantity}
        Save(cost)
        Return CInt(cost.ID)
    End Function

    ''' <summary>Prints a job's failure; the command's exit code.</summary>
    Private Function Outcome(ByVal job As String, ByVal result As IMethodResult) As Integer
        If result.IsSuccessful Then Return 0
        Console.Error.WriteLine(job & ": " & result.ErrorMessage & " " & result.WarningMessage)
        Return 1
    End Function

#End Region

#Region "Helpers"

    ''' <summary>The first two-digit packing code no packer has.</summary>
    Friend Function FreePackingCode(ByVal sysArgs As ISystemArguments) As String
        Dim used = New Packer(sysArgs).ListAsPackersByDeletedDate(New DateTime(1900, 1, 1)).Select(Function(p) p.PackerPackingCode).ToList()
        Return Enumerable.Range(10, 90).Select(Function(n) n.ToString()).First(Function(c) Not used.Contains(c))
    End Function

    ''' <summary>A facility with a packer of its own, which numbers its pallets and packs.</summary>
    Private Function MakeFacility(ByVal sysArgs As ISystemArguments) As Integer
        Dim stamp As String = NextStamp()
        Dim packer As New Packer(sysArgs) With {.PackerCode = "P" & stamp, .PackerDescription = "Packer " & stamp, .PackerPackingCode = FreePackingCode(sysArgs),
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        Save(packer)
        Dim site As New Facility(sysArgs) With {.FacilityCode = "F" & stamp, .FacilityDescription = "Facility " & stamp, .PackerId = CInt(packer.ID)}
        Save(site)
        Return CInt(site.ID)
    End Function

    Private _stamp As Integer

    ''' <summary>A short code part of its own for each set of rows made (the second of the day and a count).</summary>
    Private Function NextStamp() As String
        _stamp += 1
        Return CInt(DateTime.Now.TimeOfDay.TotalSeconds).ToString("00000") & _stamp.ToString()
    End Function

    ''' <summary>A product in a group of its own, ordered by the pack.</summary>
    Private Function MakeProduct(ByVal sysArgs As ISystemArguments, ByVal code As String) As Product
        Dim group As New ProductGroup(sysArgs) With {.ProductGroupCode = code, .DescriptionField = code, .PaymentMethodId = PaymentMethod.PaymentMethodIndex.UnitPacking,
            .GlCode = "4000", .GlDescription = "Sales", .CreditGlCode = "4010", .CreditGlDescription = "Credits"}
        Save(group)
        Dim product As New Product(sysArgs) With {.ProductCode = code, .ProductDescription = code, .FruitPerPack = 20, .Weight = 10D,
            .ProductGroupId = CInt(group.ID), .OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pack}
        Save(product)
        Return product
    End Function

    ''' <summary>Saves a business object, or throws with what its save or validation said.</summary>
    Private Sub Save(ByVal bo As Object)
        Dim result As IMethodResult = CType(bo.SaveRecord(), IMethodResult)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(bo.GetType().Name & ": " & result.ErrorMessage & " " & result.ToValidationString())
        End If
    End Sub

    ''' <summary>The first column of the first row a query finds; @id takes the given value.</summary>
    Private Function Scalar(ByVal sysArgs As ISystemArguments, ByVal sql As String, ByVal id As Integer) As Object
        Dim db = CType(sysArgs, SystemArguments).Db
        Using cmd As Common.DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "@id", DbType.Int32, id)
            Return db.ExecuteScalar(cmd)
        End Using
    End Function

    ''' <summary>Prints the rows a query finds, one line each, under a title; @id takes the given value.</summary>
    Private Sub PrintRows(ByVal sysArgs As ISystemArguments, ByVal title As String, ByVal sql As String, ByVal id As Integer)
        Dim db = CType(sysArgs, SystemArguments).Db
        Using cmd As Common.DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "@id", DbType.Int32, id)
            Dim dt As DataTable = db.ExecuteDataSet(cmd).Tables(0)
            Console.WriteLine($"{title}: {dt.Rows.Count} row(s)")
            For Each dr As DataRow In dt.Rows
                Console.WriteLine("  " & String.Join(", ", dt.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName & "=" & Convert.ToString(dr(c)))))
            Next
        End Using
    End Sub

#End Region

End Module
