Namespace PurchaseOrderReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PurchaseOrderReport table from the vw_PurchaseOrderReport view.
    ''' </summary>
    Public Class vw_PurchaseOrderReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PurchaseOrderReport")
        End Sub

    End Class

End Namespace
