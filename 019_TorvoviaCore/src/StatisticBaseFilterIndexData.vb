' Carries the StatisticBaseFilter query for a paged list, the paging values, and labelled fields
' for the hide-deleted, statistic, SQL data type and user-can-specify choices.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class StatisticBaseFilterIndexData
  Private _queryableItems As System.Linq.IQueryable(Of StatisticBaseFilter)

    Public Sub SetData(queryableItems As IQueryable(Of StatisticBaseFilter))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Each read wraps the query SetData stored most recently, together with the current Page and
    ''' PageSize, in a new PaginatedList.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of StatisticBaseFilter)
        Get
            Return New Helpers.PaginatedList(Of StatisticBaseFilter)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Statistic")>
    Public Property StatisticId As Integer

    <DisplayName("Filter SQLData Type")>
    Public Property FilterSQLDataTypeId As Integer

    <DisplayName("User Can Specify")>
    Public Property UserCanSpecify As Boolean

End Class
