' Holds the StatisticFilter query for a paged list, along with paging values, a Hide Deleted
' checkbox, and labelled statistic, base filter, operator and app user ids.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class StatisticFilterIndexData
  Private _queryableItems As System.Linq.IQueryable(Of StatisticFilter)

    Public Sub SetData(queryableItems As IQueryable(Of StatisticFilter))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Every read creates a new PaginatedList over the query from SetData using the present Page
    ''' and PageSize, so a change to either takes effect on the next read.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of StatisticFilter)
        Get
            Return New Helpers.PaginatedList(Of StatisticFilter)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Statistic")>
    Public Property StatisticId As Integer

    <DisplayName("Statistic Base Filter")>
    Public Property StatisticBaseFilterId As Integer

    <DisplayName("Filter Operator")>
    Public Property FilterOperatorId As Integer

    <DisplayName("App User")>
    Public Property AppUserId As Integer

End Class
