Imports DorleZa.BusinessObjects
Imports Xunit

''' <summary>
''' The business objects' filter arguments, which every list, report and service call of theirs is built from.
''' </summary>
Public Class FilterArgumentsTests

    <Fact>
    Public Sub AGetterGivesTheValueSetElseTheDefaultOfItsType()
        Dim batchArgs As New vw_BatchSummary.FilterArguments
        Assert.Equal(0, batchArgs.VarietyId)
        batchArgs.VarietyId = 7
        Assert.Equal(7, batchArgs.VarietyId)

        Dim creditArgs As New vw_CreditNotePalletSummaryWELREVAN.FilterArguments
        Assert.Null(creditArgs.ProductCode)
        creditArgs.ProductCode = "APL"
        Assert.Equal("APL", creditArgs.ProductCode)
    End Sub

End Class
