''' <summary>
''' Holds what a paged list of pricing period types needs: SetData supplies the query, Page and
''' PageSize choose the slice, and each read of PaginatedList builds a fresh paged result from them.
''' </summary>
Public Class PricingPeriodTypeIndexData
    Private _queryableItems As IQueryable(Of PricingPeriodType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Stores the query reference without running it, so PaginatedList always uses the query set
    ''' last.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PricingPeriodType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PricingPeriodType)
        Get
            ' A null Page becomes 0 here; before SetData, the query passed is Nothing.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PricingPeriodType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
