' Holds the query and paging settings for a list of inventory import formats. The caller supplies
' the query through SetData and sets Page and PageSize, and PaginatedList builds a page from them
' on each read; HideDeleted is only stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InventoryImportFormatIndexData

    Private _queryableItems As IQueryable(Of InventoryImportFormat)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, or Nothing is passed on as the query.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of InventoryImportFormat))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of InventoryImportFormat)
        Get
            ' An unset Page becomes 0 through GetValueOrDefault, and each read constructs a new
            ' PaginatedList instead of reusing one.
            Return New PaginatedList(Of InventoryImportFormat)(Me._queryableItems,
                                                               Me.Page.GetValueOrDefault(),
                                                               Me.PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted"),
     UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

End Class
