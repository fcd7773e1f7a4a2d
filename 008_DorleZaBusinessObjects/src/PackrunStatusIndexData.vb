' Holds a PackrunStatus query plus paging settings and a hide-deleted flag, and builds a fresh
' paginated list from them whenever PaginatedList is read.
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunStatusIndexData
    Private _queryableItems As IQueryable(Of PackrunStatus)
    Private _page As Int32?
    Private _pageSize As Int32
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList; the query is only stored here, not run.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Helpers.PaginatedList(Of PackrunStatus)
        Get
            ' Each read builds a new list, and a null Page is passed as 0.
            Return New Helpers.PaginatedList(Of PackrunStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Int32?
        Get
            Return _page
        End Get
        Set(ByVal value As Int32?)
            _page = Value
        End Set
    End Property

    Public Property PageSize() As Int32
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Int32)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' This flag is only stored; PaginatedList does not use it.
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
