Imports System.Data
Imports DorleZa.ApplicationLogic.Costs
Imports DorleZa.BusinessObjects
Imports Xunit
Imports CM = DorleZa.BusinessObjects.ChargeMethod.ChargeMethodIndex

''' <summary>
''' Payment account costs stored per sold product for the P&amp;L: the charge method picks which sold
''' figure (units, kg or TCEs) becomes each despatched product's quantity.
''' </summary>
Public Class PaymentAccountCostQuantityTests

    <Fact>
    Public Sub PaymentAccountCostQuantityIsTheSoldUnitsKgOrTcesPerDespatchedProduct()
        Dim sold As New DataTable()
        sold.Columns.Add("DespatchProductSummaryId", GetType(Integer))
        For Each c In {"SoldUnits", "KgSold", "TceSold"} : sold.Columns.Add(c, GetType(Decimal)) : Next
        sold.Rows.Add(101, 10D, 120.5D, 9D)
        sold.Rows.Add(101, 5D, 60D, 4.5D)
        sold.Rows.Add(102, 0D, 0D, 0D)      ' nothing sold: no quantity, so no stored cost
        sold.Rows.Add(0, 99D, 99D, 99D)     ' no despatched product: skipped
        sold.Rows.Add(103, 2D, 24D, 1.8D)
        Dim calculator As New PaymentAccountCostCalculator(Nothing, Nothing)

        Dim perUnit = calculator.CalculateQuantityForPaymentAccountOperationalCost(CM.PerUnitSold, sold).Dictionary
        Dim perKg = calculator.CalculateQuantityForPaymentAccountOperationalCost(CM.PerKgSold, sold).Dictionary
        Dim perTce = calculator.CalculateQuantityForPaymentAccountOperationalCost(CM.PerTCE, sold).Dictionary
        Dim other = calculator.CalculateQuantityForPaymentAccountOperationalCost(CM.PerKgPacked, sold).Dictionary

        Assert.Equal({101, 103}, perUnit.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal(15D, perUnit(101))
        Assert.Equal(2D, perUnit(103))
        Assert.Equal(180.5D, perKg(101))
        Assert.Equal(24D, perKg(103))
        Assert.Equal(13.5D, perTce(101))
        Assert.Equal(1.8D, perTce(103))
        Assert.Empty(other)
    End Sub

End Class
