''' <summary>
''' Typed DataSet that the report's designer names; its callers hand the report its data.
''' </summary>
Public Class RejectAnalysisBrasaZaquashDataSet
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("RejectAnalysisBrasaZaquashDataSet")
    End Sub

End Class
