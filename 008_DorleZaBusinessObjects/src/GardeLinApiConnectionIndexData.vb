' Holds a queryable set of GardeLinApiConnection records together with paging settings and a
' hide-deleted flag. Reading PaginatedList builds a page from the query stored by SetData, using
' the current Page and PageSize, so SetData should be called first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class GardeLinApiConnectionIndexData
    Private _queryableItems As IQueryable(Of GardeLinApiConnection)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Only keeps the query reference.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of GardeLinApiConnection))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of GardeLinApiConnection)
        Get
            ' Builds a new list on every read. A null Page becomes 0, so Page 3 with PageSize 10
            ' passes (query, 3, 10), while no Page passes (query, 0, 10).
            Return New Torvovia.Core.Helpers.PaginatedList(Of GardeLinApiConnection)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give UI tooling the label "Hide Deleted" and the "CheckBox" editor
    ''' template.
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

End Class
