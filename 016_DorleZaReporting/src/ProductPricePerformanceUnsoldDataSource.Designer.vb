''' <summary>
''' Typed DataSet of the vw_ProductPricePerformance_Unsold table that the reports bind; their callers hand them the data.
''' </summary>
Public Class ProductPricePerformanceUnsoldDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("ProductPricePerformanceUnsoldDataSource",
            NewTable("vw_ProductPricePerformance_Unsold", "ProductCode", "ProductDescription", "CurrencyCode", "Packs", "PricePerUnit", "GST", "Total"))
    End Sub

End Class

Namespace ProductPricePerformanceUnsoldDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ProductPricePerformance_Unsold table from the vw_ProductPricePerformance_Unsold view.
    ''' </summary>
    Public Class vw_ProductPricePerformance_UnsoldTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ProductPricePerformance_Unsold")
        End Sub

    End Class

End Namespace
