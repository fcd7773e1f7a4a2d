' Holds an index view's query of LocationHeightRacking items with its paging and hide-deleted
' settings, and builds a PaginatedList from them on demand; SetData supplies the query it pages
' over.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class LocationHeightRackingIndexData 
    Private _queryableItems As IQueryable(Of LocationHeightRacking)
    ''' <summary>
    ''' Nullable so that a request without a page number can be stored as such.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of LocationHeightRacking))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LocationHeightRacking)
        Get
            ' A new list is built on each read, so later changes to the query, Page or PageSize
            ' apply; a null Page passes 0 through GetValueOrDefault.
            Return New PaginatedList(Of LocationHeightRacking)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
End Class
