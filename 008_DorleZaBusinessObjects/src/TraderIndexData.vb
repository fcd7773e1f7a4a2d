' Holds a trader query together with paging and a hide-deleted flag, and builds a paginated list
' from them on request. Call SetData before reading PaginatedList, because each read wraps
' whatever query and page settings are stored at that moment.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class TraderIndexData
    Private _queryableItems As Linq.IQueryable(Of Trader)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Stores only the query reference, so the query is evaluated later, when PaginatedList uses
    ''' it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As Linq.IQueryable(Of Trader))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Trader)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of Trader)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' UIHint asks for the "CheckBox" editor template, and DisplayName sets the label that UI
    ''' shows.
    ''' </summary>
    <UIHint("CheckBox")> _
    <DisplayName("Hide Deleted")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
