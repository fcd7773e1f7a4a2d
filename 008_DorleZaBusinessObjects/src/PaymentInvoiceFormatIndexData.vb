' Holds a paged view of payment invoice formats: SetData supplies the query, and Page and PageSize
' pick the slice that PaginatedList builds when read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentInvoiceFormatIndexData

    Private _queryableItems As IQueryable(Of PaymentInvoiceFormat)

    Public Sub SetData(queryableItems As IQueryable(Of PaymentInvoiceFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PaymentInvoiceFormat)
        Get
            ' Built anew on every read from the query last passed to SetData; a missing Page
            ' becomes 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentInvoiceFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
