' Carries a template id, SQL text that starts empty and a pivot data source.
Imports System.CodeDom

Public Class PivotDataSourceArguments
  Public PivotReportingTemplateId As Integer

  Public Sql As String = String.Empty

  Public PivotDataSource As IRadPivotDataSource

End Class
