Namespace SubPackReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_SubPackReport table from the vw_SubPackReport view.
    ''' </summary>
    Public Class vw_SubPackReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_SubPackReport")
        End Sub

    End Class

End Namespace
