' Holds the state for a paged list of invoice types: a query handed in through SetData, a page
' number, a page size and a hide-deleted flag. PaginatedList combines the query with Page and
' PageSize, so SetData should be called before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InvoiceTypeIndexData

    Private _queryableItems As IQueryable(Of InvoiceType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of InvoiceType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of InvoiceType)
        Get
            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of InvoiceType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' UI labels this flag "Hide Deleted" and edits it with a checkbox.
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
