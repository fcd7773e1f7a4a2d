Namespace PackrunChargesReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackrunChargesPivotReport table from the vw_PackrunChargesPivotReport view.
    ''' </summary>
    Public Class vw_PackrunChargesPivotReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackrunChargesPivotReport")
        End Sub

    End Class

End Namespace
