' Holds the query and paging settings for a list of ReportCriteriaControlFilterArgument records.
' SetData stores the query, and PaginatedList builds a new page from it on each read. The report,
' user and user group ids are plain values with display labels; only the stored query decides what
' the list holds.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class ReportCriteriaControlFilterArgumentIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ReportCriteriaControlFilterArgument)

    Public Sub SetData(queryableItems As IQueryable(Of ReportCriteriaControlFilterArgument))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ReportCriteriaControlFilterArgument)
        Get
            ' When Page is Nothing, 0 is passed as the page. PageSize is passed unchanged.
            Return New PaginatedList(Of ReportCriteriaControlFilterArgument)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Report")>
    Public Property ReportCriteriaControlId As Guid

    <DisplayName("User")>
    Public Property AppUserId As Integer

    <DisplayName("User Group")>
    Public Property AppUserGroupId As Integer

End Class
