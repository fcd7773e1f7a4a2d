' Holds the query, paging settings and filter values for an index of master purchase order
' purchased products. SetData stores the query, and each read of PaginatedList builds a new page
' from that query using the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class MasterPurchaseOrderPurchasedProductIndexData
    Private _queryableItems As IQueryable(Of MasterPurchaseOrderPurchasedProduct)
    Public Sub SetData(queryableItems As IQueryable(Of MasterPurchaseOrderPurchasedProduct))
        Me._queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of MasterPurchaseOrderPurchasedProduct)
        Get
            ' An unset Page is passed to the constructor as 0.
            Return New PaginatedList(Of MasterPurchaseOrderPurchasedProduct)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Master Purchase Order")>
    Public Property MasterPurchaseOrderId As Integer

    <DisplayName("Product")>
    Public Property ProductId As Integer

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer

End Class
