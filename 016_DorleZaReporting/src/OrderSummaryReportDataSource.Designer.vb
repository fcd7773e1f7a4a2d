''' <summary>
''' Typed DataSet of the vw_OrderSummaryReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class OrderSummaryReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("OrderSummaryReportDataSource",
            NewTable("vw_OrderSummaryReport", "OrderNumber", "OrderDate", "CustomerDescription", "PONumber", "OrderStatusDescription",
                "RequiredDate", "CurrencyCode", "Amount", "LineNumber", "ProductCode", "ProductDescription",
                "Quantity", "PricePerUnit", "OrderUnitTypeCode", "OrderLineID", "OrderID"))
    End Sub

End Class

Namespace OrderSummaryReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_OrderSummaryReport table from the vw_OrderSummaryReport view.
    ''' </summary>
    Public Class vw_OrderSummaryReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_OrderSummaryReport")
        End Sub

    End Class

End Namespace
