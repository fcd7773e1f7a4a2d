' Holds the query, paging settings and a hide-deleted flag for an index listing of
' LocationRoomDoorLocation items. Callers pass the query to SetData and set Page and PageSize,
' then read PaginatedList, which combines them into one page.
Imports System.ComponentModel.DataAnnotations

Public Class LocationRoomDoorLocationIndexData

    Private _queryableItems As IQueryable(Of LocationRoomDoorLocation)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of LocationRoomDoorLocation))
        ' Must run before PaginatedList is read, or the page is built from Nothing.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of LocationRoomDoorLocation)
        Get
            ' A new list is built on every read. An unset Page becomes 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of LocationRoomDoorLocation)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    ''' <summary>
    ''' Stays 0 unless a caller sets it.
    ''' </summary>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    <ComponentModel.DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property


End Class
