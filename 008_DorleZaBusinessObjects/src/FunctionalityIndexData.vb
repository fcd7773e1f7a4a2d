' Holds a queryable set of Functionality items together with paging settings and a hide-deleted
' flag, and turns the query into a paginated list when asked. SetData should be called before
' PaginatedList is read, because the list is built from whatever query is stored at that moment.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class FunctionalityIndexData

    Private _queryableItems As IQueryable(Of Functionality)
    ''' <summary>
    ''' Optional Data Property, Page parameter
    ''' </summary>
    Private _page As Integer?
    ''' <summary>
    ''' Optional Data Property, PageSize parameter
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Replaces any previously stored query; later reads of PaginatedList use this one.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of Functionality))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Functionality)
        Get
            ' A new list is built on every read. A null Page becomes 0, so Page Nothing with
            ' PageSize 10 passes (query, 0, 10).
            Return New PaginatedList(Of Functionality)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Set(value As Integer?)
            _page = value
        End Set
        Get
            Return _page
        End Get
    End Property

    Public Property PageSize As Integer
        Set(value As Integer)
            _pageSize = value
        End Set
        Get
            Return _pageSize
        End Get
    End Property

    ''' <summary>
    ''' The display name and checkbox hint are attributes for UI rendering.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Set(value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property

End Class
