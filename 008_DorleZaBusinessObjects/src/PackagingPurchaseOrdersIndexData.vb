' Holds a packaging purchase order query plus paging and filter values for an index view, paging
' the query on demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingPurchaseOrdersIndexData

    Private _queryableItems As IQueryable(Of PackagingPurchaseOrders)

    ''' <summary>
    ''' Call before reading PaginatedList, which pages whatever query was stored last.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PackagingPurchaseOrders))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingPurchaseOrders)
        Get
            ' Built anew on each read; a missing Page is passed as 0.
            Return New PaginatedList(Of PackagingPurchaseOrders)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Invoice Date")> Public Property InvoiceDate As Date
    <DisplayName("Packaging Material Supplier")> Public Property PackagingMaterialSupplierId As Integer

End Class
