Namespace BatchSummaryDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_BatchSummary table from the vw_BatchSummary view.
    ''' </summary>
    Public Class vw_BatchSummaryTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_BatchSummary")
        End Sub

    End Class

End Namespace
