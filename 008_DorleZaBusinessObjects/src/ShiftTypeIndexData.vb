' Holds a shift type query plus page, page size and hide-deleted settings, and builds a fresh
' paged list from them each time PaginatedList is read.
Imports System.Linq
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class ShiftTypeIndexData
    Private _queryableItems As IQueryable(Of ShiftType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Replaces the query that PaginatedList pages over, so it should be called before
    ''' PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ShiftType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ShiftType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault; HideDeleted is not read here, so
            ' the list reflects only the query given to SetData.
            Return New PaginatedList(Of ShiftType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            Me._page = value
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
