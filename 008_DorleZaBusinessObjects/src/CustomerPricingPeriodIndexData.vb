' Holds paging and filter inputs for a list of customer pricing periods, building a page from the
' query given to SetData each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomerPricingPeriodIndexData
    Private _queryableItems As IQueryable(Of CustomerPricingPeriod)

    Public Sub SetData(queryableItems As IQueryable(Of CustomerPricingPeriod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerPricingPeriod)
        Get
            ' SetData must run first, or Nothing is passed as the query; an unset Page becomes 0.
            Return New PaginatedList(Of CustomerPricingPeriod)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean

    <DisplayName("Pricing Period Type")> _
    Public Property PricingPeriodTypeId() As Integer

End Class
