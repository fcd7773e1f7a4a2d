' Holds a stored mapping query with paging and filter settings, and builds a paginated view on
' demand; SetData must run before PaginatedList is read, since the query is only assigned there.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoiceFileProductMappingIndexData

    Private _queryableItems As IQueryable(Of SalesInvoiceFileProductMapping)
    Private _page As Integer?
    Private _pageSize As Integer

    Public Sub SetData(queryableItems As IQueryable(Of SalesInvoiceFileProductMapping))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SalesInvoiceFileProductMapping)
        Get
            ' A new list is built from the current query, Page and PageSize on every read; a null
            ' Page is passed as 0.
            Return New PaginatedList(Of SalesInvoiceFileProductMapping)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' DisplayName gives these filter fields their UI labels, and UIHint requests a checkbox
    ''' editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean = False
    <DisplayName("Product")>
    Public Property ProductId As Integer = 0
    <DisplayName("Import Format")>
    Public Property ImportFormat As Integer = 0

End Class
