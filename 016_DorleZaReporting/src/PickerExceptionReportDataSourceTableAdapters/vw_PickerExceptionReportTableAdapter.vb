Namespace PickerExceptionReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PickerExceptionReport table from the vw_PickerExceptionReport view.
    ''' </summary>
    Public Class vw_PickerExceptionReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PickerExceptionReport")
        End Sub

    End Class

End Namespace
