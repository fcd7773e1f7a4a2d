' Holds paging and filter values for a listing of OrderMarketClearances records, and turns a query
' supplied by the caller into a paginated list. The query must be stored with SetData before
' PaginatedList is read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations

Public Class OrderMarketClearancesIndexData

    Private _queryableItems As IQueryable(Of OrderMarketClearances)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Private _orderId As Integer
    Private _marketId As Integer

    ''' <summary>
    ''' Stores the query reference as given; HideDeleted, OrderId and MarketId are not applied to it
    ''' here.
    ''' </summary>
    Sub SetData(ByVal queryableItems As IQueryable(Of OrderMarketClearances))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderMarketClearances)
        Get
            ' A new list is built on each read. A Page of Nothing becomes 0 through
            ' GetValueOrDefault, so an unset Page with PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of OrderMarketClearances)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes set only the label and editor hint; nothing in this class filters on the
    ''' flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Order")>
    Public Property OrderId As Integer
        Get
            Return _orderId
        End Get
        Set(ByVal value As Integer)
            _orderId = value
        End Set
    End Property

    <DisplayName("Market")>
    Public Property MarketId As Integer
        Get
            Return _marketId
        End Get
        Set(ByVal value As Integer)
            _marketId = value
        End Set
    End Property

End Class
