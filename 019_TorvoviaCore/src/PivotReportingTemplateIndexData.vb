' Paging view model for PivotReportingTemplate lists. SetData stores a query, and PaginatedList
' wraps that query with the current Page and PageSize, so SetData must run before PaginatedList is
' read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Partial Public Class PivotReportingTemplateIndexData
  Private _queryableItems As System.Linq.IQueryable(Of PivotReportingTemplate)

    Public Sub SetData(queryableItems As IQueryable(Of PivotReportingTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PivotReportingTemplate)
        Get
            ' A new PaginatedList is built on every read, and a Page of Nothing is passed as 0.
            Return New PaginatedList(Of PivotReportingTemplate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Master Template")>
    Public Property MasterTemplateId As Integer

    <DisplayName("Group")>
    Public Property PivotReportingTemplateGroupId As Integer

End Class
