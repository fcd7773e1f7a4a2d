Imports System.Data.Common
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.Payments
Imports DorleZa.ProfitAndLoss.InstoreProductSummaryCalculator

''' <summary>
''' Jobs whose screens are not in this code: 003's pay-run snapshot and payment delete, 014's receipt-to-packout
''' summaries, 007's manual payment-pool assignment and 005's supplier upkeep in MYOB Advanced. Each command makes
''' the rows its job reads and does the caller's part.
''' </summary>
Public Module PaymentsAndSummaries

#Region " 003 payments "

    ''' <summary>
    ''' payment-snapshot: makes a grower's received packs (ten of 12.5 kg, six of them sold on a despatch at 20.00),
    ''' a pay run and the group's received payment in it (as the payment command makes them); then
    ''' PaymentCreator.CreatePaymentSnapshot for the pay run's payment groups, which fetches each group's pricing
    ''' through PaymentPricingDataProvider.FetchPricingDataSource and writes its snapshot payment's invoice lines.
    ''' </summary>
    Public Function PaymentSnapshot(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim grower = GrowerReceipt(sysArgs, stamp)
        Dim payment = Payments.NewPayment(sysArgs, "S" & stamp.Substring(3), grower.GroupId, Today)

        Dim groupIds = New List(Of Integer) From {payment.PaymentGroupId}
        Dim result = Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx As DbTransaction) PaymentCreator.CreatePaymentSnapshot(sysArgs, tx, groupIds), False)
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(If(result.Exception Is Nothing, result.ErrorMessage, result.Exception.ToString()))
            Return 1
        End If
        Dim snapshotId = SnapshotPaymentId(sysArgs, grower.GroupId)
        WriteInvoiceLines(sysArgs, "snapshot payment " & snapshotId & " of group " & grower.GroupId & " (pay run " & payment.PaymentRunId & ")", snapshotId)
        Return 0
    End Function

    ''' <summary>
    ''' payment-delete: makes a grower's received packs and a pay run's payment whose lines come from the pricing
    ''' screen's data source (FetchPricingDataSource, then CreatePaymentUsingTransaction); moves the packs to another
    ''' receipt, so that the group's next payment reverses those lines (ReversePaymentInvoiceLines); then
    ''' PaymentCreator.DeletePayment of that next payment: its invoices go, and the first payment's lines are no
    ''' longer overridden. Writes both payments' lines before and after.
    ''' </summary>
    Public Function PaymentDelete(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim grower = GrowerReceipt(sysArgs, stamp)
        Dim first = Payments.NewPayment(sysArgs, "A" & stamp.Substring(3), grower.GroupId, Today)
        PricedPayment(sysArgs, first)
        Dim second = ReversingPayment(sysArgs, grower, stamp)
        WriteInvoiceLines(sysArgs, "payment " & first.ID & ", reversed", CInt(first.ID))
        WriteInvoiceLines(sysArgs, "payment " & second.ID & ", reversing it", CInt(second.ID))

        Dim result = Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx As DbTransaction) PaymentCreator.DeletePayment(sysArgs, tx, CInt(second.ID)), False)
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(If(result.Exception Is Nothing, result.ErrorMessage, result.Exception.ToString()))
            Return 1
        End If
        Console.WriteLine("payment " & second.ID & " deleted")
        WriteInvoiceLines(sysArgs, "payment " & first.ID, CInt(first.ID))
        WriteInvoiceLines(sysArgs, "payment " & second.ID, CInt(second.ID))
        Return 0
    End Function

    ''' <summary>A pay run's payment's lines from the payment screen's pricing data source for its group.</summary>
    Public Sub PricedPayment(ByVal sysArgs As ISystemArguments, ByVal payment As PaymentAccountPayment)
        Torvovia.Core.Util.WrapActionInTransaction(sysArgs,
            Function(tx As DbTransaction)
                Dim pricingArgs As New vw_PaymentPricingReceived.FilterArguments()
                pricingArgs.PaymentGroupId = payment.PaymentGroupId
                Dim pricing = New PaymentPricingDataProvider(sysArgs, tx, CInt(payment.ID)).FetchPricingDataSource(pricingArgs)
                Return PaymentCreator.CreatePaymentUsingTransaction(sysArgs, tx, payment, pricing)
            End Function, False).ThrowIfError()
    End Sub

    ''' <summary>
    ''' The grower's receipt corrected (its packs now stand on another receipt, so the lines paid for it are outdated), and the
    ''' group's payment in the next pay run, a day later, reversing them.
    ''' </summary>
    Public Function ReversingPayment(ByVal sysArgs As ISystemArguments, ByVal grower As Grower, ByVal stamp As String) As PaymentAccountPayment
        Dim otherReceiptId = PackingLine.Insert(sysArgs, "InwardsReceipt", "InwardsReceiptNumber", "C" & stamp, "InwardsReceiptTypeId", 2)
        Using cmd = sysArgs.Db.GetSqlStringCommand("UPDATE InwardsReceiptPack SET InwardsReceiptId = @NewId WHERE InwardsReceiptId = @OldId")
            sysArgs.Db.AddInParameter(cmd, "NewId", DbType.Int32, otherReceiptId)
            sysArgs.Db.AddInParameter(cmd, "OldId", DbType.Int32, grower.ReceiptId)
            sysArgs.Db.ExecuteNonQuery(cmd)
        End Using
        Dim second = Payments.NewPayment(sysArgs, "B" & stamp.Substring(3), grower.GroupId, Today.AddDays(1))
        Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx As DbTransaction) PaymentCreator.ReversePaymentInvoiceLines(sysArgs, tx, second), False).ThrowIfError()
        Return second
    End Function

    ''' <summary>The ids of a grower's rows that a payment reads.</summary>
    Public Structure Grower
        Public GroupId, AccountId, ReceiptId, DespatchId As Integer
    End Structure

    ''' <summary>
    ''' A grower (payment group, account, module, planting, batch), a receipt of ten 12.5 kg packs (TCE 1.25) of theirs on a
    ''' pallet, six of which are sold on a despatch at 20.00 (its product summary, as 014's profit and loss writes it).
    ''' </summary>
    Public Function GrowerReceipt(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Grower
        Dim g As New Grower
        g.GroupId = PackingLine.Insert(sysArgs, "PaymentGroup", "PaymentGroupCode", "GRP" & stamp, "PaymentGroupDescription", "Growers")
        g.AccountId = PackingLine.Insert(sysArgs, "PaymentAccount", "PaymentAccountCode", "ACC" & stamp, "PaymentAccountDescription", "Grower " & stamp, "PaymentGroupId", g.GroupId, "IncludeInwardsReceipts", 1)
        Dim moduleId = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierModuleCode", "M" & stamp, "SupplierModuleDescription", "Block A")
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "PlantingCode", "PL" & stamp)
        Dim batchId = PackingLine.Insert(sysArgs, "Batch", "BatchCode", "B" & stamp, "PlantingId", plantingId)
        Dim productId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "P" & stamp, "ProductDescription", "Apples 12.5 kg", "Weight", 12.5D, "TCE", 1.25D)
        g.ReceiptId = PackingLine.Insert(sysArgs, "InwardsReceipt", "InwardsReceiptNumber", "R" & stamp, "InwardsReceiptTypeId", 2, "ReceiptedDate", Today.ToString("yyyyMMdd"))
        Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", "9" & stamp, "ProductId", productId, "InwardsReceiptId", g.ReceiptId)
        For i As Integer = 1 To 10
            Dim packId = PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & i.ToString("000"), "ProductID", productId, "PlantingID", plantingId, "PalletID", palletId, "Weight", 12.5D, "BatchId", batchId, "PaymentAccountId", g.AccountId)
            PackingLine.Insert(sysArgs, "InwardsReceiptPack", "PackId", packId, "PalletId", palletId, "InwardsReceiptId", g.ReceiptId)
        Next
        g.DespatchId = PackingLine.Insert(sysArgs, "Despatch", "DespatchRef", "D" & stamp, "DespatchDate", Today.ToString("yyyyMMdd"))
        PackingLine.Insert(sysArgs, "DespatchProductSummary", "DespatchID", g.DespatchId, "InwardsReceiptId", g.ReceiptId, "ProductId", productId, "Quantity", 6D, "Weight", 75D,
                           "SaleUnitPrice", 20D, "InwardsBatchId", batchId, "PaymentAccountId", g.AccountId, "InwardsReceiptRatio", 1D)
        Return g
    End Function

    ''' <summary>The group's internal snapshot payment.</summary>
    Public Function SnapshotPaymentId(ByVal sysArgs As ISystemArguments, ByVal groupId As Integer) As Integer
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT MAX(PaymentAccountPaymentId) FROM PaymentAccountPayment WHERE PaymentGroupId = @PaymentGroupId AND IsSnapshot = 1 AND IsInternal = 1")
            sysArgs.Db.AddInParameter(cmd, "PaymentGroupId", DbType.Int32, groupId)
            Return CInt(sysArgs.Db.ExecuteScalar(cmd))
        End Using
    End Function

    ''' <summary>A payment's invoice lines: invoice, line, receipt, product, despatch, quantities and amounts, the line that overrides it.</summary>
    Public Function InvoiceLines(ByVal sysArgs As ISystemArguments, ByVal paymentAccountPaymentId As Integer) As DataTable
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT PaymentInvoice.InvoiceNumber, PaymentInvoiceLine.PaymentInvoiceLineId, PaymentInvoiceLine.InwardsReceiptId, PaymentInvoiceLine.ProductId, PaymentInvoiceLine.DespatchId, PaymentInvoiceLine.ReceivedTce, PaymentInvoiceLine.SoldTce, PaymentInvoiceLine.SalesTotal, PaymentInvoiceLine.PaymentDue, PaymentInvoiceLine.OverridePaymentInvoiceLineId FROM PaymentInvoice INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId WHERE PaymentInvoice.PaymentAccountPaymentId = @PaymentAccountPaymentId ORDER BY PaymentInvoiceLine.PaymentInvoiceLineId")
            sysArgs.Db.AddInParameter(cmd, "PaymentAccountPaymentId", DbType.Int32, paymentAccountPaymentId)
            Return sysArgs.Db.ExecuteDataSet(cmd).Tables(0)
        End Using
    End Function

    Private Sub WriteInvoiceLines(ByVal sysArgs As ISystemArguments, ByVal title As String, ByVal paymentAccountPaymentId As Integer)
        Dim lines = InvoiceLines(sysArgs, paymentAccountPaymentId)
        Console.WriteLine(title & ": " & lines.Rows.Count & " line(s)")
        For Each row As DataRow In lines.Rows
            Console.WriteLine(String.Format("  invoice {0} line {1}: receipt {2}, product {3}, despatch {4}, received TCE {5:0.##}, sold TCE {6:0.##}, sales {7:0.00}, payment due {8:0.00}, overridden by {9}", row.ItemArray))
        Next
    End Sub

