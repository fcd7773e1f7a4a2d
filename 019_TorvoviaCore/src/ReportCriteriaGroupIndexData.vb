' Holds the query and paging settings for a list of ReportCriteriaGroup records. SetData stores
' the query, and PaginatedList wraps it in a new page on each read, using Page (0 when Nothing)
' and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class ReportCriteriaGroupIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ReportCriteriaGroup)

    Public Sub SetData(queryableItems As IQueryable(Of ReportCriteriaGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ReportCriteriaGroup)
        Get
            Return New PaginatedList(Of ReportCriteriaGroup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    ''' <summary>
    ''' The UIHint asks the view for a checkbox.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
