' Holds a query of process types, paging settings and a hide-deleted flag, and builds a paged list
' from them each time PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProcessTypeIndexData

    Private _queryableItems As IQueryable(Of ProcessType)

    Private _page As Integer?

    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, or Nothing is passed as the query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProcessType))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of ProcessType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and a new list is built on every
            ' read, so later changes to Page or PageSize show up on the next read.
            Return New PaginatedList(Of ProcessType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes label the flag "Hide Deleted" and hint that it shows as a check box.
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
