''' <summary>
''' Typed DataSet of the vw_DebitSummaryReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DebitSummaryReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DebitSummaryReportDataSource",
            NewTable("vw_DebitSummaryReport", "DebitRef", "DebitTypeDescription", "OrderNumber", "DebitDate", "CustomerCode", "GLCode", "PONumber",
                "Total", "Product", "Quantity", "Rate", "OutputChargeGL", "DebitNoteID"))
    End Sub

End Class

Namespace DebitSummaryReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DebitSummaryReport table from the vw_DebitSummaryReport view.
    ''' </summary>
    Public Class vw_DebitSummaryReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DebitSummaryReport")
        End Sub

    End Class

End Namespace
