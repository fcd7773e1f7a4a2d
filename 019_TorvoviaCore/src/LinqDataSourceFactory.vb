Imports Torvovia.Core.Dynamics
Imports System.Data.Linq
Imports DevExpress.Data.Linq
Imports System.Linq.Expressions
Imports Torvovia.Interfaces


Public Class LinqDataSourceArguments
    Public ReadOnly SqlConnectionString As String
    Public ReadOnly Property PivotReportingTemplateId
    Public Property TableOrViewName As String = String.Empty
    Public ReadOnly Property Sql As String
    Public ExcludeFieldNames As New List(Of String)
    Public FilterParameters As New List(Of IFilterParameter)
    ''' <summary>
    ''' We either have a Sql to CREATE VIEW AS (some Sql), or we have an actual Table/View name as the data source to work off from here.
    ''' From here, just create a LinqDataSource, from this PVT Reporting Template
    ''' </summary>
    ''' <param name="pvtReportingTemplate">The obtained PivotReportingTemplate to base the LinqDs on.</param>
    Public Sub New(sqlConnectionString As String, pvtReportingTemplate As PivotReportingTemplate)
        _PivotReportingTemplateId = pvtReportingTemplate.Id
        Me.SqlConnectionString = sqlConnectionString
        TableOrViewName = pvtReportingTemplate.TableOrViewName
        _Sql = pvtReportingTemplate.SqlQueryStringAfterTokenReplacement
        ' Where no Table/View name is given, create a view from the Sql, stored in the pvt schema as
        ' "PivotRepTmpl_Id", and work off the resulting View.
        If Me.TableOrViewName.Length = 0 Then
            TableOrViewName = DynamicFactory.CreateViewForPivotFromSql(sqlConnectionString, Sql, $"PivotRepTmpl_{PivotReportingTemplateId.ToString}")
        End If
    End Sub

    ''' <summary>
    ''' Creates arguments for the given connection only; the Table/View name is set afterwards.
    ''' </summary>
    ''' <param name="sqlConnectionString">The connection string of the database.</param>
    Public Sub New(sqlConnectionString As String)
        Me.SqlConnectionString = sqlConnectionString
    End Sub

    Public Function GetDynamicLinqClass(excludePropertyNames As List(Of String)) As Object ' Type
        If TableOrViewName.Length > 0 Then
            Return Data.SQLServerClient.GetDynamicLinqTable(SqlConnectionString, TableOrViewName, excludePropertyNames)
        Else
            ' Automatically generate the view from this Sql, then get the dynamic Linq class from the view.
            Dim viewName As String = DynamicFactory.CreateViewForPivotFromSql(SqlConnectionString, Sql, PivotReportingTemplateId)
            Return Data.SQLServerClient.GetDynamicLinqTable(SqlConnectionString, viewName, excludePropertyNames)
        End If
    End Function

End Class

Public Class LinqDataSourceFactory
    Public Function CreateLinqReportDataSource(ByVal linqDsArgs As LinqDataSourceArguments) As Object ' As LinqServerModeSource
        Dim lgData As Object = linqDsArgs.GetDynamicLinqClass(linqDsArgs.ExcludeFieldNames)
        Dim t2 As Type = lgData.GetType()
        Dim dx = New DataContext(linqDsArgs.SqlConnectionString)

        Dim ps As IQueryable = dx.GetTable(t2).AsQueryable()

        Dim lp As New DevExpress.Data.Linq.LinqServerModeSource With {.ElementType = GetType(Object)}

        Dim query As IQueryable = New LinqFilterHelperV2().CreateFilteredLinqQueryUsingFilterParameters(Of Object)(CType(ps, IQueryable(Of Object)), linqDsArgs.FilterParameters)
        lp.QueryableSource = query
        Return lp

    End Function
End Class
