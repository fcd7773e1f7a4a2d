' Grower receipts, payments and packout rows are built with the examples' helpers on the shared
' fixture. Each test then calls PaymentCreator, the pricing provider or the summary calculator and
' reads the rows back. Each test passes its own grower number, so its rows stay apart from the
' others'. The delete test needs a reversal in place first: it checks the link between the two
' lines, deletes the reversing payment, and checks the link again.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.Payments
Imports DorleZa.ProfitAndLoss.InstoreProductSummaryCalculator
Imports DorleZaExamples
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' On the DorleZa tables, on the rows the examples' payment-snapshot, payment-delete and receipt-summaries make: a pay
''' run's snapshot priced from the pricing views, a reversing payment deleted, a receipt's packout summaries.
''' </summary>
Public Class SnapshotAndSummaryTests
    Implements IClassFixture(Of DatabaseFixture)

    Private ReadOnly Db As DatabaseFixture

    Public Sub New(ByVal fixture As DatabaseFixture)
        Db = fixture
    End Sub

    <Fact>
    Public Sub ASnapshotOfThePayRunsGroupHoldsTheGrowersReceivedAndSoldFruit()
        Dim grower = PaymentsAndSummaries.GrowerReceipt(Db.SysArgs, "9000000001")
        Dim payment = DorleZaExamples.Payments.NewPayment(Db.SysArgs, "S0000001", grower.GroupId, Today)
        ' The snapshot is taken for the payment's group inside a transaction.
        Dim result = Torvovia.Core.Util.WrapActionInTransaction(Db.SysArgs, Function(tx As DbTransaction) PaymentCreator.CreatePaymentSnapshot(Db.SysArgs, tx, New List(Of Integer) From {payment.PaymentGroupId}), False)
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        ' Single() fails the test if the snapshot wrote more than one line for the grower's group.
        Dim line = PaymentsAndSummaries.InvoiceLines(Db.SysArgs, PaymentsAndSummaries.SnapshotPaymentId(Db.SysArgs, grower.GroupId)).Rows.Cast(Of DataRow).Single()
        ' Ten packs of TCE 1.25 received, six sold at 20.00.
        Assert.Equal({grower.ReceiptId, grower.DespatchId}, {CInt(line("InwardsReceiptId")), CInt(line("DespatchId"))})
        ' 10 packs × 1.25 TCE = 12.5 received and 6 × 1.25 = 7.5 sold; 6 × 20.00 = 120 in sales,
        ' and the whole of it is due to the grower.
        Assert.Equal({12.5D, 7.5D, 120D, 120D}, {CDec(line("ReceivedTce")), CDec(line("SoldTce")), CDec(line("SalesTotal")), CDec(line("PaymentDue"))})
    End Sub

    <Fact>
    Public Sub PricingForAPaymentThatIsNotThereFails()
        Dim args As New vw_PaymentPricingReceived.FilterArguments()
        args.PaymentGroupId = 1
        ' Payment id 999999 matches no payment, so fetching its pricing is expected to throw;
        ' ThrowsAny accepts any exception type.
        Assert.ThrowsAny(Of Exception)(Function() New PaymentPricingDataProvider(Db.SysArgs, Nothing, 999999).FetchPricingDataSource(args))
    End Sub

    <Fact>
    Public Sub DeletingAReversingPaymentRemovesItsInvoicesAndFreesTheLinesItReversed()
        Dim grower = PaymentsAndSummaries.GrowerReceipt(Db.SysArgs, "9000000002")
        Dim first = DorleZaExamples.Payments.NewPayment(Db.SysArgs, "A0000002", grower.GroupId, Today)
        PaymentsAndSummaries.PricedPayment(Db.SysArgs, first)
        Dim second = PaymentsAndSummaries.ReversingPayment(Db.SysArgs, grower, "9000000002")
        Dim firstLine = PaymentsAndSummaries.InvoiceLines(Db.SysArgs, CInt(first.ID)).Rows.Item(0)
        ' Before the delete, the first payment's line must point at the reversing payment's line.
        Assert.Equal(CInt(PaymentsAndSummaries.InvoiceLines(Db.SysArgs, CInt(second.ID)).Rows.Item(0)("PaymentInvoiceLineId")), CInt(firstLine("OverridePaymentInvoiceLineId")))

        Dim result = Torvovia.Core.Util.WrapActionInTransaction(Db.SysArgs, Function(tx As DbTransaction) PaymentCreator.DeletePayment(Db.SysArgs, tx, CInt(second.ID)), False)
        Assert.True(result.IsSuccessful, result.ErrorMessage)
        Assert.Equal(0, PaymentsAndSummaries.InvoiceLines(Db.SysArgs, CInt(second.ID)).Rows.Count)
        Assert.Equal(0, CInt(Db.Rows("SELECT COUNT(*) FROM PaymentInvoice WHERE PaymentAccountPaymentId = @Id", CInt(second.ID)).Rows.Item(0).Item(0)))
        ' Once the reversing line is gone, the first payment's line reads -1 and no longer points
        ' at any line.
        Assert.Equal(-1, CInt(PaymentsAndSummaries.InvoiceLines(Db.SysArgs, CInt(first.ID)).Rows.Item(0)("OverridePaymentInvoiceLineId")))
    End Sub

    <Fact>
    Public Sub AReceiptsSummaryHoldsItsShareOfThePackrunItWasTippedIntoAndItsBinInStore()
        Dim receiptId = PaymentsAndSummaries.PackoutReceipt(Db.SysArgs, "9000000003")
        Dim result = CalculatorFactory.Calculate(Db.SysArgs, New List(Of Integer) From {receiptId})
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        Dim rows = PaymentsAndSummaries.ReceiptSummaryRows(Db.SysArgs, receiptId).Rows.Cast(Of DataRow).ToList()
        ' The first row carries the receipt's whole intake: 700 kg made of the 300 kg in store and
        ' the 400 kg tipped, and 7 bins, which is 3 in store plus 4 tipped.
        Assert.Equal({7D, 700D}, {CDec(rows(0)("InwardsQuantity")), CDec(rows(0)("InwardsWeight"))})
        ' The bin in store whole (3 bins, 300 kg); the tipped bin's 400 of the packrun's 1000 kg: 0.4 of its 50 cartons.
        Assert.Equal({3D, 300D, 20D, 200D}, rows.SelectMany(Function(r) {CDec(r("PackedQuantity")), CDec(r("PackedWeight"))}).ToArray())
    End Sub

End Class
