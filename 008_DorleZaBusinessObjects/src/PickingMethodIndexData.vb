' Holds the query and paging settings for a picking-method index, and builds one page of results
' from them on request. SetData must be called before PaginatedList is read, because the page is
' built from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PickingMethodIndexData
    Private _queryableItems As IQueryable(Of PickingMethod)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of PickingMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PickingMethod)
        Get
            ' A new list is built on every read. A Page of Nothing is passed as 0 through
            ' GetValueOrDefault, while PageSize is passed as it stands.
            Return New PaginatedList(Of PickingMethod)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These attributes set the label text and choose a checkbox editor template when the property
    ''' is displayed.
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
