Namespace PackrunThroughputComponentsPivotDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackrunThroughputComponents table from the vw_PackrunThroughputComponents view.
    ''' </summary>
    Public Class vw_PackrunThroughputComponentsTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackrunThroughputComponents")
        End Sub

    End Class

End Namespace
