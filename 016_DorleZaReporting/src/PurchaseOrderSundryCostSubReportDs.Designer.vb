''' <summary>
''' Typed DataSet of the vw_PurchaseOrderSundryCosts table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PurchaseOrderSundryCostSubReportDs
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PurchaseOrderSundryCostSubReportDs",
            NewTable("vw_PurchaseOrderSundryCosts"))
    End Sub

End Class

Namespace PurchaseOrderSundryCostSubReportDsTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PurchaseOrderSundryCosts table from the vw_PurchaseOrderSundryCosts view.
    ''' </summary>
    Public Class vw_PurchaseOrderSundryCostsTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PurchaseOrderSundryCosts")
        End Sub

    End Class

End Namespace
