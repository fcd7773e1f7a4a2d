' Holds a StockTakeGroup query together with paging settings and a hide-deleted flag. SetData must
' store the query before PaginatedList is read, because that property builds a new PaginatedList
' from the stored query on every access.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class StockTakeGroupIndexData

    Private _queryableItems As IQueryable(Of StockTakeGroup)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of StockTakeGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of StockTakeGroup)
        Get
            ' A Page of Nothing is passed as 0 through GetValueOrDefault, and PageSize is passed
            ' unchanged.
            Return New PaginatedList(Of StockTakeGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayName sets the label and UIHint names the CheckBox editor template used when this flag
    ''' is rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
