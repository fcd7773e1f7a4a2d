''' <summary>
''' Typed DataSet of the vw_EmptyContainerDetailedTransactionReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class EmptyContainerReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("EmptyContainerReportDataSource",
            NewTable("vw_EmptyContainerDetailedTransactionReport", "TransactionDate", "SupplierDescription", "EmptyContainerDescription", "Issued", "Adjustments",
                "Reference"))
    End Sub

End Class

Namespace EmptyContainerReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_EmptyContainerDetailedTransactionReport table from the vw_EmptyContainerDetailedTransactionReport view.
    ''' </summary>
    Public Class vw_EmptyContainerDetailedTransactionReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_EmptyContainerDetailedTransactionReport")
        End Sub

    End Class

End Namespace
