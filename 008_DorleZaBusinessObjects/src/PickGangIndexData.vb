''' <summary>
''' Holds a pick gang query with paging settings and a hide-deleted flag; callers pass the query to
''' SetData and set Page and PageSize before reading PaginatedList.
''' </summary>
Public Class PickGangIndexData
    Private _queryableItems As IQueryable(Of PickGang)
    ''' <summary>
    ''' Nullable so an unset page stays Nothing here; PaginatedList reads Nothing as 0.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of PickGang))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PickGang)
        Get
            ' Builds a new list from the stored query on every read, so later changes to Page or
            ' PageSize take effect on the next read.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PickGang)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
