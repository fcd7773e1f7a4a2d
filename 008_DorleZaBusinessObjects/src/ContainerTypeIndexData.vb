' Holds the state for a paged listing of container types: a query stored by SetData, plus a page
' number, a page size and a hide-deleted flag that a form can bind to. PaginatedList pages
' whatever query SetData last stored.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ContainerTypeIndexData
    Private _queryableItems As IQueryable(Of ContainerType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ContainerType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ContainerType)
        Get
            ' Each read builds a new list from the stored query. A Page of Nothing is passed as 0
            ' by GetValueOrDefault, and PageSize is 0 unless it has been set.
            Return New PaginatedList(Of ContainerType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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
