' CreateReportOptions carries the settings that ReportFactory.CreateReport reads: layout style,
' page orientation, whether a footer chart is added, and how the data source is shaped.
Namespace Factories
    Public Class CreateReportOptions
        Public ReportStyle As ReportStyleIndex
        Public Landscape As Boolean
        Public AddChartToFooter As Boolean
        Public DataSourceMethod As DataSourceMethodIndex

        ''' <summary>
        ''' Defaults to a landscape table layout with no chart; DataSourceMethod keeps its zero
        ''' value, Database.
        ''' </summary>
        Public Sub New()
            ReportStyle = ReportStyleIndex.UseTable
            Landscape = True
            AddChartToFooter = False
        End Sub

        Public Enum DataSourceMethodIndex As Integer
            Database = 0
            Expando = 1
            DynamicObject = 2
            Emitted = 3
        End Enum

        Public Enum ReportStyleIndex As Integer
            UseTable = 0
            UseLabels = 1
        End Enum
    End Class
End Namespace
