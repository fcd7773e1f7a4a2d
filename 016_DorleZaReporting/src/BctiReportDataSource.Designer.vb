''' <summary>
''' Typed DataSet of the vw_BctiReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class BctiReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("BctiReportDataSource",
            NewTable("vw_BctiReport", "TotalGross", "Quantity", "Trays", "TotalCost", "TotalNett", "GradeCode", "ProductSizeCode",
                "VarietyCode", "GrossTrayRate", "NetTrayRate", "PaymentPoolId"))
    End Sub

End Class

Namespace BctiReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_BctiReport table from the vw_BctiReport view.
    ''' </summary>
    Public Class vw_BctiReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_BctiReport")
        End Sub

    End Class

End Namespace
