' Holds the paging and filter inputs for an index of purchase-order-to-packaging-material links,
' and builds one page from a query handed in through SetData, so SetData should run before
' PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingPurchaseOrdersToPackagingMaterialIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called; it is passed on unchanged to each new page.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)

    Public Sub SetData(queryableItems As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingPurchaseOrdersToPackagingMaterial)
        Get
            ' A new list is built on every read, and an unset Page is passed as 0.
            Return New PaginatedList(Of PackagingPurchaseOrdersToPackagingMaterial)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Packaging Purchase Order")> Public Property PackagingPurchaseOrderId As Integer
    <DisplayName("Packaging Material")> Public Property PackagingMaterialId As Integer
    <DisplayName("Packaging Material Supplier")> Public Property PackagingMaterialSupplierId As Integer
End Class