#End Region

#Region " 014 receipt-to-packout summaries "

    ''' <summary>
    ''' receipt-summaries: makes a seasonal receipt (type 2) of two bins of a grower's fruit: one of 400 kg tipped into
    ''' a packrun into which another grower's 600 kg bin is tipped too, one of 300 kg still in store; the packrun packs
    ''' a pallet of 50 cartons (500 kg). CalculatorFactory.Calculate for the receipt writes its inward summary and the
    ''' packed summaries: the tipped bin's share (0.4) of the packrun's pallet line, the untipped bin's line whole.
    ''' </summary>
    Public Function ReceiptSummaries(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim receiptId = PackoutReceipt(sysArgs, stamp)
        Dim result = CalculatorFactory.Calculate(sysArgs, New List(Of Integer) From {receiptId}, Sub(percent, message) Console.WriteLine(String.Format("{0,4}% {1}", percent, message)))
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(If(result.Exception Is Nothing, result.ErrorMessage, result.Exception.ToString()))
            Return 1
        End If
        For Each row As DataRow In ReceiptSummaryRows(sysArgs, receiptId).Rows
            Console.WriteLine(String.Format("receipt {0} summary {1}: product {2}, inwards {3:0.##} ({4:0.##} kg); pallet line {5}: packed {6:0.##} ({7:0.##} kg)", row.ItemArray))
        Next
        Return 0
    End Function

    ''' <summary>The receipt, its bins, the packrun and its packed pallet described at ReceiptSummaries; returns the receipt.</summary>
    Public Function PackoutReceipt(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Integer
        Dim binId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "BIN" & stamp, "ProductDescription", "Field bin", "Weight", 100D)
        Dim cartonId = PackingLine.Insert(sysArgs, "Product", "ProductCode", "CTN" & stamp, "ProductDescription", "Apples 10 kg", "Weight", 10D)
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "PlantingCode", "PL" & stamp)
        Dim batchId = PackingLine.Insert(sysArgs, "Batch", "BatchCode", "B" & stamp, "PlantingId", plantingId)
        Dim receiptId = PackingLine.Insert(sysArgs, "InwardsReceipt", "InwardsReceiptNumber", "R" & stamp, "InwardsReceiptTypeId", 2, "ReceiptedDate", Today.ToString("yyyyMMdd"))
        Dim packrunId = PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", "PR" & stamp, "PlantingId", plantingId)
        Dim packJobId = PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunId, "ProductID", cartonId)

        ' The grower's bins: four packs of 100 kg tipped into the packrun, three in store.
        For Each bin In {New With {.Suffix = "1", .Packs = 4, .Tipped = packrunId, .Status = 3}, New With {.Suffix = "2", .Packs = 3, .Tipped = -1, .Status = 1}}
            Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", stamp & bin.Suffix, "ProductId", binId, "InwardsReceiptId", receiptId, "TippedPackrunId", bin.Tipped, "PalletStatusId", bin.Status)
            PackingLine.Insert(sysArgs, "InwardsReceiptPallet", "InwardsReceiptId", receiptId, "PalletId", palletId)
            PackingLine.Insert(sysArgs, "PalletLine", "PalletId", palletId, "ProductId", binId, "BatchId", batchId, "Quantity", CDec(bin.Packs), "Weight", bin.Packs * 100D)
            For i As Integer = 1 To bin.Packs
                Dim packId = PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & bin.Suffix & i, "ProductID", binId, "PlantingID", plantingId, "PalletID", palletId, "Weight", 100D, "BatchId", batchId)
                PackingLine.Insert(sysArgs, "InwardsReceiptPack", "PackId", packId, "PalletId", palletId, "InwardsReceiptId", receiptId)
            Next
        Next
        ' Another grower's bin tipped into the same packrun, and the packrun's pallet of 50 cartons in store.
        Dim otherBinId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", stamp & "3", "ProductId", binId, "TippedPackrunId", packrunId, "PalletStatusId", 3)
        PackingLine.Insert(sysArgs, "PalletLine", "PalletId", otherBinId, "ProductId", binId, "Quantity", 6D, "Weight", 600D)
        Dim packedId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", stamp & "4", "ProductId", cartonId, "PalletStatusId", 1)
        PackingLine.Insert(sysArgs, "PalletLine", "PalletId", packedId, "ProductId", cartonId, "BatchId", batchId, "PackJobId", packJobId, "Quantity", 50D, "Weight", 500D)
        Return receiptId
    End Function

    ''' <summary>A receipt's inward summaries, each with its packed summaries.</summary>
    Public Function ReceiptSummaryRows(ByVal sysArgs As ISystemArguments, ByVal receiptId As Integer) As DataTable
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT i.InwardsReceiptId, i.InstoreProductInwardSummaryId, i.ProductId, i.InwardsQuantity, i.InwardsWeight, p.PalletLineId, p.PackedQuantity, p.PackedWeight FROM InstoreProductInwardSummary i LEFT JOIN InstoreProductPackedSummary p ON p.InstoreProductInwardSummaryId = i.InstoreProductInwardSummaryId WHERE i.InwardsReceiptId = @InwardsReceiptId ORDER BY p.PalletLineId")
            sysArgs.Db.AddInParameter(cmd, "InwardsReceiptId", DbType.Int32, receiptId)
            Return sysArgs.Db.ExecuteDataSet(cmd).Tables(0)
        End Using
    End Function

#End Region

#Region " 007 manual payment-pool assignment "

    ''' <summary>
    ''' pool-assign: makes a pay run and its payment pool of variety V; packs of the run's batch: three of variety V not
    ''' yet in a pool (one of them on a bin tipped into a packrun, an internal sale), one of variety W put in the pool by
    ''' the pool dialog and one of W assigned to it by hand. PaymentPoolProductAssignment.AssignProductToPool (the pool
    ''' screen's manual assignment) takes the dialog's W pack out and puts the three V packs in; the hand-assigned pack
    ''' stays. Writes each pack's pool.
    ''' </summary>
    Public Function PoolAssign(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim pool = PoolWithPacks(sysArgs, stamp)
        Dim result = Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx As DbTransaction) New PaymentPoolProductAssignment(sysArgs, tx).AssignProductToPool(pool.Item1), False)
        If Not result.IsSuccessful Then
            Console.Error.WriteLine(If(result.Exception Is Nothing, result.ErrorMessage, result.Exception.ToString()))
            Return 1
        End If
        Console.WriteLine("payment pool " & pool.Item1 & ":")
        For Each row As DataRow In PackPools(sysArgs, pool.Item2).Rows
            Console.WriteLine(String.Format("  pack {0}: variety {1}, pool {2}, manually assigned {3}", row.ItemArray))
        Next
        Return 0
    End Function

    ''' <summary>The pool and packs described at PoolAssign; returns the pool and the packs' planting.</summary>
    Public Function PoolWithPacks(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Tuple(Of Integer, Integer)
        Dim run As New PaymentRun(sysArgs) With {.PaymentRunNumber = "R" & stamp.Substring(3)}
        run.SaveRecord().ThrowIfError()
        Dim runId = CInt(run.ID)
        Dim poolId = PackingLine.Insert(sysArgs, "PaymentPool", "PaymentPoolCode", "PL" & stamp.Substring(4), "PaymentPoolDescription", "Export pool", "PaymentRunId", runId)
        Dim varietyV = PackingLine.Insert(sysArgs, "Variety", "VarietyCode", "V" & stamp.Substring(4), "VarietyDescription", "Royal Gala")
        Dim varietyW = PackingLine.Insert(sysArgs, "Variety", "VarietyCode", "W" & stamp.Substring(4), "VarietyDescription", "Braeburn")
        PackingLine.Insert(sysArgs, "PaymentPoolVariety", "PaymentPoolId", poolId, "VarietyId", varietyV)
        Dim productV = PackingLine.Insert(sysArgs, "Product", "ProductCode", "V" & stamp, "ProductDescription", "Royal Gala 18 kg", "VarietyId", varietyV)
        Dim productW = PackingLine.Insert(sysArgs, "Product", "ProductCode", "W" & stamp, "ProductDescription", "Braeburn 18 kg", "VarietyId", varietyW)
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "PlantingCode", "PL" & stamp)
        Dim batchId = PackingLine.Insert(sysArgs, "Batch", "BatchCode", "B" & stamp, "PlantingId", plantingId, "PaymentRunId", runId)
        Dim packrunId = PackingLine.Insert(sysArgs, "Packrun", "PackrunCode", "PR" & stamp, "PlantingId", plantingId, "PaymentRunID", runId)
        Dim packJobId = PackingLine.Insert(sysArgs, "PackJob", "PackrunID", packrunId, "ProductID", productV)
        Dim palletId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", stamp & "1", "ProductId", productV)
        Dim tippedId = PackingLine.Insert(sysArgs, "Pallet", "PalletNumber", stamp & "2", "ProductId", productV, "TippedPackrunId", packrunId)
        Dim packNo As Integer = 0
        For Each pack In {New With {.Product = productV, .Pallet = palletId, .Pool = -1, .Manual = 0},
                          New With {.Product = productV, .Pallet = palletId, .Pool = -1, .Manual = 0},
                          New With {.Product = productV, .Pallet = tippedId, .Pool = -1, .Manual = 0},
                          New With {.Product = productW, .Pallet = palletId, .Pool = poolId, .Manual = 0},
                          New With {.Product = productW, .Pallet = palletId, .Pool = poolId, .Manual = 1}}
            packNo += 1
            PackingLine.Insert(sysArgs, "Pack", "PackNumber", stamp & packNo, "ProductID", pack.Product, "PlantingID", plantingId, "PalletID", pack.Pallet,
                               "PackJobID", packJobId, "BatchId", batchId, "PaymentPoolId", pack.Pool, "PoolManuallyAssigned", pack.Manual)
        Next
        Return Tuple.Create(poolId, plantingId)
    End Function

    ''' <summary>The planting's packs: number, variety, pool, whether assigned by hand.</summary>
    Public Function PackPools(ByVal sysArgs As ISystemArguments, ByVal plantingId As Integer) As DataTable
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT Pack.PackNumber, Variety.VarietyCode, Pack.PaymentPoolId, Pack.PoolManuallyAssigned FROM Pack INNER JOIN Product ON Product.ProductId = Pack.ProductID INNER JOIN Variety ON Variety.VarietyId = Product.VarietyId WHERE Pack.PlantingID = @PlantingId ORDER BY Pack.PackID")
            sysArgs.Db.AddInParameter(cmd, "PlantingId", DbType.Int32, plantingId)
            Return sysArgs.Db.ExecuteDataSet(cmd).Tables(0)
        End Using
    End Function

#End Region

#Region " 005 MYOB Advanced suppliers "

    ''' <summary>
    ''' myob-supplier url user password company: makes a grower (supplier, its entity with a contact, an address and a
    ''' bank account) and keeps it in MYOB Advanced (the stand-in, stubs/MyobAdvanced, at url) as the supplier screen's
    ''' save does: the AppRegistry's accounting API settings, then MyobSupplierHandler.CreateUpdateSupplier with the
    ''' supplier's and its entity's MYOB records. Writes the vendor that the ledger then holds.
    ''' </summary>
    Public Function MyobSupplier(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: myob-supplier url user password company")
            Return 2
        End If
        Dim supplier = MyobGrower(sysArgs, Now.ToString("MMddHHmmss"))
        Dim errMsg As String = Nothing
        Using service = MyobService(sysArgs, args)
            Dim handler As New MyobSupplierHandler()
            Dim result = handler.CreateUpdateSupplier(service, supplier.GetMyobApiJson(True), supplier.Entity.GetMyobApiJson(), errMsg)
            If Not result.IsSuccessStatusCode Then
                Console.Error.WriteLine(errMsg)
                Return 1
            End If
            Dim vendor = handler.GetSpecific(service, supplier.SupplierCode, errMsg)
            Console.WriteLine("vendor {0}: {1}, class {2}, payment instructions: {3}", vendor.VendorID.value, vendor.VendorName.value, vendor.VendorClass.value,
                              String.Join("; ", vendor.PaymentInstructions.Select(Function(p) p.Description.value & " " & p.Value.value)))
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' myob-supplier-delete url user password company supplier-code: the supplier screen's delete of a grower kept in
    ''' MYOB Advanced (e.g. by myob-supplier): MyobSupplierHandler.Delete of the supplier's MYOB record.
    ''' </summary>
    Public Function MyobSupplierDelete(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 5 Then
            Console.Error.WriteLine("usage: myob-supplier-delete url user password company supplier-code")
            Return 2
        End If
        Dim supplier As New Supplier(sysArgs)
        supplier.OpenRecordBySupplierCode(args(4)).ThrowIfError()
        Dim errMsg As String = Nothing
        Using service = MyobService(sysArgs, args)
            Dim result = New MyobSupplierHandler().Delete(service, supplier.GetMyobApiJson(False), errMsg)
            If Not result.IsSuccessStatusCode Then
                Console.Error.WriteLine(errMsg)
                Return 1
            End If
            Console.WriteLine("vendor {0} deleted: {1}", supplier.SupplierCode, If(New MyobSupplierHandler().GetSpecific(service, supplier.SupplierCode, errMsg) Is Nothing, "no longer held", "still held"))
        End Using
        Return 0
    End Function

    ''' <summary>A grower: supplier of accounting branch GROWER, its entity with a contact, a phone, an address and a bank account.</summary>
    Public Function MyobGrower(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Supplier
        Dim entityId = PackingLine.Insert(sysArgs, "Entity", "EntityCode", "G" & stamp, "EntityName", "Hillside Orchards Ltd", "FirstNames", "Ana", "Surname", "Hill", "Email", "ana@hillside.test")
        PackingLine.Insert(sysArgs, "EntityAddress", "EntityId", entityId, "StreetNumber", "12", "StreetRoad", "Orchard Road", "Suburb", "Twyford", "CityTown", "Hastings", "PostalCode", "4120", "Country", "New Zealand")
        PackingLine.Insert(sysArgs, "EntityCommunication", "EntityId", entityId, "EntityCommunicationTypeId", 1, "Detail", "06 870 1234")
        PackingLine.Insert(sysArgs, "EntityBankAccount", "EntityId", entityId, "AccountName", "Hillside Orchards", "AusAccountNumber", "062000-12345678")
        Dim branchId = PackingLine.Insert(sysArgs, "AccountingBranch", "AccountingBranchCode", "GROWER", "AccountingBranchDescription", "Growers")
        Dim supplierId = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "G" & stamp, "SupplierDescription", "Hillside Orchards", "EntityId", entityId, "AccountingBranchId", branchId)
        Dim supplier As New Supplier(sysArgs)
        supplier.OpenRecord(supplierId).ThrowIfError()
        Return supplier
    End Function

    ''' <summary>The MYOB Advanced session as the accounting export opens it, from the AppRegistry settings written here.</summary>
    Private Function MyobService(ByVal sysArgs As ISystemArguments, ByVal args() As String) As MyobAdvancedRestService
        With Registry.AppReg(sysArgs)
            .AccountingAPIUrl = args(0)
            .AccountingAPIUserName = args(1)
            .AccountingAPIPassword = args(2)
            .AccountingAPICompany = args(3)
            Return New MyobAdvancedRestService(.AccountingAPIUrl, .AccountingAPIUserName, .AccountingAPIPassword, .AccountingAPICompany, .MYOBBranch, "17.200.001")
        End With
    End Function

#End Region

End Module
