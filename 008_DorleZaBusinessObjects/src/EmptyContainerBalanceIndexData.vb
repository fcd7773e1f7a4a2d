' Holds the query, paging settings and filter values behind a paged listing of empty container
' balances. A caller supplies the query through SetData, sets Page and PageSize, and then reads
' PaginatedList, which builds a page from those three values. The filter properties carry display
' names and a UI hint for a form.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class EmptyContainerBalanceIndexData

    ''' <summary>
    ''' Stays Nothing until SetData runs, so SetData must come before PaginatedList is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of EmptyContainerBalance)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _emptyContainerTypeId As Integer
    Private _emptyContainerAccountId As Integer

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of EmptyContainerBalance))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EmptyContainerBalance)
        Get
            ' Each read builds a new list, and a Page of Nothing is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of EmptyContainerBalance)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    ''' <summary>
    ''' Nullable, so a request with no page number leaves this as Nothing.
    ''' </summary>
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 unless assigned and goes to PaginatedList unchanged.
    ''' </summary>
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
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
    <DisplayName("Empty Container Type")>
    Public Property EmptyContainerTypeId As Integer
        Get
            Return _emptyContainerTypeId
        End Get
        Set(ByVal value As Integer)
            _emptyContainerTypeId = value
        End Set
    End Property

    <DisplayName("Empty Container Account")>
    Public Property EmptyContainerAccountId As Integer
        Get
            Return _emptyContainerAccountId
        End Get
        Set(ByVal value As Integer)
            _emptyContainerAccountId = value
        End Set
    End Property

End Class
