' Checks that the despatch allocation data provider groups a flat pack table by pallet into Master
' and Detail tables, and merges a pallet's Kg packs into one detail row of their summed weight.
Imports DorleZa.BusinessObjects
Imports Xunit

''' <summary>
''' The despatch allocation screen's pallets and their packs, as its data provider rolls them up.
''' </summary>
Public Class MasterDetailDataProviderTests

    <Fact>
    Public Sub APalletsKgPacksRollUpIntoOneRowOfTheirWeightBesideEachUnitPack()
        Dim packs As New DataTable
        packs.Columns.Add("Pallet", GetType(String))
        packs.Columns.Add("Product", GetType(String))
        packs.Columns.Add("ProductId", GetType(Integer))
        packs.Columns.Add("OrderUnitTypeID", GetType(Integer))
        packs.Columns.Add("Weight", GetType(Decimal))
        packs.Columns.Add("CountUnitsAtPalletLevel", GetType(Boolean))
        packs.Rows.Add("P1", "APL", 1, OrderUnitType.OrderUnitTypeIndex.Kg, 10D, False)
        packs.Rows.Add("P1", "APL", 1, OrderUnitType.OrderUnitTypeIndex.Kg, 5D, False)
        packs.Rows.Add("P1", "APL", 1, OrderUnitType.OrderUnitTypeIndex.Pack, 4D, False)

        Dim provider As New MasterDetailDespatchAllocateDataProvider(Nothing)
        Dim data As DataSet = provider.GetDataSetFromDataTable(packs, {"Pallet"}, "Pallet", "Pallet")

        ' The quantities are sorted so the assert does not depend on row order: the Kg rows give
        ' 10 + 5 = 15, and the Pack row counts as 1, not its weight of 4.
        Dim detail = data.Tables("Detail").AsEnumerable().Select(Function(r) CDec(r(provider.PackQuantityFieldName))).OrderBy(Function(q) q).ToArray()
        Assert.Equal({1D, 15D}, detail)
        ' The master total adds up the detail quantities, 15 + 1 = 16.
        Assert.Equal(16D, CDec(data.Tables("Master").Rows(0)(provider.TotalQuantityFieldName)))
    End Sub

End Class
