' Holds the filter and paging settings for a list of sales invoice pallet summaries, and builds
' one page from a query passed in through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoicePalletSummaryIndexData

    Private _queryableItems As IQueryable(OF SalesInvoicePalletSummary)

    Public Sub SetData(queryableItems As IQueryable(Of SalesInvoicePalletSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of SalesInvoicePalletSummary)
        Get
            ' A new list is built on every read, from whatever query SetData last stored. A null
            ' Page is passed as 0 by GetValueOrDefault.
            Return New PaginatedList(Of SalesInvoicePalletSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer


    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean


    <DisplayName("Sales Invoice")>
    Public Property SalesInvoiceId As Integer

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer

End Class
