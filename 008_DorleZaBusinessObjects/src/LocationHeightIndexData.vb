' Holds a query of LocationHeight items with paging settings and a hide-deleted flag, and builds a
' fresh paginated list from them each time PaginatedList is read, so SetData should be called
' before that property is used.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LocationHeightIndexData
#Region " Fields "
    Private _queryableItems As IQueryable(Of LocationHeight)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
#End Region

#Region " Methods "
    ''' <summary>
    ''' Only keeps the given query; nothing here reads or filters it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of LocationHeight))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region " Properties "
    Public ReadOnly Property PaginatedList() As PaginatedList(Of LocationHeight)
        Get
            ' A null Page is passed as 0 by GetValueOrDefault, and no list is cached, so each read
            ' builds a new one.
            Return New PaginatedList(Of LocationHeight)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
#End Region
End Class
