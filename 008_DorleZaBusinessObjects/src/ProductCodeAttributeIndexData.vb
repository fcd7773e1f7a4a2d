' Holds a ProductCodeAttribute query together with the page number, page size and hide-deleted
' setting that an index view edits, and builds a paginated list from these values each time it is
' asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class ProductCodeAttributeIndexData

    Dim _queryableItems As IQueryable(Of ProductCodeAttribute)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean

    ''' <summary>
    ''' Call this before reading PaginatedList, which passes the stored query on as given.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ProductCodeAttribute))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductCodeAttribute)
        Get
            ' A new list is built on every read from the current Page and PageSize; a null Page is
            ' passed as 0.
            Return New PaginatedList(Of ProductCodeAttribute)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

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

End Class
