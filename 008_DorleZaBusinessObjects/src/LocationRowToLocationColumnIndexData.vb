' Holds the paging settings and filter values for a list of LocationRowToLocationColumn items, and
' turns a supplied queryable set into a PaginatedList when asked. A caller first hands over the
' query through SetData and sets Page and PageSize, then reads PaginatedList. HideDeleted and the
' two ids are only stored; nothing in this class applies them to the query.
Imports Torvovia.Core.Extensions
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.FreshPlatformApiCommunication

Public Class LocationRowToLocationColumnIndexData

    Private _queryableItems As IQueryable(Of LocationRowToLocationColumn)
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Both ids stay 0 until set.
    ''' </summary>
    Private _locationRowId, _locationColumnId As Integer

    ''' <summary>
    ''' Call this before reading PaginatedList; until then the stored query is Nothing, and Nothing
    ''' is what gets passed on.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of LocationRowToLocationColumn))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of LocationRowToLocationColumn)
        Get
            ' A new list is built on every read from the current query, Page and PageSize, so
            ' later changes show up on the next read. A Page of Nothing becomes 0 through
            ' GetValueOrDefault.
            PaginatedList = New PaginatedList(Of LocationRowToLocationColumn)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes only carry display hints for UI rendering, a checkbox labelled "Hide
    ''' Deleted", and have no effect on the stored value.
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Location Row")>
    Public Property LocationRowId As Integer
        Get
            Return _locationRowId
        End Get
        Set(value As Integer)
            _locationRowId = value
        End Set
    End Property

    <DisplayName("Location Column")>
    Public Property LocationColumnId As Integer
        Get
            Return _locationColumnId
        End Get
        Set(value As Integer)
            _locationColumnId = value
        End Set
    End Property

End Class
