''' <summary>
''' Typed DataSet of the vw_RunPackoutReportTreeRun table that the reports bind; their callers hand them the data.
''' </summary>
Public Class RunPackoutReportTreeRunDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("RunPackoutReportTreeRunDataSource",
            NewTable("vw_RunPackoutReportTreeRun", "GraderDescription", "PackrunCode", "SupplierDescription", "StartDateTime", "SupplierModuleCode",
                "VarietyDescription", "Bushels"))
    End Sub

End Class

Namespace RunPackoutReportTreeRunDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_RunPackoutReportTreeRun table from the vw_RunPackoutReportTreeRun view.
    ''' </summary>
    Public Class vw_RunPackoutReportTreeRunTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_RunPackoutReportTreeRun")
        End Sub

    End Class

End Namespace
