' Each test lays down its own rows with Db.Insert on the fixture's database, calls a profit and
' loss, despatch or payment routine, and reads the outcome back with Db.Rows. The process queue
' tests switch registry flags on the shared Db.SysArgs before they act. The busy-run test sets the
' in-progress flag and clears it in Finally, so later tests on the same fixture are not refused.
' The payment test builds two payments with NewPayment. It writes the first in one transaction and
' reverses it from the second in another, then joins each payment's invoice to its invoice lines
' to compare them.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Payments
Imports DorleZa.ProfitAndLoss
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' On the DorleZa tables: the profit and loss recalculated from the process queue for a queued despatch, and a
''' grower payment written for a pay run and reversed by the group's next one (as the examples profit-and-loss and
''' payment do).
''' </summary>
Public Class QueuedDespatchAndPaymentTests
    Implements IClassFixture(Of DatabaseFixture)

    ''' <summary>
    ''' One fixture instance is shared by every test of the class through IClassFixture, so rows
    ''' inserted by one test stay visible to the others; the tests use distinct codes and ids so
    ''' their rows don't collide.
    ''' </summary>
    Private ReadOnly Db As DatabaseFixture

    Public Sub New(ByVal fixture As DatabaseFixture)
        Db = fixture
    End Sub

    <Fact>
    Public Sub AQueuedDespatchGetsItsProductSummaryFromTheReceiptItsPacksCameFrom()
        ' These flags are set on the shared SysArgs before the queue is filled and are not reset
        ' afterwards, so they stay on for later tests.
        With Registry.AppReg(Db.SysArgs)
            .EnableProfitAndLossProcessQueue = True
            .UseStoredCosts = True
            .UsePaymentAccounts = True
        End With
        Dim unitId = Db.Insert("HandlingUnit", "HandlingUnitCode", "CTN")
        Dim productId = Db.Insert("Product", "ProductCode", "APL", "HandlingUnitId", unitId)
        Dim plantingId = Db.Insert("Planting", "SupplierModuleId", Db.Insert("SupplierModule", "SupplierModuleCode", "M1"))
        Dim batchId = Db.Insert("Batch", "BatchCode", "B1", "PlantingId", plantingId)
        Dim receiptId = Db.Insert("InwardsReceipt", "InwardsReceiptNumber", "R1", "InwardsReceiptTypeId", 2)
        Dim packJobId = Db.Insert("PackJob", "ProductID", productId)
        Dim palletId = Db.Insert("Pallet", "PalletNumber", "900001", "ProductId", productId)
        ' The pallet line carries the totals the summary is expected to report: 4 packs weighing
        ' 50 kg, which matches the four 12.5 kg packs inserted below (4 × 12.5 = 50).
        Db.Insert("PalletLine", "PalletId", palletId, "ProductId", productId, "BatchId", batchId, "Quantity", 4D, "Weight", 50D)
        Dim despatchId = Db.Insert("Despatch", "DespatchRef", "D1")
        Db.Insert("DespatchPallet", "DespatchId", despatchId, "PalletId", palletId)
        ' Every pack is tied both to receipt R1 and to despatch D1, so all four despatched packs
        ' trace back to the one receipt; that is why the expected InwardsReceiptRatio is 1.
        For i As Integer = 1 To 4
            Dim packId = Db.Insert("Pack", "ProductID", productId, "PackJobID", packJobId, "PalletID", palletId, "Weight", 12.5D, "BatchId", batchId)
            Db.Insert("InwardsReceiptPack", "PackId", packId, "PalletId", palletId, "InwardsReceiptId", receiptId)
            Db.Insert("DespatchPack", "DespatchId", despatchId, "PackId", packId, "PalletId", palletId, "ProductId", productId)
        Next
        ' Queues the despatch's pallet lines for the calculation below to work from; ThrowIfError
        ' ends the test here if queuing fails.
        Call New StoredCostsProcessQueue(Db.SysArgs, Nothing).QueueDespatchPalletLines({despatchId}).ThrowIfError()

        Dim result = New ProfitAndLossProcessQueueHelper(Db.SysArgs).CalculateProfitAndLossUsingProcessQueue()

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        ' One row is expected, because a single product, receipt and batch are involved: quantity
        ' 4, weight 50 and ratio 1.
        Dim summary = Db.Rows("SELECT ProductId, InwardsReceiptId, InwardsBatchId, Quantity, Weight, InwardsReceiptRatio FROM DespatchProductSummary WHERE DespatchID = @Id", despatchId)
        Assert.Equal(1, summary.Rows.Count)
        Assert.Equal({productId, receiptId, batchId}, {summary.Rows(0).NzInt("ProductId"), summary.Rows(0).NzInt("InwardsReceiptId"), summary.Rows(0).NzInt("InwardsBatchId")})
        Assert.Equal({4D, 50D, 1D}, {summary.Rows(0).NzDec("Quantity"), summary.Rows(0).NzDec("Weight"), summary.Rows(0).NzDec("InwardsReceiptRatio")})
    End Sub

    <Fact>
    Public Sub ClearingTheQueueOfDeletedPalletLinesKeepsTheRowsOfAnotherParentType()
        Registry.AppReg(Db.SysArgs).EnableProfitAndLossProcessQueue = True
        ' The two queue rows differ only in ParentTypeId and ParentId. Neither ParentId matches an
        ' inserted row. Only the row with ParentTypeId 1 is expected to be removed.
        Dim otherId = Db.Insert("ProcessQueue", "ParentTypeId", 2, "ProcessTypeId", 1, "ProcessStatusId", 1, "ParentId", 987654)
        Dim deletedLineId = Db.Insert("ProcessQueue", "ParentTypeId", 1, "ProcessTypeId", 1, "ProcessStatusId", 1, "ParentId", 987655)

        Dim result = New StoredCostsProcessQueue(Db.SysArgs, Nothing).RemoveInProgressPalletLines()

        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Assert.Equal(1, Db.Rows("SELECT ProcessQueueId FROM ProcessQueue WHERE ProcessQueueId = @Id", otherId).Rows.Count)
        Assert.Equal(0, Db.Rows("SELECT ProcessQueueId FROM ProcessQueue WHERE ProcessQueueId = @Id", deletedLineId).Rows.Count)
    End Sub

    <Fact>
    Public Sub ASeasonsRunListsTheExportedDespatchesOfThatSeason()
        Dim seasonId = Db.Insert("Season", "SeasonCode", "S25")
        ' The batch reaches the season only through its planting, and the despatch reaches the
        ' batch through its pallet and pallet line; that chain is the only link between the
        ' despatch and the season.
        Dim batchId = Db.Insert("Batch", "BatchCode", "B2", "PlantingId", Db.Insert("Planting", "SeasonId", seasonId))
        Dim palletId = Db.Insert("Pallet", "PalletNumber", "900002")
        Db.Insert("PalletLine", "PalletId", palletId, "BatchId", batchId, "Quantity", 1D, "Weight", 10D)
        Dim despatchId = Db.Insert("Despatch", "DespatchRef", "D2", "OrderID", Db.Insert("Order", "OrderTypeID", 1), "Exported", 1)
        Db.Insert("DespatchPallet", "DespatchId", despatchId, "PalletId", palletId)

        ' Assert.Contains is used because despatches inserted by other tests in the same season
        ' could also be returned.
        Assert.Contains(despatchId, New Despatch(Db.SysArgs).GetDespatchIdsForProfitAndLossCalculation(Torvovia.Interfaces.Constants.EmptyDateValue, seasonId))
    End Sub

    <Fact>
    Public Sub ARunRefusedAsBusyLeavesTheRunningCalculationsFlagSet()
        ' With the flag already set, the run must be refused and must leave the flag set; Finally
        ' clears it so other tests sharing the fixture can still calculate.
        Registry.AppReg(Db.SysArgs).StoredCostCalculationInProgress = True
        Try
            Assert.False(New ProfitAndLossProcessQueueHelper(Db.SysArgs).CalculateProfitAndLossUsingProcessQueue().IsSuccessful)
            Assert.True(Registry.AppReg(Db.SysArgs).StoredCostCalculationInProgress)
        Finally
            Registry.AppReg(Db.SysArgs).StoredCostCalculationInProgress = False
        End Try
    End Sub

    <Fact>
    Public Sub APaymentWritesAnInvoiceLineAPricingRowAndTheNextPaymentReversesIt()
        Dim groupId = Db.Insert("PaymentGroup", "PaymentGroupCode", "G1")
        Dim accountId = Db.Insert("PaymentAccount", "PaymentAccountCode", "A1", "PaymentGroupId", groupId, "IncludeInwardsReceipts", 1)
        Dim plantingId = Db.Insert("Planting", "SupplierModuleId", Db.Insert("SupplierModule", "SupplierModuleCode", "M2"))
        Dim receiptId = Db.Insert("InwardsReceipt", "InwardsReceiptNumber", "R2")
        ' A single pricing row: product 10 with 100 received TCE and 1800 due; the paid line's
        ' Quantity and PaymentDue are expected to equal these two values.
        Dim pricing As New DataTable()
        For Each column In {"PaymentAccountId", "PlantingId", "InwardsReceiptId", "ProductId"}
            pricing.Columns.Add(column, GetType(Integer))
        Next
        For Each column In {"ReceivedTce", "PaymentDue"}
            pricing.Columns.Add(column, GetType(Decimal))
        Next
        pricing.Rows.Add(accountId, plantingId, receiptId, 10, 100D, 1800D)

        Dim first = NewPayment(1, groupId, Today)
        ' Each payment step runs in its own transaction, and its result is checked before the next
        ' step starts.
        Dim result = Torvovia.Core.Util.WrapActionInTransaction(Db.SysArgs, Function(tx As DbTransaction) PaymentCreator.CreatePaymentUsingTransaction(Db.SysArgs, tx, first, pricing))
        Assert.True(result.IsSuccessful, result.ErrorMessage)
        ' The second payment is for the same group a day later; it is what the reversal is written
        ' against.
        Dim second = NewPayment(2, groupId, Today.AddDays(1))
        result = Torvovia.Core.Util.WrapActionInTransaction(Db.SysArgs, Function(tx As DbTransaction) PaymentCreator.ReversePaymentInvoiceLines(Db.SysArgs, tx, second))
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        ' Lines are found through their invoice's PaymentAccountPaymentId, so the same query reads
        ' either payment's lines.
        Dim sql = "SELECT PaymentInvoice.PaymentAccountId, PaymentInvoiceLine.PaymentInvoiceLineId, PaymentInvoiceLine.ProductId, PaymentInvoiceLine.Quantity, PaymentInvoiceLine.PaymentDue, PaymentInvoiceLine.OverridePaymentInvoiceLineId FROM PaymentInvoice INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId WHERE PaymentInvoice.PaymentAccountPaymentId = @Id"
        Dim paid = Db.Rows(sql, CInt(first.ID))
        Dim reversal = Db.Rows(sql, CInt(second.ID))
        Assert.Equal(1, paid.Rows.Count)
        Assert.Equal({accountId, 10}, {paid.Rows(0).NzInt("PaymentAccountId"), paid.Rows(0).NzInt("ProductId")})
        Assert.Equal({100D, 1800D}, {paid.Rows(0).NzDec("Quantity"), paid.Rows(0).NzDec("PaymentDue")})
        ' The reversal: a zeroed copy for the same account and product, which the paid line now points at.
        Assert.Equal(1, reversal.Rows.Count)
        Assert.Equal({accountId, 10}, {reversal.Rows(0).NzInt("PaymentAccountId"), reversal.Rows(0).NzInt("ProductId")})
        Assert.Equal({0D, 0D}, {reversal.Rows(0).NzDec("Quantity"), reversal.Rows(0).NzDec("PaymentDue")})
        Assert.Equal(reversal.Rows(0).NzInt("PaymentInvoiceLineId"), paid.Rows(0).NzInt("OverridePaymentInvoiceLineId"))
    End Sub

    ''' <summary>
    ''' Saves a pay run numbered "PR" &amp; run, then a Received, Unprocessed payment on it for the
    ''' group and date; the returned object's ID is read by the caller.
    ''' </summary>
    Private Function NewPayment(ByVal run As Integer, ByVal groupId As Integer, ByVal paymentDate As Date) As PaymentAccountPayment
        Dim payRun As New PaymentRun(Db.SysArgs) With {.PaymentRunNumber = "PR" & run}
        ' The run is saved before the payment so that payRun.ID is set when it is assigned to
        ' PaymentRunId.
        payRun.SaveRecord().ThrowIfError()
        Dim pap As New PaymentAccountPayment(Db.SysArgs)
        pap.AddNew()
        pap.PaymentRunId = CInt(payRun.ID)
        pap.PaymentGroupId = groupId
        pap.PaymentDate = paymentDate
        pap.PaymentTypeId = PaymentType.PaymentTypeIndex.Received
        pap.PaymentStatusId = PaymentStatus.PaymentStatusIndex.Unprocessed
        pap.SaveRecord().ThrowIfError()
        Return pap
    End Function

End Class
