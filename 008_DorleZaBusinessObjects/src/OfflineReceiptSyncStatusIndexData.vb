' Holds a query of OfflineReceiptSyncStatus items with paging settings for an index view: SetData
' supplies the query, Page and PageSize are set, and reading PaginatedList builds a page from all
' three.
Imports Torvovia.Core.Helpers
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class OfflineReceiptSyncStatusIndexData
    Private _queryableItems As IQueryable(Of OfflineReceiptSyncStatus)
    Private _page As Int32?
    Private _pageSize As Int32
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Only keeps the query reference, so nothing is evaluated here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of OfflineReceiptSyncStatus))

        _queryableItems = queryableItems

    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of OfflineReceiptSyncStatus)
        Get
            ' A new list is built on every read, so later Page or PageSize changes take effect,
            ' and a Page of Nothing is passed as 0.
            Return New PaginatedList(Of OfflineReceiptSyncStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Int32?
        Get
            Return _page
        End Get
        Set(ByVal value As Int32?)
            _page = value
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
    ''' Stored for a checkbox editor.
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
