' Checks that filter argument properties give back what was set, and how report criteria feed the
' printed description and the generated where clause. Each test builds fresh argument objects, so
' no state passes between them.
Imports DorleZa.BusinessObjects
Imports Xunit

''' <summary>
''' The business objects' filter arguments, which every list, report and service call of theirs is built from.
''' </summary>
Public Class FilterArgumentsTests

    <Fact>
    Public Sub AGetterGivesTheValueSetElseTheDefaultOfItsType()
        Dim batchArgs As New vw_BatchSummary.FilterArguments
        ' An unset integer criterion reads as zero rather than failing.
        Assert.Equal(0, batchArgs.VarietyId)
        batchArgs.VarietyId = 7
        Assert.Equal(7, batchArgs.VarietyId)

        Dim creditArgs As New vw_CreditNotePalletSummaryWELREVAN.FilterArguments
        ' An unset string criterion reads as Nothing, not an empty string.
        Assert.Null(creditArgs.ProductCode)
        creditArgs.ProductCode = "APL"
        Assert.Equal("APL", creditArgs.ProductCode)
    End Sub

    <Fact>
    Public Sub AReportCriterionReadsBackUnderTheKeyItsSetterUsedAndAnOptionSwitchedOffIsNotPrinted()
        Dim receipts As New ReportDataFactory.InwardsReceiptReportCriteriaArguments
        receipts.ShowDetails = True
        ' Setting True and then False shows the later value replaces the earlier one.
        receipts.ShowDetails = False
        Assert.False(receipts.ShowDetails)
        Assert.DoesNotContain("ShowDetail", receipts.GetFilterParametersDescription())

        Dim pallets As New ReportDataFactory.OptimisedPalletReportCriteriaArguments
        pallets.SetPackProductColourIds(New List(Of Object) From {5}, New List(Of Object) From {"RED"})
        ' PackProductColourIds returns the first list passed, not the second.
        Assert.Equal(New Object() {5}, pallets.PackProductColourIds.ToArray())

        Dim batches As New ReportDataFactory.BatchSummaryCriteriaArguments
        batches.FromHarvestDate = #2026-03-01#
        Assert.Equal(#2026-03-01#, batches.FromHarvestDate)
        ' A From date becomes a greater-or-equal condition on a parameter named after the field
        ' with _From added.
        Assert.Contains("[HarvestDate] >= @HarvestDate_From", Torvovia.Core.Data.CreateWhereFromArrayList(batches))
    End Sub

End Class
