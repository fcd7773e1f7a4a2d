''' <summary>
''' Typed DataSet of the vw_PackrunScheduleReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PackrunScheduleReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PackrunScheduleReportDataSource",
            NewTable("vw_PackrunScheduleReport", "PackrunCode", "SupplierDescription", "TippedQuantity", "Dates", "SupplierCode",
                "RegradePackrunCode", "ProduceDescription"))
    End Sub

End Class

Namespace PackrunScheduleReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackrunScheduleReport table from the vw_PackrunScheduleReport view.
    ''' </summary>
    Public Class vw_PackrunScheduleReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackrunScheduleReport")
        End Sub

    End Class

End Namespace
