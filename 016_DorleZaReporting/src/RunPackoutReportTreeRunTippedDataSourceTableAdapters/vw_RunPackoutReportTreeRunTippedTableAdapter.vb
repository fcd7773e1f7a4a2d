Namespace RunPackoutReportTreeRunTippedDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_RunPackoutReportTreeRunTipped table from the vw_RunPackoutReportTreeRunTipped view.
    ''' </summary>
    Public Class vw_RunPackoutReportTreeRunTippedTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_RunPackoutReportTreeRunTipped")
        End Sub

    End Class

End Namespace
