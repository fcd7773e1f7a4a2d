''' <summary>
''' Typed DataSet that the report's designer names; its callers hand the report its data.
''' </summary>
Public Class AlratraPackerExportReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("AlratraPackerExportReportDataSource")
    End Sub

End Class
