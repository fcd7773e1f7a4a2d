''' <summary>
''' Typed DataSet of the vw_RunPackoutReportBRADANOR table that the reports bind; their callers hand them the data.
''' </summary>
Public Class RunPackoutReportBRADANORDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("RunPackoutReportBRADANORDataSource",
            NewTable("vw_RunPackoutReportBRADANOR", "ProductSizeCode", "MMCount", "PackedWeight", "TippedWeight", "AverageUnits", "Units", "TotalUnits",
                "PackrunCode", "PackrunTypeDescription", "StartDateTime", "SupplierDescription", "GradeDescription",
                "IsWaste", "GradeCode", "Marketable", "PackoutReportComments"))
    End Sub

End Class

Namespace RunPackoutReportBRADANORDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_RunPackoutReportBRADANOR table from the vw_RunPackoutReportBRADANOR view.
    ''' </summary>
    Public Class vw_RunPackoutReportBRADANORTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_RunPackoutReportBRADANOR")
        End Sub

    End Class

End Namespace
