' Holds a query of CommsMethod items together with paging settings and a hide-deleted flag, and
' turns them into one page on request. SetData stores the query that PaginatedList reads, so it
' should be called before that property is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CommsMethodIndexData

#Region " Private Members "
    Private _queryableItems As IQueryable(Of CommsMethod),
            _page As Integer?,
            _pageSize As Integer,
            _hideDeleted As Boolean
#End Region

#Region " Constructor "
#End Region

#Region " Public Members "

    Public Sub SetData(queryableItems As IQueryable(Of CommsMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CommsMethod)
        Get
            ' A new PaginatedList is built on every read. A null Page becomes 0 through
            ' GetValueOrDefault, so an unset page and page 0 are passed the same way.
            Return (New PaginatedList(Of CommsMethod)(_queryableItems, Page.GetValueOrDefault, PageSize))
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
    ''' These attributes set the label text and the editor template that UI rendering uses for this
    ''' flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

#End Region


End Class
