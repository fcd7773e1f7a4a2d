' Holds the paging settings and the rule query for a list of BatchCreationRule items, and turns
' them into one page on demand. SetData must be called before PaginatedList is read, since the
' list is built from whatever query was last stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class BatchCreationRuleIndexData
    Private _queryableItems As IQueryable(Of BatchCreationRule)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of BatchCreationRule))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new list on each read, and a null Page is passed on as 0.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of BatchCreationRule)
        Get
            Return New PaginatedList(Of BatchCreationRule)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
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
    ''' Only stored here; the query is not filtered by this flag.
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
