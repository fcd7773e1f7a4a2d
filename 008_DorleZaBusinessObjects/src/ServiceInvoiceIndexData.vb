' Holds the filter choices and paging settings for a list of service invoices, and turns a query
' handed in through SetData into one page of results. SetData must run before PaginatedList is
' read, because the property pages whatever query is stored at that moment.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ServiceInvoiceIndexData
    ''' <summary>
    ''' Set only by SetData and stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ServiceInvoice)

    Public Sub New()

    End Sub
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoice))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoice)
        Get
            ' A null Page is passed as 0, and a fresh list is built on every read.
            Return New PaginatedList(Of ServiceInvoice)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

    ''' <summary>
    ''' The filter fields below are plain value types, so an unset id reads as 0 and an unset flag
    ''' as False.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Invoice Type")>
    Public Property InvoiceTypeId As Integer
    <DisplayName("Status")>
    Public Property ServiceInvoiceStatusId As Integer
    <DisplayName("Template")>
    Public Property ServiceInvoiceTemplateId As Integer
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
    <DisplayName("Payment Terms")>
    Public Property PaymentTermsId As Integer
    <DisplayName("Invoice Date")>
    Public Property ServiceInvoiceDate As Date
    <DisplayName("Exported")>
    Public Property Exported As Boolean
    <DisplayName("Emailed")>
    Public Property Emailed As Boolean
    <DisplayName("Currency")>
    Public Property CurrencyId As Integer
    <DisplayName("Customer")>
    Public Property CustomerId As Integer
End Class
