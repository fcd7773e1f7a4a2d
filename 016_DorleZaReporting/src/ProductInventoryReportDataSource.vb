Partial Public Class ProductInventoryReportDataSource

End Class
