' Holds a paged view of service invoice templates: the caller stores a query through SetData, sets
' the paging and filter values, then reads PaginatedList to wrap that query for the requested
' page.
Imports Torvovia.Core.Helpers

Public Class ServiceInvoiceTemplateIndexData
    Private _queryableItems As IQueryable(Of ServiceInvoiceTemplate)

    Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ServiceInvoiceTemplate)
        Get
            ' A new list is built on each read, a null Page becomes 0, and _queryableItems stays
            ' Nothing until SetData runs.
            Return New PaginatedList(Of ServiceInvoiceTemplate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
    <System.ComponentModel.DisplayName("Payment Terms")>
    Public Property PaymentTermsId As Integer
    <System.ComponentModel.DisplayName("Service Invoice Type")>
    Public Property ServiceInvoiceTypeId As Integer
End Class
