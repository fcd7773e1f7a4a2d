''' <summary>
''' Typed DataSet of the vw_CreditSummaryReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class CreditSummaryReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("CreditSummaryReportDataSource",
            NewTable("vw_CreditSummaryReport", "Priced", "CreditRef", "OrderNumber", "CreditDate", "CustomerCode", "GLCode", "CurrencyCode",
                "PONumber", "Product", "Quantity", "Rate", "Total", "CreditTypeDescription", "OutputChargeGL",
                "CreditNoteID"))
    End Sub

End Class

Namespace CreditSummaryReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CreditSummaryReport table from the vw_CreditSummaryReport view.
    ''' </summary>
    Public Class vw_CreditSummaryReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CreditSummaryReport")
        End Sub

    End Class

End Namespace
