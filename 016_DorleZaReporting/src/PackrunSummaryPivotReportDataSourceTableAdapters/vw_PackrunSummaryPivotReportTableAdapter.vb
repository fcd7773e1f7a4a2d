Namespace PackrunSummaryPivotReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackrunSummaryPivotReport table from the vw_PackrunSummaryPivotReport view.
    ''' </summary>
    Public Class vw_PackrunSummaryPivotReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackrunSummaryPivotReport")
        End Sub

    End Class

End Namespace
