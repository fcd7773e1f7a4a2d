' Holds an inspection-location query with paging settings and a hide-deleted flag, and builds a
' paginated list from them on demand; SetData should supply the query before PaginatedList is
' read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InspectionLocationIndexData

    Private _queryableItems As IQueryable(Of InspectionLocation)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of InspectionLocation))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of InspectionLocation)
        Get
            ' Each read constructs a new list; a null Page becomes 0 through GetValueOrDefault, so
            ' an unset page number passes 0 rather than failing.
            Return New PaginatedList(Of InspectionLocation)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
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

    ''' <summary>
    ''' Only stored here; nothing in this class filters the query by this flag.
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
