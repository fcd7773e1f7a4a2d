Partial Class HaulageReportDataSource
End Class
