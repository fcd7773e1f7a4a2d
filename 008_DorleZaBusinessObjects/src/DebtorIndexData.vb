' Holds the debtor query for an index view together with paging, a hide-deleted flag and a
' selected entity id. SetData must run before PaginatedList is read, because each read builds a
' fresh page from the stored query using Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DebtorIndexData

    Private _queryableItems As IQueryable(Of Debtor)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _entityId As Integer

    ''' <summary>
    ''' Only stores the query without running it, so later reads of PaginatedList page whatever
    ''' query was last set.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of Debtor))
        Me._queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of Debtor)
        Get
            ' A null Page becomes 0 through GetValueOrDefault before paging.
            Return New PaginatedList(Of Debtor)(Me._queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Property Page As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
            Me._page = value
        End Set
    End Property

    Property PageSize As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

    <DisplayName("Entity")>
    Property EntityId As Integer
        Get
            Return Me._entityId
        End Get
        Set(value As Integer)
            Me._entityId = value
        End Set
    End Property
End Class
