' Holds a queryable set of report filter maps together with the page, page size and filter inputs
' of an index view, and builds a paginated list from them on demand.
Imports Torvovia.Core.Extensions.EnumExtensions

Public Class FreshPlatformReportFilterMapIndexData
    Private _queryableItems As IQueryable(Of FreshPlatformReportFilterMap)

    Public Sub SetData(queryableItems As IQueryable(Of FreshPlatformReportFilterMap))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of FreshPlatformReportFilterMap)
        Get
            ' Builds a new list on every read from the stored query, so SetData must run first; a
            ' missing Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of FreshPlatformReportFilterMap)(_queryableItems,
                                                                  Page.GetValueOrDefault,
                                                                  PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <System.ComponentModel.DisplayName("Fresh Platform Report Filter Type")>
    Public Property FreshPlatformReportFilterTypeId As Integer

End Class
