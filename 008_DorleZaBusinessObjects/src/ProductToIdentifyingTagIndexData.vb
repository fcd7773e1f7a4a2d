' Holds the inputs for a paged index of product-to-identifying-tag links: a query supplied through
' SetData, the page number and size, and filter values exposed for display and editing. Reading
' PaginatedList combines the stored query with the current Page and PageSize, so SetData should be
' called before that property is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductToIdentifyingTagIndexData
    ''' <summary>
    ''' Assigned only by SetData; if SetData has not run, PaginatedList passes Nothing as the query.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductToIdentifyingTag)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _productId As Integer
    Private _identifyingTagId As Integer

    Sub SetData(ByVal queryableItems As IQueryable(Of ProductToIdentifyingTag))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductToIdentifyingTag)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault, and every read builds a new
            ' PaginatedList from the current query, page and size.
            Return New PaginatedList(Of ProductToIdentifyingTag)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' This value and the two IDs below are only stored here; nothing in this class applies them to
    ''' the stored query.
    ''' </summary>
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

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Identifying Tag")>
    Public Property IdentifyingTagId As Integer
        Get
            Return _identifyingTagId
        End Get
        Set(value As Integer)
            _identifyingTagId = value
        End Set
    End Property

End Class
