Namespace PackagingTransactionReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackagingTransactionReport table from the vw_PackagingTransactionReport view.
    ''' </summary>
    Public Class vw_PackagingTransactionReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackagingTransactionReport")
        End Sub

    End Class

End Namespace
