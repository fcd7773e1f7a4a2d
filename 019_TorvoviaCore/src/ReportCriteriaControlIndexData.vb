' Holds the query and paging settings for a list of ReportCriteriaControl records. SetData stores
' the query, and PaginatedList builds a new page from it on each read. ReportCriteriaGroupID is a
' plain labelled value beside them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class ReportCriteriaControlIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ReportCriteriaControl)

    Public Sub SetData(queryableItems As IQueryable(Of ReportCriteriaControl))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ReportCriteriaControl)
        Get
            ' When Page is Nothing, 0 is passed as the page.
            Return New PaginatedList(Of ReportCriteriaControl)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Report Criteria Group")>
    Public Property ReportCriteriaGroupID As Guid


End Class
