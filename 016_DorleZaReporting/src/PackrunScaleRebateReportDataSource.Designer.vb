''' <summary>
''' Typed DataSet of the PackrunScaleRebateDataTable table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PackrunScaleRebateReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PackrunScaleRebateReportDataSource",
            NewTable("PackrunScaleRebateDataTable", "StartDate", "EndDate", "SubmitRefs", "Bins", "Packruns", "ExportTrays", "ScaleRebate", "RateTe"))
    End Sub

End Class
