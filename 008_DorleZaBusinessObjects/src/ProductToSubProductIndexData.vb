' Holds an index screen's paging and filter inputs alongside a product-to-subproduct query, and
' builds a paginated list from them on request. SetData should be called before PaginatedList is
' read, since the list is built from whatever query was last stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductToSubProductIndexData

    ''' <summary>
    ''' Set only through SetData and stays Nothing until then; PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductToSubProduct)

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductToSubProduct))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductToSubProduct)
        Get
            ' A new list is built on every read from the current Page and PageSize, so set those
            ' before reading; a Nothing Page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of ProductToSubProduct)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set (ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set (ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Only stored here; this class applies neither this flag nor ProductId to the stored query.
    ''' </summary>
    <DisplayName("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set (ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    Private _productId As Integer
    <DisplayName("Product")> _
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set (ByVal value As Integer)
            _productId = value
        End Set
    End Property

End Class
