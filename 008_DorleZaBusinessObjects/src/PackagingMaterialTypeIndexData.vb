' Holds the state of a packaging material type index page: the query to list, the requested page,
' the page size and a hide-deleted flag. SetData must be called before PaginatedList is read,
' because the list is built from the stored query. HideDeleted is only stored here, and the query
' is used as given.
Imports Torvovia.Core.Helpers
Imports System.Web
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackagingMaterialTypeIndexData
    Private _queryableItems As IQueryable(Of PackagingMaterialType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackagingMaterialType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialType)
        Get
            ' A new list is built on every read, and a missing Page is passed as 0.
            Return New PaginatedList(Of PackagingMaterialType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These annotations tell the UI to render the flag as a checkbox labelled "Hide Deleted".
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Set(value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property

End Class
