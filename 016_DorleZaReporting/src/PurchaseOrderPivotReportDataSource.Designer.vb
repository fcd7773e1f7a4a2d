''' <summary>
''' Typed DataSet that the report's designer names; its callers hand the report its data.
''' </summary>
Public Class PurchaseOrderPivotReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PurchaseOrderPivotReportDataSource")
    End Sub

End Class
