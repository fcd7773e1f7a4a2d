Imports DevExpress.XtraReports.UI
Imports Torvovia.Core

''' <summary>
''' Fills the size and grade distribution charts of a packout report from its rows: the sizes of
''' the rows in the size profile and the grades of all rows, each summed by TCEs or packed weight.
''' </summary>
Public Module PackoutChartData

    Public Sub SetChartData(ByVal sizeChart As XRChart, ByVal gradeChart As XRChart, ByVal data As DataTable, Optional ByVal chartByTces As Boolean = True)
        Dim valueField As String = If(chartByTces, "TCEs", "PackedWeight")
        Bind(sizeChart, data.AsEnumerable().Where(Function(row) row.NzBool("IncludeInSizeProfile")), "ProductSizeCode", valueField)
        Bind(gradeChart, data.AsEnumerable(), "GradeCode", valueField)
    End Sub

    Private Sub Bind(ByVal chart As XRChart, ByVal rows As IEnumerable(Of DataRow), ByVal argumentField As String, ByVal valueField As String)
        If chart.Series.Count = 0 Then chart.Series.Add(New DevExpress.XtraCharts.Series(argumentField, DevExpress.XtraCharts.ViewType.Bar))
        chart.DataSource = rows.GroupBy(Function(row) row.NzStr(argumentField)).Select(Function(g) New With {.Argument = g.Key, .Value = g.Sum(Function(row) row.NzDec(valueField))}).ToList()
        chart.Series(0).ArgumentDataMember = "Argument"
        chart.Series(0).ValueDataMembers.Clear()
        chart.Series(0).ValueDataMembers.Add("Value")
    End Sub

End Module
