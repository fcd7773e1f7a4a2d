' Holds the settings for one paged list of ProrateChargeMethod records. The caller passes a query
' to SetData and sets Page and PageSize, then reads PaginatedList, which builds a new page from
' that query on each read. HideDeleted is only stored; nothing in this class filters by it.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProrateChargeMethodIndexData

    Private _queryableItems As IQueryable(Of ProrateChargeMethod)

    Private _page As Integer?

    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    Public Sub New()
        'Nothing to set by default
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProrateChargeMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProrateChargeMethod)
        Get
            ' Call SetData first, or _queryableItems is still Nothing here; a Page left as Nothing
            ' is passed as 0.
            Return New PaginatedList(Of ProrateChargeMethod)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
