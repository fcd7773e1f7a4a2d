' Holds the state of a paged growing-method listing: a query supplied through SetData, a nullable
' page number, a page size and a hide-deleted flag, which PaginatedList combines on each read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations

Public Class GrowingMethodIndexData
    Private _queryableItems As IQueryable(Of GrowingMethod)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _HideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of GrowingMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of GrowingMethod)
        Get
            ' Builds a new list from the stored query on every read. A null Page is passed as 0,
            ' and SetData must run first or the query passed is Nothing.
            Return New PaginatedList(Of GrowingMethod)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' Only stored here; nothing in this class applies the flag to the query.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(value As Boolean)
            _HideDeleted = value
        End Set
    End Property
End Class
