Partial Class PalletReportDataSource
End Class
