''' <summary>
''' Typed DataSet of the vw_PackagingMaterialInventoryStocktakeReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PackagingMaterialInventoryStocktakeDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PackagingMaterialInventoryStocktakeDataSource",
            NewTable("vw_PackagingMaterialInventoryStocktakeReport", "PackagingMaterialCode", "PackagingMaterialDescription", "AvailableStock", "InUse",
                "FacilityDescription", "PackagingMaterialTypeDescription", "PackagingLocationCode"))
    End Sub

End Class

Namespace PackagingMaterialInventoryStocktakeDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackagingMaterialInventoryStocktakeReport table from the vw_PackagingMaterialInventoryStocktakeReport view.
    ''' </summary>
    Public Class vw_PackagingMaterialInventoryStocktakeReport1TableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackagingMaterialInventoryStocktakeReport")
        End Sub

    End Class

End Namespace
