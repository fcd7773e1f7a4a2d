' Holds a query of inwards receipt statuses with paging and hide-deleted settings; callers supply
' the query through SetData and set Page and PageSize, then read PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


Public Class InwardsReceiptStatusIndexData
    Private _queryableItems As IQueryable(Of InwardsReceiptStatus)

    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, which passes this query straight to the list.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of InwardsReceiptStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of InwardsReceiptStatus)
        Get
            ' Builds a new list on every read, so it always uses the current Page and PageSize; an
            ' unset Page becomes 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of InwardsReceiptStatus)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set
            _page = Value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set
            _pageSize = Value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set
            _hideDeleted = Value
        End Set
    End Property
End Class
