''' <summary>
''' Typed DataSet of the vw_SeedBatchPutOutPivot table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PutOutPivotReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PutOutPivotReportDataSource",
            NewTable("vw_SeedBatchPutOutPivot"))
    End Sub

End Class

Namespace PutOutPivotReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_SeedBatchPutOutPivot table from the vw_SeedBatchPutOutPivot view.
    ''' </summary>
    Public Class vw_SeedBatchPutOutPivotTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_SeedBatchPutOutPivot")
        End Sub

    End Class

End Namespace
