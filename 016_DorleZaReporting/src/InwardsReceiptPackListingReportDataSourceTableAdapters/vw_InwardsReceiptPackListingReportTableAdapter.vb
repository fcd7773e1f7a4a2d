Namespace InwardsReceiptPackListingReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_InwardsReceiptPackListingReport table from the vw_InwardsReceiptPackListingReport view.
    ''' </summary>
    Public Class vw_InwardsReceiptPackListingReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_InwardsReceiptPackListingReport")
        End Sub

    End Class

End Namespace
