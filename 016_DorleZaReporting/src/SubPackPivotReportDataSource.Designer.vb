''' <summary>
''' Typed DataSet that the report's designer names; its callers hand the report its data.
''' </summary>
Public Class SubPackPivotReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("SubPackPivotReportDataSource")
    End Sub

End Class
