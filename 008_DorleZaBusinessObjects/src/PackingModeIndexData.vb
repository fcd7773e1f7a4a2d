' Holds a packing-mode query together with paging and hide-deleted settings for an index view;
' SetData stores the query, and each read of PaginatedList pages it with the current Page and
' PageSize.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations

Public Class PackingModeIndexData

    Private _queryableItems As IQueryable(Of PackingMode)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The query is only kept here; it is paged each time PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PackingMode))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackingMode)
        Get
            ' GetValueOrDefault turns a missing Page into 0, so a null Page and a Page of 0 build
            ' the same list.
            Return New PaginatedList(Of PackingMode)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give the field's label and the name of the editor template used when it is
    ''' rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")>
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
