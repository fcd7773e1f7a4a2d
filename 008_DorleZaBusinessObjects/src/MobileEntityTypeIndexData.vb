' Holds the inputs for one paged index view of MobileEntityType items: the caller supplies a query
' with SetData, sets Page and PageSize, then reads PaginatedList to get that page.
Imports Torvovia.Core.Helpers

Public Class MobileEntityTypeIndexData

    Private _queryableItems As IQueryable(Of MobileEntityType)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Only stores the query reference, so paging applies when PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of MobileEntityType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of MobileEntityType)
        Get
            ' Builds a new list on every read. A null Page becomes 0, and without an earlier
            ' SetData the query passed is Nothing.
            Return New PaginatedList(Of MobileEntityType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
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

    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
