Namespace InterimPackoutReportTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackrunReport table from the vw_PackrunReport view.
    ''' </summary>
    Public Class vw_PackrunReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackrunReport")
        End Sub

    End Class

End Namespace
