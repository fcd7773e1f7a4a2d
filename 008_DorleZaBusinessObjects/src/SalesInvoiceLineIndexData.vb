' Holds the filter and paging values for a sales invoice line listing, and pages a query that is
' supplied beforehand through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoiceLineIndexData
    Private _queryableItems As IQueryable(Of SalesInvoiceLine)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of SalesInvoiceLine))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of SalesInvoiceLine)
        Get
            ' A new page is built on each read, so SetData must run first or a null query is
            ' passed on; a missing Page becomes zero.
            Return New PaginatedList(Of SalesInvoiceLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Sales Invoice")>
    Public Property SalesInvoiceId As Integer

    <DisplayName("Product")>
    Public Property ProductId As Integer

    <DisplayName("Order Line")>
    Public Property OrderLineId As Integer
End Class
