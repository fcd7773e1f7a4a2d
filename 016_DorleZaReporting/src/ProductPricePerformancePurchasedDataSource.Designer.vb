''' <summary>
''' Typed DataSet of the vw_ProductPricePerformance_Purchased table that the reports bind; their callers hand them the data.
''' </summary>
Public Class ProductPricePerformancePurchasedDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("ProductPricePerformancePurchasedDataSource",
            NewTable("vw_ProductPricePerformance_Purchased"))
    End Sub

End Class

Namespace ProductPricePerformancePurchasedDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ProductPricePerformance_Purchased table from the vw_ProductPricePerformance_Purchased view.
    ''' </summary>
    Public Class vw_ProductPricePerformance_PurchasedTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ProductPricePerformance_Purchased")
        End Sub

    End Class

End Namespace
