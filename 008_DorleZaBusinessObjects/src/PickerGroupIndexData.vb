' Carries a PickerGroup query together with page and hide-deleted settings for a list view.
' SetData stores the query, and each read of PaginatedList builds a new PaginatedList from that
' query and the current Page and PageSize, so SetData and the paging values should be set before
' it is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PickerGroupIndexData
    Private _queryableItems As IQueryable(Of PickerGroup)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PickerGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PickerGroup)
        Get
            ' An unset Page becomes 0 through GetValueOrDefault; nothing is cached, so each read
            ' builds the list again.
            Return New PaginatedList(Of PickerGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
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
