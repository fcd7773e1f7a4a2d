' Holds paging and filter state for a listing of PackToSubProduct records and turns a query
' supplied by the caller into a page. SetData must run before PaginatedList is read, because that
' property pages whatever query is stored. The shown code never applies HideDeleted, PackId or
' ProductId to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackToSubProductIndexData

    ''' <summary>
    ''' Set only through SetData and stays Nothing until then.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of PackToSubProduct)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _packId As Integer
    Dim _productId As Integer

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of PackToSubProduct))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackToSubProduct)
        Get
            ' A Page of Nothing becomes 0 here, and a new PaginatedList is built on every read
            ' rather than cached.
            Return New PaginatedList(Of PackToSubProduct)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so an unset page differs from 0 until it is read through PaginatedList.
    ''' </summary>
    Public Property Page As Integer?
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

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Pack")>
    Public Property PackId As Integer
        Get
            Return _packId
        End Get
        Set(value As Integer)
            _packId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property
End Class
