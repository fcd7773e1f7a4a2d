' Holds a query of service invoice template defaults, paging values and filter values, and turns
' them into one page for display. Callers hand in the query through SetData, set Page and
' PageSize, then read PaginatedList.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ServiceInvoiceTemplateDefaultIndexData

    Private _queryableItems As IQueryable(Of ServiceInvoiceTemplateDefault)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only keeps the query reference. Until this runs, PaginatedList receives Nothing as its
    ''' source.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ServiceInvoiceTemplateDefault))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoiceTemplateDefault)
        Get
            ' Each read builds a new page from the stored query. A null Page is passed as 0.
            Return New PaginatedList(Of ServiceInvoiceTemplateDefault)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    Public Property PageSize As Integer

    ''' <summary>
    ''' These attributes supply the label and the editor hint that annotation-aware views use for
    ''' this field.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer

    <DisplayName("Service Invoice Template")>
    Public Property ServiceInvoiceTemplateId As Integer

    <DisplayName("Service Invoice Type")>
    Public Property ServiceInvoiceTypeId As Integer

    <DisplayName("Customer")>
    Public Property CustomerId As Integer


End Class
