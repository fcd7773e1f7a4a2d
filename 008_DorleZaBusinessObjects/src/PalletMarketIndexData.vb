' Holds the paging and filter inputs for a listing of PalletMarket items and turns a query
' supplied through SetData into one page of results, so SetData has to be called before
' PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PalletMarketIndexData

    Private _queryableItems As IQueryable(Of PalletMarket)
    Private _page As Int32?
    Private _pageSize As Integer
    Public Sub SetData(queryableItems As IQueryable(Of PalletMarket))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PalletMarket)
        Get
            ' A Page of Nothing is passed on as 0, and every read builds a new list from the
            ' stored query.
            Return New PaginatedList(Of PalletMarket)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Int32?
        Get
            Return _Page
        End Get
        Set(value As Int32?)
            _Page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 until it is set.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _PageSize
        End Get
        Set(value As Integer)
            _PageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These filter values start as False and 0 until they are set.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

    <DisplayName("Market")>
    Public Property MarketId As Integer
End Class
