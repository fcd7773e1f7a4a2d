Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.Payments
Imports DorleZa.Payments.InvoiceDataProviders
Imports Torvovia.Core
Imports Xunit

''' <summary>
''' The pricing key grower payments match earlier payments and invoice lines by: payment account,
''' planting, inwards receipt and freight charge type, a missing value counting as -1.
''' </summary>
Public Class PricingKeyTests

    Private Shared Function Lines() As DataTable
        Dim dt As New DataTable()
        For Each c In {"PaymentAccountId", "PlantingId", "InwardsReceiptId", "FreightChargeTypeId", "PaymentInvoiceId"}
            dt.Columns.Add(c, GetType(Integer))
        Next
        For Each c In {"SalesActual", "Advanced", "PaymentDue"}
            dt.Columns.Add(c, GetType(Decimal))
        Next
        Return dt
    End Function

    <Fact>
    Public Sub PaymentsFindTheirPricingRowsOnlyWhenAllFourKeyFieldsMatch()
        Dim dt = Lines()
        dt.Rows.Add(12, 3, 500, 1)
        dt.Rows.Add(12, 3, 500, 1)
        dt.Rows.Add(12, 3, 500, 2)
        dt.Rows.Add(12, 3, 501, 1)
        dt.Rows.Add(12, 4, 500, 1)
        dt.Rows.Add(13, 3, 500, 1)
        dt.Rows.Add(12, 3, DBNull.Value, DBNull.Value)
        dt.Rows.Add(12, 3, -1, -1)

        ' As PaymentPricingDataProvider.PopulateYtdColumns matches paid-to-date rows.
        Dim lookup = dt.AsEnumerable().ToLookup(Function(dr) New PricingKey(dr, Nothing))
        Assert.Equal(6, lookup.Count)
        Assert.Equal(2, lookup(New PricingKey(dt.Rows(0), Nothing)).Count())
        Assert.Equal(2, lookup(New PricingKey(dt.Rows(7), Nothing)).Count())
        For i = 2 To 5
            Assert.Single(lookup(New PricingKey(dt.Rows(i), Nothing)))
        Next
        ' GetLatestPaymentInvoiceLines groups invoice lines by these columns.
        Assert.Equal({"FreightChargeTypeId", "InwardsReceiptId", "PaymentAccountId", "PlantingId"},
                     PricingKey.GetUniqueFieldNames(New PricingKey.PricingKeyOptions()).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub AKeysFieldsAreThoseOfItsGroupingColumnsForEachPaymentType()
        Dim dt = Lines()
        dt.Rows.Add(12, 3, 500, 1)
        For Each typeId In {CType(-1, PaymentType.PaymentTypeIndex), PaymentType.PaymentTypeIndex.WeightedAverage, PaymentType.PaymentTypeIndex.PriceAverage}
            Dim options As New PricingKey.PricingKeyOptions With {.PaymentTypeId = typeId}
            Assert.Equal(PricingKey.GetUniqueFieldNames(options).Select(Function(f) dt.Rows(0)(f)), New PricingKey(dt.Rows(0), options).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub OnlyTheLatestInvoiceLinesOfEachPricingKeyAreKeptWithAdvancedSummedOnce()
        Dim dt = Lines()
        dt.Rows.Add(12, 3, 500, 1, 7, 200D, 100D, 0D)
        dt.Rows.Add(12, 3, 500, 1, 9, 200D, 50D, 0D)
        dt.Rows.Add(12, 3, 500, 1, 9, 200D, 25D, 0D)
        dt.Rows.Add(12, 3, 500, 2, 5, 60D, 40D, 0D)

        Dim latest = PaymentAccountSummaryDataProvider.GetLatestPaymentInvoiceLines(dt)

        Assert.Equal(3, latest.Rows.Count)
        Dim first = latest.Rows(0)
        Assert.Equal({9, 175D, 25D}, {first.NzInt("PaymentInvoiceId"), first.NzDec("Advanced"), first.NzDec("PaymentDue")})
        Dim second = latest.Rows(1)
        Assert.Equal({9, 0D, 0D}, {second.NzInt("PaymentInvoiceId"), second.NzDec("Advanced"), second.NzDec("PaymentDue")})
        Dim otherFreight = latest.Rows(2)
        Assert.Equal({5, 40D, 20D}, {otherFreight.NzInt("PaymentInvoiceId"), otherFreight.NzDec("Advanced"), otherFreight.NzDec("PaymentDue")})
    End Sub

    <Fact>
    Public Sub ALineCarriedToTheGroupsNextPaymentHasItsAccountCostInTheUnitPriceOnce()
        Dim db As New SummaryPerPaymentDatabase()
        db.Answer("snapshots", CannedDatabase.Table("PaymentAccountPaymentId,PaymentGroupId,PaymentAccountId", {101, 1, 12}, {102, 1, 12}))
        Const Columns = "PaymentAccountId,PlantingId,InwardsReceiptId,FreightChargeTypeId,ProductId,PickTypeId,DespatchId,HarvestDate,PackedDate,"
        ' A cost of 0.50 a unit sold on receipt 500 only, whose line is not in the second payment.
        db.Answer("vw_PaymentAccountSummaryCosts", CannedDatabase.Table(Columns & "CharacteristicParentId,Rate,ChargeMethodId",
            {12, 3, 500, 1, 10, 1, 100, #2025-01-01#, #2025-01-02#, 7, 0.5D, CInt(ChargeMethod.ChargeMethodIndex.PerUnitSold)}))
        Const Summary = Columns & "PaymentInvoiceId,SalesActual,Advanced,PaymentDue,UnitPrice,SoldUnitsUnrounded,SoldTceUnrounded,SoldWeightUnrounded"
        db.Summaries(101) = CannedDatabase.Table(Summary, {12, 3, 500, 1, 10, 1, 100, #2025-01-01#, #2025-01-02#, 5, 20D, 0D, 0D, 2D, 10D, 10D, 100D})
        db.Summaries(102) = CannedDatabase.Table(Summary, {12, 3, 501, 1, 10, 1, 100, #2025-01-01#, #2025-01-02#, 6, 30D, 0D, 0D, 3D, 10D, 10D, 100D})

        Dim result = PaymentAccountSummaryDataProvider.FetchPivotReportDataSource(New SystemArguments() With {.Db = db}, Nothing, New FilterArguments())

        Dim unitPrices = result.AsEnumerable().ToDictionary(Function(dr) dr.NzInt("InwardsReceiptId"), Function(dr) dr.NzDec("UnitPrice"))
        Assert.Equal(2.5D, unitPrices(500))
        Assert.Equal(3D, unitPrices(501))
    End Sub

    ''' <summary>Answers the account summary view with the rows of the payment its filter names.</summary>
    Private Class SummaryPerPaymentDatabase
        Inherits CannedDatabase

        Public ReadOnly Summaries As New Dictionary(Of Integer, DataTable)

        Public Overrides Function ExecuteDataSet(command As DbCommand) As DataSet
            Dim payment = command.Parameters.Cast(Of DbParameter)().FirstOrDefault(Function(p) p.ParameterName.Contains("PaymentAccountPaymentId"))
            If payment Is Nothing Then Return MyBase.ExecuteDataSet(command)
            Dim ds As New DataSet()
            ds.Tables.Add(Summaries(CInt(payment.Value)).Copy())
            Return ds
        End Function
    End Class

End Class
