Imports DorleZa.ProfitAndLoss
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The receipt costs and sale prices the profit and loss charge lines are built from, read from
''' the helper after InitLookupData as the charge line calculator does.
''' </summary>
Public Class ReceiptCostTests

    Private Shared Function LoadedHelper(db As CannedDatabase) As DespatchProductSummaryCalculatorHelper
        Dim helper As New DespatchProductSummaryCalculatorHelper(New SystemArguments() With {.Db = db}, Nothing)
        helper.InitLookupData({1}.ToList(), {10, 11, 12}.ToList(), {100}.ToList())
        Return helper
    End Function

    <Fact>
    Public Sub SundryCostLinesAreSharedOutOverTheReceiptsMatchingProducts()
        Dim db As New CannedDatabase()
        ' Receipt 1 holds products 10 and 11 of grade 1 and product 12 of grade 2 (produce 5).
        db.Answer("SundryCostTypeProduce",
            CannedDatabase.Table("InwardsReceiptId,ProductId,GradeId,ProduceId,UnitQuantity,Weight",
                {1, 10, 1, 5, 30D, 200D}, {1, 11, 1, 5, 10D, 300D}, {1, 12, 2, 5, 60D, 500D}),
            CannedDatabase.Table("InwardsReceiptId,SundryCostTypeId,ChargeMethodId,Total,ProduceId,GradeId,CostLineId",
                {1, 1, 17, 120D, 0, 1, 71},
                {1, 2, 15, 12000D, 0, 1, 72},
                {1, 3, 1, 50D, 0, 1, 73},
                {1, 4, 1, 80D, 0, 2, 74},
                {1, 5, 1, 0D, 0, 0, 75},
                {1, 6, 1, 100D, 0, 0, 76}))
        Dim helper = LoadedHelper(db)

        ' Grade 2 only: all to product 12, none to 10; a zero total gives no line.
        Dim costs10 = helper.GetSundryCosts(1, 10)
        Dim costs12 = helper.GetSundryCosts(1, 12)
        Assert.Equal(80D, costs12(Tuple.Create(4, 74)))
        Assert.False(costs10.ContainsKey(Tuple.Create(4, 74)))
        Assert.False(costs10.Keys.Any(Function(k) k.Item2 = 75))

        ' Per unit (17), per 100 units (15), by weight (other); grade 0 = all products.
        Assert.Equal(90D, costs10(Tuple.Create(1, 71)))
        Assert.Equal(90D, costs10(Tuple.Create(2, 72)))
        Assert.Equal(20D, costs10(Tuple.Create(3, 73)))
        Assert.Equal(20D, costs10(Tuple.Create(6, 76)))
        ' Each line is charged once in all.
        Assert.Equal(100D, {10, 11, 12}.Sum(Function(p) helper.GetSundryCosts(1, p)(Tuple.Create(6, 76))))
    End Sub

    <Fact>
    Public Sub SalePriceFallsBackFromTheSupplierToAnyLineAndPurchaseCostToZero()
        Dim db As New CannedDatabase()
        db.Answer("SalesInvoiceLine",
            CannedDatabase.Table("DespatchID,ProductID,SupplierId,UnitPrice,OrderUnitTypeId",
                {100, 10, 7, 2.4D, 1}, {100, 10, -1, 3D, 2}, {100, 11, 9, 5D, 2}))
        db.Answer("PurchaseOrderLine.Price",
            CannedDatabase.Table("InwardsReceiptId,ProductId,TotalCost", {1, 10, 640D}))
        Dim helper = LoadedHelper(db)

        ' The supplier's own line, priced per kg (unit type 1): 2.40 x 10 kg.
        Assert.Equal(24D, helper.GetSaleUnitPrice(100, 10, 7, 10D))
        ' Another supplier takes the line with no supplier (-1), then any line of the product.
        Assert.Equal(3D, helper.GetSaleUnitPrice(100, 10, 8, 10D))
        Assert.Equal(5D, helper.GetSaleUnitPrice(100, 11, 8, 10D))
        Assert.Equal(0D, helper.GetSaleUnitPrice(100, 12, 7, 10D))

        Assert.Equal(640D, helper.GetTotalPurchaseCost(1, 10))
        Assert.Equal(0D, helper.GetTotalPurchaseCost(1, 11))
    End Sub

End Class
