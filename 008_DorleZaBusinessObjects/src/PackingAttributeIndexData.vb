' Holds the state of a paged packing attribute listing: a query given through SetData, the page
' number, the page size and a hide-deleted flag. Reading PaginatedList wraps the stored query with
' the current paging values, so SetData should be called before it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackingAttributeIndexData
    Private _queryableItems As IQueryable(Of PackingAttribute)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of PackingAttribute))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PackingAttribute)
        Get
            ' A new list is built on every read; a null Page becomes 0 through GetValueOrDefault,
            ' so Page = Nothing with PageSize = 20 passes 0 and 20.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PackingAttribute)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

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

End Class
