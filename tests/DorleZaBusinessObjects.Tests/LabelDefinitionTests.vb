' Checks that filling a bin card label from one bin-lot row adds a single label to the request,
' and that its YARD tag holds that row's BinLotCode.
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Packing
Imports DorleZa.Interfaces.Enumerators
Imports Xunit

''' <summary>
''' The label definitions, which build the labels a packing request prints.
''' </summary>
Public Class LabelDefinitionTests

    <Fact>
    Public Sub ABinCardLabelIsAddedToTheRequestWithTheBinLotAsYard()
        Dim binLots As New DataTable
        binLots.Columns.Add("BinLotCode", GetType(String))
        Dim args As New PackingRequestArgs
        ' Rows.Add returns the row it adds, so the label is built from the BL01 row.
        KiwiBinCardLabelDefinition.FillLabelData(args, Nothing, FixedLabelTemplateIndex.PalletLabel, binLots.Rows.Add("BL01"))
        Assert.Equal("BL01", Assert.Single(args.Labels).LabelData(KiwiBinCardLabelDefinition.Tags.YARD))
    End Sub

End Class
