' Holds the state of a paged listing of SalesModifier items: the query passed to SetData, a page
' number, a page size and a hide-deleted flag. Reading PaginatedList builds a new list from the
' stored query, page and size, so SetData and both paging values should be set first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class SalesModifierIndexData


    Private _queryableItems As IQueryable(Of SalesModifier)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of SalesModifier))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of SalesModifier)
        Get
            ' A Nothing Page is passed as 0 through GetValueOrDefault, and each read builds a new
            ' list.
            Return New Torvovia.Core.Helpers.PaginatedList(Of SalesModifier)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' DisplayName sets the label shown for this flag, and UIHint names the CheckBox editor
    ''' template.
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
